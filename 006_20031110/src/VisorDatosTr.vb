Imports System.ComponentModel
Public Class VisorDatosTr
    Dim fr As Form1

    ''' <summary>
    ''' f is kept in fr for point conversion, for the send classes and as owner of the viewer opened
    ''' by NuevoFichero.
    ''' </summary>
    Public Sub New(ByVal f As Form1)
        MyBase.New()

        fr = f
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Scratch table with the track column layout. It serves as the drag payload, the buffer for
    ''' point deletion, and the source of the grid's column descriptors.
    ''' </summary>
    Private dtmoviendo As New DataTable("Moviendo")
    Private fichero_wp As String

#Region "Tablas donde se guardan los tracks"
    ''' <summary>
    ''' One DataSet per folder. DataSet.Namespace is the folder name, and each DataTable is a track
    ''' whose TableName is the track name.
    ''' </summary>
    Dim tablas As New ArrayList
#End Region


#Region "Cargamos la DataTable para mostrarla en el grid"

#Region "Tabla donde se guardan los tracks que seleccionamos para llevar a otras carpetas"
    ''' <summary>
    ''' Indexes, ascending, of the rows copied into dtmoviendo by the last drag from the grid.
    ''' </summary>
    Private posiciones As New ArrayList()
    Private tablaseleccinda As New DataTable("TablaSeleccionada")
    'Esta tabla poseerá los tracks
    Private tablaseleccinda2 As New DataTable("TablaSeleccionada2")

    Private Sub VisorDatosTr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' These columns keep the table valid until TreeView1_MouseDown replaces it with a live
        ' track table. Until then a node drop merges no rows.
        tablaseleccinda2.Columns.Add("Latitud", System.Type.GetType("System.Double"))
        tablaseleccinda2.Columns.Add("Longitud", System.Type.GetType("System.Double"))
        tablaseleccinda2.Columns.Add("Altura", System.Type.GetType("System.Double"))
        tablaseleccinda2.Columns.Add("Datum", System.Type.GetType("System.String"))

        'Esta tabla poseerá los puntos de track
        tablaseleccinda.Columns.Add("Latitud", System.Type.GetType("System.Double"))
        tablaseleccinda.Columns.Add("Longitud", System.Type.GetType("System.Double"))
        tablaseleccinda.Columns.Add("Altura", System.Type.GetType("System.Double"))
        tablaseleccinda.Columns.Add("Datum", System.Type.GetType("System.String"))

        'Definimos la Tabla
        '--------------------------------------------
        dtmoviendo.Columns.Add("Latitud", System.Type.GetType("System.Double"))
        dtmoviendo.Columns.Add("Longitud", System.Type.GetType("System.Double"))
        dtmoviendo.Columns.Add("Altura", System.Type.GetType("System.Double"))
        dtmoviendo.Columns.Add("Datum", System.Type.GetType("System.String"))
        '--------------------------------------------


        Dim i As Integer = 0
        Dim j As Integer = 0

        Dim l As Integer = 0

        Dim k As Integer = 0

        Dim c As CarpetasTr

        Dim tst As DataSet

        Dim nodecarp As TreeNode

        Dim losptos As ArrayList


        Dim dtmoviendo2 As DataTable


        ' Builds one DataSet per folder, in Form1.TodasCarpTr order, and one DataTable per track.
        ' The tree follows the same shape: root, then folder, then track.
        For k = 0 To Form1.TodasCarpTr.Count - 1
            'Recorremos las carpetas

            c = Form1.TodasCarpTr(k)
            tst = New DataSet(c.Nombre)
            nodecarp = New TreeNode()
            nodecarp = TreeView1.Nodes(0).Nodes.Add(c.Nombre)

            For i = 0 To c.lostr.Count - 1
                'Sacaremos los tracks
                losptos = DirectCast(c.lostr(i), LosTracks).ListaTrack


                dtmoviendo2 = New DataTable(DirectCast(c.lostr(i), LosTracks).Nombre)
                ' A track's DataTable.Namespace carries its colour as the ARGB integer in text,
                ' and a DataSet's Namespace carries the folder name. Saving, loading and every
                ' lookup depend on this split. Color.Black, for example, is stored as "-16777216".
                dtmoviendo2.Namespace = DirectCast(c.lostr(i), LosTracks).ColorRt.ToArgb.ToString
                'Definimos la Tabla
                '--------------------------------------------
                dtmoviendo2.Columns.Add("Latitud", System.Type.GetType("System.Double"))
                dtmoviendo2.Columns.Add("Longitud", System.Type.GetType("System.Double"))
                dtmoviendo2.Columns.Add("Altura", System.Type.GetType("System.Double"))
                dtmoviendo2.Columns.Add("Datum", System.Type.GetType("System.String"))
                '--------------------------------------------

                Dim dtr2 As DataRow

                For j = 0 To losptos.Count - 1
                    'Añadimos las filas

                    dtr2 = dtmoviendo2.NewRow()

                    dtr2.Item(0) = DirectCast(losptos(j), Track).Latitud
                    dtr2.Item(1) = DirectCast(losptos(j), Track).Longitud
                    dtr2.Item(2) = DirectCast(losptos(j), Track).Altura

                    Try
                        ' A point whose Datum cannot be read gets the fixed text instead of its
                        ' datum name, so the row is still added.
                        dtr2.Item(3) = DirectCast(losptos(j), Track).Datum.nombre_datum
                    Catch ex As Exception
                        dtr2.Item(3) = "DIOS "

                    End Try

                    dtmoviendo2.Rows.Add(dtr2)
                Next

                Try
                    tst.Tables.Add(dtmoviendo2)
                    nodecarp.Nodes.Add(DirectCast(c.lostr(i), LosTracks).Nombre)
                Catch ex As DuplicateNameException
                    DirectCast(c.lostr(i), LosTracks).Nombre = DirectCast(c.lostr(i), LosTracks).Nombre & "(1)"
                    ' After a name clash, "(1)" is appended and i is stepped back so the For
                    ' revisits the same track and rebuilds its table under the new name. "Ruta"
                    ' becomes "Ruta(1)", and a second clash gives "Ruta(1)(1)". Only names within
                    ' one folder's DataSet clash.
                    i = i - 1
                End Try
            Next

            tst.Namespace = c.Nombre
            tablas.Add(tst)
        Next
        ' With nothing bound, Mono's DataGrid throws when it loses the focus: an empty table instead.
        DataGrid1.DataSource = New DataTable

        'Nos aseguramos que sale expandido
        TreeView1.ExpandAll()

    End Sub
#End Region

#End Region

    ' Funciones de los menuitem
    '--------------------------
    Sub guardaTrack()
        'Si se da a guardar ruta, guardamos ruta
        Dim confguarda As ConfTotalSingleton = ConfTotalSingleton.GetInstance()

        Dim gt As New SaveFileDialog()
        With gt
            .InitialDirectory = confguarda.ArchivoTrks
            .FileName = confguarda.ArchivoTrks.Substring(confguarda.ArchivoTrks.LastIndexOf("\") + 1)
            .FilterIndex = 1
            .DefaultExt = "trk"
        End With
        Dim nombrefichero As String

        If gt.ShowDialog() = DialogResult.OK Then
            nombrefichero = gt.FileName

            ' The extension check is case-sensitive, so "A.TRK" is saved as "A.TRK.trk". The
            ' configuration keeps gt.FileName, which the dialog ends in .trk when typed with none.
            If Not nombrefichero.EndsWith(".trk") Then
                nombrefichero = nombrefichero & ".trk"
            End If

            Dim xml As New System.Xml.XmlTextWriter(nombrefichero, System.Text.UTF8Encoding.UTF8)

            xml.WriteStartDocument()
            xml.WriteComment("Archivo de Tracks para Zallalia")
            ' Layout: raiz, then Carpeta with name, then Track with nombre and color, then
            ' PtoTrack with latitud, longitud, altura and datum. Cargatr_paraPocket reads the
            ' point fields back by position.
            xml.WriteStartElement("raiz")

            Dim carp As DataSet

            Dim j As Integer
            Dim k As Integer

            Dim i As Integer
            For i = 0 To tablas.Count - 1
                'Recorremos todos las carpetas

                carp = tablas(i)
                xml.WriteStartElement("Carpeta", "")
                xml.WriteAttributeString("name", "", carp.Namespace)


                For k = 0 To carp.Tables.Count - 1
                    'Recorremos las tablas de
                    'puntos del track

                    xml.WriteStartElement("Track", "")
                    xml.WriteAttributeString("nombre", "", carp.Tables(k).TableName)
                    xml.WriteAttributeString("color", carp.Tables(k).Namespace)

                    'Creamos los puntos de tracks
                    For j = 0 To carp.Tables(k).Rows.Count - 1

                        xml.WriteStartElement("PtoTrack", "")
                        xml.WriteStartElement("latitud", "")
                        ' The Double is converted to text with the current culture's decimal
                        ' separator.
                        xml.WriteString(carp.Tables(k).Rows(j).Item(0))
                        xml.WriteEndElement()
                        xml.WriteStartElement("longitud", "")
                        xml.WriteString(carp.Tables(k).Rows(j).Item(1))
                        xml.WriteEndElement()
                        xml.WriteStartElement("altura", "")
                        xml.WriteString(carp.Tables(k).Rows(j).Item(2))
                        xml.WriteEndElement()
                        xml.WriteStartElement("datum", "")

                        xml.WriteString(carp.Tables(k).Rows(j).Item(3))
                        xml.WriteEndElement()

                        xml.WriteEndElement()

                    Next
                    xml.WriteEndElement()
                Next


                xml.WriteEndElement()

            Next
            xml.WriteEndElement()

            xml.WriteEndDocument()
            xml.Close()

            confguarda.ArchivoTrks = gt.FileName
        End If

    End Sub

    Private Sub Ver_alturas()
        Dim v As New VisorAlturas()
        v.Show()
    End Sub

    Private Sub EliminaCarpeta()
        'Eliminamos la carpeta donde estamos situados de la lista
        'de tracks y del treeview

        Dim res As MsgBoxResult
        Dim lit As Integer

        Dim helper As Integer

        Dim nodeseleccionado As TreeNode = TreeView1.SelectedNode

        ' With no node selected (a click on empty space) there is nothing to delete.
        If TreeView1.SelectedNode Is Nothing Then Return
        ' The top node is refused, and the system folder is refused below.
        If TreeView1.SelectedNode Is TreeView1.TopNode Then
            'No se puede eliminar la carpeta desde donde selecciono

            MsgBox("El sistema no puede eliminar la carpeta seleccionada ", MsgBoxStyle.Information, Application.ProductName)
            Return
        End If

        If TreeView1.SelectedNode.Text.Equals("Zallalia") Then
            'la carpeta a eliminar es la de Zallalia
            MsgBox("El sistema no puede eliminar la carpeta seleccionada ", MsgBoxStyle.Information, Application.ProductName)
            Return
        End If

        'Si realizo un arbol intomizable
        Dim carp As DataSet

        Dim track As DataTable

        For helper = 0 To tablas.Count - 1
            'Recorremos todos las carpetas

            carp = tablas(helper)

            ' Folders are checked before tracks, and the first name match wins. Returning straight
            ' after RemoveAt keeps the For from running over the shortened list.
            If carp.Namespace.Equals(TreeView1.SelectedNode.Text) Then
                'Hemos encontrado la carpeta y eliminamos

                res = MsgBox("¿Desea eliminar " & TreeView1.SelectedNode.Text & " y todos los Tracks que lo contienen? ", _
                    MsgBoxStyle.OKCancel, "Zallalia ")

                If res <> MsgBoxResult.Ok Then
                    'No deseamos eliminar
                    Return
                End If

                tablas.RemoveAt(helper)
                TreeView1.SelectedNode.Remove()
                Return
            End If

            'Recorremos toda la carpeta para ver si el nodo_seleccionado es un tracks
            For lit = 0 To carp.Tables.Count - 1
                track = carp.Tables(lit)
                If track.TableName.Equals(TreeView1.SelectedNode.Text) Then
                    'Encontramos el track a eliminar

                    res = MsgBox("¿Desea eliminar el track" & TreeView1.SelectedNode.Text & " y todos los Puntos de Track que lo contienen? ", _
                            MsgBoxStyle.OKCancel, "Zallalia ")

                    If res <> MsgBoxResult.Ok Then
                        'No deseamos eliminar
                        Return
                    End If

                    carp.Tables.RemoveAt(lit)
                    TreeView1.SelectedNode.Remove()
                    Return
                End If
            Next

        Next
    End Sub

    ' Salvar tablas para guardarlas como un fichero
    '----------------------------------------------
    Private Sub VisorDatosTr_Closing( _
        ByVal sender As Object, _
        ByVal e As System.ComponentModel.CancelEventArgs _
        ) Handles MyBase.Closing

        ' Set only by NuevoFichero, after it has replaced the data and shown a new viewer.
        If nopreguntes = True Then
            Return
        End If

        'Guardamos todos los track en el archivo de las configuraciones


        Dim losdatum As New vitacora.Lista_datum()
        Dim res As MsgBoxResult = MsgBox("¿Desea guardar los cambios en su fichero de Tracks? ", MsgBoxStyle.YesNo, "Zallalia")
        If res = MsgBoxResult.Yes Then
            Dim j As Integer
            Dim k As Integer

            Dim i As Integer

            Dim confguarda As ConfTotalSingleton = ConfTotalSingleton.GetInstance()

            ' Writes to the configured path with no file dialog, in the same layout as
            ' guardaTrack.
            Dim xml As New System.Xml.XmlTextWriter(confguarda.ArchivoTrks, System.Text.UTF8Encoding.UTF8)

            xml.WriteStartDocument()
            xml.WriteComment("Archivo de Tracks para Zallalia")
            xml.WriteStartElement("raiz")

            Dim carp As DataSet
            For i = 0 To tablas.Count - 1
                'Recorremos todos las carpetas

                carp = tablas(i)
                xml.WriteStartElement("Carpeta", "")
                xml.WriteAttributeString("name", "", carp.Namespace)


                For k = 0 To carp.Tables.Count - 1
                    'Recorremos las tablas de
                    'puntos del track

                    xml.WriteStartElement("Track", "")
                    xml.WriteAttributeString("nombre", "", carp.Tables(k).TableName)
                    xml.WriteAttributeString("color", carp.Tables(k).Namespace)

                    'Creamos los puntos de tracks
                    For j = 0 To carp.Tables(k).Rows.Count - 1

                        xml.WriteStartElement("PtoTrack", "")
                        xml.WriteStartElement("latitud", "")
                        xml.WriteString(carp.Tables(k).Rows(j).Item(0))
                        xml.WriteEndElement()
                        xml.WriteStartElement("longitud", "")
                        xml.WriteString(carp.Tables(k).Rows(j).Item(1))
                        xml.WriteEndElement()
                        xml.WriteStartElement("altura", "")
                        xml.WriteString(carp.Tables(k).Rows(j).Item(2))
                        xml.WriteEndElement()
                        xml.WriteStartElement("datum", "")
                        xml.WriteString(carp.Tables(k).Rows(j).Item(3))
                        xml.WriteEndElement()

                        xml.WriteEndElement()

                    Next

                    xml.WriteEndElement()
                Next


                xml.WriteEndElement()

            Next
            xml.WriteEndElement()


            xml.WriteEndDocument()
            xml.Close()

            'Cargamos todas los tracks para no tener problemas
            Form1.TodasCarpTr.Clear()

            Dim dt As DataSet

            'Cargamos todos los tracks en la estructura de tratamiento
            For i = 0 To tablas.Count - 1
                'Recorremos todas las carpetas


                dt = tablas(i)
                Form1.TodasCarpTr.Add(New CarpetasTr(dt.Namespace))

                For k = 0 To dt.Tables.Count - 1
                    'Recorremos todos las tablas
                    DirectCast(Form1.TodasCarpTr(Form1.TodasCarpTr.Count - 1), CarpetasTr).lostr.Add(New LosTracks(dt.Tables(k).TableName))

                    Try
                        ' A colour text that does not parse as an Integer is swallowed, and the
                        ' track keeps its default colour.
                        DirectCast(DirectCast(Form1.TodasCarpTr(i), CarpetasTr).lostr(k), LosTracks).ColorRt = System.Drawing.Color.FromArgb(CInt(dt.Tables(k).Namespace))

                    Catch ex As Exception
                    End Try

                    Dim datum As Integer
                    Dim t As Integer
                    Dim u As vitacora.datum
                    Dim tr As Track

                    For j = 0 To dt.Tables(k).Rows.Count - 1
                        'Recorremos los track

                        tr = New Track()

                        datum = 0
                        For t = 0 To losdatum.Lista.Length - 1
                            'Obtenemos el datum
                            u = losdatum.Lista(t)

                            If u.nombre_datum.Equals(dt.Tables(k).Rows(j).Item(3)) Then
                                datum = t
                                Exit For
                            End If
                        Next

                        'Asignamos todos los parametros
                        tr.Datum = losdatum.Lista(datum)
                        tr.Altura = dt.Tables(k).Rows(j).Item(2)
                        tr.Longitud = dt.Tables(k).Rows(j).Item(1)
                        tr.Latitud = dt.Tables(k).Rows(j).Item(0)



                        ' The point is added to the list before the conversion call below.
                        DirectCast(DirectCast(Form1.TodasCarpTr(i), CarpetasTr).lostr(k), LosTracks).ListaTrack.Add(tr)

                        'Realizamos coversiones
                        tr = fr.desgeoTRACKS(tr, False)

                    Next
                Next

            Next
        End If

    End Sub
    Private Sub ToolBar2_ButtonClick(ByVal sender As System.Object, ByVal e As TD.SandBar.ToolBarItemEventArgs)
        If e.Item Is BIEliminaPto Then
            'Borramos los puntos de track seleccionados
            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim k As Integer = 0

            'Recorremos las tablas


            Dim tabla As DataSet
            Dim fila As DataRow
            Dim fila2 As DataRow
            Dim t As DataTable

            For i = 0 To tablas.Count - 1
                'Recorremos todo

                tabla = tablas(i)
                For j = 0 To tabla.Tables.Count - 1
                    'Recorremos las tablas

                    If tabla.Tables(j).TableName.Equals(DataGrid1.Text) Then
                        'Esta es nuestra tabla

                        dtmoviendo.Clear()
                        For k = 0 To tabla.Tables(j).Rows.Count - 1
                            'Recorremos los puntos del track

                            If Not DataGrid1.IsSelected(k) Then
                                'Este punto no lo seleccionamos

                                fila = dtmoviendo.NewRow()
                                'Copiamos los valores

                                fila.Item(0) = tabla.Tables(j).DefaultView(k).Row.Item(0)
                                fila.Item(1) = tabla.Tables(j).DefaultView(k).Row.Item(1)
                                fila.Item(2) = tabla.Tables(j).DefaultView(k).Row.Item(2)
                                fila.Item(3) = tabla.Tables(j).DefaultView(k).Row.Item(3)

                                dtmoviendo.Rows.Add(fila)
                            End If
                            'Continuamos
                        Next

                        'Eliminamos la tabla
                        tabla.Tables(j).Rows.Clear()

                        'Riamos la tabla
                        For k = 0 To dtmoviendo.Rows.Count - 1
                            fila2 = tabla.Tables(j).NewRow()

                            fila2.Item(0) = dtmoviendo.Rows(k).Item(0)
                            fila2.Item(1) = dtmoviendo.Rows(k).Item(1)
                            fila2.Item(2) = dtmoviendo.Rows(k).Item(2)
                            fila2.Item(3) = dtmoviendo.Rows(k).Item(3)

                            t = tabla.Tables(j)
                            t.Rows.Add(fila2)
                        Next
                    End If
                Next
            Next
        End If
    End Sub
    Private Sub TreeView1_DragDrop1(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragDrop
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False) = True Then
            'Arrastramos carpetas
            'Cogemos el lugar que vamos a copiar y el que
            'hemos seleccionado desde donde vamos a actuar

            Dim puntodestino As Point = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))  ' (e.X, e.Y)
            Dim NodoDestino As TreeNode = CType(sender, TreeView).GetNodeAt(puntodestino)

            Dim NodoArrastrado As TreeNode = DirectCast(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
            Try
                'Cogemos el lugar que vamos a copiar y el que
                'hemos seleccionado desde donde vamos a actuar

                'Obtenemos el directorio destino y orígen

                'Hay que recorrer todo el fichero de los track por si viene de otro archivo
                Dim i As Integer = 0
                Dim j As Integer = 0
                Dim k As Integer = 0
                Dim encuentra As Boolean = False


                Dim tabla As DataSet
                Dim fila As DataRow

                'Recorremos dalde viene la tabla del track
                For i = 0 To tablas.Count - 1
                    tabla = tablas(i)

                    'Recorremos la colección de tablas
                    'del dataset
                    For j = 0 To tabla.Tables.Count - 1

                        'Miramos si es el nombre del track que
                        'buscamos en el que se suelta

                        If tabla.Tables(j).TableName.Equals(NodoDestino.Text) AndAlso NodoArrastrado.Text.Equals(tablaseleccinda2.TableName) AndAlso tabla.Tables(j) IsNot tablaseleccinda2 Then
                            'Tenemos el table Track de destino
                            tablaseleccinda2.Namespace = tabla.Tables(j).Namespace
                            'Recorremos los puntos de la fila
                            'de la tabla convertidma
                            For k = 0 To tablaseleccinda2.Rows.Count - 1
                                'Posición del punto del track a insertar
                                fila = tabla.Tables(j).NewRow()

                                ' tablaseleccinda2 is the table captured by the last left click in
                                ' TreeView1_MouseDown, not something taken from the drag data. It is
                                ' merged only when it is the dragged node's track (a dragged folder
                                ' keeps a track clicked before) and not the destination itself.
                                fila.Item(0) = tablaseleccinda2.Rows(k).Item(0)
                                fila.Item(1) = tablaseleccinda2.Rows(k).Item(1)
                                fila.Item(2) = tablaseleccinda2.Rows(k).Item(2)
                                fila.Item(3) = tablaseleccinda2.Rows(k).Item(3)

                                tabla.Tables(j).Rows.Add(fila)
                            Next

                            'Borramos el track del directorio donde
                            'nos hemos dejado el directorio pasado
                            'Borramos ese track
                            ' From its own folder's DataSet, which need not be the destination's.
                            tablaseleccinda2.DataSet.Tables.Remove(tablaseleccinda2)

                            'Realizamos la eliminación de tracks
                            TreeView1.Nodes.Remove(TreeView1.SelectedNode)


                        End If
                    Next

                Next
            Catch ex As Exception
                ' Any failure in the merge, including a destination outside every node, only shows
                ' the stack trace.
                MsgBox(ex.StackTrace)
                'Nada tienes que hacer
            End Try
            Return
        ElseIf e.Data.GetDataPresent("System.Data.DataTable", False) = True Then
            'Estamos soltando una fila
            Dim NodoDestino As TreeNode = New TreeNode()

            Dim puntodestino As Point = TreeView1.PointToClient(New Point(e.X, e.Y))  ' (e.X, e.Y)
            NodoDestino = TreeView1.GetNodeAt(puntodestino)

            Dim d As DataTable = DirectCast(e.Data.GetData("System.Data.DataTable"), DataTable)

            Try
                'Miramos que la carpeta donde estamos sueltos sea una de 
                'puntos de track
                If NodoDestino.Parent.Parent.Text.Equals("Tracks") Then
                    'Podemos soltarla
                    Dim datas As DataSet
                    Dim i As Integer
                    Dim j As Integer
                    Dim k As Integer
                    For i = 0 To tablas.Count - 1
                        'Seleccionamos la vista donde se ha producido 
                        datas = tablas(i)

                        For j = 0 To datas.Tables.Count - 1

                            If datas.Tables(j).TableName.Equals(NodoDestino.Text) Then
                                Dim nuevarow As DataRow
                                For k = 0 To dtmoviendo.Rows.Count - 1

                                    nuevarow = datas.Tables(j).NewRow()

                                    nuevarow.Item(0) = dtmoviendo.Rows(k).Item(0)
                                    nuevarow.Item(1) = dtmoviendo.Rows(k).Item(1)
                                    nuevarow.Item(2) = dtmoviendo.Rows(k).Item(2)
                                    nuevarow.Item(3) = dtmoviendo.Rows(k).Item(3)

                                    datas.Tables(j).Rows.Add(nuevarow)
                                Next

                                'Vamos eliminando las tablas
                                Dim pos As Integer

                                ' posiciones holds the dragged rows. tablaseleccinda is the live
                                ' source track table, so this turns the copy into a move.
                                For pos = posiciones.Count - 1 To 0 Step -1
                                    'Eliminamos los puntos desde el grid
                                    tablaseleccinda.Rows.Remove(posiciones(pos))
                                Next

                                TreeView1.SelectedNode = NodoDestino

                            End If

                        Next
                    Next
                Else
                    MsgBox("Debe escoger una carpeta con puntos de track ya creados ", MsgBoxStyle.Information, Application.ProductName)

                End If

            Catch ex As Exception
                MsgBox("Debe escoger una carpeta con puntos de track", MsgBoxStyle.Information, Application.ProductName)

            End Try


        End If

    End Sub
    Private Sub TreeView1_DragOver1(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragOver
        e.Effect = DragDropEffects.Move
    End Sub
    Private Sub TreeView1_ItemDrag1(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView1.ItemDrag
        DoDragDrop(e.Item, _
            DragDropEffects.Move)
    End Sub
    Private Sub TreeView1_AfterLabelEdit1(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.AfterLabelEdit
        'Editamos el nombre del track o 
        'de la carpeta
        Try

            ' e.Label is Nothing when the edit ends with no change. Equals then throws
            ' NullReferenceException, which the outer Catch absorbs without renaming anything.
            If e.Label.Equals("") Then
                'No se puede cambiar el nombre del nodo
                e.CancelEdit = True
                Return
            End If


            Try
                'Buscamos en la lista de carpetas
                Dim i As Integer
                Dim j As Integer

                For i = 0 To tablas.Count - 1
                    Dim nombre_carpeta As DataSet = tablas(i)
                    ' Every folder and every track whose current name equals the node text is
                    ' renamed, in all folders.
                    If nombre_carpeta.Namespace = e.Node.Text Then
                        'Cambiamos el nombre de la carpeta
                        nombre_carpeta.Namespace = e.Label
                    End If

                    'Buscamos en la colección de tracks los valores de la carpeta
                    For j = 0 To nombre_carpeta.Tables.Count - 1
                        If nombre_carpeta.Tables(j).TableName.Equals(e.Node.Text) Then
                            'Cambiamos el nombre del Track
                            nombre_carpeta.Tables(j).TableName = e.Label
                        End If
                    Next

                Next
            Catch ex As DuplicateNameException
                ' Two tracks in the same folder cannot share a name; setting TableName to a taken
                ' one throws DuplicateNameException.
                MsgBox("No se pueden duplicar nombres", MsgBoxStyle.Information, "Zallalia")
                e.CancelEdit = True
            End Try

        Catch ex As NullReferenceException
            'No hay ningún proble

        End Try

    End Sub
    Private Sub TreeView1_BeforeLabelEdit1(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.BeforeLabelEdit
        If e.Node Is TreeView1.TopNode Then
            'No puede editar la carpeta raiz
            e.CancelEdit = True
            TreeView1.LabelEdit = False
            MessageBox.Show("No se está permitido editar la carpeta raiz")
        ElseIf e.Node.Text.Equals("Zallalia") Then
            e.CancelEdit = True
            TreeView1.LabelEdit = False
            MessageBox.Show("No se está permitido editar la carpeta del sistema")
        End If

        TreeView1.LabelEdit = True

    End Sub
    Private Sub TreeView1_AfterSelect1(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        'Mostramos los datos en el gri
        Dim i As Integer
        Dim j As Integer
        Dim ds As DataSet
        With DataGrid1
            'No seleccionamos los directorios
            Dim cm As CurrencyManager
            Dim ts As DataGridTableStyle
            Dim Lat As DataGridColumnStyle
            Dim Lon As DataGridColumnStyle
            Dim Datum As DataGridColumnStyle
            Dim DB As DataGridColumnStyle

            For i = 0 To tablas.Count - 1

                'Accedemos a las tablas de datos
                ds = tablas(i)
                For j = 0 To ds.Tables.Count - 1

                    If ds.Tables(j).TableName.Equals(e.Node.Text) Then
                        ' Mono's DataGrid fails on entering an empty table that is open to new rows (the grid is read-only).
                        ds.Tables(j).DefaultView.AllowNew = False
                        .DataSource = ds.Tables(j)

                        'Hemos encontrado el track buscado
                        .TableStyles.Clear()
                        ts = New DataGridTableStyle

                        ' Column descriptors are taken from dtmoviendo's binding. This works only
                        ' because every track table has the same four columns, in the same order,
                        ' as dtmoviendo.
                        cm = BindingContext(dtmoviendo)

                        ' DataGrid applies a table style only when its MappingName equals the
                        ' bound table's TableName.
                        ts.MappingName = ds.Tables(j).TableName

                        '-----------------------------------------------------
                        '   LONGITUD
                        ts.GridColumnStyles.Add(New _
                        System.Windows.Forms.DataGridTextBoxColumn(cm.GetItemProperties(0)))
                        Lon = ts.GridColumnStyles(0)
                        Lon.HeaderText = "Latitud"
                        Lon.MappingName = cm.GetItemProperties(0).DisplayName
                        ' Widths are 20, 20, 20 and 40 percent of the grid. With the designer
                        ' width of 488 that gives 98, 98, 98 and 195 pixels after rounding to
                        ' Integer.
                        Lon.Width = .Width * 0.2
                        Lon = Nothing
                        '-----------------------------------------------------

                        '-----------------------------------------------------
                        '   LATITUD 
                        ts.GridColumnStyles.Add(New _
                        System.Windows.Forms.DataGridTextBoxColumn(cm.GetItemProperties(1)))
                        Lat = ts.GridColumnStyles(1)
                        Lat.HeaderText = "Longitud"
                        Lat.MappingName = cm.GetItemProperties(1).DisplayName
                        Lat.Width = .Width * 0.2
                        Lat = Nothing
                        '-----------------------------------------------------

                        '-----------------------------------------------------
                        ' ALTURA
                        ts.GridColumnStyles.Add(New _
                        System.Windows.Forms.DataGridTextBoxColumn(cm.GetItemProperties(2)))
                        Datum = ts.GridColumnStyles(2)
                        Datum.HeaderText = "Altura"
                        Datum.MappingName = cm.GetItemProperties(2).DisplayName
                        Datum.ReadOnly = True
                        Datum.Width = .Width * 0.2
                        Datum = Nothing
                        '-----------------------------------------------------

                        '-----------------------------------------------------
                        '    DATUM
                        ts.GridColumnStyles.Add(New _
                        System.Windows.Forms.DataGridTextBoxColumn(cm.GetItemProperties(3)))
                        DB = ts.GridColumnStyles(3)
                        DB.HeaderText = "Datum"
                        DB.MappingName = cm.GetItemProperties(3).DisplayName
                        DB.ReadOnly = True
                        DB.Width = .Width * 0.4
                        DB = Nothing
                        '-----------------------------------------------------


                        .TableStyles.Add(ts)

                        ' DataGrid1.Text holds the name of the track on display. The point-delete
                        ' button uses it to find the table to edit.
                        .Text = e.Node.Text
                        Return
                    End If


                Next
            Next
            'No hay ningun nodo cargado
            .DataSource = New DataTable
            .Text = ""

        End With


    End Sub

    Private Sub ToolBar2_ButtonClick_1(ByVal sender As System.Object, ByVal e As TD.SandBar.ToolBarItemEventArgs) Handles ToolBar2.ButtonClick
        If e.Item Is BIEliminaPto Then
            'Borramos los puntos de track seleccionados
            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim k As Integer = 0

            'Recorremos las tablas


            Dim tabla As DataSet
            Dim fila As DataRow

            For i = 0 To tablas.Count - 1
                'Recorremos todo

                tabla = tablas(i)
                For j = 0 To tabla.Tables.Count - 1
                    'Recorremos las tablas

                    If tabla.Tables(j).TableName.Equals(DataGrid1.Text) Then
                        'Esta es nuestra tabla

                        ' The selected points are removed; the others stay in order. Bound again,
                        ' the grid leaves its current row, which Mono's kept on a deleted last row.
                        Dim borrar As New ArrayList
                        For k = 0 To tabla.Tables(j).Rows.Count - 1
                            If DataGrid1.IsSelected(k) Then
                                borrar.Add(tabla.Tables(j).DefaultView(k).Row)
                            End If
                        Next
                        For Each fila In borrar
                            tabla.Tables(j).Rows.Remove(fila)
                        Next
                        DataGrid1.DataSource = tabla.Tables(j)
                    End If
                Next
            Next
        End If

    End Sub


    Private Sub BItemGuardaTrk_Activate()
        guardaTrack()
    End Sub

    Private Sub BItemEnviaTrk_Activate()
        enviaTrack()
    End Sub

    Private Sub enviaTrack()
        'Enviamos el track a la pocket.
        Dim confgp As ConfTotalSingleton = ConfTotalSingleton.GetInstance()

        ' Protocol 0 is refused, 1 and 2 each have a branch below, and any other value sends
        ' nothing.
        If confgp.TipoProtocolo = 0 Then
            MsgBox("No se pueden enviar Tracks en protocolo NMEA ")
            Return
        End If
        ' With no node selected (a click on empty space) there is nothing to send.
        If TreeView1.SelectedNode Is Nothing Then Return


        'Vamos recorriendo los datos para enviarlos
        If confgp.TipoProtocolo = 1 Then
            'Enviamos en protocolo Garmin
            'Tenemos que averiguar que carpeta ha seleccionado el usuario para poderlo realizar.
            'Vamos a coger todos las tablas que se encuentran dentro de esa carpeta y mandarlos

            Dim et As New EnviaTrGarmin(fr)

            Dim todo As Boolean = False
            Dim parcial As Boolean = False

            Dim tr As ArrayList = New ArrayList
            'Cogemos el directorio seleccionado
            Dim i As Integer
            Dim j As Integer
            Dim helper As Integer = 0

            Dim losdatum As New vitacora.Lista_datum()

            Dim tabla As DataSet

            For i = 0 To tablas.Count - 1

                tabla = tablas(i)
                ' Selecting a folder, or the root (no Parent), sends every track in it. Otherwise
                ' only tracks named like the selected node are sent.
                If tabla.Namespace.Equals(TreeView1.SelectedNode.Text) = True Or TreeView1.SelectedNode.Parent Is Nothing = True Then
                    'Este es el directorio
                    todo = True
                Else
                    todo = False
                End If

                'Recorremos todas las tabals existentes
                'Recorremos todos las tablas de track
                For j = 0 To tabla.Tables.Count - 1

                    If todo = True Then
                        'Mandamos todas las tracks
                        parcial = True
                    Else
                        'Miramos los parciales
                        If tabla.Tables(j).TableName.Equals(TreeView1.SelectedNode.Text) = True Then
                            parcial = True
                        Else
                            parcial = False
                        End If
                    End If

                    If parcial = True Then
                        'Recorremos los puntos de track e insertamos en el arraylist
                        Dim track_helper As ArrayList = New ArrayList
                        Dim t As Integer
                        Dim u As vitacora.datum
                        Dim tr2 As Track
                        Dim datum As Integer
                        For helper = 0 To tabla.Tables(j).Rows.Count - 1
                            tr2 = New Track()
                            datum = 0
                            For t = 0 To losdatum.Lista.Length - 1
                                'Obtenemos el datum
                                u = losdatum.Lista(t)

                                If u.nombre_datum.Equals(tabla.Tables(j).Rows(helper).Item(3)) Then
                                    datum = t
                                    Exit For
                                End If
                            Next

                            'Asignamos todos los parametros
                            tr2.Datum = losdatum.Lista(datum)
                            tr2.Altura = tabla.Tables(j).Rows(helper).Item(2)
                            tr2.Longitud = tabla.Tables(j).Rows(helper).Item(1)
                            tr2.Latitud = tabla.Tables(j).Rows(helper).Item(0)

                            track_helper.Add(tr2)

                        Next

                        'Agregamos el track a la lista
                        If track_helper.Count > 0 Then
                            tr.Add(track_helper)
                        End If
                    End If
                Next
                'Continuamos recorriendo
            Next

            'Lanzamos el hilo de envio de tracks
            et.Tracks = tr
            et.EnviaTrk()

        ElseIf confgp.TipoProtocolo = 2 Then

            Dim et2 As New EnviaTrMagellan(fr)

            'Enviamos el archivo de waypoints a la Pocket
            'Tenemos que averiguar que carpeta ha seleccionado el usuario para poderlo realizar.
            'Vamos a coger todos las tablas que se encuentran dentro de esa carpeta y mandarlos

            Dim todo As Boolean = False
            Dim parcial As Boolean = False


            'Cogemos el directorio seleccionado
            Dim i As Integer
            Dim j As Integer
            Dim helper As Integer

            Dim losdatum As New vitacora.Lista_datum()

            Dim tabla As DataSet

            For i = 0 To tablas.Count - 1

                tabla = tablas(i)
                ' In this branch only a folder-name match selects a whole folder; there is no root
                ' case as in the branch above.
                If tabla.Namespace.Equals(TreeView1.SelectedNode.Text) Then
                    'Este es el directorio
                    todo = True
                Else
                    todo = False
                End If

                For j = 0 To tabla.Tables.Count - 1

                    If todo = True Then
                        'Mandamos todas las tracks
                        parcial = True

                    Else
                        'Miramos los parciales
                        If tabla.Tables(j).TableName.Equals(TreeView1.SelectedNode.Text) = True Then
                            parcial = True
                        Else
                            parcial = False
                        End If
                    End If

                    If parcial = True Then

                        'Recorremos todo el track encontrado
                        Dim tr2 As Track
                        Dim t As Integer
                        Dim u As vitacora.datum
                        Dim datum As Integer

                        For helper = 0 To tabla.Tables(j).Rows.Count - 1

                            tr2 = New Track()

                            datum = 0
                            For t = 0 To losdatum.Lista.Length - 1
                                'Obtenemos el datum
                                u = losdatum.Lista(t)

                                If u.nombre_datum.Equals(tabla.Tables(j).Rows(helper).Item(3)) Then
                                    datum = t
                                    Exit For
                                End If
                            Next

                            'Asignamos todos los parametros
                            tr2.Datum = losdatum.Lista(datum)
                            tr2.Altura = tabla.Tables(j).Rows(helper).Item(2)
                            tr2.Longitud = tabla.Tables(j).Rows(helper).Item(1)
                            tr2.Latitud = tabla.Tables(j).Rows(helper).Item(0)

                            ' Points from every chosen track go into one flat list, so track
                            ' boundaries are not kept in et2.LosTr.
                            et2.LosTr.Add(tr2)
                        Next

                    End If

                    'Resetamos la parcialidad
                    parcial = False
                    ' Continuamos
                Next
            Next

            'Lanzamos el hilo con el envio
            et2.EnviaTr()

        End If

    End Sub

    Private Sub BItemVisorTracks_Activate()
        Ver_alturas()
    End Sub

    Private Sub BItemEliminaCarp_Activate()
        EliminaCarpeta()
    End Sub

    ''' <summary>
    ''' Row under the last mouse press on the grid, or -1 when no drag may start.
    ''' </summary>
    Dim iMouseDownRow As Integer

    Private Sub DataGrid1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseDown
        Dim hti As DataGrid.HitTestInfo = DataGrid1.HitTest(New Point(e.X, e.Y))

        ' Remember which row was clicked; if the user clicked 
        ' the border between rows, record that.
        Me.iMouseDownRow = hti.Row

        If ((e.Clicks = 2) AndAlso (hti.Type = DataGrid.HitTestType.Cell)) Then
            'bl punto seleccionado.
        End If
    End Sub 'DataGrid1_MouseDown

    Private Sub DataGrid1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseMove
        Dim hti As DataGrid.HitTestInfo = DataGrid1.HitTest(New Point(e.X, e.Y))

        If e.Button = MouseButtons.Left Then
            ' A drag starts only once the pointer has left the row it was pressed on. HitTest
            ' gives row -1 for presses outside any row, and those never start a drag.
            If ((Me.iMouseDownRow = -1) Or (hti.Row = Me.iMouseDownRow)) Then
                Exit Sub
            End If

            ' dtmoviendo is shared with the point-delete button and with the drop onto the tree.
            ' It holds only the rows of the latest drag or delete.
            dtmoviendo.Clear()
            posiciones.Clear()
            'Cogemos las filas que se han seleccionado y las enviamos
            'en forma de objeto
            'Vamos a mandar un object del tipo table
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer

            Dim tb As DataSet
            Dim fila As DataRow

            For i = 0 To tablas.Count - 1

                'Recorremos los tracks
                tb = tablas(i)

                'Recorremos la lista de tablas
                'dentro de la colección
                For j = 0 To tb.Tables.Count - 1

                    ' The points come from the track the grid shows, as for the point-delete button: a
                    ' press on the tree where there is no node takes its selection away, not the grid's.
                    If tb.Tables(j).TableName.Equals(DataGrid1.Text) Then
                        ' This replaces the table built in Load with a reference to the live track
                        ' table. The later drop removes rows from it by position.
                        tablaseleccinda = tb.Tables(j)
                        tablaseleccinda.Namespace = tb.Tables(j).Namespace

                        For k = 0 To tb.Tables(j).Rows.Count - 1
                            ' IsSelected takes the grid row index, which is the row at the same
                            ' index in the table's DefaultView the grid shows.
                            If DataGrid1.IsSelected(k) Then
                                'La seleccionamos

                                'La añadimos a la lista de
                                'filas
                                fila = dtmoviendo.NewRow()

                                fila.Item(0) = tb.Tables(j).DefaultView(k).Row.Item(0)
                                fila.Item(1) = tb.Tables(j).DefaultView(k).Row.Item(1)
                                fila.Item(2) = tb.Tables(j).DefaultView(k).Row.Item(2)
                                fila.Item(3) = tb.Tables(j).DefaultView(k).Row.Item(3)

                                dtmoviendo.Rows.Add(fila)
                                posiciones.Add(tb.Tables(j).DefaultView(k).Row)
                            End If
                        Next
                    End If
                Next

            Next

            ' DoDragDrop blocks until the drop ends. Resetting iMouseDownRow afterwards stops the
            ' same button press from starting a second drag.
            DataGrid1.DoDragDrop(dtmoviendo, DragDropEffects.Move)
            Me.iMouseDownRow = -1

        End If
    End Sub 'DataGrid1_MouseMove

    Private Sub DataGrid1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGrid1.DragOver
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub MenuButtonItem2_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem2.Activate
        enviaTrack()
    End Sub

    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        'Seleccionamos el nodo sobre el que hemos apretado
        'Sólo nos valen los Tracks, no las carpetas
        If e.Button = MouseButtons.Right Then
            ' Right click moves the selection under the pointer first, so the send menu acts on
            ' the clicked node. The menu is disabled over empty space.
            TreeView1.SelectedNode = TreeView1.GetNodeAt(e.X, e.Y)
            'Miramos si es un nodo de un track o de una carpeta
            If TreeView1.SelectedNode Is Nothing Then
                MenuButtonItem2.Enabled = False
            Else
                MenuButtonItem2.Enabled = True
            End If

        Else
            TreeView1.SelectedNode = TreeView1.GetNodeAt(e.X, e.Y)

            If TreeView1.SelectedNode Is Nothing Then
                'No hay nada
                Return
            Else
                'Copiamos los puntos del track para estar
                'preparados a una futura inserción
                Dim i As Integer
                Dim j As Integer

                Dim tables As DataSet

                For i = 0 To tablas.Count - 1
                    'Recorremos la lista de tablas
                    tables = tablas(i)
                    For j = 0 To tables.Tables.Count - 1
                        If tables.Tables(j).TableName.Equals(TreeView1.SelectedNode.Text) Then
                            ' Captured on left click so a later node drag in TreeView1_DragDrop1
                            ' knows which table is being dragged. Clicking a folder matches no
                            ' table and leaves the previous value.
                            tablaseleccinda2 = tables.Tables(j)
                            tablaseleccinda2.Namespace = tables.Tables(j).Namespace
                        End If
                    Next
                Next

            End If
        End If
    End Sub
    Private Sub MBItemICarpet_Activate()
        insertaCarpeta()
    End Sub

    Private Sub insertaCarpeta()
        'Creamos un nuevo directorio
        Dim n As Object = tablas.Count + 1
        Dim str As String = "Carpetas Track " & n
        Dim j As Integer

        For j = 0 To tablas.Count - 1
            'Recorremos todo

            Dim tr As DataSet = tablas(j)
            'Pasamos a otra carpeta
            'De la carpeta fichero es de donde lo cogemos
            'Este es el directorio
            If tr.Namespace.Equals("Zallalia") = True Then
                Dim cb As Boolean = False
                Dim dt As DataTable
                While cb = False
                    Try
                        dt = New DataTable(str)
                        dt.Namespace = Drawing.Color.Black.ToArgb.ToString
                        'Definimos la Tabla
                        '--------------------------------------------
                        dt.Columns.Add("Latitud", System.Type.GetType("System.Double"))
                        dt.Columns.Add("Longitud", System.Type.GetType("System.Double"))
                        dt.Columns.Add("Altura", System.Type.GetType("System.Double"))
                        dt.Columns.Add("Datum", System.Type.GetType("System.String"))
                        '--------------------------------------------
                        tr.Tables.Add(dt)
                        cb = True
                    Catch ex As DuplicateNameException
                        n = n + 1
                        str = "Carpetas Track " & n
                    End Try
                End While
            End If

        Next

        'Insertamos los datos para que se puedan escribir
        Dim nodeaux As TreeNode
        For Each nodeaux In TreeView1.Nodes(0).Nodes
            'Recorremos todos los nodos de Mis rutas
            'y rutas de Zallalia
            If nodeaux.Text.Equals("Zallalia") Then
                'Esto ya no vale loquillo
                'Escogemos la carpeta de Ruta_Guardada
                nodeaux.Nodes.Add(str)

            End If
        Next

    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As TD.SandBar.ToolBarItemEventArgs) Handles ToolBar1.ButtonClick
        If e.Item Is BItemGuardaTrk Then
            BItemGuardaTrk_Activate()

        ElseIf e.Item Is BItemEnviaTrk Then
            BItemEnviaTrk_Activate()
        ElseIf e.Item Is BItemVisorTracks Then
            BItemVisorTracks_Activate()
        ElseIf e.Item Is BItemEliminaCarp Then
            BItemEliminaCarp_Activate()
        ElseIf e.Item Is MBItemICarpet Then
            MBItemICarpet_Activate()
        ElseIf e.Item Is BItemNewFile Then
            NuevoFichero()
        End If
    End Sub

    Sub Cargatr_paraPocket(ByVal rutawp As String)
        'Recorremos el Fichero de ruta y lo vamos agregando.

        'Miramos que los tracks estén bien
        Dim ldatum As New vitacora.Lista_datum()
        'Cargamos la estructura de gestión del los track


        Dim elm As System.Xml.XmlNodeList
        Dim xml As New System.Xml.XmlDocument()

        ' With no resolver, Load fetches no external resources such as DTDs.
        xml.XmlResolver = Nothing
        xml.Load(rutawp)

        ' Every "Carpeta" element anywhere in the document is taken as a folder, and each of its
        ' child elements as a track.
        elm = xml.GetElementsByTagName("Carpeta")
        Dim elm2 As System.Xml.XmlNodeList
        Dim elm3 As System.Xml.XmlNodeList
        Dim elm5 As System.Xml.XmlNode

        Dim nombreruta As Object
        Dim co As Object

        For Each elm5 In elm

            Dim c As New CarpetasTr(elm5.Attributes.GetNamedItem("name").InnerText)

            'recorremos cada elemento
            Dim nodes2 As System.Xml.XmlNode
            elm2 = elm5.ChildNodes
            For Each nodes2 In elm2
                'Busca las rutas
                ' Chequeamos todas las tablas
                Dim l As LosTracks
                nombreruta = nodes2.Attributes.GetNamedItem("nombre").InnerText
                l = New LosTracks(nombreruta)


                'Vamos a ver si tiene color definido
                Try
                    ' A track with no "color" attribute makes GetNamedItem return Nothing. The
                    ' exception that follows is swallowed and the default colour stays. A missing
                    ' "name" or "nombre" attribute is not caught and stops the load.
                    co = nodes2.Attributes.GetNamedItem("color").InnerText
                    l.ColorRt = Drawing.Color.FromArgb(CType(co, Integer))

                Catch ex As Exception
                End Try

                Dim nodes3 As System.Xml.XmlNode
                elm3 = nodes2.ChildNodes
                For Each nodes3 In elm3
                    ' Cogemos todos los hijos
                    Dim r As System.Xml.XmlNodeList = nodes3.ChildNodes()

                    Dim t As New Track()

                    ' Point fields are read by position, not by tag, so PtoTrack children must
                    ' stay in the order latitud, longitud, altura, datum that the writers use.
                    ' CDbl parses with the current culture, the same culture the writers use when
                    ' converting the Double values to text.
                    t.Latitud = CDbl(r.Item(0).InnerText)
                    t.Longitud = CDbl(r.Item(1).InnerText)
                    t.Altura = CDbl(r.Item(2).InnerText)

                    Dim datum As Integer = 0

                    Dim f As Integer
                    Dim u As vitacora.datum
                    For f = 0 To ldatum.Lista.Length - 1
                        'Obtenemos el datum
                        u = ldatum.Lista(f)

                        ' A datum name not in the list leaves datum at 0, so unknown names load as
                        ' the first datum in Lista.
                        If u.nombre_datum.Equals(r.Item(3).InnerText) Then
                            datum = f
                            Exit For
                        End If
                    Next

                    t.Datum = ldatum.Lista(datum)
                    l.ListaTrack.Add(t)

                Next
                c.lostr.Add(l)
            Next
            Form1.TodasCarpTr.Add(c)
        Next
    End Sub
    Private Sub NuevoFichero()
        'Creamos un nuevo fichero de rutas
        'Guardamos el antiguo

        'Guardamos todos los track en el archivo de las configuraciones
        Dim confguarda As ConfTotalSingleton = ConfTotalSingleton.GetInstance()

        Dim res As MsgBoxResult = MsgBox("¿Desea guardar los cambios en su fichero de Tracks? ", MsgBoxStyle.YesNo, "Zallalia")

        If res = MsgBoxResult.Yes Then
            ' The current data is written to the configured file before the new file is chosen.
            ' Cancelling the dialog below does not undo this save.
            Dim xml As New System.Xml.XmlTextWriter(confguarda.ArchivoTrks, System.Text.UTF8Encoding.UTF8)

            xml.WriteStartDocument()
            xml.WriteComment("Archivo de Tracks para Zallalia")
            xml.WriteStartElement("raiz")

            Dim carp As DataSet

            Dim j As Integer
            Dim k As Integer

            Dim i As Integer
            For i = 0 To tablas.Count - 1
                'Recorremos todos las carpetas

                carp = tablas(i)
                xml.WriteStartElement("Carpeta", "")
                xml.WriteAttributeString("name", "", carp.Namespace)


                For k = 0 To carp.Tables.Count - 1
                    'Recorremos las tablas de
                    'puntos del track

                    xml.WriteStartElement("Track", "")
                    xml.WriteAttributeString("nombre", "", carp.Tables(k).TableName)
                    xml.WriteAttributeString("color", "", carp.Tables(k).Namespace)


                    'Creamos los puntos de tracks
                    For j = 0 To carp.Tables(k).Rows.Count - 1

                        xml.WriteStartElement("PtoTrack", "")
                        xml.WriteStartElement("latitud", "")
                        xml.WriteString(carp.Tables(k).Rows(j).Item(0))
                        xml.WriteEndElement()
                        xml.WriteStartElement("longitud", "")
                        xml.WriteString(carp.Tables(k).Rows(j).Item(1))
                        xml.WriteEndElement()
                        xml.WriteStartElement("altura", "")
                        xml.WriteString(carp.Tables(k).Rows(j).Item(2))
                        xml.WriteEndElement()
                        xml.WriteStartElement("datum", "")
                        xml.WriteString(carp.Tables(k).Rows(j).Item(3))
                        xml.WriteEndElement()

                        xml.WriteEndElement()

                    Next

                    xml.WriteEndElement()


                Next
                xml.WriteEndElement()

            Next
            xml.WriteEndElement()

            xml.WriteEndDocument()
            xml.Close()

        End If


        'Cogemos donde grabar el fichero
        Dim sf As SaveFileDialog = New SaveFileDialog()

        With sf
            'Mostramos aquellos archivos que acaban en 
            Try
                ' When the path has no backslash, LastIndexOf gives -1 and Substring(0, -1)
                ' throws. The Catch then falls back to the drive root.
                .InitialDirectory = confguarda.ArchivoTrks.Substring(0, confguarda.ArchivoTrks.LastIndexOf("\"))

            Catch ex As ArgumentOutOfRangeException
                .InitialDirectory = "C:\"
            End Try

            .Filter = "Archivo de waypoints (*.trk)|*.trk;"
            .FilterIndex = 1
        End With
        Dim nombrefichero As String

        If sf.ShowDialog() = DialogResult.OK Then
            'seleccionamos el fichero

            If sf.FileName.EndsWith(".trk") Or sf.FileName.EndsWith(".TRK") Then
                nombrefichero = sf.FileName
            Else
                nombrefichero = sf.FileName & ".trk"
            End If

            'creamos un fichero rte vacio donde meteremos las rutas
            Dim xml As New System.Xml.XmlTextWriter(nombrefichero, System.Text.UTF8Encoding.UTF8)
            xml.WriteStartDocument()
            xml.WriteComment("Archivo de Rutas para zallalia")

            'Escribimos el inicio original del archivo
            xml.WriteStartElement("raiz")
            ' The skeleton file holds one empty system folder. insertaCarpeta only adds new tracks
            ' inside that folder, so a file without it gives nowhere to create one.
            xml.WriteStartElement("Carpeta", "")
            xml.WriteAttributeString("name", "", "Zallalia")
            xml.WriteEndElement()
            xml.WriteEndElement()


            xml.WriteEndDocument()
            xml.Close()


            Form1.TodasCarpTr = New ArrayList

            Dim xmlp As New Xml.XmlDocument()

            confguarda.ArchivoTrks = nombrefichero
            ' Cargatr_paraPocket appends to Form1.TodasCarpTr, so the list is replaced with a new
            ' ArrayList just before. The new VisorDatosTr builds its tree and tables from that
            ' list in its Load handler.
            Cargatr_paraPocket(nombrefichero)
            'Actualizamos el fichero de configuraciones
            confguarda.GuardaProtocolo()

            Dim vrs As VisorDatosTr = New VisorDatosTr(fr)
            Visible = False
            vrs.ShowDialog(fr)

            ' The new viewer has already been shown modally and closed. Setting nopreguntes makes
            ' this form's Closing handler return at once. Without it, the Yes answer would write
            ' this form's old tablas over the file just created and reload them into
            ' Form1.TodasCarpTr.
            nopreguntes = True

            Close()

        End If


    End Sub

    Private Sub TreeView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragEnter
        Dim format() As String = e.Data.GetFormats()
        e.Effect = DragDropEffects.Copy
    End Sub

    Dim nopreguntes As Boolean = False
End Class
