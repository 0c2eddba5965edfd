''' <summary>
''' Ventana con los archivos de la base de datos compartida, en tres tablas (waypoints, rutas y
''' tracks). El botón "Descarga" de una fila baja el archivo de la cuenta FTP con la clase ftp y
''' lo carga en el programa como se cargan los archivos de datos.
''' </summary>
Public Class VArchivosFTP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Main window that receives the downloaded data and redraws its map.
    ''' </summary>
    Private fpral As Form1
    Private tablaWp As DataTable
    Private tablaRt As DataTable
    Private tablaTr As DataTable

    Friend WithEvents Pestanas As System.Windows.Forms.TabControl
    Friend WithEvents GridWp As System.Windows.Forms.DataGridView
    Friend WithEvents GridRt As System.Windows.Forms.DataGridView
    Friend WithEvents GridTr As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' The tables are stored before InitializeComponent because CreaTabla reads them.
    ''' Grid_CellClick reads a Nombre column, and only a column named Boton gets the download
    ''' button.
    ''' </summary>
    Public Sub New(ByVal f As Form1, ByVal wp As DataTable, ByVal rt As DataTable, ByVal tr As DataTable)
        MyBase.New()
        fpral = f
        tablaWp = wp
        tablaRt = rt
        tablaTr = tr
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Pestanas = New System.Windows.Forms.TabControl
        Me.GridWp = CreaTabla(tablaWp)
        Me.GridRt = CreaTabla(tablaRt)
        Me.GridTr = CreaTabla(tablaTr)
        Me.SuspendLayout()
        Me.Pestanas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pestanas.TabPages.Add("Waypoints")
        Me.Pestanas.TabPages.Add("Rutas")
        Me.Pestanas.TabPages.Add("Tracks")
        Me.Pestanas.TabPages(0).Controls.Add(Me.GridWp)
        Me.Pestanas.TabPages(1).Controls.Add(Me.GridRt)
        Me.Pestanas.TabPages(2).Controls.Add(Me.GridTr)
        Me.ClientSize = New System.Drawing.Size(560, 300)
        Me.Controls.Add(Me.Pestanas)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Archivos de la base de datos"
        Me.ResumeLayout(False)
    End Sub

    'Una tabla por tipo: las columnas de la DataTable, y la columna Boton como botón "Descarga"
    Private Function CreaTabla(ByVal tabla As DataTable) As System.Windows.Forms.DataGridView
        Dim grid As New System.Windows.Forms.DataGridView
        grid.Dock = System.Windows.Forms.DockStyle.Fill
        ' Columns are built by hand from the DataTable below, so no extra ones appear when
        ' DataSource is set.
        grid.AutoGenerateColumns = False
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.ReadOnly = True
        grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        For Each columna As DataColumn In tabla.Columns
            Dim c As System.Windows.Forms.DataGridViewColumn
            If columna.ColumnName.Equals("Boton") Then
                c = New System.Windows.Forms.DataGridViewButtonColumn
                c.HeaderText = ""
            Else
                c = New System.Windows.Forms.DataGridViewTextBoxColumn
                c.HeaderText = columna.ColumnName
            End If
            c.Name = columna.ColumnName
            c.DataPropertyName = columna.ColumnName
            grid.Columns.Add(c)
        Next
        grid.DataSource = tabla
        ' All three grids share this one handler, which tells them apart by sender.
        AddHandler grid.CellClick, AddressOf Grid_CellClick
        Return grid
    End Function

    Private Sub Grid_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim grid As System.Windows.Forms.DataGridView = CType(sender, System.Windows.Forms.DataGridView)
        ' Header clicks (RowIndex -1) and clicks outside the Boton column do nothing.
        If e.RowIndex < 0 OrElse Not grid.Columns(e.ColumnIndex).Name.Equals("Boton") Then Exit Sub
        Dim tipo As Integer
        ' Same numbering as SubeFTP: 1 for waypoints, 2 for routes, 3 for tracks.
        If grid Is GridWp Then
            tipo = 1
        ElseIf grid Is GridRt Then
            tipo = 2
        Else
            tipo = 3
        End If
        Descarga(tipo, CStr(grid.Rows(e.RowIndex).Cells("Nombre").Value))
    End Sub

    Private Sub Descarga(ByVal tipo As Integer, ByVal nombre As String)
        Dim conexion As New ftp()
        ' The file is saved in the temp folder under the server's file name.
        Dim destino As String = IO.Path.Combine(IO.Path.GetTempPath(), nombre)
        Try
            SubeFTP.AbreFTP(conexion, New ServicioFTP.Service1())
            conexion.bajar(nombre, destino)
            conexion.close()
        Catch ex As Exception
            ' On failure the connection is closed and the method returns before anything is
            ' loaded.
            conexion.close()
            MsgBox(ex.Message, MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End Try

        'Se carga como los archivos de datos al arrancar y se redibuja el mapa
        If tipo = 1 Then
            ' Waypoints are read as XML starting from the root node; routes and tracks are loaded
            ' from the file path.
            Dim documento As New Xml.XmlDocument()
            documento.Load(destino)
            Dim navegador As Xml.XPath.XPathNavigator = documento.CreateNavigator()
            navegador.MoveToRoot()
            fpral.GetXMLDocFragmentWP(navegador, 0)
        ElseIf tipo = 2 Then
            fpral.Cargart_paraPocket(destino)
        Else
            fpral.Cargatr_paraPocket(destino)
        End If
        ' Recalculated and repainted after any of the three loads, so the new data shows on the
        ' map.
        fpral.recalcula()
        fpral.MapaGrande.Refresh()
        MsgBox("Archivo " & nombre & " cargado", MsgBoxStyle.Information, Application.ProductName)
    End Sub
End Class
