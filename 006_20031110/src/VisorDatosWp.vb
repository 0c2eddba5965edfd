' Form that shows waypoint folders as a tree and their waypoints in a grid, keeping them in the
' DataSet ds with one DataTable per folder. On load it copies every folder and waypoint from the
' shared Form1.TodasCarpetas list into ds; saving on close and sending a folder rebuild that list
' from ds again, so ds is the working copy while the form is open. Selecting a tree node sets
' latabla and binds that folder's table to the grid, and the grid handlers, row deletion and the
' sending of selected waypoints act on ds.Tables(latabla). Rows move between folders when dragged
' from the grid onto a tree node, through the scratch table dtmoviendo and the posiciones list.
' Folders are written as XML raiz, Carpeta and Waypoint elements, and GetXMLDocFragmentWP reads
' that layout back into the shared list.
Option Strict Off
Option Explicit On 
Imports System.Data

Public Class VisorDatosWp

    ''' <summary>
    ''' Main form given by the caller. It receives each waypoint through desgeoWAYS after a save on
    ''' close, and it is handed to the Garmin and Magellan senders and to the viewer opened by
    ''' NuevoFixero.
    ''' </summary>
    Dim fr As Form1
    ''' <summary>
    ''' Every table has the same seven columns in the same order (name, latitude, longitude,
    ''' altitude, description, datum name, link), and the code reads and writes cells by the indices
    ''' 0 to 6. Table names must stay unique within the set, which the DuplicateNameException
    ''' handlers depend on.
    ''' </summary>
    Public ds As New DataSet
    ''' <summary>
    ''' Its columns match the folder tables, so rows copy between them by index. AfterSelect also
    ''' takes the grid's column descriptors from this table's binding.
    ''' </summary>
    Dim dtmoviendo As DataTable = New DataTable("Moviendo")
    ''' <summary>
    ''' Index in ds.Tables of the folder shown in the grid. It is 0 until a folder node is selected
    ''' and is changed only by AfterSelect; deletion, dragging, sending and the context menu all
    ''' read it.
    ''' </summary>
    Public latabla As Integer = 0
    Dim fichero_wp As String
    ''' <summary>
    ''' Source rows in ds.Tables(latabla) of the rows being dragged, in grid order. They match the
    ''' rows of dtmoviendo one to one.
    ''' </summary>
    Dim posiciones As ArrayList = New ArrayList()

    ''' <summary>
    ''' Set just before this form closes itself after a new file's viewer has closed, so Closing
    ''' returns at once and writes nothing.
    ''' </summary>
    Dim nopreguntes As Boolean = False

    ''' <summary>
    ''' Grid row under the pointer at the last press, or -1 when no drag is armed. MouseMove starts
    ''' a drag only once the pointer reaches a different row, and it resets this to -1 when the drag
    ''' ends.
    ''' </summary>
    Public iMouseDownRow As Integer = -1

    Private Const WM_KEYDOWN As Integer = &H100


    ''' <summary>
    ''' Only keeps the main form; the folders are read later, in the Load handler.
    ''' </summary>
    Public Sub New(ByVal f As Form1)
        MyBase.New()
        fr = f
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Copies the shared folder list into ds and adds one child node per folder under the tree's
    ''' first root node, which must already exist. Each table and its node are added together, so
    ''' the order of the root's children matches ds.Tables, which AfterLabelEdit depends on.
    ''' </summary>
    Private Sub VisorDatosWp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Same names and types as each folder table, so dragged rows can be copied cell by cell.
        dtmoviendo.Columns.Add("Nombre", System.Type.GetType("System.String"))
        dtmoviendo.Columns.Add("Latitud", System.Type.GetType("System.Double"))
        dtmoviendo.Columns.Add("Longitud", System.Type.GetType("System.Double"))
        dtmoviendo.Columns.Add("Altura", System.Type.GetType("System.Double"))
        dtmoviendo.Columns.Add("Descripción", System.Type.GetType("System.String"))
        dtmoviendo.Columns.Add("Datum", System.Type.GetType("System.String"))
        dtmoviendo.Columns.Add("Enlace", System.Type.GetType("System.String"))


        Dim t As Integer
        ' The bound is taken once at the start. On a duplicate name t is stepped back so the same
        ' folder is tried again under its new name.
        For t = 0 To Form1.TodasCarpetas.Count - 1


            ' A fresh table is built on each pass, including a retry after a rename.
            Dim dtp As New DataTable(CType(Form1.TodasCarpetas(t), CarpetasWp).Nombre)
            dtp.Columns.Add("Nombre", System.Type.GetType("System.String"))
            dtp.Columns.Add("Latitud", System.Type.GetType("System.Double"))
            dtp.Columns.Add("Longitud", System.Type.GetType("System.Double"))
            dtp.Columns.Add("Altura", System.Type.GetType("System.Double"))
            dtp.Columns.Add("Descripción", System.Type.GetType("System.String"))
            dtp.Columns.Add("Datum", System.Type.GetType("System.String"))
            dtp.Columns.Add("Enlace", System.Type.GetType("System.String"))


            Dim i As Integer
            For i = 0 To (CType(Form1.TodasCarpetas(t), CarpetasWp).loswp.Count - 1)

                Dim dr2 As DataRow = dtp.NewRow
                dr2(0) = CType(CType(Form1.TodasCarpetas(t), CarpetasWp).loswp.Item(i), Waypoint).Nombre
                dr2(1) = CType(CType(Form1.TodasCarpetas(t), CarpetasWp).loswp.Item(i), Waypoint).Latitud
                dr2(2) = CType(CType(Form1.TodasCarpetas(t), CarpetasWp).loswp.Item(i), Waypoint).Longitud
                dr2(3) = CType(CType(Form1.TodasCarpetas(t), CarpetasWp).loswp.Item(i), Waypoint).Altura
                dr2(4) = CType(CType(Form1.TodasCarpetas(t), CarpetasWp).loswp.Item(i), Waypoint).Descripcion
                ' Only the datum's name is stored. Every path that turns rows back into waypoints
                ' looks the name up again in a Lista_datum.
                dr2(5) = CType(CType(Form1.TodasCarpetas(t), CarpetasWp).loswp.Item(i), Waypoint).Datum.nombre_datum
                dr2(6) = CType(CType(Form1.TodasCarpetas(t), CarpetasWp).loswp.Item(i), Waypoint).HyperVinculo
                dtp.Rows.Add(dr2)
            Next

            ' The node is added only when the table is accepted, which keeps tree order and table
            ' order in step.
            Try
                ds.Tables.Add(dtp)
                Me.TreeView1.Nodes(0).Nodes.Add(dtp.TableName)

            Catch ex As DuplicateNameException
                ' The folder is renamed in the shared list itself. A second "Ruta" becomes
                ' "Ruta(1)", and a third collides twice and ends as "Ruta(1)(1)".
                CType(Form1.TodasCarpetas(t), CarpetasWp).Nombre = CType(Form1.TodasCarpetas(t), CarpetasWp).Nombre & "(1)"
                t = t - 1

            End Try


        Next
        ' With nothing bound, Mono's DataGrid throws when it loses the focus: an empty table instead.
        DGWaypoint.DataSource = New DataTable

        Me.TreeView1.ExpandAll()

    End Sub

    ''' <summary>
    ''' On Yes, writes every folder in ds to the configured waypoint file and drops the rows that
    ''' could not be written. It then rebuilds Form1.TodasCarpetas from what remains and passes each
    ''' waypoint to the main form's desgeoWAYS with its folder and position. On No, neither the file
    ''' nor the shared list is touched.
    ''' </summary>
    Private Sub VisorDatosWp_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Set by NuevoFixero, whose new viewer has already taken over the file.
        If nopreguntes = True Then
            Exit Sub
        End If

        Dim i As Integer
        Dim t As Integer
        ' Used to turn the stored datum names back into datum objects when the list is rebuilt.
        Dim d As vitacora.Lista_datum = New vitacora.Lista_datum

        Dim x As MsgBoxResult = MsgBox("¿Desea guardar los cambios en su fichero de Waypoints? ", MsgBoxStyle.YesNo, "Zallalia")

        If x = MsgBoxResult.Yes Then
            Dim conftotal As ConfTotalSingleton = ConfTotalSingleton.GetInstance()

            ' Overwrites the file named in the configuration, in UTF-8.
            Dim oXmlW As System.Xml.XmlTextWriter = New System.Xml.XmlTextWriter(conftotal.ArchivoWpts, System.Text.Encoding.UTF8)
            With oXmlW

                'iniciamos documento
                .WriteStartDocument()


                'Escribimos un comentario
                .WriteComment("Archivo de Waypoints para Zallalia")

                'Iniciamos elementos del documento
                .WriteStartElement("raiz")

                'primera carpeta
                'para ella:

                For t = 0 To ds.Tables.Count - 1
                    Form1.TodasCarpetas.Add(New CarpetasWp(ds.Tables(t).TableName))

                    .WriteStartElement("Carpeta", "")
                    .WriteAttributeString("name", "", ds.Tables(t).TableName)

                    ' Failed rows of this table only; they are removed after the table's element
                    ' is closed.
                    Dim indices As ArrayList = New ArrayList()

                    For j As Integer = 0 To ds.Tables(t).Rows.Count - 1
                        Try
                            Dim cadena As String
                            ' These assignments only probe the row. With Option Strict Off a
                            ' DBNull cell cannot be converted to String and throws
                            ' InvalidCastException here, before any element of this Waypoint is
                            ' started, so no half-written element is left in the file and the row
                            ' index is kept for removal.
                            cadena = ds.Tables(t).Rows(j).Item(0)
                            cadena = ds.Tables(t).Rows(j).Item(1)
                            cadena = ds.Tables(t).Rows(j).Item(2)
                            cadena = ds.Tables(t).Rows(j).Item(3)
                            cadena = ds.Tables(t).Rows(j).Item(4)
                            cadena = ds.Tables(t).Rows(j).Item(5)

                            .WriteStartElement("Waypoint", "")
                            .WriteStartElement("nombre", "")
                            ' Numeric cells are turned into text by the implicit Option Strict Off
                            ' conversion, which uses the current culture. GetXMLDocFragmentWP
                            ' reads them with Double.Parse, which is culture-dependent as well.
                            .WriteString(ds.Tables(t).Rows(j).Item(0))
                            .WriteEndElement()
                            .WriteStartElement("latitud", "")
                            .WriteString(ds.Tables(t).Rows(j).Item(1))
                            .WriteEndElement()
                            .WriteStartElement("longitud", "")
                            .WriteString(ds.Tables(t).Rows(j).Item(2))
                            .WriteEndElement()
                            .WriteStartElement("altura", "")
                            .WriteString(ds.Tables(t).Rows(j).Item(3))
                            .WriteEndElement()
                            .WriteStartElement("descripcion", "")
                            .WriteString(ds.Tables(t).Rows(j).Item(4))
                            .WriteEndElement()
                            .WriteStartElement("datum", "")
                            .WriteString(ds.Tables(t).Rows(j).Item(5))
                            .WriteEndElement()

                            .WriteStartElement("enlace", "")
                            ' The link is the one column allowed to be empty: a DBNull link is
                            ' written as an empty element and the row is kept.
                            Try

                                .WriteString(ds.Tables(t).Rows(j).Item(6))
                            Catch excep As Exception
                                .WriteString("")
                            End Try

                            .WriteEndElement()
                            .WriteEndElement()
                        Catch ex As InvalidCastException
                            Dim o As compara = New compara
                            o.num = j
                            indices.Add(o)
                        End Try


                    Next


                    If indices.Count > 0 Then

                        ' compara sorts descending, so rows go from the highest index down and the
                        ' lower indices stay valid. For failed rows 1 and 4 the order is 4, then
                        ' 1; removing 1 first would have shifted row 4 to index 3.
                        indices.Sort()
                        For Each o As compara In indices
                            ds.Tables(t).Rows.RemoveAt(o.num)
                        Next

                    End If
                    .WriteEndElement()
                Next

                'Cerramos elemento raiz
                .WriteEndElement()

                'Cerramos el documento
                .WriteEndDocument()

                'Escribimos documento en el archivo
                .Close()
            End With
            ' The folder list is rebuilt from the rows left after the write.
            Form1.TodasCarpetas.Clear()

            ' Each table becomes a folder again, in ds.Tables order, and each remaining row
            ' becomes a Waypoint appended to the folder just added.
            For t = 0 To ds.Tables.Count - 1
                Form1.TodasCarpetas.Add(New CarpetasWp(ds.Tables(t).TableName))
                For j As Integer = 0 To ds.Tables(t).Rows.Count - 1


                    Dim wp As Waypoint = New Waypoint
                    wp.Nombre = ds.Tables(t).Rows(j).Item(0)
                    wp.Latitud = ds.Tables(t).Rows(j).Item(1)
                    wp.Longitud = ds.Tables(t).Rows(j).Item(2)
                    wp.Altura = ds.Tables(t).Rows(j).Item(3)
                    wp.Descripcion = ds.Tables(t).Rows(j).Item(4)
                    wp.HyperVinculo = ds.Tables(t).Rows(j).Item(6).ToString()

                    ' ro stays 0 when no datum has the stored name, so the first datum in the list
                    ' is used.
                    Dim ro2 As Integer = 0
                    For i = 0 To d.Lista.Length - 1
                        Dim da As vitacora.datum = d.Lista(i)

                        If da.nombre_datum.Equals(ds.Tables(t).Rows(j).Item(5)) = True Then
                            ro2 = i
                            Exit For
                        End If
                    Next

                    wp.Datum = d.Lista(ro2)
                    CType(Form1.TodasCarpetas(Form1.TodasCarpetas.Count - 1), CarpetasWp).loswp.Add(wp)


                Next
            Next

            'comenzamos traspaso de waypoints

            For j As Integer = 0 To Form1.TodasCarpetas.Count - 1
                ' Each waypoint goes to the main form together with its folder index j and its
                ' position i within that folder.
                Dim tw As ArrayList = CType(Form1.TodasCarpetas(j), CarpetasWp).loswp

                For i = 0 To tw.Count - 1

                    fr.desgeoWAYS(CType(tw(i), Waypoint), j, i)

                Next

            Next
        End If

    End Sub

    ''' <summary>
    ''' Remembers the pressed row for the drag test in MouseMove. A double click on a cell opens
    ''' CreaWp modally, with False as its second argument.
    ''' </summary>
    Private Sub DGWaypoint_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGWaypoint.MouseDown
        Dim myHitTestInfo As DataGrid.HitTestInfo = DGWaypoint.HitTest(New Point(e.X, e.Y))
        iMouseDownRow = myHitTestInfo.Row
        If e.Clicks = 2 Then
            If myHitTestInfo.Type = DataGrid.HitTestType.Cell Then
                Dim fm As CreaWp = New CreaWp(Me, False)
                fm.ShowDialog(Me)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Starts dragging the selected rows when the left button is held and the pointer has left the
    ''' row it was pressed on. Copies of the rows in dtmoviendo are the drag payload, while
    ''' posiciones keeps the source rows so the tree's DragDrop can remove them.
    ''' </summary>
    Private Sub DGWaypoint_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGWaypoint.MouseMove
        Dim myHitTestInfo As DataGrid.HitTestInfo = DGWaypoint.HitTest(New Point(e.X, e.Y))

        If e.Button = MouseButtons.Left Then
            ' -1 means the press was not on a row or a drag already finished. Staying on the
            ' pressed row is not yet a drag.
            If iMouseDownRow = -1 Or myHitTestInfo.Row = iMouseDownRow Then
                Exit Sub
            End If

            ' dtmoviendo is scratch space for the drag. It is refilled at each drag start, and
            ' posiciones records the source row of each copied row.
            dtmoviendo.Clear()
            posiciones.Clear()

            Dim i As Integer
            ' The grid shows the table through its DefaultView, so view position i is grid row i
            ' even after the grid has been sorted, and the copies follow the order the user sees.
            For i = 0 To ds.Tables(latabla).Rows.Count - 1
                If DGWaypoint.IsSelected(i) Then
                    Dim dr As DataRow = dtmoviendo.NewRow

                    dr.Item(0) = ds.Tables(latabla).DefaultView(i).Row.Item(0)
                    dr.Item(1) = ds.Tables(latabla).DefaultView(i).Row.Item(1)
                    dr.Item(2) = ds.Tables(latabla).DefaultView(i).Row.Item(2)
                    dr.Item(3) = ds.Tables(latabla).DefaultView(i).Row.Item(3)
                    dr.Item(4) = ds.Tables(latabla).DefaultView(i).Row.Item(4)
                    dr.Item(5) = ds.Tables(latabla).DefaultView(i).Row.Item(5)
                    dr.Item(6) = ds.Tables(latabla).DefaultView(i).Row.Item(6)

                    dtmoviendo.Rows.Add(dr)
                    posiciones.Add(ds.Tables(latabla).DefaultView(i).Row)
                End If

            Next

            If (dtmoviendo.Rows.Count <> 0) Then
                ' DoDragDrop returns only when the drop is over, so the tree has already moved the
                ' rows when the press row is reset. The reset keeps further moves from starting a
                ' second drag. With nothing selected no drag starts and the press row is kept.
                DGWaypoint.DoDragDrop(dtmoviendo, DragDropEffects.Move)
                iMouseDownRow = -1

            End If

        End If


    End Sub

    ''' <summary>
    ''' Always offers Move, so the pointer shows a move while over the grid.
    ''' </summary>
    Private Sub DGWaypoint_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DGWaypoint.DragOver
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' Adds an empty folder table and its node under the tree's first root. The name uses the table
    ''' count plus one: with 3 tables it is "Carpeta Waypoints 4". The &amp; operator binds looser
    ''' than +, so the number is added up before it is joined to the text.
    ''' </summary>
    Private Sub insertaCarpeta()
        Dim a As String = "Carpeta Waypoints " & ds.Tables.Count + 1
        Dim j As Integer

        ' A loop over the single value 0 that runs again whenever j is stepped back. Each
        ' DuplicateNameException appends "(1)" and retries, so an existing "Carpeta Waypoints 4"
        ' gives "Carpeta Waypoints 4(1)". The node is added after the loop with the accepted name.
        For j = 0 To 0


            Dim dt As New DataTable(a)

            dt.Columns.Add("Nombre", System.Type.GetType("System.String"))
            dt.Columns.Add("Latitud", System.Type.GetType("System.Double"))
            dt.Columns.Add("Longitud", System.Type.GetType("System.Double"))
            dt.Columns.Add("Altura", System.Type.GetType("System.Double"))
            dt.Columns.Add("Descripción", System.Type.GetType("System.String"))
            dt.Columns.Add("Datum", System.Type.GetType("System.String"))
            dt.Columns.Add("Enlace", System.Type.GetType("System.String"))

            Try
                ds.Tables.Add(dt)
            Catch ex As DuplicateNameException
                a = a & "(1)"
                j = j - 1
            End Try
        Next
        Me.TreeView1.Nodes(0).Nodes.Add(a)

    End Sub

    ''' <summary>
    ''' Deletes the selected folder's table and node after an OK/Cancel prompt. Both are found
    ''' through the node's text, which must equal the table name.
    ''' </summary>
    Private Sub EliminaCarpeta()

        ' No node (a right click on empty space), the top node and the "Zallalia" system folder
        ' cannot be deleted.
        If Me.TreeView1.SelectedNode Is Nothing Or Me.TreeView1.SelectedNode Is Me.TreeView1.TopNode Then
            Exit Sub
        End If

        If Me.TreeView1.SelectedNode.Text.Equals("Zallalia") Then

            MsgBox("Carpeta del sistema y no se puede eliminar ", MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End If


        Dim x As MsgBoxResult = MsgBox("¿Desea eliminar " & Me.TreeView1.SelectedNode.Text & " y todos los wapoints que lo contienen? ", MsgBoxStyle.OkCancel, "Zallalia ")
        If x = MsgBoxResult.Ok Then
            ' Table and node are removed together, so tree order and ds.Tables order stay in step.
            Me.ds.Tables.Remove(Me.TreeView1.SelectedNode.Text)
            Me.TreeView1.SelectedNode.Remove()
        End If

    End Sub
    Private Sub DGWaypoint_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGWaypoint.MouseUp

        Dim myHitTestInfo As DataGrid.HitTestInfo = DGWaypoint.HitTest(New Point(e.X, e.Y))

        ' With either button, a release on a cell makes that cell current and selects its row, so
        ' a right click acts on the row under the pointer.
        If myHitTestInfo.Type = DataGrid.HitTestType.Cell Then
            Me.DGWaypoint.CurrentCell = New DataGridCell(myHitTestInfo.Row, myHitTestInfo.Column)
            Me.DGWaypoint.Select(myHitTestInfo.Row)

        End If

        ' A right click enables MenuItem1 only over a row and MenuItem3 only while any row is
        ' selected, then shows the context menu at the pointer.
        If e.Button = MouseButtons.Right Then

            If myHitTestInfo.Row = -1 Then
                MenuItem1.Enabled = False
            Else
                MenuItem1.Enabled = True
            End If

            Dim existe As Boolean = False
            Dim i As Integer
            For i = 0 To ds.Tables(latabla).Rows.Count - 1
                If DGWaypoint.IsSelected(i) Then
                    existe = True
                End If
            Next

            If existe = False Then
                MenuItem3.Enabled = False
            Else
                MenuItem3.Enabled = True
            End If

            CTxMenu.Show(Me.DGWaypoint, New Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Same dialog and argument as the grid's double click.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim fm As CreaWp = New CreaWp(Me, False)
        fm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Same dialog and argument as ButtonItem3 on the lower toolbar.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim fm As CreaWp = New CreaWp(Me, True)
        fm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Selected rows are gathered first and removed afterwards. Removing them inside the loop would
    ''' shift the view positions that IsSelected and DefaultView(i) refer to.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click

        Dim borrar As New ArrayList

        Dim i As Integer
        For i = 0 To ds.Tables(latabla).Rows.Count - 1
            If DGWaypoint.IsSelected(i) Then
                borrar.Add(ds.Tables(latabla).DefaultView(i).Row)
            End If

        Next

        ' Same delete as the toolbar's, here without a confirmation prompt.
        For Each dr As DataRow In borrar
            ds.Tables(latabla).Rows.Remove(dr)
        Next
        DGWaypoint.DataSource = ds.Tables(latabla)


    End Sub

    ''' <summary>
    ''' The root node and the "Zallalia" folder cannot be renamed. LabelEdit is set back to True on
    ''' every path, so other nodes stay editable after a refusal.
    ''' </summary>
    Private Sub TreeView1_BeforeLabelEdit1(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.BeforeLabelEdit
        If e.Node Is Me.TreeView1.TopNode Then
            e.CancelEdit = True
            Me.TreeView1.LabelEdit = False
            MessageBox.Show("No se está permitido editar la carpeta raiz")
        ElseIf e.Node.Text.Equals("Zallalia") Then
            e.CancelEdit = True
            Me.TreeView1.LabelEdit = False
            MessageBox.Show("No se está permitido editar la carpeta del sistema")
        End If
        Me.TreeView1.LabelEdit = True
    End Sub

    ''' <summary>
    ''' Renames the folder's table to the new label. The table is found by the node's position among
    ''' the root's children, which must match ds.Tables order. When the edit is cancelled e.Label is
    ''' Nothing, Equals throws NullReferenceException, the outer Try catches it, and the name stays.
    ''' An empty label is refused. A name already in ds raises DuplicateNameException, shown as a
    ''' message, and the node keeps its old text.
    ''' </summary>
    Private Sub TreeView1_AfterLabelEdit1(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.AfterLabelEdit
        Try
            If e.Label.Equals("") Then
                e.CancelEdit = True
                Exit Sub
            End If

            Try
                ds.Tables(Me.TreeView1.TopNode.Nodes.IndexOf(e.Node)).TableName = e.Label
            Catch ex As DuplicateNameException
                MsgBox("No se pueden duplicar nombres", MsgBoxStyle.Information, "Zallalia")
                e.CancelEdit = True
            End Try
        Catch ex As NullReferenceException
        End Try
    End Sub

    ''' <summary>
    ''' Any drag entering the tree is accepted as a move, whether it carries a node or grid rows.
    ''' </summary>
    Private Sub TreeView1_DragEnter1(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragEnter
        e.Effect = DragDropEffects.Move

    End Sub

    ''' <summary>
    ''' Drags a folder node as a TreeNode payload.
    ''' </summary>
    Private Sub TreeView1_ItemDrag1(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView1.ItemDrag
        DoDragDrop(e.Item, DragDropEffects.Move)

    End Sub

    Private Sub TreeView1_DragOver1(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragOver
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' A DataTable drop comes from the grid. It appends a copy of each dragged row to the folder
    ''' whose name is the target node's text, removes the source rows from the shown table, and then
    ''' selects the target node.
    ''' </summary>
    Private Sub TreeView1_DragDrop1(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragDrop
        Dim xtree As New TreeNode
        Dim destinationNode As TreeNode
        Dim NodeCount As Integer


        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False) Then
            Dim destinationPoint As Point
            destinationNode = New TreeNode
            destinationPoint = Me.TreeView1.PointToClient(New Point(e.X, e.Y))
            destinationNode = Me.TreeView1.GetNodeAt(destinationPoint)
            xtree = e.Data.GetData("System.Windows.Forms.TreeNode")
            NodeCount = Me.TreeView1.GetNodeCount(False)

        ElseIf e.Data.GetDataPresent("System.Data.DataTable", False) Then

            Dim destinationPoint As Point
            Dim destinationNode2 As New TreeNode()
            destinationPoint = Me.TreeView1.PointToClient(New Point(e.X, e.Y))
            destinationNode2 = Me.TreeView1.GetNodeAt(destinationPoint)

            ' The payload is dtmoviendo. The copy loop below reads dtmoviendo directly, and
            ' posiciones lists the rows to delete.
            Dim xTable As DataTable = e.Data.GetData("System.Data.DataTable")

            NodeCount = Me.TreeView1.GetNodeCount(False)
            If NodeCount = 0 Then
                Me.TreeView1.Nodes.Add(xtree)
            Else
                ' Rows dropped where there is no node stay where they were.
                If destinationNode2 IsNot Nothing AndAlso destinationNode2.Equals(xtree) = False Then

                    ' Table names are unique, so at most one table matches. If no table has the
                    ' node's text, nothing is copied or removed.
                    For j As Integer = 0 To ds.Tables.Count - 1
                        If (ds.Tables(j).TableName.Equals(destinationNode2.Text) = True) Then
                            Dim ro As Integer = 0
                            ' Dropping on the folder already shown appends the copies and then
                            ' removes the originals, so the dragged rows end up at the bottom of
                            ' that same table.
                            For ro = 0 To dtmoviendo.Rows.Count - 1


                                ' NewRow gives the target's schema, whose column order matches
                                ' dtmoviendo, so cells copy by index.
                                Dim dr As DataRow = ds.Tables(j).NewRow

                                dr.Item(0) = dtmoviendo.Rows(ro).Item(0)
                                dr.Item(1) = dtmoviendo.Rows(ro).Item(1)
                                dr.Item(2) = dtmoviendo.Rows(ro).Item(2)
                                dr.Item(3) = dtmoviendo.Rows(ro).Item(3)
                                dr.Item(4) = dtmoviendo.Rows(ro).Item(4)
                                dr.Item(5) = dtmoviendo.Rows(ro).Item(5)
                                dr.Item(6) = dtmoviendo.Rows(ro).Item(6)

                                With ds.Tables(j)
                                    .Rows.Add(dr)
                                End With


                            Next


                            ' Removes the source rows. This must run before SelectedNode changes
                            ' below, because AfterSelect reassigns latabla.
                            For p As Integer = posiciones.Count - 1 To 0 Step -1
                                ds.Tables(latabla).Rows.Remove(posiciones(p))
                            Next

                            ' When the selection changes this raises AfterSelect, which makes the
                            ' target the shown table and rebinds the grid.
                            Me.TreeView1.SelectedNode = destinationNode2
                        End If


                    Next


                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sends the grid's selected waypoints through the sender chosen by TipoProtocolo. 0 is refused
    ''' with a message, 1 uses EnviaWpGarmin, 2 uses EnviaWpMagellan, and any other value sends
    ''' nothing. Each selected row becomes a Waypoint whose datum is looked up by name, with the
    ''' first datum used when no name matches.
    ''' </summary>
    Private Sub enviaWpSeleccionados()

        Dim i As Integer
        Dim d As vitacora.Lista_datum = New vitacora.Lista_datum
        Dim conftotal As ConfTotalSingleton = ConfTotalSingleton.GetInstance()


        If conftotal.TipoProtocolo = 0 Then
            MsgBox("No se pueden enviar Waypoints en protocolo NMEA ")
            Exit Sub
        End If

        If conftotal.TipoProtocolo = 1 Then
            Dim zx As EnviaWpGarmin = New EnviaWpGarmin(fr)

            ' Rows are read through DefaultView(i) so each one is the grid row that IsSelected
            ' tested.
            For i = 0 To ds.Tables(latabla).Rows.Count - 1
                If DGWaypoint.IsSelected(i) = True Then

                    Dim wp As Waypoint = New Waypoint

                    wp.Nombre = ds.Tables(latabla).DefaultView(i).Row.Item(0)
                    wp.Latitud = ds.Tables(latabla).DefaultView(i).Row.Item(1)
                    wp.Longitud = ds.Tables(latabla).DefaultView(i).Row.Item(2)
                    wp.Altura = ds.Tables(latabla).DefaultView(i).Row.Item(3)
                    wp.Descripcion = ds.Tables(latabla).DefaultView(i).Row.Item(4)
                    wp.HyperVinculo = ds.Tables(latabla).DefaultView(i).Row.Item(6).ToString()
                    Dim ro As Integer = 0
                    Dim o As Integer
                    For o = 0 To d.Lista.Length - 1
                        Dim da As vitacora.datum = d.Lista(o)

                        If da.nombre_datum.Equals(ds.Tables(latabla).DefaultView(i).Row.Item(5)) = True Then
                            ro = o
                            Exit For
                        End If
                    Next
                    wp.Datum = d.Lista(ro)
                    zx.LosWp.Add(wp)
                End If
            Next

            ' All selected waypoints are handed over in one call; with none selected the list is
            ' empty.
            zx.EnviaWp()
            Exit Sub
        End If

        If conftotal.TipoProtocolo = 2 Then
            Dim x As EnviaWpMagellan = New EnviaWpMagellan(fr)

            For i = 0 To ds.Tables(latabla).Rows.Count - 1
                If DGWaypoint.IsSelected(i) = True Then

                    Dim wp As Waypoint = New Waypoint

                    wp.Nombre = ds.Tables(latabla).DefaultView(i).Row.Item(0)
                    wp.Latitud = ds.Tables(latabla).DefaultView(i).Row.Item(1)
                    wp.Longitud = ds.Tables(latabla).DefaultView(i).Row.Item(2)
                    wp.Altura = ds.Tables(latabla).DefaultView(i).Row.Item(3)
                    wp.Descripcion = ds.Tables(latabla).DefaultView(i).Row.Item(4)
                    wp.HyperVinculo = ds.Tables(latabla).DefaultView(i).Row.Item(6).ToString()
                    Dim ro As Integer = 0
                    Dim o As Integer
                    For o = 0 To d.Lista.Length - 1
                        Dim da As vitacora.datum = d.Lista(o)

                        If da.nombre_datum.Equals(ds.Tables(latabla).DefaultView(i).Row.Item(5)) = True Then
                            ro = o
                            Exit For
                        End If
                    Next
                    wp.Datum = d.Lista(ro)
                    x.LosWp.Add(wp)
                End If
            Next

            x.EnviaWp()
            Exit Sub
        End If
    End Sub


    Private Sub ButtonItem1_Activate()
        insertaCarpeta()
    End Sub

    Private Sub ButtonItem2_Activate()
        EliminaCarpeta()

    End Sub

    ''' <summary>
    ''' Save As: writes every folder in ds to a chosen file and makes that file the configured
    ''' waypoint file.
    ''' </summary>
    Private Sub ButtonItem4_Activate()
        Dim conftotal As ConfTotalSingleton = ConfTotalSingleton.GetInstance()


        Dim hj As SaveFileDialog = New SaveFileDialog()
        With hj
            .InitialDirectory = conftotal.ArchivoWpts
            ' Suggests the name after the last backslash: "C:\datos\rutas.wyp" gives "rutas.wyp".
            ' With no backslash LastIndexOf gives -1, so the whole string is kept.
            .FileName = conftotal.ArchivoWpts.Substring((conftotal.ArchivoWpts.LastIndexOf("\") + 1))
            .FilterIndex = 1
        End With

        If hj.ShowDialog() = DialogResult.OK Then
            Dim f As String = hj.FileName
            Dim t As Integer

            ' The test is case-sensitive: "rutas.WYP" becomes "rutas.WYP.wyp".
            If f.EndsWith(".wyp") = False Then
                f = f & ".wyp"
            End If

            Dim oXmlW As System.Xml.XmlTextWriter = New System.Xml.XmlTextWriter(f, System.Text.Encoding.UTF8)
            With oXmlW

                'iniciamos documento
                .WriteStartDocument()


                'Escribimos un comentario
                .WriteComment("Archivo de Waypoints para Zallalia")

                'Iniciamos elementos del documento
                .WriteStartElement("raiz")

                'primera carpeta
                'para ella:

                For t = 0 To ds.Tables.Count - 1

                    .WriteStartElement("Carpeta", "")
                    .WriteAttributeString("name", "", ds.Tables(t).TableName)

                    ' Every cell in columns 0 to 5 must hold a value here. A DBNull cell raises
                    ' InvalidCastException partway through writing the file. An empty link is
                    ' written as an empty element.
                    For j As Integer = 0 To ds.Tables(t).Rows.Count - 1

                        .WriteStartElement("Waypoint", "")
                        .WriteStartElement("nombre", "")
                        .WriteString(ds.Tables(t).Rows(j).Item(0))
                        .WriteEndElement()
                        .WriteStartElement("latitud", "")
                        .WriteString(ds.Tables(t).Rows(j).Item(1))
                        .WriteEndElement()
                        .WriteStartElement("longitud", "")
                        .WriteString(ds.Tables(t).Rows(j).Item(2))
                        .WriteEndElement()
                        .WriteStartElement("altura", "")
                        .WriteString(ds.Tables(t).Rows(j).Item(3))
                        .WriteEndElement()
                        .WriteStartElement("descripcion", "")
                        .WriteString(ds.Tables(t).Rows(j).Item(4))
                        .WriteEndElement()
                        .WriteStartElement("datum", "")
                        .WriteString(ds.Tables(t).Rows(j).Item(5))
                        .WriteEndElement()

                        .WriteStartElement("enlace", "")
                        .WriteString(ds.Tables(t).Rows(j).Item(6).ToString())
                        .WriteEndElement()

                        .WriteEndElement()


                    Next
                    .WriteEndElement()
                Next

                'Cerramos elemento raiz
                .WriteEndElement()

                'Cerramos el documento
                .WriteEndDocument()

                'Escribimos documento en el archivo
                .Close()
            End With

            ' The save on closing and NuevoFixero then write to this new path.
            conftotal.ArchivoWpts = f
        End If


    End Sub
    Private Sub ButtonItem5_Activate()

        enviawpdecarp()


    End Sub

    ''' <summary>
    ''' Sends every waypoint of the folder selected in the tree. First it rebuilds
    ''' Form1.TodasCarpetas from ds, so the shared list takes the grid's current contents even
    ''' though no file is written.
    ''' </summary>
    Private Sub enviawpdecarp()

        Dim conftotal As ConfTotalSingleton = ConfTotalSingleton.GetInstance()


        If conftotal.TipoProtocolo = 0 Then
            MsgBox("No se pueden enviar Waypoints en protocolo NMEA ")
            Exit Sub
        End If
        ' With no node selected (a right click on empty space) there is no folder to send.
        If Me.TreeView1.SelectedNode Is Nothing Then Exit Sub

        If conftotal.TipoProtocolo = 1 Then
            Dim t As Integer
            Dim i As Integer
            Dim j As Integer
            Dim d As vitacora.Lista_datum = New vitacora.Lista_datum


            ' The rebuilt list follows ds.Tables order, so the folder index j found below also
            ' indexes ds.Tables(j).
            Form1.TodasCarpetas.Clear()

            For t = 0 To ds.Tables.Count - 1


                Form1.TodasCarpetas.Add(New CarpetasWp(ds.Tables(t).TableName))
                For j = 0 To ds.Tables(t).Rows.Count - 1

                    Dim wp As Waypoint = New Waypoint
                    wp.Nombre = ds.Tables(t).Rows(j).Item(0)
                    wp.Latitud = ds.Tables(t).Rows(j).Item(1)
                    wp.Longitud = ds.Tables(t).Rows(j).Item(2)
                    wp.Altura = ds.Tables(t).Rows(j).Item(3)
                    wp.Descripcion = ds.Tables(t).Rows(j).Item(4)
                    wp.HyperVinculo = ds.Tables(t).Rows(j).Item(6).ToString()
                    Dim ro As Integer = 0
                    For i = 0 To d.Lista.Length - 1
                        Dim da As vitacora.datum = d.Lista(i)

                        If da.nombre_datum.Equals(ds.Tables(t).Rows(j).Item(5)) = True Then
                            ro = i
                            Exit For
                        End If
                    Next

                    wp.Datum = d.Lista(ro)
                    CType(Form1.TodasCarpetas(Form1.TodasCarpetas.Count - 1), CarpetasWp).loswp.Add(wp)

                Next

            Next


            Dim x As EnviaWpGarmin = New EnviaWpGarmin(fr)

            j = 0
            For j = 0 To Form1.TodasCarpetas.Count - 1
                ' Finds the folder named like the selected node and reads its rows from
                ' ds.Tables(j). When no folder has that name the sender gets an empty list and
                ' EnviaWp is still called.
                If CType(Form1.TodasCarpetas(j), CarpetasWp).Nombre.Equals(Me.TreeView1.SelectedNode.Text) = True Then

                    For t = 0 To ds.Tables(j).Rows.Count - 1

                        ' The datum lookup here calls Equals on the cell. A name that matches
                        ' nothing leaves ro at 0, the first datum.
                        Dim ro As Integer = 0
                        For i = 0 To d.Lista.Length - 1
                            If ds.Tables(j).Rows(t).Item(5).Equals(d.Lista(i).nombre_datum) Then
                                ro = i
                                Exit For
                            End If
                        Next

                        Dim wp As Waypoint = New Waypoint

                        wp.Nombre = ds.Tables(j).Rows(t).Item(0)
                        wp.Latitud = ds.Tables(j).Rows(t).Item(1)
                        wp.Longitud = ds.Tables(j).Rows(t).Item(2)
                        wp.Altura = ds.Tables(j).Rows(t).Item(3)
                        wp.Descripcion = ds.Tables(j).Rows(t).Item(4)
                        wp.HyperVinculo = ds.Tables(j).Rows(t).Item(6).ToString()
                        wp.Datum = d.Lista(ro)

                        x.LosWp.Add(wp)


                    Next
                End If
            Next
            x.EnviaWp()
            Exit Sub
        End If

        ' Same steps as the Garmin branch, ending with EnviaWpMagellan.
        If conftotal.TipoProtocolo = 2 Then

            Dim t As Integer
            Dim i As Integer
            Dim j As Integer
            Dim d As vitacora.Lista_datum = New vitacora.Lista_datum


            Form1.TodasCarpetas.Clear()

            For t = 0 To ds.Tables.Count - 1


                Form1.TodasCarpetas.Add(New CarpetasWp(ds.Tables(t).TableName))
                For j = 0 To ds.Tables(t).Rows.Count - 1

                    Dim wp As Waypoint = New Waypoint
                    wp.Nombre = ds.Tables(t).Rows(j).Item(0)
                    wp.Latitud = ds.Tables(t).Rows(j).Item(1)
                    wp.Longitud = ds.Tables(t).Rows(j).Item(2)
                    wp.Altura = ds.Tables(t).Rows(j).Item(3)
                    wp.Descripcion = ds.Tables(t).Rows(j).Item(4)
                    wp.HyperVinculo = ds.Tables(t).Rows(j).Item(6).ToString()
                    Dim ro As Integer = 0
                    For i = 0 To d.Lista.Length - 1
                        Dim da As vitacora.datum = d.Lista(i)

                        If da.nombre_datum.Equals(ds.Tables(t).Rows(j).Item(5)) = True Then
                            ro = i
                            Exit For
                        End If
                    Next

                    wp.Datum = d.Lista(ro)
                    CType(Form1.TodasCarpetas(Form1.TodasCarpetas.Count - 1), CarpetasWp).loswp.Add(wp)


                Next

            Next


            Dim x As EnviaWpMagellan = New EnviaWpMagellan(fr)
            j = 0
            For j = 0 To Form1.TodasCarpetas.Count - 1
                If CType(Form1.TodasCarpetas(j), CarpetasWp).Nombre.Equals(Me.TreeView1.SelectedNode.Text) = True Then

                    For t = 0 To ds.Tables(j).Rows.Count - 1

                        Dim ro As Integer = 0
                        For i = 0 To d.Lista.Length - 1
                            If ds.Tables(j).Rows(t).Item(5).Equals(d.Lista(i).nombre_datum) Then
                                ro = i
                                Exit For
                            End If
                        Next

                        Dim wp As Waypoint = New Waypoint

                        wp.Nombre = ds.Tables(j).Rows(t).Item(0)
                        wp.Latitud = ds.Tables(j).Rows(t).Item(1)
                        wp.Longitud = ds.Tables(j).Rows(t).Item(2)
                        wp.Altura = ds.Tables(j).Rows(t).Item(3)
                        wp.Descripcion = ds.Tables(j).Rows(t).Item(4)
                        wp.HyperVinculo = ds.Tables(j).Rows(t).Item(6).ToString()

                        wp.Datum = d.Lista(ro)

                        x.LosWp.Add(wp)


                    Next
                End If
            Next
            x.EnviaWp()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Shows the folder whose table name equals the node's text: it sets latabla, binds that table
    ''' and replaces the grid's table style. A node that matches no table leaves latabla and the
    ''' grid as they were.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim i As Integer
        For i = 0 To ds.Tables.Count - 1

            If ds.Tables(i).TableName.Equals(e.Node.Text) = True Then

                latabla = i

                ' Mono's DataGrid fails on entering an empty table that is open to new rows (the grid is read-only).
                ds.Tables(i).DefaultView.AllowNew = False
                DGWaypoint.DataSource = ds.Tables(i)
                DGWaypoint.TableStyles.Clear()

                Dim ts As DataGridTableStyle = New DataGridTableStyle()

                Dim cm As CurrencyManager

                ' The descriptors come from dtmoviendo's binding. It has the same column names as
                ' every folder table, so each DisplayName used as a MappingName fits the bound
                ' table.
                cm = DirectCast(Me.BindingContext(dtmoviendo), CurrencyManager)

                ' A style applies only to the table with this MappingName, so it is rebuilt on
                ' every selection.
                ts.MappingName = ds.Tables(i).TableName

                ts.GridColumnStyles.Add(New DataGridTextBoxColumn(cm.GetItemProperties(0)))

                With ts.GridColumnStyles(0)
                    .HeaderText = "Nombre"
                    .MappingName = cm.GetItemProperties(0).DisplayName
                    ' Every column is read-only, so no cell can be typed into in the grid.
                    .ReadOnly = True

                    ' Widths are fractions of the grid width: 0.2 for the first three columns and
                    ' 0.4 for the other four, 2.2 times the grid in all, so the grid scrolls
                    ' sideways. A 500 pixel grid gives 100, 100, 100, 200, 200, 200 and 200.
                    ' Option Strict Off converts each Double product to the Integer width.
                    .Width = Me.DGWaypoint.Width * 0.2
                End With

                ts.GridColumnStyles.Add(New DataGridTextBoxColumn(cm.GetItemProperties(1)))

                With ts.GridColumnStyles(1)
                    .HeaderText = "Latitud"
                    .MappingName = cm.GetItemProperties(1).DisplayName
                    .ReadOnly = True

                    .Width = Me.DGWaypoint.Width * 0.2
                End With

                ts.GridColumnStyles.Add(New DataGridTextBoxColumn(cm.GetItemProperties(2)))

                With ts.GridColumnStyles(2)
                    .HeaderText = "Longitud"
                    .MappingName = cm.GetItemProperties(2).DisplayName
                    .ReadOnly = True

                    .Width = Me.DGWaypoint.Width * 0.2
                End With

                ts.GridColumnStyles.Add(New DataGridTextBoxColumn(cm.GetItemProperties(3)))

                With ts.GridColumnStyles(3)
                    .HeaderText = "Altura"
                    .MappingName = cm.GetItemProperties(3).DisplayName
                    .ReadOnly = True

                    .Width = Me.DGWaypoint.Width * 0.4
                End With

                ts.GridColumnStyles.Add(New DataGridTextBoxColumn(cm.GetItemProperties(4)))

                With ts.GridColumnStyles(4)
                    .HeaderText = "Descripción"
                    .MappingName = cm.GetItemProperties(4).DisplayName
                    .ReadOnly = True

                    .Width = Me.DGWaypoint.Width * 0.4
                End With

                ts.GridColumnStyles.Add(New DataGridTextBoxColumn(cm.GetItemProperties(5)))

                With ts.GridColumnStyles(5)
                    .HeaderText = "Datum"
                    .MappingName = cm.GetItemProperties(5).DisplayName
                    .ReadOnly = True

                    .Width = Me.DGWaypoint.Width * 0.4
                End With

                ts.GridColumnStyles.Add(New DataGridTextBoxColumn(cm.GetItemProperties(6)))

                With ts.GridColumnStyles(6)
                    .HeaderText = "Enlace"
                    .MappingName = cm.GetItemProperties(6).DisplayName
                    .ReadOnly = True

                    .Width = Me.DGWaypoint.Width * 0.4
                End With

                Me.DGWaypoint.TableStyles.Add(ts)
            End If

        Next
    End Sub

    Private Sub MenuButtonItem1_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem1.Activate

        enviawpdecarp()

    End Sub

    ''' <summary>
    ''' A right click selects the node under the pointer, and a change of node raises AfterSelect,
    ''' which shows that folder. On empty space SelectedNode becomes Nothing. The send-folder item
    ''' is enabled only when a node was hit.
    ''' </summary>
    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        If (e.Button = MouseButtons.Right) Then
            Me.TreeView1.SelectedNode = Me.TreeView1.GetNodeAt(e.X, e.Y)

            If Me.TreeView1.SelectedNode Is Nothing Then
                MenuButtonItem1.Enabled = False
            Else
                MenuButtonItem1.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dispatches the top toolbar by item identity; any other item does nothing.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As TD.SandBar.ToolBarItemEventArgs) Handles ToolBar1.ButtonClick

        If e.Item Is Me.ButtonItem1 Then
            ButtonItem1_Activate()
        ElseIf e.Item Is Me.ButtonItem2 Then
            ButtonItem2_Activate()
        ElseIf e.Item Is Me.ButtonItem4 Then
            ButtonItem4_Activate()
        ElseIf e.Item Is Me.ButtonItem5 Then
            ButtonItem5_Activate()
        ElseIf e.Item Is Me.BItemNewFile Then
            NuevoFixero()

        End If

    End Sub

    ''' <summary>
    ''' Starts a new waypoint file. It offers to save ds to the current file, asks for a new name,
    ''' writes a file holding only the "Zallalia" folder, loads it into a fresh Form1.TodasCarpetas
    ''' and opens a new viewer on it. If the file dialog is cancelled, any save already made stands
    ''' and this viewer stays open.
    ''' </summary>
    Private Sub NuevoFixero()
        Dim conftotal As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        Dim t As Integer
        Dim d As vitacora.Lista_datum = New vitacora.Lista_datum


        Dim x As MsgBoxResult = MsgBox("¿Desea guardar los cambios en su fichero de Waypoints anterior? ", MsgBoxStyle.YesNo, "Zallalia")

        If x = MsgBoxResult.Yes Then


            ' Same layout as the Save As writer. Every cell in columns 0 to 5 must hold a value,
            ' or the write stops partway through the file.
            Dim oXmlW As System.Xml.XmlTextWriter = New System.Xml.XmlTextWriter(conftotal.ArchivoWpts, System.Text.Encoding.UTF8)
            With oXmlW

                'iniciamos documento
                .WriteStartDocument()


                'Escribimos un comentario
                .WriteComment("Archivo de Waypoints para Zallalia")

                'Iniciamos elementos del documento
                .WriteStartElement("raiz")

                'primera carpeta
                'para ella:

                For t = 0 To ds.Tables.Count - 1

                    .WriteStartElement("Carpeta", "")
                    .WriteAttributeString("name", "", ds.Tables(t).TableName)

                    For j As Integer = 0 To ds.Tables(t).Rows.Count - 1

                        .WriteStartElement("Waypoint", "")
                        .WriteStartElement("nombre", "")
                        .WriteString(ds.Tables(t).Rows(j).Item(0))
                        .WriteEndElement()
                        .WriteStartElement("latitud", "")
                        .WriteString(ds.Tables(t).Rows(j).Item(1))
                        .WriteEndElement()
                        .WriteStartElement("longitud", "")
                        .WriteString(ds.Tables(t).Rows(j).Item(2))
                        .WriteEndElement()
                        .WriteStartElement("altura", "")
                        .WriteString(ds.Tables(t).Rows(j).Item(3))
                        .WriteEndElement()
                        .WriteStartElement("descripcion", "")
                        .WriteString(ds.Tables(t).Rows(j).Item(4))
                        .WriteEndElement()
                        .WriteStartElement("datum", "")
                        .WriteString(ds.Tables(t).Rows(j).Item(5))
                        .WriteEndElement()

                        .WriteStartElement("enlace", "")
                        .WriteString(ds.Tables(t).Rows(j).Item(6).ToString())
                        .WriteEndElement()

                        .WriteEndElement()


                    Next
                    .WriteEndElement()
                Next

                'Cerramos elemento raiz
                .WriteEndElement()

                'Cerramos el documento
                .WriteEndDocument()

                'Escribimos documento en el archivo
                .Close()
            End With


        End If

        Dim hj As SaveFileDialog = New SaveFileDialog()
        With hj
            Try
                ' Directory part of the current path: "C:\datos\rutas.wyp" gives "C:\datos". With
                ' no backslash LastIndexOf gives -1, Substring throws ArgumentOutOfRangeException,
                ' and "C:\" is used.
                .InitialDirectory = conftotal.ArchivoWpts.Substring(0, conftotal.ArchivoWpts.LastIndexOf("\"))
            Catch e2 As ArgumentOutOfRangeException
                .InitialDirectory = "C:\"
            End Try

            .Filter = "Archivo de waypoints (*.wyp)|*.wyp;"
            .FilterIndex = 1
        End With
        If hj.ShowDialog() = DialogResult.OK Then

            Dim f As String

            ' Only ".wyp" or ".WYP" is accepted as is. Any other ending, mixed case included, gets
            ' ".wyp" appended.
            If hj.FileName.EndsWith(".wyp") = True Or hj.FileName.EndsWith(".WYP") = True Then
                f = hj.FileName
            Else
                f = hj.FileName & ".wyp"
            End If


            Dim oXmlW2 As System.Xml.XmlTextWriter = New System.Xml.XmlTextWriter(f, System.Text.Encoding.UTF8)
            With oXmlW2

                'iniciamos documento
                .WriteStartDocument()


                'Escribimos un comentario
                .WriteComment("Archivo de Waypoints para Zallalia")

                'Iniciamos elementos del documento
                .WriteStartElement("raiz")


                ' A new file starts with only the "Zallalia" folder. That name is refused for
                ' deletion and renaming.
                .WriteStartElement("Carpeta", "")
                .WriteAttributeString("name", "", "Zallalia")
                .WriteEndElement()

                'Cerramos elemento raiz
                .WriteEndElement()

                'Cerramos el documento
                .WriteEndDocument()

                'Escribimos documento en el archivo
                .Close()
            End With
            ' The folder list is replaced and refilled from the file just written. That file
            ' yields a single empty "Zallalia" folder, which the new viewer loads in its Load
            ' handler.
            conftotal.ArchivoWpts = f
            Form1.TodasCarpetas = New ArrayList()
            Dim xt As System.Xml.XmlDocument = New System.Xml.XmlDocument()
            ' With no resolver, Load fetches no external resource that the document refers to.
            xt.XmlResolver = Nothing
            xt.Load(f)
            Dim xPA As System.Xml.XPath.XPathNavigator = xt.CreateNavigator()
            xPA.MoveToRoot()
            ' Walks the whole document from its root. Each name attribute adds a folder, and each
            ' Waypoint element adds a waypoint to the latest folder.
            GetXMLDocFragmentWP(xPA, 0)

            ' This local fr is the new viewer and hides the field, so Me.fr is the main form.
            ' ShowDialog blocks until the new viewer closes. Only then is nopreguntes set and this
            ' hidden viewer closed, with no save prompt.
            Dim fr As VisorDatosWp = New VisorDatosWp(Me.fr)
            Me.Visible = False
            fr.ShowDialog(Me.fr)
            nopreguntes = True
            Me.Close()

        End If

    End Sub
    Private myConfirmDelete As Boolean = True
    Public Property ConfirmDelete() As Boolean
        Get
            Return myConfirmDelete
        End Get

        Set(ByVal Value As Boolean)
            myConfirmDelete = Value
        End Set

    End Property
    ''' <summary>
    ''' Lower toolbar: deletes the selected waypoints after one prompt, opens CreaWp with True, or
    ''' sends the selected waypoints.
    ''' </summary>
    Private Sub ToolBar2_ButtonClick(ByVal sender As Object, ByVal e As TD.SandBar.ToolBarItemEventArgs) Handles ToolBar2.ButtonClick

        If e.Item Is Me.BIEliminaWp Then
            Dim g As Boolean = False
            Dim borrar As New ArrayList

            Dim i As Integer
            For i = 0 To ds.Tables(latabla).Rows.Count - 1
                ' Asks only once, at the first selected row. Answering No leaves the table
                ' untouched. With nothing selected there is no prompt and nothing is removed.
                If DGWaypoint.IsSelected(i) And g = False Then
                    g = True
                    Dim x As MsgBoxResult = MsgBox("¿Desea eliminar los waypoints seleccionados? ", MsgBoxStyle.YesNo, "Zallalia ")
                    If x = MsgBoxResult.No Then
                        Exit Sub

                    End If

                End If
                If DGWaypoint.IsSelected(i) Then
                    borrar.Add(ds.Tables(latabla).DefaultView(i).Row)
                End If

            Next

            ' Only the selected rows leave the table. Emptied and filled again, the table took its
            ' first row back before Mono's DataGrid had built it, and the grid failed on leaving.
            ' Bound again, the grid leaves its current row, which Mono's kept on a deleted last row.
            For Each dr As DataRow In borrar
                ds.Tables(latabla).Rows.Remove(dr)
            Next
            DGWaypoint.DataSource = ds.Tables(latabla)


        ElseIf e.Item Is Me.ButtonItem3 Then
            Dim fm As CreaWp = New CreaWp(Me, True)
            fm.ShowDialog(Me)

        ElseIf e.Item Is Me.BItemWpSelec Then
            enviaWpSeleccionados()


        End If
    End Sub

    ''' <summary>
    ''' Recursive walk over the XML, with all levels sharing one navigator. A "Waypoint" element
    ''' becomes a Waypoint added to the last folder in Form1.TodasCarpetas, so a Carpeta's name
    ''' attribute must come before its waypoints; in the layout written by this form, document order
    ''' gives that. Any element with a "name" attribute starts a new folder.
    ''' </summary>
    Public Sub GetXMLDocFragmentWP(ByVal objXPNav As System.Xml.XPath.XPathNavigator, ByVal intLevel As Integer)
        Dim d As vitacora.Lista_datum = New vitacora.Lista_datum


        'Lo que queremos es listar todos los elementos y sus atributos si los hubiera
        'Comprobamos si estamos en un nodo de elemento, si es así hacemos esto

        If objXPNav.Name.Equals("Waypoint") Then


            Dim objXPNav2 As System.Xml.XPath.XPathNavigator
            ' The descendants are walked on a clone, so the shared navigator stays on the Waypoint
            ' element for the attribute, child and sibling steps below.
            objXPNav2 = objXPNav.Clone()

            Dim newobjXNPNDescendant As System.Xml.XPath.XPathNodeIterator

            Dim wp As Waypoint = New Waypoint

            ' All descendants, not only child elements, are visited. Text nodes have an empty Name
            ' and match none of the branches, and an element's Value is its text.
            newobjXNPNDescendant = objXPNav2.SelectDescendants(System.Xml.XPath.XPathNodeType.All, False)


            While newobjXNPNDescendant.MoveNext()

                If newobjXNPNDescendant.Current.Name.Equals("nombre") Then
                    wp.Nombre = newobjXNPNDescendant.Current.Value
                ElseIf newobjXNPNDescendant.Current.Name.Equals("latitud") Then
                    ' Double.Parse uses the current culture, so it reads the writers' numbers back
                    ' only under the same culture. An empty or malformed number throws here.
                    wp.Latitud = Double.Parse(newobjXNPNDescendant.Current.Value)
                ElseIf newobjXNPNDescendant.Current.Name.Equals("longitud") Then
                    wp.Longitud = Double.Parse(newobjXNPNDescendant.Current.Value)
                ElseIf newobjXNPNDescendant.Current.Name.Equals("altura") Then
                    wp.Altura = Double.Parse(newobjXNPNDescendant.Current.Value)
                ElseIf newobjXNPNDescendant.Current.Name.Equals("enlace") Then
                    wp.HyperVinculo = newobjXNPNDescendant.Current.Value

                ElseIf newobjXNPNDescendant.Current.Name.Equals("datum") Then
                    ' A datum name that matches nothing in the list leaves ro at 0, the first
                    ' datum.
                    Dim ro As Integer = 0
                    For i As Integer = 0 To d.Lista.Length - 1
                        Dim da As vitacora.datum = d.Lista(i)

                        If da.nombre_datum.Equals(newobjXNPNDescendant.Current.Value) = True Then
                            ro = i
                            Exit For
                        End If
                    Next
                    wp.Datum = d.Lista(ro)
                ElseIf newobjXNPNDescendant.Current.Name.Equals("descripcion") Then
                    wp.Descripcion = newobjXNPNDescendant.Current.Value

                End If


            End While
            CType(Form1.TodasCarpetas(Form1.TodasCarpetas.Count - 1), CarpetasWp).loswp.Add(wp)

        End If

        If objXPNav.HasAttributes Then

            ' Attributes are visited with the shared navigator, and MoveToParent then brings it
            ' back to the element.
            objXPNav.MoveToFirstAttribute()

            Do

                If objXPNav.Name.Equals("name") = True Then
                    Form1.TodasCarpetas.Add(New CarpetasWp(objXPNav.Value))
                End If

            Loop While (objXPNav.MoveToNextAttribute())

            objXPNav.MoveToParent()

        End If

        ' Siblings are handled through the shared navigator. The call on the first child runs its
        ' own trailing MoveToNext loop over all later siblings and leaves the navigator on the
        ' last one, so this Do loop's MoveToNext then fails and each child is handled once. For
        ' children A, B and C: the call on A moves to B and recurses, B moves to C and recurses,
        ' and control comes back with the navigator on C.
        If objXPNav.HasChildren Then
            objXPNav.MoveToFirstChild()

            Do
                GetXMLDocFragmentWP(objXPNav, intLevel + 1)
            Loop While (objXPNav.MoveToNext())

            objXPNav.MoveToParent()
        End If

        ' Handles the following siblings at the same level.
        While (objXPNav.MoveToNext())
            GetXMLDocFragmentWP(objXPNav, intLevel)
        End While

    End Sub

    ''' <summary>
    ''' Wraps a row index and orders it descending, so a larger num sorts first. For 2 and 5,
    ''' CompareTo on 5 returns -1, so 5 comes before 2. The save on closing uses it to remove failed
    ''' rows from the bottom up.
    ''' </summary>
    Class compara
        Implements IComparable
        Public num As Integer

        Public Function CompareTo(ByVal x As Object) As Integer Implements IComparable.CompareTo
            Dim other As compara = CType(x, compara)
            If Me.num > other.num Then
                Return -1
            ElseIf Me.num < other.num Then
                Return 1
            Else
                Return 0
            End If
        End Function
    End Class

End Class
