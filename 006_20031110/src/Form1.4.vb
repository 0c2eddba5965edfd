Option Strict Off
Option Explicit On
Imports TD.SandBar
Imports Microsoft.Win32
Imports EllaNex.Gps
Imports System.Data.OleDb
Imports System.Math
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.LbZona = New System.Windows.Forms.Label
        Me.LBUTMY = New System.Windows.Forms.Label
        Me.LBUTMX = New System.Windows.Forms.Label
        Me.LbLongitud = New System.Windows.Forms.Label
        Me.old_ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.old_MenuItem1 = New System.Windows.Forms.MenuItem
        Me.old_MenuItem2 = New System.Windows.Forms.MenuItem
        Me.old_MenuItem3 = New System.Windows.Forms.MenuItem
        Me.LbLatitud = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.LBProyeccion = New System.Windows.Forms.Label
        Me.LbDatum = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.MapaGrande = New _20031110.MapaGrande(Me)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MItemArea = New System.Windows.Forms.MenuItem
        Me.AxMSComm3 = New AxMSCommLib.AxMSComm
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.BtCerrarPanel2 = New System.Windows.Forms.Button
        Me.CBAutoScroll = New System.Windows.Forms.CheckBox
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Label16 = New System.Windows.Forms.Label
        Me.LBWpDest = New System.Windows.Forms.Label
        Me.BtCentraNMEA = New System.Windows.Forms.Button
        Me.PanelEstado9 = New System.Windows.Forms.Panel
        Me.PanelEstado12 = New System.Windows.Forms.Panel
        Me.PanelEstado11 = New System.Windows.Forms.Panel
        Me.PanelEstado10 = New System.Windows.Forms.Panel
        Me.PanelEstado8 = New System.Windows.Forms.Panel
        Me.PanelEstado7 = New System.Windows.Forms.Panel
        Me.PanelEstado6 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.LBLat = New System.Windows.Forms.Label
        Me.LbLati = New System.Windows.Forms.Label
        Me.LbLongi = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.LBLon = New System.Windows.Forms.Label
        Me.PanelEstado5 = New System.Windows.Forms.Panel
        Me.PanelEstado4 = New System.Windows.Forms.Panel
        Me.PanelEstado3 = New System.Windows.Forms.Panel
        Me.PanelEstado2 = New System.Windows.Forms.Panel
        Me.PanelEstado1 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.LBVel = New System.Windows.Forms.Label
        Me.LbAltura = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.BtConectaNMEA = New System.Windows.Forms.Button
        Me.BtDesconectaNMEA = New System.Windows.Forms.Button
        Me.pictureBox1 = New System.Windows.Forms.PictureBox
        Me.BtNavegaWp = New System.Windows.Forms.Button
        Me.old_ContextMenu2 = New System.Windows.Forms.ContextMenu
        Me.old_MIEnviarWp = New System.Windows.Forms.MenuItem
        Me.SandBarManager1 = New TD.SandBar.SandBarManager
        Me.bottomSandBarDock = New TD.SandBar.ToolBarContainer
        Me.leftSandBarDock = New TD.SandBar.ToolBarContainer
        Me.rightSandBarDock = New TD.SandBar.ToolBarContainer
        Me.ToolBar3 = New TD.SandBar.ToolBar
        Me.BItemDWp = New TD.SandBar.ButtonItem
        Me.BItemDRt = New TD.SandBar.ButtonItem
        Me.BItemDTR = New TD.SandBar.ButtonItem
        Me.BItemUWp = New TD.SandBar.ButtonItem
        Me.BItemURt = New TD.SandBar.ButtonItem
        Me.BItemUTr = New TD.SandBar.ButtonItem
        Me.BItemCreaWp = New TD.SandBar.ButtonItem
        Me.BItemCreaRts = New TD.SandBar.ButtonItem
        Me.BItemCreaTrk = New TD.SandBar.ButtonItem
        Me.MenuBar2 = New TD.SandBar.MenuBar
        Me.MenuBarItem2 = New TD.SandBar.MenuBarItem
        Me.MenuButtonItem1 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem2 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem3 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem5 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem6 = New TD.SandBar.MenuButtonItem
        Me.MButtonDeshaz = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem4 = New TD.SandBar.MenuButtonItem
        Me.MenuBarItem3 = New TD.SandBar.MenuBarItem
        Me.MenuButtonItem7 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem8 = New TD.SandBar.MenuButtonItem
        Me.MBIAreaVisual = New TD.SandBar.MenuButtonItem
        Me.MBIAreaWpt = New TD.SandBar.MenuButtonItem
        Me.MBIAreaRts = New TD.SandBar.MenuButtonItem
        Me.MBIAreaTrks = New TD.SandBar.MenuButtonItem
        Me.MenuBarItem4 = New TD.SandBar.MenuBarItem
        Me.MBItemVWpt = New TD.SandBar.MenuButtonItem
        Me.MBItemVRts = New TD.SandBar.MenuButtonItem
        Me.MBItemVTrks = New TD.SandBar.MenuButtonItem
        Me.MBItemVOcultaT = New TD.SandBar.MenuButtonItem
        Me.MBItemMuestraLupa = New TD.SandBar.MenuButtonItem
        Me.MenuBarItem5 = New TD.SandBar.MenuBarItem
        Me.MBIConvCoor = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem26 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem25 = New TD.SandBar.MenuButtonItem
        Me.MBItemSacaVentana = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem31 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem32 = New TD.SandBar.MenuButtonItem
        Me.MenuBarItem6 = New TD.SandBar.MenuBarItem
        Me.MenuButtonItem18 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem19 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem20 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem11 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem12 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem13 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem14 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem15 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem16 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem17 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem27 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem28 = New TD.SandBar.MenuButtonItem
        Me.MenuBarItem1 = New TD.SandBar.MenuBarItem
        Me.MenuButtonItem21 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem22 = New TD.SandBar.MenuButtonItem
        Me.MBItemRegistra = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem23 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem24 = New TD.SandBar.MenuButtonItem
        Me.MenuBarItem7 = New TD.SandBar.MenuBarItem
        Me.MenuButtonItem9 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem10 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem29 = New TD.SandBar.MenuButtonItem
        Me.MenuButtonItem30 = New TD.SandBar.MenuButtonItem
        Me.ToolBar1 = New TD.SandBar.ToolBar
        Me.BItemAbreM = New TD.SandBar.ButtonItem
        Me.BItemGuardaMapa = New TD.SandBar.ButtonItem
        Me.BItemZoomMas = New TD.SandBar.ButtonItem
        Me.BItemZoomMen = New TD.SandBar.ButtonItem
        Me.BItemGeorr = New TD.SandBar.ButtonItem
        Me.BItemCalculArea = New TD.SandBar.ButtonItem
        Me.BItemLupa = New TD.SandBar.ButtonItem
        Me.BItemDrag = New TD.SandBar.ButtonItem
        Me.BItemCentra = New TD.SandBar.ButtonItem
        Me.BItemPideMap = New TD.SandBar.ButtonItem
        Me.BItemMapBlnco = New TD.SandBar.ButtonItem
        Me.BItemNavegac = New TD.SandBar.ButtonItem
        Me.BItemLugares = New TD.SandBar.ButtonItem
        Me.BItemVWp = New TD.SandBar.ButtonItem
        Me.BItemVRt = New TD.SandBar.ButtonItem
        Me.BItemVTr = New TD.SandBar.ButtonItem
        Me.BItemIndice = New TD.SandBar.ButtonItem
        Me.BItemFTP = New TD.SandBar.ButtonItem
        Me.BItemFTP2 = New TD.SandBar.ButtonItem
        Me.topSandBarDock = New TD.SandBar.ToolBarContainer
        Me.Panel1.SuspendLayout()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.AxMSComm3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.rightSandBarDock.SuspendLayout()
        Me.topSandBarDock.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.StatusBar1)
        Me.Panel1.Controls.Add(Me.LbZona)
        Me.Panel1.Controls.Add(Me.LBUTMY)
        Me.Panel1.Controls.Add(Me.LBUTMX)
        Me.Panel1.Controls.Add(Me.LbLongitud)
        Me.Panel1.Controls.Add(Me.LbLatitud)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.LBProyeccion)
        Me.Panel1.Controls.Add(Me.LbDatum)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(43, 645)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(917, 48)
        Me.Panel1.TabIndex = 5
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 24)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(917, 24)
        Me.StatusBar1.TabIndex = 19
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.StatusBarPanel1.MinWidth = 400
        Me.StatusBarPanel1.Width = 400
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel2.Width = 501
        '
        'LbZona
        '
        Me.LbZona.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbZona.Location = New System.Drawing.Point(592, 8)
        Me.LbZona.Name = "LbZona"
        Me.LbZona.Size = New System.Drawing.Size(32, 16)
        Me.LbZona.TabIndex = 13
        Me.LbZona.Text = "30"
        '
        'LBUTMY
        '
        Me.LBUTMY.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBUTMY.Location = New System.Drawing.Point(432, 8)
        Me.LBUTMY.Name = "LBUTMY"
        Me.LBUTMY.Size = New System.Drawing.Size(104, 16)
        Me.LBUTMY.TabIndex = 10
        '
        'LBUTMX
        '
        Me.LBUTMX.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBUTMX.Location = New System.Drawing.Point(272, 8)
        Me.LBUTMX.Name = "LBUTMX"
        Me.LBUTMX.Size = New System.Drawing.Size(104, 16)
        Me.LBUTMX.TabIndex = 9
        '
        'LbLongitud
        '
        Me.LbLongitud.ContextMenu = Me.old_ContextMenu1
        Me.LbLongitud.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLongitud.Location = New System.Drawing.Point(120, 8)
        Me.LbLongitud.Name = "LbLongitud"
        Me.LbLongitud.Size = New System.Drawing.Size(110, 16)
        Me.LbLongitud.TabIndex = 6
        '
        'old_ContextMenu1
        '
        Me.old_ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.old_MenuItem1, Me.old_MenuItem2, Me.old_MenuItem3})
        '
        'old_MenuItem1
        '
        Me.old_MenuItem1.Index = 0
        Me.old_MenuItem1.Text = "Grados, Minutos y Segundos"
        '
        'old_MenuItem2
        '
        Me.old_MenuItem2.Index = 1
        Me.old_MenuItem2.Text = "Grados y Minutos"
        '
        'old_MenuItem3
        '
        Me.old_MenuItem3.Index = 2
        Me.old_MenuItem3.Text = "Grados"
        '
        'LbLatitud
        '
        Me.LbLatitud.ContextMenu = Me.old_ContextMenu1
        Me.LbLatitud.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLatitud.Location = New System.Drawing.Point(8, 8)
        Me.LbLatitud.Name = "LbLatitud"
        Me.LbLatitud.Size = New System.Drawing.Size(110, 16)
        Me.LbLatitud.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(632, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Proyección:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBProyeccion
        '
        Me.LBProyeccion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBProyeccion.Location = New System.Drawing.Point(712, 8)
        Me.LBProyeccion.Name = "LBProyeccion"
        Me.LBProyeccion.Size = New System.Drawing.Size(64, 16)
        Me.LBProyeccion.TabIndex = 3
        '
        'LbDatum
        '
        Me.LbDatum.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbDatum.Location = New System.Drawing.Point(792, 8)
        Me.LbDatum.Name = "LbDatum"
        Me.LbDatum.Size = New System.Drawing.Size(216, 16)
        Me.LbDatum.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(392, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "UTM Y"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(232, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 16)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "UTM X"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(544, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 16)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Zona"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Controls.Add(Me.Panel2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(43, 66)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(917, 579)
        Me.Panel3.TabIndex = 14
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.MapaGrande)
        Me.Panel4.Controls.Add(Me.AxMSComm3)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(916, 579)
        Me.Panel4.TabIndex = 38
        '
        'MapaGrande
        '
        Me.MapaGrande.ContextMenu = Me.ContextMenu1
        Me.MapaGrande.Location = New System.Drawing.Point(0, 0)
        Me.MapaGrande.Name = "MapaGrande"
        Me.MapaGrande.Size = New System.Drawing.Size(320, 232)
        Me.MapaGrande.TabIndex = 4
        Me.MapaGrande.TabStop = False
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MItemArea})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "Buscar Mapa"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "Obtener mapa de internet"
        '
        'MItemArea
        '
        Me.MItemArea.Index = 2
        Me.MItemArea.Text = "Calcular área"
        '
        'AxMSComm3
        '
        Me.AxMSComm3.ContainingControl = Me
        Me.AxMSComm3.Enabled = True
        Me.AxMSComm3.Location = New System.Drawing.Point(48, 320)
        Me.AxMSComm3.Name = "AxMSComm3"
        Me.AxMSComm3.OcxState = CType(resources.GetObject("AxMSComm3.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxMSComm3.Size = New System.Drawing.Size(38, 38)
        Me.AxMSComm3.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(916, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1, 579)
        Me.Panel2.TabIndex = 35
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BtCerrarPanel2)
        Me.GroupBox1.Controls.Add(Me.CBAutoScroll)
        Me.GroupBox1.Controls.Add(Me.Panel7)
        Me.GroupBox1.Controls.Add(Me.BtCentraNMEA)
        Me.GroupBox1.Controls.Add(Me.PanelEstado9)
        Me.GroupBox1.Controls.Add(Me.PanelEstado12)
        Me.GroupBox1.Controls.Add(Me.PanelEstado11)
        Me.GroupBox1.Controls.Add(Me.PanelEstado10)
        Me.GroupBox1.Controls.Add(Me.PanelEstado8)
        Me.GroupBox1.Controls.Add(Me.PanelEstado7)
        Me.GroupBox1.Controls.Add(Me.PanelEstado6)
        Me.GroupBox1.Controls.Add(Me.Panel6)
        Me.GroupBox1.Controls.Add(Me.PanelEstado5)
        Me.GroupBox1.Controls.Add(Me.PanelEstado4)
        Me.GroupBox1.Controls.Add(Me.PanelEstado3)
        Me.GroupBox1.Controls.Add(Me.PanelEstado2)
        Me.GroupBox1.Controls.Add(Me.PanelEstado1)
        Me.GroupBox1.Controls.Add(Me.Panel5)
        Me.GroupBox1.Controls.Add(Me.BtConectaNMEA)
        Me.GroupBox1.Controls.Add(Me.BtDesconectaNMEA)
        Me.GroupBox1.Controls.Add(Me.pictureBox1)
        Me.GroupBox1.Controls.Add(Me.BtNavegaWp)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1, 579)
        Me.GroupBox1.TabIndex = 87
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Navegación"
        '
        'BtCerrarPanel2
        '
        Me.BtCerrarPanel2.Location = New System.Drawing.Point(48, 488)
        Me.BtCerrarPanel2.Name = "BtCerrarPanel2"
        Me.BtCerrarPanel2.Size = New System.Drawing.Size(120, 24)
        Me.BtCerrarPanel2.TabIndex = 89
        Me.BtCerrarPanel2.Text = "Cerrar"
        '
        'CBAutoScroll
        '
        Me.CBAutoScroll.Location = New System.Drawing.Point(48, 528)
        Me.CBAutoScroll.Name = "CBAutoScroll"
        Me.CBAutoScroll.Size = New System.Drawing.Size(120, 16)
        Me.CBAutoScroll.TabIndex = 88
        Me.CBAutoScroll.Text = "Autoscroll"
        '
        'Panel7
        '
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel7.Controls.Add(Me.Label16)
        Me.Panel7.Controls.Add(Me.LBWpDest)
        Me.Panel7.Location = New System.Drawing.Point(24, 168)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(176, 32)
        Me.Panel7.TabIndex = 87
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 8)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(60, 16)
        Me.Label16.TabIndex = 73
        Me.Label16.Text = "Distancia:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBWpDest
        '
        Me.LBWpDest.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBWpDest.Location = New System.Drawing.Point(80, 8)
        Me.LBWpDest.Name = "LBWpDest"
        Me.LBWpDest.Size = New System.Drawing.Size(88, 17)
        Me.LBWpDest.TabIndex = 68
        Me.LBWpDest.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtCentraNMEA
        '
        Me.BtCentraNMEA.Location = New System.Drawing.Point(48, 424)
        Me.BtCentraNMEA.Name = "BtCentraNMEA"
        Me.BtCentraNMEA.Size = New System.Drawing.Size(120, 24)
        Me.BtCentraNMEA.TabIndex = 72
        Me.BtCentraNMEA.Text = "Centra"
        '
        'PanelEstado9
        '
        Me.PanelEstado9.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado9.Enabled = False
        Me.PanelEstado9.Location = New System.Drawing.Point(144, 208)
        Me.PanelEstado9.Name = "PanelEstado9"
        Me.PanelEstado9.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado9.TabIndex = 75
        '
        'PanelEstado12
        '
        Me.PanelEstado12.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado12.Enabled = False
        Me.PanelEstado12.Location = New System.Drawing.Point(192, 208)
        Me.PanelEstado12.Name = "PanelEstado12"
        Me.PanelEstado12.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado12.TabIndex = 76
        '
        'PanelEstado11
        '
        Me.PanelEstado11.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado11.Enabled = False
        Me.PanelEstado11.Location = New System.Drawing.Point(176, 208)
        Me.PanelEstado11.Name = "PanelEstado11"
        Me.PanelEstado11.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado11.TabIndex = 77
        '
        'PanelEstado10
        '
        Me.PanelEstado10.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado10.Enabled = False
        Me.PanelEstado10.Location = New System.Drawing.Point(160, 208)
        Me.PanelEstado10.Name = "PanelEstado10"
        Me.PanelEstado10.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado10.TabIndex = 78
        '
        'PanelEstado8
        '
        Me.PanelEstado8.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado8.Enabled = False
        Me.PanelEstado8.Location = New System.Drawing.Point(128, 208)
        Me.PanelEstado8.Name = "PanelEstado8"
        Me.PanelEstado8.Size = New System.Drawing.Size(13, 12)
        Me.PanelEstado8.TabIndex = 79
        '
        'PanelEstado7
        '
        Me.PanelEstado7.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado7.Enabled = False
        Me.PanelEstado7.Location = New System.Drawing.Point(112, 208)
        Me.PanelEstado7.Name = "PanelEstado7"
        Me.PanelEstado7.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado7.TabIndex = 80
        '
        'PanelEstado6
        '
        Me.PanelEstado6.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado6.Enabled = False
        Me.PanelEstado6.Location = New System.Drawing.Point(96, 208)
        Me.PanelEstado6.Name = "PanelEstado6"
        Me.PanelEstado6.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado6.TabIndex = 81
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel6.Controls.Add(Me.LBLat)
        Me.Panel6.Controls.Add(Me.LbLati)
        Me.Panel6.Controls.Add(Me.LbLongi)
        Me.Panel6.Controls.Add(Me.Label14)
        Me.Panel6.Controls.Add(Me.Label15)
        Me.Panel6.Controls.Add(Me.LBLon)
        Me.Panel6.Location = New System.Drawing.Point(24, 24)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(176, 64)
        Me.Panel6.TabIndex = 47
        '
        'LBLat
        '
        Me.LBLat.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLat.Location = New System.Drawing.Point(152, 8)
        Me.LBLat.Name = "LBLat"
        Me.LBLat.Size = New System.Drawing.Size(16, 17)
        Me.LBLat.TabIndex = 4
        '
        'LbLati
        '
        Me.LbLati.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLati.Location = New System.Drawing.Point(80, 8)
        Me.LbLati.Name = "LbLati"
        Me.LbLati.Size = New System.Drawing.Size(64, 17)
        Me.LbLati.TabIndex = 1
        Me.LbLati.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLongi
        '
        Me.LbLongi.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLongi.Location = New System.Drawing.Point(80, 40)
        Me.LbLongi.Name = "LbLongi"
        Me.LbLongi.Size = New System.Drawing.Size(64, 17)
        Me.LbLongi.TabIndex = 3
        Me.LbLongi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(60, 16)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Latitud:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(60, 16)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Longitud:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBLon
        '
        Me.LBLon.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLon.Location = New System.Drawing.Point(152, 40)
        Me.LBLon.Name = "LBLon"
        Me.LBLon.Size = New System.Drawing.Size(16, 17)
        Me.LBLon.TabIndex = 36
        '
        'PanelEstado5
        '
        Me.PanelEstado5.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado5.Enabled = False
        Me.PanelEstado5.Location = New System.Drawing.Point(80, 208)
        Me.PanelEstado5.Name = "PanelEstado5"
        Me.PanelEstado5.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado5.TabIndex = 82
        '
        'PanelEstado4
        '
        Me.PanelEstado4.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado4.Enabled = False
        Me.PanelEstado4.Location = New System.Drawing.Point(64, 208)
        Me.PanelEstado4.Name = "PanelEstado4"
        Me.PanelEstado4.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado4.TabIndex = 83
        '
        'PanelEstado3
        '
        Me.PanelEstado3.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado3.Enabled = False
        Me.PanelEstado3.Location = New System.Drawing.Point(48, 208)
        Me.PanelEstado3.Name = "PanelEstado3"
        Me.PanelEstado3.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado3.TabIndex = 84
        '
        'PanelEstado2
        '
        Me.PanelEstado2.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado2.Enabled = False
        Me.PanelEstado2.Location = New System.Drawing.Point(32, 208)
        Me.PanelEstado2.Name = "PanelEstado2"
        Me.PanelEstado2.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado2.TabIndex = 85
        '
        'PanelEstado1
        '
        Me.PanelEstado1.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PanelEstado1.Enabled = False
        Me.PanelEstado1.Location = New System.Drawing.Point(16, 208)
        Me.PanelEstado1.Name = "PanelEstado1"
        Me.PanelEstado1.Size = New System.Drawing.Size(12, 12)
        Me.PanelEstado1.TabIndex = 86
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel5.Controls.Add(Me.Label6)
        Me.Panel5.Controls.Add(Me.Label5)
        Me.Panel5.Controls.Add(Me.LBVel)
        Me.Panel5.Controls.Add(Me.LbAltura)
        Me.Panel5.Controls.Add(Me.Label7)
        Me.Panel5.Controls.Add(Me.Label10)
        Me.Panel5.Location = New System.Drawing.Point(24, 96)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(176, 64)
        Me.Panel5.TabIndex = 48
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(152, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 16)
        Me.Label6.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(152, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 16)
        Me.Label5.TabIndex = 5
        '
        'LBVel
        '
        Me.LBVel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBVel.Location = New System.Drawing.Point(80, 8)
        Me.LBVel.Name = "LBVel"
        Me.LBVel.Size = New System.Drawing.Size(64, 17)
        Me.LBVel.TabIndex = 1
        Me.LBVel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbAltura
        '
        Me.LbAltura.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbAltura.Location = New System.Drawing.Point(80, 40)
        Me.LbAltura.Name = "LbAltura"
        Me.LbAltura.Size = New System.Drawing.Size(64, 16)
        Me.LbAltura.TabIndex = 3
        Me.LbAltura.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 16)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Velocidad:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 16)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Altura:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtConectaNMEA
        '
        Me.BtConectaNMEA.BackColor = System.Drawing.SystemColors.Control
        Me.BtConectaNMEA.Location = New System.Drawing.Point(48, 360)
        Me.BtConectaNMEA.Name = "BtConectaNMEA"
        Me.BtConectaNMEA.Size = New System.Drawing.Size(120, 24)
        Me.BtConectaNMEA.TabIndex = 70
        Me.BtConectaNMEA.Text = "Iniciar Navegación"
        '
        'BtDesconectaNMEA
        '
        Me.BtDesconectaNMEA.BackColor = System.Drawing.SystemColors.Control
        Me.BtDesconectaNMEA.Location = New System.Drawing.Point(48, 392)
        Me.BtDesconectaNMEA.Name = "BtDesconectaNMEA"
        Me.BtDesconectaNMEA.Size = New System.Drawing.Size(120, 24)
        Me.BtDesconectaNMEA.TabIndex = 71
        Me.BtDesconectaNMEA.Text = "Detener Navegación"
        '
        'pictureBox1
        '
        Me.pictureBox1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox1.Location = New System.Drawing.Point(56, 240)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(104, 104)
        Me.pictureBox1.TabIndex = 64
        Me.pictureBox1.TabStop = False
        '
        'BtNavegaWp
        '
        Me.BtNavegaWp.Location = New System.Drawing.Point(48, 456)
        Me.BtNavegaWp.Name = "BtNavegaWp"
        Me.BtNavegaWp.Size = New System.Drawing.Size(120, 24)
        Me.BtNavegaWp.TabIndex = 73
        Me.BtNavegaWp.Text = "Navegar a WP"
        '
        'old_ContextMenu2
        '
        Me.old_ContextMenu2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.old_MIEnviarWp})
        '
        'old_MIEnviarWp
        '
        Me.old_MIEnviarWp.Enabled = False
        Me.old_MIEnviarWp.Index = 0
        Me.old_MIEnviarWp.Text = "Enviar Waypoint"
        '
        'SandBarManager1
        '
        Me.SandBarManager1.BottomContainer = Me.bottomSandBarDock
        Me.SandBarManager1.LeftContainer = Me.leftSandBarDock
        Me.SandBarManager1.OwnerForm = Me
        Me.SandBarManager1.RightContainer = Me.rightSandBarDock
        Me.SandBarManager1.TopContainer = Nothing
        '
        'bottomSandBarDock
        '
        Me.bottomSandBarDock.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bottomSandBarDock.Location = New System.Drawing.Point(0, 693)
        Me.bottomSandBarDock.Manager = Me.SandBarManager1
        Me.bottomSandBarDock.Name = "bottomSandBarDock"
        Me.bottomSandBarDock.Size = New System.Drawing.Size(960, 0)
        Me.bottomSandBarDock.TabIndex = 37
        '
        'leftSandBarDock
        '
        Me.leftSandBarDock.Dock = System.Windows.Forms.DockStyle.Left
        Me.leftSandBarDock.Location = New System.Drawing.Point(43, 66)
        Me.leftSandBarDock.Manager = Me.SandBarManager1
        Me.leftSandBarDock.Name = "leftSandBarDock"
        Me.leftSandBarDock.Size = New System.Drawing.Size(0, 627)
        Me.leftSandBarDock.TabIndex = 35
        '
        'rightSandBarDock
        '
        Me.rightSandBarDock.Controls.Add(Me.ToolBar3)
        Me.rightSandBarDock.Dock = System.Windows.Forms.DockStyle.Left
        Me.rightSandBarDock.Location = New System.Drawing.Point(0, 66)
        Me.rightSandBarDock.Manager = Me.SandBarManager1
        Me.rightSandBarDock.Name = "rightSandBarDock"
        Me.rightSandBarDock.Size = New System.Drawing.Size(43, 627)
        Me.rightSandBarDock.TabIndex = 36
        '
        'ToolBar3
        '
        Me.ToolBar3.AllowHorizontalDock = False
        Me.ToolBar3.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BItemDWp, Me.BItemDRt, Me.BItemDTR, Me.BItemUWp, Me.BItemURt, Me.BItemUTr, Me.BItemCreaWp, Me.BItemCreaRts, Me.BItemCreaTrk})
        Me.ToolBar3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolBar3.DockLine = 4
        Me.ToolBar3.Guid = New System.Guid("192ea03f-4f4a-4e0c-84d3-2a2d94ba463e")
        Me.ToolBar3.ImageList = Me.ImageList1
        Me.ToolBar3.Location = New System.Drawing.Point(0, 2)
        Me.ToolBar3.Name = "ToolBar3"
        Me.ToolBar3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolBar3.Size = New System.Drawing.Size(43, 378)
        Me.ToolBar3.TabIndex = 4
        Me.ToolBar3.Text = "Barra de Herramientas"
        '
        'BItemDWp
        '
        Me.BItemDWp.BeginGroup = True
        Me.BItemDWp.Icon = CType(resources.GetObject("BItemDWp.Icon"), System.Drawing.Icon)
        Me.BItemDWp.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemDWp.Padding.Bottom = 1
        Me.BItemDWp.Padding.Left = 1
        Me.BItemDWp.Padding.Right = 1
        Me.BItemDWp.Padding.Top = 1
        Me.BItemDWp.ToolTipText = "Descargar Waypoints"
        '
        'BItemDRt
        '
        Me.BItemDRt.Icon = CType(resources.GetObject("BItemDRt.Icon"), System.Drawing.Icon)
        Me.BItemDRt.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemDRt.Padding.Bottom = 1
        Me.BItemDRt.Padding.Left = 1
        Me.BItemDRt.Padding.Right = 1
        Me.BItemDRt.Padding.Top = 1
        Me.BItemDRt.ToolTipText = "Descargar Rutas"
        '
        'BItemDTR
        '
        Me.BItemDTR.Icon = CType(resources.GetObject("BItemDTR.Icon"), System.Drawing.Icon)
        Me.BItemDTR.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemDTR.Padding.Bottom = 1
        Me.BItemDTR.Padding.Left = 1
        Me.BItemDTR.Padding.Right = 1
        Me.BItemDTR.Padding.Top = 1
        Me.BItemDTR.ToolTipText = "Descargar Tracks"
        '
        'BItemUWp
        '
        Me.BItemUWp.Icon = CType(resources.GetObject("BItemUWp.Icon"), System.Drawing.Icon)
        Me.BItemUWp.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemUWp.ToolTipText = "Enviar Waypoints al GPS"
        '
        'BItemURt
        '
        Me.BItemURt.Icon = CType(resources.GetObject("BItemURt.Icon"), System.Drawing.Icon)
        Me.BItemURt.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemURt.ToolTipText = "Enviar Rutas al GPS"
        '
        'BItemUTr
        '
        Me.BItemUTr.Icon = CType(resources.GetObject("BItemUTr.Icon"), System.Drawing.Icon)
        Me.BItemUTr.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemUTr.ToolTipText = "Enviar Tracks al GPS"
        '
        'BItemCreaWp
        '
        Me.BItemCreaWp.BeginGroup = True
        Me.BItemCreaWp.Icon = CType(resources.GetObject("BItemCreaWp.Icon"), System.Drawing.Icon)
        Me.BItemCreaWp.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemCreaWp.ToolTipText = "Crea Waypoints"
        '
        'BItemCreaRts
        '
        Me.BItemCreaRts.Icon = CType(resources.GetObject("BItemCreaRts.Icon"), System.Drawing.Icon)
        Me.BItemCreaRts.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemCreaRts.ToolTipText = "Crea Rutas"
        '
        'BItemCreaTrk
        '
        Me.BItemCreaTrk.Icon = CType(resources.GetObject("BItemCreaTrk.Icon"), System.Drawing.Icon)
        Me.BItemCreaTrk.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemCreaTrk.ToolTipText = "Crea Tracks"
        '
        'MenuBar2
        '
        Me.MenuBar2.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.MenuBarItem2, Me.MenuBarItem3, Me.MenuBarItem4, Me.MenuBarItem5, Me.MenuBarItem6, Me.MenuBarItem1, Me.MenuBarItem7})
        Me.MenuBar2.DockLine = 2
        Me.MenuBar2.Guid = New System.Guid("1717a1e0-9928-45ef-a346-8aa015b47171")
        Me.MenuBar2.Location = New System.Drawing.Point(2, 0)
        Me.MenuBar2.Name = "MenuBar2"
        Me.MenuBar2.Size = New System.Drawing.Size(958, 24)
        Me.MenuBar2.TabIndex = 0
        Me.MenuBar2.Text = "Menu "
        '
        'MenuBarItem2
        '
        Me.MenuBarItem2.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MenuButtonItem1, Me.MenuButtonItem2, Me.MenuButtonItem3, Me.MenuButtonItem5, Me.MenuButtonItem6, Me.MButtonDeshaz, Me.MenuButtonItem4})
        Me.MenuBarItem2.Text = "&Archivo"
        '
        'MenuButtonItem1
        '
        Me.MenuButtonItem1.Icon = CType(resources.GetObject("MenuButtonItem1.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem1.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem1.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.MenuButtonItem1.Text = "Cargar Archivo de mapa"
        '
        'MenuButtonItem2
        '
        Me.MenuButtonItem2.Text = "Abrir último mapa cargado"
        '
        'MenuButtonItem3
        '
        Me.MenuButtonItem3.BeginGroup = True
        Me.MenuButtonItem3.Icon = CType(resources.GetObject("MenuButtonItem3.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem3.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem3.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.MenuButtonItem3.Text = "Calibrar nuevo mapa"
        '
        'MenuButtonItem5
        '
        Me.MenuButtonItem5.Text = "Modificar calibración de mapa"
        '
        'MenuButtonItem6
        '
        Me.MenuButtonItem6.Icon = CType(resources.GetObject("MenuButtonItem6.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem6.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem6.Text = "Obtener mapas de Internet"
        '
        'MButtonDeshaz
        '
        Me.MButtonDeshaz.BeginGroup = True
        Me.MButtonDeshaz.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.MButtonDeshaz.Text = "Deshacer cambios"
        '
        'MenuButtonItem4
        '
        Me.MenuButtonItem4.BeginGroup = True
        Me.MenuButtonItem4.Text = "Salir"
        '
        'MenuBarItem3
        '
        Me.MenuBarItem3.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MenuButtonItem7, Me.MenuButtonItem8})
        Me.MenuBarItem3.Text = "&Configuración"
        '
        'MenuButtonItem7
        '
        Me.MenuButtonItem7.Shortcut = System.Windows.Forms.Shortcut.CtrlG
        Me.MenuButtonItem7.Text = "Configuración"
        '
        'MenuButtonItem8
        '
        Me.MenuButtonItem8.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MBIAreaVisual, Me.MBIAreaWpt, Me.MBIAreaRts, Me.MBIAreaTrks})
        Me.MenuButtonItem8.Text = "Al obtener mapas de internet"
        '
        'MBIAreaVisual
        '
        Me.MBIAreaVisual.Text = "Descargar Área de Visualización"
        '
        'MBIAreaWpt
        '
        Me.MBIAreaWpt.BeginGroup = True
        Me.MBIAreaWpt.Checked = True
        Me.MBIAreaWpt.Text = "Descargar Área de Waypoints"
        '
        'MBIAreaRts
        '
        Me.MBIAreaRts.Checked = True
        Me.MBIAreaRts.Text = "Descargar Área de Rutas"
        '
        'MBIAreaTrks
        '
        Me.MBIAreaTrks.Checked = True
        Me.MBIAreaTrks.Text = "Descargar Área de Tracks"
        '
        'MenuBarItem4
        '
        Me.MenuBarItem4.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MBItemVWpt, Me.MBItemVRts, Me.MBItemVTrks, Me.MBItemVOcultaT, Me.MBItemMuestraLupa})
        Me.MenuBarItem4.Text = "&Ver"
        '
        'MBItemVWpt
        '
        Me.MBItemVWpt.Checked = True
        Me.MBItemVWpt.Text = "Waypoints en el mapa"
        '
        'MBItemVRts
        '
        Me.MBItemVRts.Checked = True
        Me.MBItemVRts.Text = "Rutas en el mapa"
        '
        'MBItemVTrks
        '
        Me.MBItemVTrks.Checked = True
        Me.MBItemVTrks.Text = "Tracks en el mapa"
        '
        'MBItemVOcultaT
        '
        Me.MBItemVOcultaT.Text = "Ocultar todo"
        '
        'MBItemMuestraLupa
        '
        Me.MBItemMuestraLupa.BeginGroup = True
        Me.MBItemMuestraLupa.Icon = CType(resources.GetObject("MBItemMuestraLupa.Icon"), System.Drawing.Icon)
        Me.MBItemMuestraLupa.IconSize = New System.Drawing.Size(32, 32)
        Me.MBItemMuestraLupa.Shortcut = System.Windows.Forms.Shortcut.CtrlL
        Me.MBItemMuestraLupa.Text = "Vista en miniatura"
        '
        'MenuBarItem5
        '
        Me.MenuBarItem5.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MBIConvCoor, Me.MenuButtonItem26, Me.MenuButtonItem25, Me.MBItemSacaVentana, Me.MenuButtonItem31, Me.MenuButtonItem32})
        Me.MenuBarItem5.Text = "&Herramientas"
        '
        'MBIConvCoor
        '
        Me.MBIConvCoor.Text = "Conversor de coordenadas"
        '
        'MenuButtonItem26
        '
        Me.MenuButtonItem26.Text = "Calibrar mapa"
        '
        'MenuButtonItem25
        '
        Me.MenuButtonItem25.Shortcut = System.Windows.Forms.Shortcut.CtrlB
        Me.MenuButtonItem25.Text = "Crear un Mapa en blanco"
        '
        'MBItemSacaVentana
        '
        Me.MBItemSacaVentana.Text = "Localizador"
        '
        'MenuButtonItem31
        '
        Me.MenuButtonItem31.Text = "Calcular Área"
        '
        'MenuButtonItem32
        '
        Me.MenuButtonItem32.Text = "Modo Nocturno"
        '
        'MenuBarItem6
        '
        Me.MenuBarItem6.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MenuButtonItem18, Me.MenuButtonItem19, Me.MenuButtonItem20, Me.MenuButtonItem11, Me.MenuButtonItem12, Me.MenuButtonItem13, Me.MenuButtonItem14, Me.MenuButtonItem15, Me.MenuButtonItem16, Me.MenuButtonItem17, Me.MenuButtonItem27, Me.MenuButtonItem28})
        Me.MenuBarItem6.Text = "&Datos"
        '
        'MenuButtonItem18
        '
        Me.MenuButtonItem18.BeginGroup = True
        Me.MenuButtonItem18.Icon = CType(resources.GetObject("MenuButtonItem18.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem18.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem18.Shortcut = System.Windows.Forms.Shortcut.CtrlW
        Me.MenuButtonItem18.Text = "Mostrar tabla de Waypoints"
        '
        'MenuButtonItem19
        '
        Me.MenuButtonItem19.Icon = CType(resources.GetObject("MenuButtonItem19.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem19.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem19.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Me.MenuButtonItem19.Text = "Mostrar tabla de Rutas"
        '
        'MenuButtonItem20
        '
        Me.MenuButtonItem20.Icon = CType(resources.GetObject("MenuButtonItem20.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem20.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem20.Shortcut = System.Windows.Forms.Shortcut.CtrlT
        Me.MenuButtonItem20.Text = "Mostrar tabla de Tracks"
        '
        'MenuButtonItem11
        '
        Me.MenuButtonItem11.BeginGroup = True
        Me.MenuButtonItem11.Icon = CType(resources.GetObject("MenuButtonItem11.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem11.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem11.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.MenuButtonItem11.Text = "Descargar Waypoints del GPS"
        '
        'MenuButtonItem12
        '
        Me.MenuButtonItem12.Icon = CType(resources.GetObject("MenuButtonItem12.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem12.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem12.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.MenuButtonItem12.Text = "Descargar Rutas del GPS"
        '
        'MenuButtonItem13
        '
        Me.MenuButtonItem13.Icon = CType(resources.GetObject("MenuButtonItem13.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem13.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem13.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.MenuButtonItem13.Text = "Descargar Tracks del GPS"
        '
        'MenuButtonItem14
        '
        Me.MenuButtonItem14.BeginGroup = True
        Me.MenuButtonItem14.Icon = CType(resources.GetObject("MenuButtonItem14.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem14.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem14.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.MenuButtonItem14.Text = "Enviar Waypoints al GPS"
        '
        'MenuButtonItem15
        '
        Me.MenuButtonItem15.Icon = CType(resources.GetObject("MenuButtonItem15.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem15.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem15.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.MenuButtonItem15.Text = "Enviar Rutas al GPS"
        '
        'MenuButtonItem16
        '
        Me.MenuButtonItem16.Icon = CType(resources.GetObject("MenuButtonItem16.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem16.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem16.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.MenuButtonItem16.Text = "Enviar Tracks al GPS"
        '
        'MenuButtonItem17
        '
        Me.MenuButtonItem17.BeginGroup = True
        Me.MenuButtonItem17.Icon = CType(resources.GetObject("MenuButtonItem17.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem17.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem17.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.MenuButtonItem17.Text = "Crear Waypoints"
        '
        'MenuButtonItem27
        '
        Me.MenuButtonItem27.Icon = CType(resources.GetObject("MenuButtonItem27.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem27.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem27.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.MenuButtonItem27.Text = "Crea Ruta"
        '
        'MenuButtonItem28
        '
        Me.MenuButtonItem28.Icon = CType(resources.GetObject("MenuButtonItem28.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem28.IconSize = New System.Drawing.Size(32, 32)
        Me.MenuButtonItem28.Shortcut = System.Windows.Forms.Shortcut.F9
        Me.MenuButtonItem28.Text = "Crea Track"
        '
        'MenuBarItem1
        '
        Me.MenuBarItem1.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MenuButtonItem21, Me.MenuButtonItem22, Me.MBItemRegistra, Me.MenuButtonItem23, Me.MenuButtonItem24})
        Me.MenuBarItem1.Text = "&Ayuda"
        '
        'MenuButtonItem21
        '
        Me.MenuButtonItem21.Icon = CType(resources.GetObject("MenuButtonItem21.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem21.Text = "Ver ayuda"
        '
        'MenuButtonItem22
        '
        Me.MenuButtonItem22.BeginGroup = True
        Me.MenuButtonItem22.Icon = CType(resources.GetObject("MenuButtonItem22.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem22.Text = "Buscar actualizaciones"
        '
        'MBItemRegistra
        '
        Me.MBItemRegistra.Text = "Registre su producto"
        '
        'MenuButtonItem23
        '
        Me.MenuButtonItem23.Icon = CType(resources.GetObject("MenuButtonItem23.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem23.Text = "Envianos tus sugerencias"
        '
        'MenuButtonItem24
        '
        Me.MenuButtonItem24.BeginGroup = True
        Me.MenuButtonItem24.Icon = CType(resources.GetObject("MenuButtonItem24.Icon"), System.Drawing.Icon)
        Me.MenuButtonItem24.Text = "Acerca de..."
        '
        'MenuBarItem7
        '
        Me.MenuBarItem7.MenuItems.AddRange(New TD.SandBar.MenuButtonItem() {Me.MenuButtonItem9, Me.MenuButtonItem10, Me.MenuButtonItem29, Me.MenuButtonItem30})
        Me.MenuBarItem7.Text = "Botones"
        Me.MenuBarItem7.Visible = False
        '
        'MenuButtonItem9
        '
        Me.MenuButtonItem9.Shortcut = System.Windows.Forms.Shortcut.Ctrl8
        Me.MenuButtonItem9.Text = "ControlUp"
        '
        'MenuButtonItem10
        '
        Me.MenuButtonItem10.Shortcut = System.Windows.Forms.Shortcut.Ctrl2
        Me.MenuButtonItem10.Text = "ControlDown"
        '
        'MenuButtonItem29
        '
        Me.MenuButtonItem29.Shortcut = System.Windows.Forms.Shortcut.Ctrl4
        Me.MenuButtonItem29.Text = "CtrolLeft"
        '
        'MenuButtonItem30
        '
        Me.MenuButtonItem30.Shortcut = System.Windows.Forms.Shortcut.Ctrl6
        Me.MenuButtonItem30.Text = "CtrolRight"
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BItemAbreM, Me.BItemGuardaMapa, Me.BItemZoomMas, Me.BItemZoomMen, Me.BItemGeorr, Me.BItemCalculArea, Me.BItemLupa, Me.BItemDrag, Me.BItemCentra, Me.BItemPideMap, Me.BItemMapBlnco, Me.BItemNavegac, Me.BItemLugares, Me.BItemVWp, Me.BItemVRt, Me.BItemVTr, Me.BItemIndice, Me.BItemFTP, Me.BItemFTP2})
        Me.ToolBar1.DockLine = 4
        Me.ToolBar1.Guid = New System.Guid("192ea03f-4f4a-4e0c-84d3-2a2d94ba463e")
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(2, 24)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(795, 42)
        Me.ToolBar1.TabIndex = 1
        Me.ToolBar1.Text = "Barra de Herramientas"
        '
        'BItemAbreM
        '
        Me.BItemAbreM.Icon = CType(resources.GetObject("BItemAbreM.Icon"), System.Drawing.Icon)
        Me.BItemAbreM.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemAbreM.ImageIndex = 0
        Me.BItemAbreM.Padding.Bottom = 1
        Me.BItemAbreM.Padding.Left = 1
        Me.BItemAbreM.Padding.Right = 1
        Me.BItemAbreM.Padding.Top = 1
        Me.BItemAbreM.ToolTipText = "Abrir nuevo mapa georreferenciado"
        '
        'BItemGuardaMapa
        '
        Me.BItemGuardaMapa.Icon = CType(resources.GetObject("BItemGuardaMapa.Icon"), System.Drawing.Icon)
        Me.BItemGuardaMapa.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemGuardaMapa.ToolTipText = "Guardar Mapa"
        '
        'BItemZoomMas
        '
        Me.BItemZoomMas.BeginGroup = True
        Me.BItemZoomMas.Icon = CType(resources.GetObject("BItemZoomMas.Icon"), System.Drawing.Icon)
        Me.BItemZoomMas.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemZoomMas.ImageIndex = 1
        Me.BItemZoomMas.Padding.Bottom = 1
        Me.BItemZoomMas.Padding.Left = 1
        Me.BItemZoomMas.Padding.Right = 1
        Me.BItemZoomMas.Padding.Top = 1
        Me.BItemZoomMas.ToolTipText = "Zoom de aumento"
        '
        'BItemZoomMen
        '
        Me.BItemZoomMen.Icon = CType(resources.GetObject("BItemZoomMen.Icon"), System.Drawing.Icon)
        Me.BItemZoomMen.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemZoomMen.ImageIndex = 2
        Me.BItemZoomMen.Padding.Bottom = 1
        Me.BItemZoomMen.Padding.Left = 1
        Me.BItemZoomMen.Padding.Right = 1
        Me.BItemZoomMen.Padding.Top = 1
        Me.BItemZoomMen.ToolTipText = "Zoom de disminución"
        '
        'BItemGeorr
        '
        Me.BItemGeorr.BeginGroup = True
        Me.BItemGeorr.Icon = CType(resources.GetObject("BItemGeorr.Icon"), System.Drawing.Icon)
        Me.BItemGeorr.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemGeorr.Padding.Bottom = 1
        Me.BItemGeorr.Padding.Left = 1
        Me.BItemGeorr.Padding.Right = 1
        Me.BItemGeorr.Padding.Top = 1
        Me.BItemGeorr.ToolTipText = "Calibrar mapa"
        '
        'BItemCalculArea
        '
        Me.BItemCalculArea.Icon = CType(resources.GetObject("BItemCalculArea.Icon"), System.Drawing.Icon)
        Me.BItemCalculArea.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemCalculArea.ToolTipText = "Cálculo de Áreas"
        '
        'BItemLupa
        '
        Me.BItemLupa.BeginGroup = True
        Me.BItemLupa.Icon = CType(resources.GetObject("BItemLupa.Icon"), System.Drawing.Icon)
        Me.BItemLupa.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemLupa.Padding.Bottom = 1
        Me.BItemLupa.Padding.Left = 1
        Me.BItemLupa.Padding.Right = 1
        Me.BItemLupa.Padding.Top = 1
        Me.BItemLupa.ToolTipText = "Vista en miniatura"
        '
        'BItemDrag
        '
        Me.BItemDrag.Icon = CType(resources.GetObject("BItemDrag.Icon"), System.Drawing.Icon)
        Me.BItemDrag.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemDrag.ToolTipText = "Mueve Mapa"
        '
        'BItemCentra
        '
        Me.BItemCentra.Icon = CType(resources.GetObject("BItemCentra.Icon"), System.Drawing.Icon)
        Me.BItemCentra.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemCentra.ToolTipText = "Centra la imagen en el mapa"
        '
        'BItemPideMap
        '
        Me.BItemPideMap.BeginGroup = True
        Me.BItemPideMap.Icon = CType(resources.GetObject("BItemPideMap.Icon"), System.Drawing.Icon)
        Me.BItemPideMap.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemPideMap.ToolTipText = "Pide Mapa de la zona elegida"
        '
        'BItemMapBlnco
        '
        Me.BItemMapBlnco.Icon = CType(resources.GetObject("BItemMapBlnco.Icon"), System.Drawing.Icon)
        Me.BItemMapBlnco.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemMapBlnco.ToolTipText = "Mapa en blanco"
        '
        'BItemNavegac
        '
        Me.BItemNavegac.Icon = CType(resources.GetObject("BItemNavegac.Icon"), System.Drawing.Icon)
        Me.BItemNavegac.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemNavegac.ToolTipText = "Herramienta de desplazamiento del mapa"
        '
        'BItemLugares
        '
        Me.BItemLugares.Icon = CType(resources.GetObject("BItemLugares.Icon"), System.Drawing.Icon)
        Me.BItemLugares.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemLugares.ToolTipText = "Buscador de lugares"
        '
        'BItemVWp
        '
        Me.BItemVWp.BeginGroup = True
        Me.BItemVWp.Icon = CType(resources.GetObject("BItemVWp.Icon"), System.Drawing.Icon)
        Me.BItemVWp.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemVWp.ToolTipText = "Visor de waypoints"
        '
        'BItemVRt
        '
        Me.BItemVRt.Icon = CType(resources.GetObject("BItemVRt.Icon"), System.Drawing.Icon)
        Me.BItemVRt.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemVRt.ToolTipText = "Visor de rutas"
        '
        'BItemVTr
        '
        Me.BItemVTr.Icon = CType(resources.GetObject("BItemVTr.Icon"), System.Drawing.Icon)
        Me.BItemVTr.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemVTr.ToolTipText = "Visor de tracks"
        '
        'BItemIndice
        '
        Me.BItemIndice.BeginGroup = True
        Me.BItemIndice.Icon = CType(resources.GetObject("BItemIndice.Icon"), System.Drawing.Icon)
        Me.BItemIndice.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemIndice.ToolTipText = "Mapa Indice"
        '
        'BItemFTP
        '
        Me.BItemFTP.BeginGroup = True
        Me.BItemFTP.Icon = CType(resources.GetObject("BItemFTP.Icon"), System.Drawing.Icon)
        Me.BItemFTP.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemFTP.ToolTipText = "Envia Archivo a la base datos"
        '
        'BItemFTP2
        '
        Me.BItemFTP2.Icon = CType(resources.GetObject("BItemFTP2.Icon"), System.Drawing.Icon)
        Me.BItemFTP2.IconSize = New System.Drawing.Size(32, 32)
        Me.BItemFTP2.ToolTipText = "Obtiene archivos de la base de datos"
        '
        'topSandBarDock
        '
        Me.topSandBarDock.Controls.Add(Me.ToolBar1)
        Me.topSandBarDock.Controls.Add(Me.MenuBar2)
        Me.topSandBarDock.Dock = System.Windows.Forms.DockStyle.Top
        Me.topSandBarDock.Location = New System.Drawing.Point(0, 0)
        Me.topSandBarDock.Manager = Me.SandBarManager1
        Me.topSandBarDock.Name = "topSandBarDock"
        Me.topSandBarDock.Size = New System.Drawing.Size(960, 66)
        Me.topSandBarDock.TabIndex = 38
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(960, 693)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.leftSandBarDock)
        Me.Controls.Add(Me.rightSandBarDock)
        Me.Controls.Add(Me.bottomSandBarDock)
        Me.Controls.Add(Me.topSandBarDock)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zallalia 2.0"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        CType(Me.AxMSComm3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.rightSandBarDock.ResumeLayout(False)
        Me.topSandBarDock.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
