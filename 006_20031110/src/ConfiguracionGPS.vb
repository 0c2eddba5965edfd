''' <summary>
''' Ventana de configuración (protocolo, puerto y velocidad del receptor, ficheros de datos,
''' iconos, colores, tamaño de los mapas en blanco y búsqueda de actualizaciones). Toma de
''' Propiedades las pestañas, los desplegables del puerto y los botones Aceptar y Cancelar.
''' Aceptar guarda en ConfTotalSingleton (y en Propiedades.xml) y avisa a Form1 con sus eventos
''' de lo que ha cambiado; Cancelar no cambia nada.
''' </summary>
Public Class ConfiguracionGPS
    Inherits Propiedades

    ''' <summary>
    ''' Raised by Aceptar only when the text of at least one of the three data-file boxes differs
    ''' from the stored path, compared as plain strings.
    ''' </summary>
    Public Event CambiaFicheros()
    ''' <summary>
    ''' Carries the new waypoint and track icon paths after they are stored; raised when either box
    ''' differs from the old value.
    ''' </summary>
    Public Event CambiaIconos(ByVal icowp As String, ByVal icotr As String)
    ''' <summary>
    ''' Raised when any of the three colours or the NMEA thickness changed; new blank-map sizes
    ''' raise no event.
    ''' </summary>
    Public Event CambiaColor()
    ''' <summary>
    ''' Raised only when the protocol list moves to its first entry from any other entry; staying on
    ''' entry 0 raises nothing.
    ''' </summary>
    Public Event SacaNMEA()

    Private fpral As Form1

    ''' <summary>
    ''' These controls are created here rather than in a designer method; Fila gives each its place
    ''' on a tab page.
    ''' </summary>
    Friend WithEvents BtColorNMEA As New System.Windows.Forms.Button
    Friend WithEvents NumGrosor As New System.Windows.Forms.NumericUpDown
    Friend WithEvents BtColorRutas As New System.Windows.Forms.Button
    Friend WithEvents BtColorTracks As New System.Windows.Forms.Button
    Friend WithEvents NumTamX As New System.Windows.Forms.NumericUpDown
    Friend WithEvents NumTamY As New System.Windows.Forms.NumericUpDown
    Friend WithEvents CkBuscaAct As New System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As New System.Windows.Forms.TabPage
    Friend WithEvents TxtWpts As New System.Windows.Forms.TextBox
    Friend WithEvents TxtRts As New System.Windows.Forms.TextBox
    Friend WithEvents TxtTrks As New System.Windows.Forms.TextBox
    Friend WithEvents TxtIcoWp As New System.Windows.Forms.TextBox
    Friend WithEvents TxtIcoTr As New System.Windows.Forms.TextBox

    Public Sub New(ByVal f As Form1)
        MyBase.New(f)
        fpral = f
        Me.Text = "Configuración"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ClientSize = New System.Drawing.Size(432, 330)
        ' Las pestañas ocupan lo que deja libre el panel de los botones.
        Me.TabControl1.BringToFront()
        ' Enter runs Aceptar through BtAceptar; Esc closes through BtCancelar without touching
        ' ConfTotalSingleton.
        Me.AcceptButton = Me.BtAceptar
        Me.CancelButton = Me.BtCancelar

        Dim conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        CBProtocolo.DropDownStyle = ComboBoxStyle.DropDownList
        CBPuerto.DropDownStyle = ComboBoxStyle.DropDownList
        CBVelocidad.DropDownStyle = ComboBoxStyle.DropDownList
        ' An out-of-range stored protocol leaves the list unselected, and Aceptar then keeps the
        ' stored value because it checks SelectedIndex >= 0.
        If conf.TipoProtocolo >= 0 And conf.TipoProtocolo < CBProtocolo.Items.Count Then CBProtocolo.SelectedIndex = conf.TipoProtocolo
        ' The stored port is 1-based and the list is 0-based: port 3 selects index 2, and Aceptar
        ' adds 1 back.
        If conf.puerto >= 1 And conf.puerto <= CBPuerto.Items.Count Then CBPuerto.SelectedIndex = conf.puerto - 1
        ' IndexOf compares items with CStr(conf.Velocidad), so only an item with exactly that text
        ' matches. With no match it returns -1, which leaves nothing selected, and Aceptar then
        ' keeps the old speed.
        CBVelocidad.SelectedIndex = CBVelocidad.Items.IndexOf(CStr(conf.Velocidad))
        CkBuscaAct.Text = "Buscar actualizaciones al iniciar"
        CkBuscaAct.Checked = conf.Actualiza
        ' An empty label text adds no Label, and a CheckBox goes at x 32 with width 288, so it
        ' spans the row.
        Fila(TabPage1, "", CkBuscaAct, 168)

        ' Pestaña Propiedades: colores, grosor de la línea NMEA y tamaño de los mapas en blanco
        Label4.Text = "Color línea NMEA"
        ' Label4 is moved into Fila's label column (x 16, width 128, y + 2) so it lines up with
        ' the colour button placed at y 24.
        Label4.SetBounds(16, 26, 128, 16)
        Fila(TabPage2, "", BtColorNMEA, 24)
        Fila(TabPage2, "Grosor línea NMEA", NumGrosor, 56)
        Fila(TabPage2, "Color de las rutas", BtColorRutas, 88)
        Fila(TabPage2, "Color de los tracks", BtColorTracks, 120)
        Fila(TabPage2, "Mapa en blanco: ancho", NumTamX, 152)
        Fila(TabPage2, "Mapa en blanco: alto", NumTamY, 184)
        BtColorNMEA.BackColor = conf.ColorNMEA
        BtColorRutas.BackColor = conf.ColorRts
        BtColorTracks.BackColor = conf.ColorTrks
        NumGrosor.Minimum = 1
        NumGrosor.Maximum = 20
        ' Minimum and Maximum are set first because assigning a Value outside that range throws.
        ' Clamping keeps stored values valid: a thickness of 0 shows as 1, and 35 shows as 20.
        NumGrosor.Value = Math.Min(Math.Max(conf.GrosorNMEA, 1), 20)
        ' Form1 solo acepta mapas en blanco de 32 a 2000 puntos de lado.
        NumTamX.Minimum = 32 : NumTamX.Maximum = 2000
        NumTamY.Minimum = 32 : NumTamY.Maximum = 2000
        ' Clamped the same way: a stored width of 5000 shows as 2000, so saving with Aceptar
        ' writes 2000.
        NumTamX.Value = Math.Min(Math.Max(conf.Tam_mapx, 32), 2000)
        NumTamY.Value = Math.Min(Math.Max(conf.Tam_mapy, 32), 2000)

        ' Pestaña Archivos: los tres ficheros de datos y los iconos del mapa
        TabPage3.Text = "Archivos"
        ' Added after the tabs that Propiedades already holds, so Archivos is the last tab.
        TabControl1.TabPages.Add(TabPage3)
        TxtWpts.Text = conf.ArchivoWpts
        TxtRts.Text = conf.ArchivoRts
        TxtTrks.Text = conf.ArchivoTrks
        TxtIcoWp.Text = conf.stricowp
        TxtIcoTr.Text = conf.stricotr
        ' Each filter uses the OpenFileDialog format "description|patterns", with the patterns
        ' separated by ';'.
        Fila(TabPage3, "Waypoints", TxtWpts, 16, "Archivos Waypoints (*.wyp)|*.wyp")
        Fila(TabPage3, "Rutas", TxtRts, 56, "Archivos Rutas (*.rut)|*.rut")
        Fila(TabPage3, "Tracks", TxtTrks, 96, "Archivos Tracks (*.trk)|*.trk")
        Fila(TabPage3, "Icono waypoints", TxtIcoWp, 136, "Imágenes (*.gif;*.bmp;*.png;*.jpg)|*.gif;*.bmp;*.png;*.jpg")
        Fila(TabPage3, "Icono tracks", TxtIcoTr, 176, "Imágenes (*.gif;*.bmp;*.png;*.jpg)|*.gif;*.bmp;*.png;*.jpg")
    End Sub

    ' Pone en la pestaña una etiqueta y el control a la altura y; con filtro, también el botón
    ' "..." que elige el archivo.
    Private Sub Fila(ByVal pagina As TabPage, ByVal texto As String, ByVal c As Control, ByVal y As Integer, Optional ByVal filtro As String = Nothing)
        ' An empty text adds no label, so the control stands alone in its row.
        If texto <> "" Then
            Dim lb As New Label
            lb.Text = texto
            lb.Location = New Point(16, y + 2)
            lb.Size = New Size(128, 16)
            pagina.Controls.Add(lb)
        End If
        ' CheckBoxes start at x 32. Other controls start at 152, just right of the 128-wide label
        ' column at x 16.
        c.Location = New Point(If(TypeOf c Is CheckBox, 32, 152), y)
        ' With a filter the box is 208 wide and ends at 360, which leaves a 4-pixel gap before the
        ' "..." button at 364. Without a filter, CheckBoxes get 288 and other controls 120.
        c.Size = New Size(If(filtro Is Nothing, If(TypeOf c Is CheckBox, 288, 120), 208), 21)
        pagina.Controls.Add(c)
        If filtro IsNot Nothing Then
            Dim bt As New Button
            bt.Text = "..."
            ' One pixel higher and 24 tall, so the button frames the 21-tall text box.
            bt.Location = New Point(364, y - 1)
            bt.Size = New Size(40, 24)
            ' The lambda captures this call's c and filtro, so each button fills its own box. A
            ' filter must only be passed with a TextBox, or the cast fails on click.
            AddHandler bt.Click, Sub(s As Object, e As EventArgs) EligeArchivo(CType(c, TextBox), filtro)
            pagina.Controls.Add(bt)
        End If
    End Sub

    Private Sub EligeArchivo(ByVal txt As TextBox, ByVal filtro As String)
        Dim fd As New OpenFileDialog
        fd.Filter = filtro
        ' Lets the user type the name of a file that does not exist yet.
        fd.CheckFileExists = False
        ' Starts in the folder of the current file if that file exists, otherwise in the program's
        ' folder. Cancelling leaves the text unchanged.
        If IO.File.Exists(txt.Text) Then fd.InitialDirectory = IO.Path.GetDirectoryName(txt.Text) Else fd.InitialDirectory = Application.StartupPath
        If fd.ShowDialog(Me) = DialogResult.OK Then txt.Text = fd.FileName
    End Sub

    ''' <summary>
    ''' One handler serves the three colour buttons. Each button's BackColor is both what is shown
    ''' and what Aceptar saves.
    ''' </summary>
    Private Sub EligeColor(ByVal sender As Object, ByVal e As EventArgs) Handles BtColorNMEA.Click, BtColorRutas.Click, BtColorTracks.Click
        Dim cd As New ColorDialog
        cd.Color = CType(sender, Button).BackColor
        If cd.ShowDialog(Me) = DialogResult.OK Then CType(sender, Button).BackColor = cd.Color
    End Sub

    ''' <summary>
    ''' The change flags are computed before conf is overwritten, because they compare the form with
    ''' the old stored values.
    ''' </summary>
    Private Sub Aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles BtAceptar.Click
        Dim conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        Dim nmea As Boolean = CBProtocolo.SelectedIndex = 0 And conf.TipoProtocolo <> 0
        Dim ficheros As Boolean = TxtWpts.Text <> conf.ArchivoWpts Or TxtRts.Text <> conf.ArchivoRts Or TxtTrks.Text <> conf.ArchivoTrks
        Dim iconos As Boolean = TxtIcoWp.Text <> conf.stricowp Or TxtIcoTr.Text <> conf.stricotr
        ' Colours are compared with ToArgb because Color equality also compares names. A named
        ' colour and the same ARGB value made with FromArgb are not Equal.
        Dim colores As Boolean = BtColorNMEA.BackColor.ToArgb <> conf.ColorNMEA.ToArgb Or BtColorRutas.BackColor.ToArgb <> conf.ColorRts.ToArgb _
            Or BtColorTracks.BackColor.ToArgb <> conf.ColorTrks.ToArgb Or NumGrosor.Value <> conf.GrosorNMEA

        ' Each -1 guard keeps the stored value when its list has nothing selected.
        If CBProtocolo.SelectedIndex >= 0 Then conf.TipoProtocolo = CBProtocolo.SelectedIndex
        If CBPuerto.SelectedIndex >= 0 Then conf.puerto = CBPuerto.SelectedIndex + 1
        ' The selected item's text must convert to an Integer for CInt to succeed.
        If CBVelocidad.SelectedIndex >= 0 Then conf.Velocidad = CInt(CBVelocidad.SelectedItem)
        conf.Actualiza = CkBuscaAct.Checked
        conf.ArchivoWpts = TxtWpts.Text
        conf.ArchivoRts = TxtRts.Text
        conf.ArchivoTrks = TxtTrks.Text
        conf.stricowp = TxtIcoWp.Text
        conf.stricotr = TxtIcoTr.Text
        conf.ColorNMEA = BtColorNMEA.BackColor
        conf.ColorRts = BtColorRutas.BackColor
        conf.ColorTrks = BtColorTracks.BackColor
        conf.GrosorNMEA = NumGrosor.Value
        conf.Tam_mapx = NumTamX.Value
        conf.Tam_mapy = NumTamY.Value
        ' MapaGrande gets the new colours and thickness on every accept, whether or not colores is
        ' True.
        MapaGrande.ColorNMEA = conf.ColorNMEA
        MapaGrande.ColorRutas = conf.ColorRts
        MapaGrande.ColorTracks = conf.ColorTrks
        MapaGrande.GrosorNMEA = conf.GrosorNMEA
        ' Form1 vuelve a leer los ficheros de datos desde Propiedades.xml: se guarda antes de avisar.
        conf.GuardaProtocolo()

        ' Handlers run synchronously in this order: files, icons, colours, NMEA. Each runs before
        ' DialogResult closes the dialog.
        If ficheros Then RaiseEvent CambiaFicheros()
        If iconos Then RaiseEvent CambiaIconos(conf.stricowp, conf.stricotr)
        If colores Then RaiseEvent CambiaColor()
        If nmea Then RaiseEvent SacaNMEA()
        ' Setting DialogResult on a modal form closes it and returns OK to ShowDialog.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
