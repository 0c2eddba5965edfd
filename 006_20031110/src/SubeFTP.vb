''' <summary>
''' Ventana para enviar un archivo de datos del programa (waypoints, rutas o tracks) a la base de
''' datos compartida: el archivo se sube a la cuenta FTP con la clase ftp y se apunta con Inserta
''' del servicio web, con su grupo, su descripción y su tipo (1 waypoints, 2 rutas, 3 tracks).
''' </summary>
Public Class SubeFTP
    Inherits System.Windows.Forms.Form

    Friend WithEvents LbTipo As System.Windows.Forms.Label
    ''' <summary>
    ''' Item order is the type number minus one: index 0, 1 and 2 become type 1, 2 and 3 for
    ''' Inserta, and filter index 1, 2 and 3 in the open dialog.
    ''' </summary>
    Friend WithEvents CbTipo As System.Windows.Forms.ComboBox
    Friend WithEvents TxArchivo As System.Windows.Forms.TextBox
    Friend WithEvents BtExaminar As System.Windows.Forms.Button
    Friend WithEvents LbGrupo As System.Windows.Forms.Label
    Friend WithEvents CbGrupo As System.Windows.Forms.ComboBox
    Friend WithEvents LbDescripcion As System.Windows.Forms.Label
    Friend WithEvents TxDescripcion As System.Windows.Forms.TextBox
    Friend WithEvents BtEnviar As System.Windows.Forms.Button
    Friend WithEvents BtCancelar As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.LbTipo = New System.Windows.Forms.Label
        Me.CbTipo = New System.Windows.Forms.ComboBox
        Me.TxArchivo = New System.Windows.Forms.TextBox
        Me.BtExaminar = New System.Windows.Forms.Button
        Me.LbGrupo = New System.Windows.Forms.Label
        Me.CbGrupo = New System.Windows.Forms.ComboBox
        Me.LbDescripcion = New System.Windows.Forms.Label
        Me.TxDescripcion = New System.Windows.Forms.TextBox
        Me.BtEnviar = New System.Windows.Forms.Button
        Me.BtCancelar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.LbTipo.Location = New System.Drawing.Point(12, 15)
        Me.LbTipo.Size = New System.Drawing.Size(80, 20)
        Me.LbTipo.Text = "Archivo:"
        Me.CbTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbTipo.Items.AddRange(New Object() {"Waypoints", "Rutas", "Tracks"})
        Me.CbTipo.Location = New System.Drawing.Point(96, 12)
        Me.CbTipo.Size = New System.Drawing.Size(120, 21)
        Me.TxArchivo.Location = New System.Drawing.Point(96, 40)
        Me.TxArchivo.Size = New System.Drawing.Size(260, 20)
        Me.BtExaminar.Location = New System.Drawing.Point(362, 38)
        Me.BtExaminar.Size = New System.Drawing.Size(80, 24)
        Me.BtExaminar.Text = "Examinar..."
        Me.LbGrupo.Location = New System.Drawing.Point(12, 73)
        Me.LbGrupo.Size = New System.Drawing.Size(80, 20)
        Me.LbGrupo.Text = "Grupo:"
        Me.CbGrupo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbGrupo.Location = New System.Drawing.Point(96, 70)
        Me.CbGrupo.Size = New System.Drawing.Size(200, 21)
        Me.LbDescripcion.Location = New System.Drawing.Point(12, 103)
        Me.LbDescripcion.Size = New System.Drawing.Size(80, 20)
        Me.LbDescripcion.Text = "Descripción:"
        Me.TxDescripcion.Location = New System.Drawing.Point(96, 100)
        Me.TxDescripcion.Size = New System.Drawing.Size(346, 20)
        Me.BtEnviar.Location = New System.Drawing.Point(276, 135)
        Me.BtEnviar.Size = New System.Drawing.Size(80, 24)
        Me.BtEnviar.Text = "Enviar"
        Me.BtCancelar.Location = New System.Drawing.Point(362, 135)
        Me.BtCancelar.Size = New System.Drawing.Size(80, 24)
        Me.BtCancelar.Text = "Cancelar"
        Me.AcceptButton = Me.BtEnviar
        Me.CancelButton = Me.BtCancelar
        Me.ClientSize = New System.Drawing.Size(456, 172)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LbTipo, Me.CbTipo, Me.TxArchivo, Me.BtExaminar, Me.LbGrupo, Me.CbGrupo, Me.LbDescripcion, Me.TxDescripcion, Me.BtEnviar, Me.BtCancelar})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Enviar archivo a la base de datos"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Abre la cuenta FTP de los archivos compartidos: el servidor y el usuario son los de
    ''' Propiedades.xml (/raiz/ftp/servidor y /raiz/ftp/usuario) y la contraseña la da getPassFTP.
    ''' </summary>
    Friend Shared Sub AbreFTP(ByVal conexion As ftp, ByVal servicio As ServicioFTP.Service1)
        ' Shared so that VArchivosFTP.Descarga opens the same account. The XML is read on each
        ' call and the password is asked of the service each time, so both must be reachable when
        ' a transfer starts.
        Dim documento As New Xml.XmlDocument()
        documento.Load(Application.StartupPath & "\Propiedades.xml")
        conexion.open(documento.SelectSingleNode("/raiz/ftp/servidor").InnerText, documento.SelectSingleNode("/raiz/ftp/usuario").InnerText, servicio.getPassFTP())
    End Sub

    Private Sub SubeFTP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Los grupos vienen del servicio web, cada uno terminado en un salto de línea
        Try
            ' A trailing line feed leaves an empty last element, which the loop skips. For
            ' example, "A" & vbLf & "B" & vbLf splits to {"A", "B", ""} and adds A and B. An empty
            ' reply gives {""} and adds no groups.
            Dim grupos() As String = (New ServicioFTP.Service1()).RellenaCombo().Split(New Char() {vbLf})
            For i As Integer = 0 To grupos.Length - 2
                CbGrupo.Items.Add(grupos(i))
            Next
            If CbGrupo.Items.Count > 0 Then CbGrupo.SelectedIndex = 0
        Catch ex As Exception
            MsgBox("No se ha podido conectar correctamente, por favor compruebe su conexión a Internet", MsgBoxStyle.Information, Application.ProductName)
        End Try
        ' This is outside the Try, so it runs even when the service fails. Moving from no
        ' selection to 0 raises SelectedIndexChanged, which fills TxArchivo with the loaded
        ' waypoints file.
        CbTipo.SelectedIndex = 0
    End Sub

    Private Sub CbTipo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbTipo.SelectedIndexChanged
        'Propone el archivo de datos que tiene cargado el programa
        Dim conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        If CbTipo.SelectedIndex = 0 Then
            TxArchivo.Text = conf.ArchivoWpts
        ElseIf CbTipo.SelectedIndex = 1 Then
            TxArchivo.Text = conf.ArchivoRts
        Else
            TxArchivo.Text = conf.ArchivoTrks
        End If
    End Sub

    Private Sub BtExaminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtExaminar.Click
        Dim fd As New OpenFileDialog
        fd.Filter = "Archivos Waypoints (*.wyp)|*.wyp|Archivos Rutas (*.rut)|*.rut|Archivos Tracks (*.trk)|*.trk"
        ' The filter list follows the combo order and FilterIndex counts from 1, so Rutas (index
        ' 1) opens on *.rut.
        fd.FilterIndex = CbTipo.SelectedIndex + 1
        If fd.ShowDialog() = Windows.Forms.DialogResult.OK Then TxArchivo.Text = fd.FileName
    End Sub

    Private Sub BtEnviar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtEnviar.Click
        Dim servicio As New ServicioFTP.Service1()
        Dim conexion As New ftp()
        ' Only the bare file name is used on the server and in the record, so the name
        ' VArchivosFTP later downloads is the one uploaded here.
        Dim nombre As String = IO.Path.GetFileName(TxArchivo.Text)
        Try
            AbreFTP(conexion, servicio)
            conexion.subir(TxArchivo.Text, nombre)
            conexion.close()
            ' Inserta runs only after the upload and close succeed, so no record points at a file
            ' that failed to arrive. Tracks (index 2) is sent as "3".
            servicio.Inserta(nombre, CbGrupo.Text, TxDescripcion.Text, (CbTipo.SelectedIndex + 1).ToString())
            Me.Close()
        Catch ex As Exception
            ' Any failure leaves the window open with its fields kept, so the user can try again.
            conexion.close()
            MsgBox(ex.Message, MsgBoxStyle.Information, Application.ProductName)
        End Try
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        Me.Close()
    End Sub
End Class
