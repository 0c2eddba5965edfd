' Holds the state and control references of a Windows Forms window that draws directly on a
' picture box. The constructor first builds the controls and then takes a Graphics object from
' pictureBox1, and Dispose releases the designer's component container before handing off to the
' base form. Latitude and longitude are kept both as whole Double values and split into Integer
' degree and minute fields with Double remainders, next to UTM values and Boolean sign flags.
' Shared fields, including the zoom factor and several ArrayList collections, exist once for the
' whole class, so every instance and any code in the assembly reads and changes the same values.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.Threading
Imports EllaNex.ZoomingImageBox
Imports EncryptionExtension
Imports System.Security.Cryptography
Imports TD.SandBar
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    Public Sub New()
        ' MyBase.New must stay first, because VB runs this class's instance field initializers
        ' (FixGPS, f, pintaLupa and the others) right after it and before InitializeComponent.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' g is taken only after InitializeComponent because pictureBox1 is just a declared field
        ' here and holds Nothing until something assigns it. Drawing done through a CreateGraphics
        ' object is not kept by the control, so a repaint of pictureBox1 wipes it unless it is
        ' drawn again.
        g = pictureBox1.CreateGraphics
        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True on an explicit Dispose call and False on the finalizer path; the
        ' component container is touched only in the first case, since on the finalizer path other
        ' managed objects may already be gone.
        If disposing Then
            ' components stays Nothing when the designer created nothing that needs it, so this
            ' check keeps Dispose from throwing a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths, so the window handle and child controls are released
        ' whether or not disposing is True.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


#End Region

    'variables transporte estado
    Public FixGPS As New FicheroGPS
    ''' <summary>
    ''' These Public fields can be written from anywhere in the assembly, and all start at 0 until
    ''' assigned.
    ''' </summary>
    Public longitud As Double
    Public latitud As Double
    Public latitud_segundos As Double
    Public longitud_segundos As Double
    Public lat_min As Double
    Public lon_min As Double

    ''' <summary>
    ''' The degree and minute fields are Integer and cannot hold a fraction, so any fractional part
    ''' of a coordinate has to live in the Double fields above.
    ''' </summary>
    Public latitud_grados As Integer
    Public latitud_minutos As Integer
    Public longitud_grados As Integer
    Public longitud_minutos As Integer

    ''' <summary>
    ''' UTMX, UTMY and zona are Private, so only code inside this class can read or set them.
    ''' </summary>
    Private UTMX As Double
    Private UTMY As Double
    Private zona As Double
    ''' <summary>
    ''' Both sign flags start False, so a value counts as not negative until code sets them.
    ''' </summary>
    Public latitud_negativa As Boolean
    Public longitud_negativa As Boolean
    Public pintaLupa As Boolean = False

    Friend lpconcuadrado As Lupa
    ''' <summary>
    ''' At class level Dim means Private, so ScreenBuffer, frase1 and numSat are only reachable from
    ''' inside this class, like modoGMS.
    ''' </summary>
    Private modoGMS As Short = 0
    Dim ScreenBuffer As String
    Dim frase1 As String
    Dim numSat As Short = 0
    ''' <summary>
    ''' Shared fields have one copy per class rather than per form: they are reached as Form1.Name
    ''' without an instance, and a second Form1 would see and overwrite the same values.
    ''' </summary>
    Public Shared UltimoNMEA As Pixel_Valor
    Public Shared PenultimoNMEA As Pixel_Valor
    Public Shared WpElegido As Waypoint
    Public Shared NumNMEA As Integer
    Private wpSeleccionado As Integer
    Public datum_mapa As vitacora.datum
    Public PathMapaActual As String
    Public Shared CarpetaTracksActual As String
    Public Shared CarpetaRutasActual As String
    ''' <summary>
    ''' factorZoom starts at 1, ModoNMEA at True and NavegaAWp at False; shared initializers run
    ''' once when the class is first used, not once per form.
    ''' </summary>
    Public Shared factorZoom As Double = 1
    Public Shared ModoNMEA As Boolean = True
    Public Shared NavegaAWp As Boolean = False
    ''' <summary>
    ''' ArrayList stores Object, so each element read back must be cast to its real type, and
    ''' nothing stops items of mixed types from being added. ArrayList is not synchronized, so use
    ''' from more than one thread needs outside locking.
    ''' </summary>
    Public Shared TodosNMEA As New ArrayList
    Public Shared posTODASRUTAS As New ArrayList
    Public Shared posLARUTA As New ArrayList
    Public Shared nombresRUTA As New ArrayList
    Public Shared PtosArea As New ArrayList
    Public Shared vienedelozi As Boolean = False
    Dim ftpc As ftp
    Public Shared TodasCarpetas As New ArrayList
    Public Shared TodasCarpTr As New ArrayList 'contendra todas las carpetas de tracks
    Public Shared TodasCarpRt As New ArrayList 'contendra todas las carpetas de rutas

    ''' <summary>
    ''' Del is Shared and starts as Nothing, so it must be assigned before it is invoked.
    ''' </summary>
    Public Shared Del As delegado
    ''' <summary>
    ''' Hiloaux starts as Nothing. Controls on this form belong to the thread that created them, so
    ''' code running on another thread must reach them through Invoke or BeginInvoke.
    ''' </summary>
    Private Hiloaux As System.Threading.Thread
    Public Shared zonaArea As Integer
    Private nombre_mapa As String
    Private nombre As String
    Private ok As Boolean
    ''' <summary>
    ''' Each form instance creates its own 8-point regular Arial font when its field initializers
    ''' run.
    ''' </summary>
    Dim f As Font = New Font("Arial", 8, FontStyle.Regular)
    ''' <summary>
    ''' g is bound to pictureBox1 once, in the constructor, and is not refreshed anywhere in the
    ''' code shown.
    ''' </summary>
    Private g As Graphics
    ''' <summary>
    ''' VB array bounds are upper bounds, so satellite(20) holds 21 elements, indices 0 through 20.
    ''' </summary>
    Private satellite(20) As statu
    Private statview As Short
    Private index As Integer
    '***************************************************
    Private CalculArea As CalculoArea
    Private autoscrols As Boolean = False 'Variable para autoscroll del grafico
    ''' <summary>
    ''' modonoxe is Public and starts False, like autoscrols above it.
    ''' </summary>
    Public modonoxe As Boolean = False

    ''' <summary>
    ''' Assigning a control to a WithEvents field connects every handler that names it in a Handles
    ''' clause, and assigning another object moves those handlers to it. Friend makes these fields
    ''' visible across the assembly. None is created with New here, so each stays Nothing until
    ''' assigned, and touching one before that throws.
    ''' </summary>
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents MenuButtonItem30 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem29 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem10 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem9 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuBarItem7 As TD.SandBar.MenuBarItem
    Friend WithEvents BItemLugares As TD.SandBar.ButtonItem
    Friend WithEvents BItemUTr As TD.SandBar.ButtonItem
    Friend WithEvents BItemURt As TD.SandBar.ButtonItem
    Friend WithEvents BItemUWp As TD.SandBar.ButtonItem
    Friend WithEvents BItemDTR As TD.SandBar.ButtonItem
    Friend WithEvents BItemDRt As TD.SandBar.ButtonItem
    Friend WithEvents BItemDWp As TD.SandBar.ButtonItem
    Friend WithEvents ToolBar3 As TD.SandBar.ToolBar
    Friend WithEvents MBItemSacaVentana As TD.SandBar.MenuButtonItem
    Friend WithEvents BItemGuardaMapa As TD.SandBar.ButtonItem
    Friend WithEvents MButtonDeshaz As TD.SandBar.MenuButtonItem
    Friend WithEvents MBItemRegistra As TD.SandBar.MenuButtonItem
    Friend WithEvents BItemCentra As TD.SandBar.ButtonItem
    Friend WithEvents MenuButtonItem28 As TD.SandBar.MenuButtonItem
    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents MenuButtonItem27 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem2 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem17 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem16 As TD.SandBar.MenuButtonItem
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents bottomSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents MenuButtonItem15 As TD.SandBar.MenuButtonItem
    Friend WithEvents rightSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents MenuButtonItem14 As TD.SandBar.MenuButtonItem
    Friend WithEvents leftSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents MenuButtonItem13 As TD.SandBar.MenuButtonItem
    Friend WithEvents SandBarManager1 As TD.SandBar.SandBarManager
    Friend WithEvents MenuButtonItem12 As TD.SandBar.MenuButtonItem
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents MenuButtonItem11 As TD.SandBar.MenuButtonItem
    Friend WithEvents VentanaEmerg As VentanaEmergente
    Friend WithEvents BItemFTP2 As TD.SandBar.ButtonItem
    Friend WithEvents Conf As ConfiguracionGPS
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents BItemFTP As TD.SandBar.ButtonItem
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PanelEstado9 As System.Windows.Forms.Panel
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MBItemMuestraLupa As TD.SandBar.MenuButtonItem
    Friend WithEvents MBItemVOcultaT As TD.SandBar.MenuButtonItem
    Friend WithEvents MBItemVTrks As TD.SandBar.MenuButtonItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MBItemVRts As TD.SandBar.MenuButtonItem
    Friend WithEvents MBItemVWpt As TD.SandBar.MenuButtonItem
    Friend WithEvents MBIAreaTrks As TD.SandBar.MenuButtonItem
    Friend WithEvents MBIAreaRts As TD.SandBar.MenuButtonItem
    Friend WithEvents MBIAreaWpt As TD.SandBar.MenuButtonItem
    Friend WithEvents MBIAreaVisual As TD.SandBar.MenuButtonItem
    Friend WithEvents BItemDrag As TD.SandBar.ButtonItem
    Friend WithEvents LbDatum As System.Windows.Forms.Label
    Friend WithEvents LBUTMY As System.Windows.Forms.Label
    Friend WithEvents LbLatitud As System.Windows.Forms.Label
    Friend WithEvents BItemCreaTrk As TD.SandBar.ButtonItem
    Friend WithEvents BItemCreaRts As TD.SandBar.ButtonItem
    Friend WithEvents BItemCreaWp As TD.SandBar.ButtonItem
    Friend WithEvents BItemIndice As TD.SandBar.ButtonItem
    Friend WithEvents BItemMapBlnco As TD.SandBar.ButtonItem
    Friend WithEvents BItemVTr As TD.SandBar.ButtonItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents BItemVRt As TD.SandBar.ButtonItem
    Friend WithEvents BItemVWp As TD.SandBar.ButtonItem
    Friend WithEvents LBUTMX As System.Windows.Forms.Label
    Friend WithEvents LbLongitud As System.Windows.Forms.Label
    Friend WithEvents BItemPideMap As TD.SandBar.ButtonItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents BItemLupa As TD.SandBar.ButtonItem
    Friend WithEvents LBProyeccion As System.Windows.Forms.Label
    Friend WithEvents LBVel As System.Windows.Forms.Label
    Friend WithEvents LbZona As System.Windows.Forms.Label
    Friend WithEvents LbAltura As System.Windows.Forms.Label
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents LBLat As System.Windows.Forms.Label
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents LBLon As System.Windows.Forms.Label
    Friend WithEvents BItemGeorr As TD.SandBar.ButtonItem
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents old_ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents old_MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents topSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents old_MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents LBWpDest As System.Windows.Forms.Label
    Friend WithEvents old_MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents old_ContextMenu2 As System.Windows.Forms.ContextMenu
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents old_MIEnviarWp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuBar2 As TD.SandBar.MenuBar
    Friend WithEvents MenuBarItem2 As TD.SandBar.MenuBarItem
    Friend WithEvents BItemZoomMen As TD.SandBar.ButtonItem
    Friend WithEvents MenuButtonItem3 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem5 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem6 As TD.SandBar.MenuButtonItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MenuButtonItem4 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuBarItem3 As TD.SandBar.MenuBarItem
    Friend WithEvents MenuButtonItem7 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem8 As TD.SandBar.MenuButtonItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents MenuButtonItem1 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuBarItem4 As TD.SandBar.MenuBarItem
    Friend WithEvents MenuBarItem5 As TD.SandBar.MenuBarItem
    Friend WithEvents MBIConvCoor As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem26 As TD.SandBar.MenuButtonItem
    Friend WithEvents BItemZoomMas As TD.SandBar.ButtonItem
    Friend WithEvents MenuButtonItem25 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuBarItem1 As TD.SandBar.MenuBarItem
    Friend WithEvents MenuButtonItem21 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem22 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem23 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem24 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuBarItem6 As TD.SandBar.MenuBarItem
    Friend WithEvents MenuButtonItem18 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem19 As TD.SandBar.MenuButtonItem
    Friend WithEvents MenuButtonItem20 As TD.SandBar.MenuButtonItem
    Friend WithEvents BItemAbreM As TD.SandBar.ButtonItem

End Class
