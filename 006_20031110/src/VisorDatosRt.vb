' Shows the route folders held in Form1.TodasCarpRt as a tree of root, folder and route nodes, and
' shows the points of the chosen route in a read-only grid, so the user can reorganize, save, send
' and reload them. Load copies the shared folder list into tablas: one DataSet per folder, whose
' Namespace is the folder name, and one DataTable per route, whose Namespace carries the route
' colour as an ARGB number. Every later edit works on tablas, and the shared list is rebuilt from
' it only when the form closes with a save. Dragging selected grid rows fills dtmoviendo with
' copies and posiciones with the source rows. A drop on a route node appends the copies and
' removes the sources, and a drop inside the grid moves the selected rows as a block. The save
' paths write a raiz/Carpeta/Ruta/Waypoint XML layout, with the seven point fields in column
' order, and Cargart_paraPocket reads that layout back into the shared list.
Imports System.Xml
Imports vitacora
Imports System.ComponentModel

Public Class VisorDatosRt

    ''' <summary>
    ''' Keeps the parent form in fr. The sending classes receive it, Closing calls its desgeoRUTS
    ''' and refreshes its MapaGrande, and NuevoFixero uses it as the owner of the replacement
    ''' viewer.
    ''' </summary>
    Public Sub New(ByVal f As Form1)
        MyBase.New()
        fr = f
        'En el constructor se les pasa el formulario padre 
        'Esto es meramente para poder refrescar la imagen si fuese necesario
        'Esto se hace así porque no podemos mostrarlo para que dialogresult 
        '"Ok", ni podemos hacerlo independiente porque no se despliega de forma ordenada
        '(malmente dicho) le he pedido a la clase padre la instancia

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Declaraciones"
    Private fr As Form1
    ''' <summary>
    ''' Scratch table with the same seven columns as every route table. A grid drag fills it with
    ''' copies of the selected rows, and a route move between folders fills it with all of that
    ''' route's rows. A drop on a route node then appends its rows to the target. It keeps its rows
    ''' until one of those paths clears it.
    ''' </summary>
    Private dtmoviendo As New DataTable("Moviendo")
    Private fichero_wp As String
    ''' <summary>
    ''' One DataSet per folder, in the order the folders were loaded or created. The folder is
    ''' identified by the DataSet's Namespace, not by its DataSetName. Each route is a DataTable
    ''' whose TableName is the route name and whose Namespace is the colour as an ARGB integer
    ''' written as a string.
    ''' </summary>
    Public tablas As New ArrayList
    ''' <summary>
    ''' A value of -1 means no press is pending. MouseDown sets it, and MouseUp resets it, as does
    ''' MouseMove once a drag has been started, so a single press starts at most one drag.
    ''' </summary>
    Public iMouseDownRow As Integer = -1 'Fila de inicio de la selección
    ''' <summary>
    ''' AfterSelect sets this to an empty clone of the shown route, and the grid drop sets it to the
    ''' live table. The drop on a route node uses only its TableName, to find the route the dragged
    ''' rows came from.
    ''' </summary>
    Private tablaseleccinda As New DataTable("TablaSeleccionada")
    ''' <summary>
    ''' Holds the DataRow objects of the rows dragged out of the grid. The drop on a route node
    ''' removes them from the source route by reference, so they must still belong to that table
    ''' when the drop happens.
    ''' </summary>
    Private posiciones As New ArrayList()
    ''' <summary>
    ''' Wraps a row index so that indexes can be sorted in descending order. Closing sorts the
    ''' indexes of rows it could not write and removes those rows from the highest index down.
    ''' </summary>
    Public Class compara : Implements IComparable
        Public num As Integer
        ''' <summary>
        ''' The order is reversed: a larger num sorts first, so 2, 7, 4 sort to 7, 4, 2. The
        ''' argument must be a compara; any other object makes the CType throw InvalidCastException.
        ''' </summary>
        Public Function CompareTo(ByVal x As Object) As Integer Implements IComparable.CompareTo
            Dim cc As compara = CType(x, compara)
            If Me.num > cc.num Then
                Return -1
            ElseIf Me.num < cc.num Then
                Return 1
            Else : Return 0
            End If
        End Function
    End Class
    ''' <summary>
    ''' NuevoFixero sets this just before closing the old viewer. Closing then skips the save
    ''' prompt, which would otherwise offer to write this form's emptied tablas over the new file
    ''' and rebuild the shared list from them.
    ''' </summary>
    Private nopreguntes As Boolean = False
#End Region

    ''' <summary>
    ''' The tree's node 0 must already exist as the root. Each folder is added as a child of the
    ''' root and each route as a grandchild, and the other handlers tell the levels apart by
    ''' checking whether Parent or Parent.Parent is the node with the text "Rutas".
    ''' </summary>
    Private Sub VisorDatosRt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Every piece of code here reads and writes these columns by position. The order is 0
        ' name, 1 latitude, 2 longitude, 3 height, 4 description, 5 datum name and 6 link, and the
        ' grid styles, the XML writers and the reader all depend on it.
        tablaseleccinda.Columns.Add("Nombre", Type.GetType("System.String"))
        tablaseleccinda.Columns.Add("Latitud", Type.GetType("System.Double"))
        tablaseleccinda.Columns.Add("Longitud", Type.GetType("System.Double"))
        tablaseleccinda.Columns.Add("Altura", Type.GetType("System.Double"))
        tablaseleccinda.Columns.Add("Descripción", Type.GetType("System.String"))
        tablaseleccinda.Columns.Add("Datum", Type.GetType("System.String"))
        tablaseleccinda.Columns.Add("Enlace", Type.GetType("System.String"))
        dtmoviendo.Columns.Add("Nombre", Type.GetType("System.String"))
        dtmoviendo.Columns.Add("Latitud", Type.GetType("System.Double"))
        dtmoviendo.Columns.Add("Longitud", Type.GetType("System.Double"))
        dtmoviendo.Columns.Add("Altura", Type.GetType("System.Double"))
        dtmoviendo.Columns.Add("Descripción", Type.GetType("System.String"))
        dtmoviendo.Columns.Add("Datum", Type.GetType("System.String"))
        dtmoviendo.Columns.Add("Enlace", Type.GetType("System.String"))

        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim m As Integer = 0
        Dim t_car As CarpetasRt
        Dim ds As DataSet
        Dim tn_car As TreeNode
        Dim lasrt As ArrayList
        Dim dattab As DataTable
        Dim drr As DataRow

        ' Form1.TodasCarpRt is the shared list of CarpetasRt. Each folder yields one DataSet and
        ' one tree node, in list order, so the index into tablas matches the order of the folder
        ' nodes at load time.
        For m = 0 To Form1.TodasCarpRt.Count - 1
            t_car = CType(Form1.TodasCarpRt.Item(m), CarpetasRt)
            ds = New DataSet(t_car.Nombre)
            tn_car = New TreeNode
            ' The new TreeNode is replaced at once by the node that Add returns. That returned
            ' node is the one in the tree, so the routes are hung under it.
            tn_car = TreeView1.Nodes(0).Nodes.Add(t_car.Nombre)
            ' En cada conj de datos causará una carpetas de rts
            For i = 0 To t_car.lasRt.Count - 1
                lasrt = CType(t_car.lasRt.Item(i), LasRutas).ListaRutas
                dattab = New DataTable(CType(t_car.lasRt.Item(i), LasRutas).Nombre)
                ' The colour goes in as an ARGB integer converted to text; for example, opaque
                ' black gives "-16777216". Closing and Cargart_paraPocket turn it back into a
                ' colour with CType to Integer and Color.FromArgb.
                dattab.Namespace = CType(t_car.lasRt.Item(i), LasRutas).ColorRt.ToArgb
                dattab.Columns.Add("Nombre", Type.GetType("System.String"))
                dattab.Columns.Add("Latitud", Type.GetType("System.Double"))
                dattab.Columns.Add("Longitud", Type.GetType("System.Double"))
                dattab.Columns.Add("Altura", Type.GetType("System.Double"))
                dattab.Columns.Add("Descripción", Type.GetType("System.String"))
                dattab.Columns.Add("Datum", Type.GetType("System.String"))
                dattab.Columns.Add("Enlace", Type.GetType("System.String"))
                For j = 0 To lasrt.Count - 1
                    drr = dattab.NewRow
                    drr.Item(0) = CType(lasrt.Item(j), Waypoint).Nombre
                    drr.Item(1) = CType(lasrt.Item(j), Waypoint).Latitud
                    drr.Item(2) = CType(lasrt.Item(j), Waypoint).Longitud
                    drr.Item(3) = CType(lasrt.Item(j), Waypoint).Altura
                    drr.Item(4) = CType(lasrt.Item(j), Waypoint).Descripcion
                    ' Only the datum's name is stored. The send and close paths find the datum
                    ' again by name in a Lista_datum, and fall back to the first entry of that
                    ' list when no name matches.
                    drr.Item(5) = CType(lasrt.Item(j), Waypoint).Datum.nombre_datum
                    drr.Item(6) = CType(lasrt.Item(j), Waypoint).HyperVinculo
                    dattab.Rows.Add(drr)
                Next j
                ' Table names are unique within a DataSet, so a second route with the same name in
                ' one folder throws DuplicateNameException. That route then has "(1)" appended to its
                ' name, and i is stepped back so its table and node are built under the new name.
                Try
                    ds.Tables.Add(dattab)
                    tn_car.Nodes.Add(CType(t_car.lasRt.Item(i), LasRutas).Nombre)
                Catch exc As DuplicateNameException
                    ' The rename is made on the LasRutas object inside Form1.TodasCarpRt, so the
                    ' shared list carries the new name as well. If "A(1)" also exists, the retry
                    ' fails again and produces "A(1)(1)".
                    CType(t_car.lasRt.Item(i), LasRutas).Nombre = CType(t_car.lasRt.Item(i), LasRutas).Nombre + "(1)"
                    i = i - 1
                End Try
            Next i
            ' The Namespace, not the DataSet name, is what insertaCarpeta, eliminaCarpeta, the
            ' sending code and the writers use to find and name the folder.
            ds.Namespace = t_car.Nombre
            tablas.Add(ds)
        Next m
        ' With nothing bound, Mono's DataGrid throws when it loses the focus: an empty table instead.
        DataGrid1.DataSource = New DataTable
        ' Expanding every node makes the route nodes visible, because they can be selected and
        ' dragged only when their folders are expanded.
        TreeView1.ExpandAll()
    End Sub
    ''' <summary>
    ''' Binds the grid to the first table, across all folders, whose name equals the selected node's
    ''' text. So when two folders hold routes of the same name, the one in the earlier folder is
    ''' shown. A folder node matches only if some route happens to carry the folder's name;
    ''' otherwise the grid falls back to an empty table.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim t_c As System.Data.DataSet

        For i = 0 To tablas.Count - 1
            t_c = CType(tablas.Item(i), DataSet)
            For j = 0 To t_c.Tables.Count - 1
                If t_c.Tables(j).TableName.Equals(e.Node.Text) = True Then
                    ' Clone copies the name and the schema but no rows. Only its TableName is used
                    ' later, by the drop on a route node, to find the source route.
                    tablaseleccinda = t_c.Tables(j).Clone
                    ' Mono's DataGrid fails on entering an empty table that is open to new rows (the grid is read-only).
                    t_c.Tables(j).DefaultView.AllowNew = False
                    DataGrid1.DataSource = t_c.Tables(j)
                    ' Creamos un nuevo estilo
                    DataGrid1.TableStyles.Clear()
                    Dim dataTableStyle1 As New DataGridTableStyle
                    Dim dataColumn As DataGridColumnStyle
                    Dim gridCurrenciManager As System.Windows.Forms.CurrencyManager
                    ' The column styles are built from the property descriptors of dtmoviendo.
                    ' This works because dtmoviendo has the same seven columns, in the same order,
                    ' as every route table, so descriptor n names column n of the shown table.
                    gridCurrenciManager = BindingContext(dtmoviendo)
                    ' Establecemos el nombre de la table para la tabla al estilo
                    dataTableStyle1.MappingName = t_c.Tables(j).TableName
                    'Añadimos las columnas correspondientes a las distintas magnitudes leidas
                    dataTableStyle1.GridColumnStyles.Add(New DataGridTextBoxColumn(gridCurrenciManager.GetItemProperties()(0)))
                    dataColumn = dataTableStyle1.GridColumnStyles(0)
                    dataColumn.HeaderText = "Nombre"
                    dataColumn.MappingName = gridCurrenciManager.GetItemProperties()(0).DisplayName
                    dataColumn.ReadOnly = True
                    ' Widths are fractions of the grid width: three columns at 0.2 and four at
                    ' 0.4, 2.2 grid widths in total. A 500-pixel grid gives 100, 100, 100, 200,
                    ' 200, 200, 200, so the grid scrolls sideways.
                    dataColumn.Width = DataGrid1.Width * 0.2
                    dataColumn = Nothing

                    dataTableStyle1.GridColumnStyles.Add(New DataGridTextBoxColumn(gridCurrenciManager.GetItemProperties()(1)))
                    dataColumn = dataTableStyle1.GridColumnStyles(1)
                    dataColumn.HeaderText = "Latitud"
                    dataColumn.MappingName = gridCurrenciManager.GetItemProperties()(1).DisplayName
                    dataColumn.ReadOnly = True
                    dataColumn.Width = DataGrid1.Width * 0.2
                    dataColumn = Nothing
                    dataTableStyle1.GridColumnStyles.Add(New DataGridTextBoxColumn(gridCurrenciManager.GetItemProperties()(2)))
                    dataColumn = dataTableStyle1.GridColumnStyles(2)
                    dataColumn.HeaderText = "Longitud"
                    dataColumn.MappingName = gridCurrenciManager.GetItemProperties()(2).DisplayName
                    dataColumn.ReadOnly = True
                    dataColumn.Width = DataGrid1.Width * 0.2
                    dataColumn = Nothing
                    dataTableStyle1.GridColumnStyles.Add(New DataGridTextBoxColumn(gridCurrenciManager.GetItemProperties()(3)))
                    dataColumn = dataTableStyle1.GridColumnStyles(3)
                    dataColumn.HeaderText = "Altura"
                    dataColumn.MappingName = gridCurrenciManager.GetItemProperties()(3).DisplayName
                    dataColumn.ReadOnly = True
                    dataColumn.Width = DataGrid1.Width * 0.4
                    dataColumn = Nothing
                    dataTableStyle1.GridColumnStyles.Add(New DataGridTextBoxColumn(gridCurrenciManager.GetItemProperties()(4)))
                    dataColumn = dataTableStyle1.GridColumnStyles(4)
                    dataColumn.HeaderText = "Descripción"
                    dataColumn.MappingName = gridCurrenciManager.GetItemProperties()(4).DisplayName
                    dataColumn.ReadOnly = True
                    dataColumn.Width = DataGrid1.Width * 0.4
                    dataColumn = Nothing
                    dataTableStyle1.GridColumnStyles.Add(New DataGridTextBoxColumn(gridCurrenciManager.GetItemProperties()(5)))
                    dataColumn = dataTableStyle1.GridColumnStyles(5)
                    dataColumn.HeaderText = "Datum"
                    dataColumn.MappingName = gridCurrenciManager.GetItemProperties()(5).DisplayName
                    dataColumn.ReadOnly = True
                    dataColumn.Width = DataGrid1.Width * 0.4
                    dataColumn = Nothing
                    dataTableStyle1.GridColumnStyles.Add(New DataGridTextBoxColumn(gridCurrenciManager.GetItemProperties()(6)))
                    dataColumn = dataTableStyle1.GridColumnStyles(6)
                    dataColumn.HeaderText = "Enlace"
                    dataColumn.MappingName = gridCurrenciManager.GetItemProperties()(6).DisplayName
                    dataColumn.ReadOnly = True
                    dataColumn.Width = DataGrid1.Width * 0.4
                    dataColumn = Nothing

                    ' Add the new DataGridTableStyle to the GridTablestyles collection. 
                    DataGrid1.TableStyles.Add(dataTableStyle1)
                    ' The grid caption shows the route name. The code returns right after the
                    ' first match, so later same-named tables are never bound.
                    DataGrid1.Text = e.Node.Text
                    Return
                End If
            Next
        Next
        ' Reached when no table matches, for example when the root or a plain folder is selected.
        ' The grid is emptied and its caption cleared.
        DataGrid1.DataSource = New DataTable
        DataGrid1.Text = ""

    End Sub
    ''' <summary>
    ''' Records the grid row under the pointer; HitTest gives -1 off the rows. MouseMove compares
    ''' later positions against this row to decide whether a drag has started. A double click on a
    ''' cell opens CreaPuntoRuta with False, while the toolbar's add-point button passes True.
    ''' </summary>
    Private Sub DataGrid1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseDown
        Dim dgr As DataGrid.HitTestInfo = DataGrid1.HitTest(New Point(e.X, e.Y))
        iMouseDownRow = dgr.Row

        If e.Clicks = 2 Then
            If dgr.Type = DataGrid.HitTestType.Cell Then
                Dim cpru As New CreaPuntoRuta(Me, False)
                cpru.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A release on a cell makes that cell current and selects its row. The pending press is then
    ''' cleared, so a move without a new press cannot start a drag.
    ''' </summary>
    Private Sub DataGrid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseUp
        Dim dgr As DataGrid.HitTestInfo = DataGrid1.HitTest(New Point(e.X, e.Y))
        If dgr.Type = DataGrid.HitTestType.Cell Then
            DataGrid1.CurrentCell = New DataGridCell(dgr.Row, dgr.Column)
            DataGrid1.Select(dgr.Row)
        End If
        iMouseDownRow = -1
    End Sub
    Private Sub DataGrid1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseMove
        Dim dgr As DataGrid.HitTestInfo = DataGrid1.HitTest(New Point(e.X, e.Y))
        If e.Button = MouseButtons.Left Then
            'Si no está sobre el "rowheader" no se evalua nada
            If (iMouseDownRow = -1) Or (dgr.Row = iMouseDownRow) Then Return
            Dim ds As System.Data.DataSet
            Dim drr As DataRow
            ' A drag starts only while the left button is held and the pointer has left the
            ' pressed row. Every selected row of the shown route is copied to dtmoviendo, and the
            ' row goes to posiciones.
            dtmoviendo.Clear()
            posiciones.Clear()
            For i = 0 To tablas.Count - 1 'Fórmula segura para acceder a las colecciones, no se sale de rango
                ds = CType(tablas.Item(i), DataSet)
                For j = 0 To ds.Tables.Count - 1
                    If ds.Tables(j).TableName.Equals(TreeView1.SelectedNode.Text) Then
                        For k = 0 To ds.Tables(j).Rows.Count - 1
                            'Atención hay que guardar tanto la primer posición como
                            'la ultima, o cuantos se van a desplazar.

                            Try
                                ' Grid row k is position k of the table's DefaultView, which is
                                ' why the values are read through DefaultView and not through
                                ' Rows. Any index that raises IndexOutOfRangeException is skipped
                                ' by the empty Catch.
                                If (DataGrid1.IsSelected(k)) Then
                                    drr = dtmoviendo.NewRow
                                    drr(0) = ds.Tables(j).DefaultView(k).Row(0)
                                    drr(1) = ds.Tables(j).DefaultView(k).Row(1)
                                    drr(2) = ds.Tables(j).DefaultView(k).Row(2)
                                    drr(3) = ds.Tables(j).DefaultView(k).Row(3)
                                    drr(4) = ds.Tables(j).DefaultView(k).Row(4)
                                    drr(5) = ds.Tables(j).DefaultView(k).Row(5)
                                    drr(6) = ds.Tables(j).DefaultView(k).Row(6)
                                    dtmoviendo.Rows.Add(drr)
                                    ' The live DataRow is stored, not a copy, so that the drop on
                                    ' a route node can later remove exactly this row from its
                                    ' table.
                                    posiciones.Add(ds.Tables(j).DefaultView(k).Row)
                                End If
                            Catch ex As IndexOutOfRangeException
                            End Try
                        Next k
                    End If
                Next j
            Next i
            ' DoDragDrop does not return until the drop has been handled, so both drop handlers
            ' run before the next line. The data is dtmoviendo itself, offered under the
            ' "System.Data.DataTable" format that both drop handlers test for.
            DataGrid1.DoDragDrop(dtmoviendo, DragDropEffects.Copy)
            iMouseDownRow = -1

        End If
    End Sub
    ''' <summary>
    ''' Copy is accepted for any data over the grid. Without it, the grid's own DragDrop would never
    ''' run for an in-grid move.
    ''' </summary>
    Private Sub DataGrid1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGrid1.DragOver
        e.Effect = DragDropEffects.Copy
    End Sub
    ''' <summary>
    ''' Any tree node can be dragged, under the "System.Windows.Forms.TreeNode" format.
    ''' TreeView1_DragDrop then decides whether the dragged node and the target node are at the
    ''' right levels.
    ''' </summary>
    Private Sub TreeView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView1.ItemDrag
        DoDragDrop(e.Item, DragDropEffects.Copy)
    End Sub
    Private Sub TreeView1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragOver
        e.Effect = DragDropEffects.Copy
    End Sub
    ''' <summary>
    ''' Handles two kinds of drop. A dragged route node moves the route, with its table, to the
    ''' folder under the pointer. Rows dragged from the grid onto a route node are appended to that
    ''' route and removed from the route they came from.
    ''' </summary>
    Private Sub TreeView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragDrop

        Dim tnaux As New TreeNode
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False) Then
            'Entró en el primer caso porque se pasan dos treenodes
            ' , uno sobre el otro
            'Ahora solo se pasan puntos y el ultimo
            Dim ndtrag As New TreeNode
            ' Drag coordinates arrive in screen units and must be converted before GetNodeAt.
            ' GetNodeAt returns Nothing over empty space, and the Parent access below then throws
            ' into the Catch that shows the folder message.
            Dim ptntdrag As Point = TreeView1.PointToClient(New Point(e.X, e.Y))
            ndtrag = TreeView1.GetNodeAt(ptntdrag)
            tnaux = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
            'Nodo padre es la de las carpetas

            Try
                'Estamos en el nivel de una ruta
                'Pero solo se deja si es de acuerdo arriba 
                If Not (ndtrag.Parent.Text.Equals("Rutas")) Then
                    MsgBox("Debe escoger una carpeta de sistema ", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Application.ProductName)
                    Return
                ElseIf Not (tnaux.Parent.Parent.Text.Equals("Rutas")) Then
                    MsgBox("Sólo se pueden copiar carpetas con puntos de track ", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Application.ProductName)
                    Return
                    'En tnaux.parent está la carpeta
                ElseIf Not ndtrag.Equals(tnaux.Parent) Then
                    ' A route of the same name in the target folder is refused before anything moves.
                    For Each hermana As TreeNode In ndtrag.Nodes
                        ' The comparison ignores case, so "Norte" dropped on a folder that holds
                        ' "NORTE" is refused.
                        If String.Compare(hermana.Text, tnaux.Text, True) = 0 Then
                            MsgBox("No se pueden duplicar nombres", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Application.ProductName)
                            Return
                        End If
                    Next
                End If
            Catch ex As Exception
                MsgBox("Debe escoger una carpeta de sistema ", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Application.ProductName)
                Return
            End Try
            'En este caso el nodo tiene como padre las rutas
            If Not (ndtrag.Equals(tnaux)) Then
                ' The source folder's name is read before Remove, because Parent becomes Nothing
                ' once the node is out of the tree.
                Dim carpetaOrigen As String = tnaux.Parent.Text
                ndtrag.Nodes.Add(tnaux.Clone)
                tnaux.Remove()
                TreeView1.ExpandAll()
                'Es una carpeta, su carpeta se pierde. 
                'Hay que crear la correspondiente en el dataset
                'Pero para organizarlo eliminamos sus rutas y las anexamos a la rt2
                dtmoviendo.Rows.Clear()
                Dim ds As System.Data.DataSet
                Dim dattab As System.Data.DataTable
                Dim drra As DataRow
                'Lo metermos en dtmoviendo
                For i = 0 To tablas.Count - 1
                    ds = CType(tablas.Item(i), DataSet)
                    For j = 0 To ds.Tables.Count - 1

                        ' The source table is found by name in the route's own folder. Its rows are
                        ' copied to dtmoviendo before RemoveAt, because the table is gone afterwards.
                        If ds.Namespace.Equals(carpetaOrigen) AndAlso ds.Tables(j).TableName.Equals(tnaux.Text) Then
                            dtmoviendo.Namespace = ds.Tables(j).Namespace
                            For k = 0 To ds.Tables(j).Rows.Count - 1
                                drra = dtmoviendo.NewRow
                                drra(0) = ds.Tables(j).Rows(k)(0)
                                drra(1) = ds.Tables(j).Rows(k)(1)
                                drra(2) = ds.Tables(j).Rows(k)(2)
                                drra(3) = ds.Tables(j).Rows(k)(3)
                                drra(4) = ds.Tables(j).Rows(k)(4)
                                drra(5) = ds.Tables(j).Rows(k)(5)
                                drra(6) = ds.Tables(j).Rows(k)(6)
                                dtmoviendo.Rows.Add(drra)
                                posiciones.Add(k)
                            Next
                            ' RemoveAt is followed at once by Exit For, so the loop never reads a
                            ' table index that the removal has shifted.
                            ds.Tables.RemoveAt(j)
                            Exit For
                        End If
                    Next
                Next
                For i = 0 To tablas.Count - 1
                    ds = CType(tablas.Item(i), DataSet)
                    ' The destination DataSet is the first one whose Namespace equals the target
                    ' folder's text. The table is rebuilt there under the route's name, with the
                    ' rows taken from dtmoviendo.
                    If ds.Namespace.Equals(ndtrag.Text) Then
                        ' Clone copies dtmoviendo's seven columns and its name, so the TableName
                        ' must be set before adding. Two tables named "Moviendo" in one DataSet
                        ' would collide.
                        dattab = dtmoviendo.Clone
                        dattab.TableName = tnaux.Text
                        dattab.Namespace = dtmoviendo.Namespace
                        ds.Tables.Add(dattab)
                        For j = 0 To dtmoviendo.Rows.Count - 1
                            drra = ds.Tables.Item(dattab.TableName).NewRow
                            drra(0) = dtmoviendo.Rows(j)(0)
                            drra(1) = dtmoviendo.Rows(j)(1)
                            drra(2) = dtmoviendo.Rows(j)(2)
                            drra(3) = dtmoviendo.Rows(j)(3)
                            drra(4) = dtmoviendo.Rows(j)(4)
                            drra(5) = dtmoviendo.Rows(j)(5)
                            drra(6) = dtmoviendo.Rows(j)(6)
                            ds.Tables.Item(dattab.TableName).Rows.Add(drra)
                        Next
                        Exit For
                    End If
                Next
            End If
        ElseIf e.Data.GetDataPresent("System.Data.DataTable", False) Then
            Dim tnaux2 As New TreeNode
            Dim pt As Point = TreeView1.PointToClient(New Point(e.X, e.Y))
            tnaux2 = TreeView1.GetNodeAt(pt)
            Dim dattab2 As System.Data.DataTable
            ' The rows appended below are read from the field dtmoviendo. This is the table the
            ' grid drag filled and passed as the drag data.
            dattab2 = e.Data.GetData("System.Data.DataTable")

            Dim ds As System.Data.DataSet
            Dim drp As DataRow

            Try
                ' Only a route node is a valid target. A folder or the root shows the message, and
                ' a drop over empty space throws a NullReferenceException that the outer Catch
                ' ends silently.
                If tnaux2.Parent.Parent.Text.Equals("Rutas") = True Then

                    'Miramos cuales ya existen, si coinciden borramos las que están
                    For j = 0 To tablas.Count - 1
                        ds = CType(tablas.Item(j), DataSet)
                        For k = 0 To ds.Tables.Count - 1
                            ' The target route is the first table, across all folders, that
                            ' carries the node's name. The copied rows go at its end, in the order
                            ' they had in the grid.
                            If ds.Tables(k).TableName.Equals(tnaux2.Text) Then
                                'Ahora el df.table es la tabla con las rutas.
                                Dim dtt As System.Data.DataTable
                                For l = 0 To dtmoviendo.Rows.Count - 1
                                    drp = ds.Tables.Item(k).NewRow
                                    drp(0) = dtmoviendo.Rows(l)(0)
                                    drp(1) = dtmoviendo.Rows(l)(1)
                                    drp(2) = dtmoviendo.Rows(l)(2)
                                    drp(3) = dtmoviendo.Rows(l)(3)
                                    drp(4) = dtmoviendo.Rows(l)(4)
                                    drp(5) = dtmoviendo.Rows(l)(5)
                                    drp(6) = dtmoviendo.Rows(l)(6)
                                    dtt = ds.Tables.Item(k)
                                    dtt.Rows.Add(drp)

                                    'Ahora que sería fantástico, y que pasaría
                                Next

                                ' After the copies are in place, the source route is found by the
                                ' name saved in tablaseleccinda, which is the route the grid was
                                ' showing. Removing the source rows turns the copy into a move.
                                For m = 0 To tablas.Count - 1
                                    ds = CType(tablas.Item(m), DataSet)
                                    For n = 0 To ds.Tables.Count - 1
                                        If ds.Tables(n).TableName.Equals(tablaseleccinda.TableName) Then
                                            Dim c As Integer
                                            ' posiciones holds the source rows. If the target
                                            ' route is the source route, the copies were appended
                                            ' at the end. Example: dragging B and C of A B C D
                                            ' onto their own route gives A B C D B C, then
                                            ' removing the first B and C gives A D B C.
                                            For c = posiciones.Count - 1 To 0 Step -1
                                                ds.Tables(n).Rows.Remove(posiciones(c))
                                            Next
                                            ' Selecting the target node fires AfterSelect, which
                                            ' binds the grid to the route the rows were dropped
                                            ' on. Exit Sub then stops the search, so only the
                                            ' first matching target is processed.
                                            TreeView1.SelectedNode = tnaux2

                                            Exit Sub
                                        End If
                                    Next n
                                Next m
                            End If
                        Next k
                    Next j

                Else
                    MsgBox("Debe escoger una carpeta con puntos de ruta ya creados ", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Application.ProductName)
                    Return
                End If
            Catch ex As Exception
                ' Any exception during the drop ends the handler silently. Changes made before the
                ' exception stay in tablas.
                Return
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Asks for a file, starting from the current routes file, and writes every folder, route and
    ''' point in tablas to it as XML. The chosen name then becomes the routes file in the shared
    ''' configuration.
    ''' </summary>
    Public Sub guardaRuta()
        Dim cf As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        Dim nombrefichero As String
        Dim sfg As New SaveFileDialog
        With sfg
            .InitialDirectory = cf.ArchivoRts
            ' Keeps only the part after the last backslash: "C:\datos\r.rut" gives "r.rut". With
            ' no backslash, LastIndexOf returns -1, so Substring(0) keeps the whole string.
            .FileName = cf.ArchivoRts.Substring(cf.ArchivoRts.LastIndexOf("\") + 1)
            .FilterIndex = 1
            .DefaultExt = "rut"
        End With
        Dim ds As System.Data.DataSet
        Dim xmlw As System.Xml.XmlTextWriter

        If sfg.ShowDialog = DialogResult.OK Then
            nombrefichero = sfg.FileName
            ' The check is case-sensitive, so "viaje.RUT" is written as "viaje.RUT.rut".
            If Not (nombrefichero.EndsWith(".rut")) Then
                nombrefichero = nombrefichero + ".rut"
            End If
            ' XmlTextWriter creates the file or overwrites an existing one. Nothing reaches the
            ' disk in a complete form until Close.
            xmlw = New System.Xml.XmlTextWriter(nombrefichero, System.Text.Encoding.UTF8)
            xmlw.WriteStartDocument()
            xmlw.WriteComment("Archivo de Rutas para Yauset")
            ' The layout is raiz, then Carpeta with name, then Ruta with nombre and color, then
            ' Waypoint with seven child elements. Cargart_paraPocket reads the Waypoint children
            ' by position, so their order must stay as written.
            xmlw.WriteStartElement("raiz")

            For i = 0 To tablas.Count - 1
                ds = CType(tablas.Item(i), DataSet)
                xmlw.WriteStartElement("Carpeta", "")
                xmlw.WriteAttributeString("name", "", ds.Namespace)
                For j = 0 To ds.Tables.Count - 1
                    xmlw.WriteStartElement("Ruta", "")
                    xmlw.WriteAttributeString("nombre", "", ds.Tables(j).TableName)
                    xmlw.WriteAttributeString("color", ds.Tables(j).Namespace)
                    For k = 0 To ds.Tables.Item(j).Rows.Count - 1
                        xmlw.WriteStartElement("Waypoint", "")
                        xmlw.WriteStartElement("nombre", "")
                        xmlw.WriteString(CType(ds.Tables(j).Rows(k)(0), String))
                        xmlw.WriteEndElement()
                        xmlw.WriteStartElement("latitud", "")
                        ' Double is converted to text with the current culture: 28.5 becomes
                        ' "28,5" under a Spanish culture. CDbl in Cargart_paraPocket uses the same
                        ' culture, so a file reads back correctly on a machine with the same
                        ' settings.
                        xmlw.WriteString(CType(ds.Tables(j).Rows(k)(1), String))
                        xmlw.WriteEndElement()
                        xmlw.WriteStartElement("longitud", "")
                        xmlw.WriteString(CType(ds.Tables(j).Rows(k)(2), String))
                        xmlw.WriteEndElement()
                        xmlw.WriteStartElement("altura", "")
                        xmlw.WriteString(CType(ds.Tables(j).Rows(k)(3), String))
                        xmlw.WriteEndElement()
                        xmlw.WriteStartElement("descripcion", "")
                        xmlw.WriteString(CType(ds.Tables(j).Rows(k)(4), String))
                        xmlw.WriteEndElement()
                        xmlw.WriteStartElement("datum", "")
                        xmlw.WriteString(CType(ds.Tables(j).Rows(k)(5), String))
                        xmlw.WriteEndElement()
                        xmlw.WriteStartElement("enlace", "")
                        ' The link goes through ToString, so a DBNull link is written as an empty
                        ' element instead of failing the String cast that the other fields use.
                        xmlw.WriteString(ds.Tables(j).Rows(k)(6).ToString())
                        xmlw.WriteEndElement()
                        xmlw.WriteEndElement()
                    Next k
                    xmlw.WriteEndElement()
                Next j
                xmlw.WriteEndElement()
            Next i
            xmlw.WriteEndElement()
            xmlw.WriteEndDocument()
            xmlw.Close()
            cf.ArchivoRts = sfg.FileName
        End If
    End Sub
    ''' <summary>
    ''' Turns the chosen routes back into Waypoint objects and hands them to a protocol-specific
    ''' sender from the shared configuration; NMEA is refused. The selected node sets the scope: the
    ''' root sends every route of every folder, a folder sends its own routes, and a route sends
    ''' itself.
    ''' </summary>
    Private Sub enviaRutas()
        Dim cf As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        If cf.TipoProtocolo = TipoProtocolo.NMEA Then
            MsgBox("No se pueden enviar Waypoints en protocolo NMEA ", MsgBoxStyle.OKOnly)
            Return
        ElseIf cf.TipoProtocolo = TipoProtocolo.GARMIN Then
            ' The first sending branch gives the sender two parallel lists: Rutas, which holds one
            ' ArrayList of Waypoint per route, and NombrsPaRutas, which holds the route names in
            ' the same order.
            Dim lis_dt As New Lista_datum
            Dim rt As New EnviaRtGarmin(fr)
            rt.NombrsPaRutas = New ArrayList
            Dim listor As New ArrayList
            Dim tn As TreeNode = TreeView1.SelectedNode
            ' With no node selected (a right click on empty space) there is nothing to send.
            If tn Is Nothing Then Return
            ' The level is tested from the top down. The root is caught by its text before
            ' tn.Parent is touched, because the root has no parent.
            If tn.Text.Equals("Rutas") Then
                'datatable es rt
                Dim ds As System.Data.DataSet
                Dim lrt As ArrayList
                For i = 0 To tablas.Count - 1
                    ds = CType(tablas.Item(i), DataSet)

                    For j = 0 To ds.Tables.Count - 1
                        lrt = New ArrayList
                        ' Routes with no points are left out of listor, and their names with them,
                        ' so the two lists match one to one.
                        For k = 0 To ds.Tables(j).Rows.Count - 1
                            Dim w As New Waypoint
                            Dim ind_datum As Integer = 0
                            ' The datum is found by name. ind_datum stays 0 when nothing matches,
                            ' so an unknown datum name becomes the first entry of Lista_datum.
                            For ln = 0 To lis_dt.Lista.Length - 1
                                If lis_dt.Lista(ln).nombre_datum.Equals(ds.Tables(j).Rows(k)(5)) Then
                                    ind_datum = ln
                                    Exit For
                                End If
                            Next ln
                            w.Datum = lis_dt.Lista(ind_datum)
                            ' The row values are cast straight to their types, so every point must
                            ' have all fields filled. A DBNull cannot be cast to Double or String.
                            w.Altura = CType(ds.Tables(j).Rows(k)(3), Double)
                            w.Longitud = CType(ds.Tables(j).Rows(k)(2), Double)
                            w.Latitud = CType(ds.Tables(j).Rows(k)(1), Double)
                            w.Nombre = CType(ds.Tables(j).Rows(k)(0), String)
                            w.Descripcion = CType(ds.Tables(j).Rows(k)(4), String)
                            w.HyperVinculo = CType(ds.Tables(j).Rows(k)(6), String)
                            lrt.Add(w)
                        Next k
                        If lrt.Count > 0 Then
                            listor.Add(lrt)
                            rt.NombrsPaRutas.Add(ds.Tables(j).TableName)
                        End If
                    Next j
                Next i
            ElseIf tn.Parent.Text.Equals("Rutas") Then 'Si es una carpeta de rutas selecciona todas las rutas
                Dim ds As System.Data.DataSet
                Dim lrt As ArrayList
                For i = 0 To tablas.Count - 1
                    ds = CType(tablas.Item(i), DataSet)
                    If ds.Namespace.Equals(tn.Text) Then
                        For j As Integer = 0 To ds.Tables.Count - 1
                            lrt = New ArrayList
                            For k = 0 To ds.Tables(j).Rows.Count - 1

                                Dim w As New Waypoint
                                Dim ind_datum As Integer = 0
                                For ln = 0 To lis_dt.Lista.Length - 1
                                    If lis_dt.Lista(ln).nombre_datum.Equals(ds.Tables(j).Rows(k)(5)) Then
                                        ind_datum = ln
                                        Exit For
                                    End If
                                Next ln
                                w.Datum = lis_dt.Lista(ind_datum)
                                w.Altura = CType(ds.Tables(j).Rows(k)(3), Double)
                                w.Longitud = CType(ds.Tables(j).Rows(k)(2), Double)
                                w.Latitud = CType(ds.Tables(j).Rows(k)(1), Double)
                                w.Nombre = CType(ds.Tables(j).Rows(k)(0), String)
                                w.Descripcion = CType(ds.Tables(j).Rows(k)(4), String)
                                w.HyperVinculo = CType(ds.Tables(j).Rows(k)(6), String)
                                lrt.Add(w)
                            Next k
                            If lrt.Count > 0 Then
                                listor.Add(lrt)
                                rt.NombrsPaRutas.Add(ds.Tables(j).TableName)
                            End If

                        Next j
                    End If
                Next i

            ElseIf tn.Parent.Parent.Text.Equals("Rutas") Then 'Si estamos sobre la ruta concreta esta
                'sola le pasa
                Dim ds As System.Data.DataSet
                Dim lrt As ArrayList
                For i = 0 To tablas.Count - 1
                    ds = CType(tablas.Item(i), DataSet)
                    If ds.Namespace.Equals(tn.Parent.Text) Then
                        For j = 0 To ds.Tables.Count - 1
                            If ds.Tables(j).TableName.Equals(tn.Text) Then
                                lrt = New ArrayList
                                rt.NombrsPaRutas.Add(ds.Tables(j).TableName)
                                For k = 0 To ds.Tables.Item(j).Rows.Count - 1
                                    Dim w As New Waypoint
                                    Dim ind_datum As Integer = 0
                                    For ln = 0 To lis_dt.Lista.Length - 1
                                        If lis_dt.Lista(ln).nombre_datum.Equals(ds.Tables(j).Rows(k)(5)) Then
                                            ind_datum = ln
                                            Exit For
                                        End If
                                    Next ln
                                    w.Datum = lis_dt.Lista(ind_datum)
                                    w.Altura = CType(ds.Tables(j).Rows(k)(3), Double)
                                    w.Longitud = CType(ds.Tables(j).Rows(k)(2), Double)
                                    w.Latitud = CType(ds.Tables(j).Rows(k)(1), Double)
                                    w.Nombre = CType(ds.Tables(j).Rows(k)(0), String)
                                    w.Descripcion = CType(ds.Tables(j).Rows(k)(4), String)
                                    w.HyperVinculo = CType(ds.Tables(j).Rows(k)(6), String)
                                    lrt.Add(w)
                                Next k
                                If lrt.Count > 0 Then
                                    listor.Add(lrt)
                                End If
                            End If
                        Next j
                    End If
                Next i
            End If
            rt.Rutas = listor
            rt.EnviaRtas()

        ElseIf cf.TipoProtocolo = TipoProtocolo.MAGELLAN Then
            Dim lis_dt As New Lista_datum
            ' The second sending branch passes LasRutas objects that carry both the name and the
            ' points, so no separate list of names is kept.
            Dim rt As New EnviaRtMagellan(fr)
            Dim listor As New ArrayList
            Dim tn As TreeNode = TreeView1.SelectedNode
            ' With no node selected (a right click on empty space) there is nothing to send.
            If tn Is Nothing Then Return
            If tn.Text.Equals("Rutas") Then
                'datatable es rt
                Dim ds As System.Data.DataSet

                Dim l As LasRutas
                For x = 0 To tablas.Count - 1
                    ds = CType(tablas.Item(x), DataSet)

                    For j = 0 To ds.Tables.Count - 1
                        l = New LasRutas(ds.Tables(j).TableName)
                        For k = 0 To ds.Tables(j).Rows.Count - 1
                            Dim wp As New Waypoint
                            Dim ind_datum As Integer = 0
                            For ln = 0 To lis_dt.Lista.Length - 1
                                If lis_dt.Lista(ln).nombre_datum.Equals(ds.Tables(j).Rows(k)(5)) Then
                                    ind_datum = ln
                                    Exit For
                                End If
                            Next ln
                            wp.Datum = lis_dt.Lista(ind_datum)
                            wp.Altura = CType(ds.Tables(j).Rows(k)(3), Double)
                            wp.Longitud = CType(ds.Tables(j).Rows(k)(2), Double)
                            wp.Latitud = CType(ds.Tables(j).Rows(k)(1), Double)
                            wp.Nombre = CType(ds.Tables(j).Rows(k)(0), String)
                            wp.Descripcion = CType(ds.Tables(j).Rows(k)(4), String)
                            wp.HyperVinculo = CType(ds.Tables(j).Rows(k)(6), String)
                            l.ListaRutas.Add(wp)

                        Next k
                        ' Routes with no points are not passed to this sender either.
                        If l.ListaRutas.Count > 0 Then
                            listor.Add(l) 'O.K
                        End If
                    Next j
                Next x
            ElseIf tn.Parent.Text.Equals("Rutas") Then 'Si es una carpeta de rutas selecciona todas las rutas
                Dim ds As System.Data.DataSet

                Dim l As LasRutas
                For i = 0 To tablas.Count - 1
                    ds = CType(tablas.Item(i), DataSet)
                    If ds.Namespace.Equals(tn.Text) Then
                        For j As Integer = 0 To ds.Tables.Count - 1
                            l = New LasRutas(ds.Tables(j).TableName)
                            For k = 0 To ds.Tables(j).Rows.Count - 1
                                Dim w As New Waypoint
                                Dim ind_datum As Integer = 0
                                For ln = 0 To lis_dt.Lista.Length - 1
                                    If lis_dt.Lista(ln).nombre_datum.Equals(ds.Tables(j).Rows(k)(5)) Then
                                        ind_datum = ln
                                        Exit For
                                    End If
                                Next ln
                                w.Datum = lis_dt.Lista(ind_datum)
                                w.Altura = CType(ds.Tables(j).Rows(k)(3), Double)
                                w.Longitud = CType(ds.Tables(j).Rows(k)(2), Double)
                                w.Latitud = CType(ds.Tables(j).Rows(k)(1), Double)
                                w.Nombre = CType(ds.Tables(j).Rows(k)(0), String)
                                w.Descripcion = CType(ds.Tables(j).Rows(k)(4), String)
                                w.HyperVinculo = CType(ds.Tables(j).Rows(k)(6), String)
                                l.ListaRutas.Add(w)
                            Next k
                            If l.ListaRutas.Count > 0 Then
                                listor.Add(l)
                            End If

                        Next j
                    End If
                Next i

            ElseIf tn.Parent.Parent.Text.Equals("Rutas") Then 'Si estamos sobre la ruta concreta esta
                'sola le pasa
                Dim ds As System.Data.DataSet

                Dim l As LasRutas
                For i = 0 To tablas.Count - 1
                    ds = CType(tablas.Item(i), DataSet)
                    If ds.Namespace.Equals(tn.Parent.Text) Then
                        For j = 0 To ds.Tables.Count - 1
                            If ds.Tables(j).TableName.Equals(tn.Text) Then
                                l = New LasRutas(ds.Tables(j).TableName)
                                For k = 0 To ds.Tables.Item(j).Rows.Count - 1
                                    Dim w As New Waypoint
                                    Dim ind_datum As Integer = 0
                                    For ln = 0 To lis_dt.Lista.Length - 1
                                        If lis_dt.Lista(ln).nombre_datum.Equals(ds.Tables(j).Rows(k)(5)) Then
                                            ind_datum = ln
                                            Exit For
                                        End If
                                    Next ln
                                    w.Datum = lis_dt.Lista(ind_datum)
                                    w.Altura = CType(ds.Tables(j).Rows(k)(3), Double)
                                    w.Longitud = CType(ds.Tables(j).Rows(k)(2), Double)
                                    w.Latitud = CType(ds.Tables(j).Rows(k)(1), Double)
                                    w.Nombre = CType(ds.Tables(j).Rows(k)(0), String)
                                    w.Descripcion = CType(ds.Tables(j).Rows(k)(4), String)
                                    w.HyperVinculo = CType(ds.Tables(j).Rows(k)(6), String)
                                    l.ListaRutas.Add(w)
                                Next k
                                If l.ListaRutas.Count > 0 Then
                                    listor.Add(l)
                                End If
                            End If
                        Next j
                    End If
                Next i
            End If
            rt.LasRt = listor

            rt.EnviaRt()
        End If
    End Sub
    ''' <summary>
    ''' Adds an empty folder named from the current folder count: with three folders the new one is
    ''' "Carpeta Ruta 4". The DataSet and the tree node are appended at the end of tablas and of the
    ''' root, in the same order. The folder has no tables until routes are moved into it.
    ''' </summary>
    Private Sub insertaCarpetaSist()
        'Problemas por el tema de los ids de las carpetas
        Dim nvb As String = "Carpeta Ruta " + (tablas.Count + 1).ToString
        Dim ds As New DataSet
        ds.Namespace = nvb
        TreeView1.Nodes(0).Nodes.Add(nvb)
        tablas.Add(ds)
    End Sub
    ''' <summary>
    ''' Adds one empty route to the folder whose Namespace is "Yauset". Its name is "Ruta" plus the
    ''' folder's table count plus one. If that name is taken, a "1" is put in front and the same
    ''' folder is tried again: with two routes, where "Ruta 3" already exists, the next try is
    ''' "1Ruta 3".
    ''' </summary>
    Private Sub insertaCarpeta()
        Dim nvb As String
        Dim ds As System.Data.DataSet
        Dim dtt As System.Data.DataTable
        Dim reintento As Boolean = False
        Dim i As Integer = 0
        For i = 0 To tablas.Count - 1
            ds = CType(tablas.Item(i), DataSet)
            If ds.Namespace.Equals("Yauset") Then
                If Not reintento Then
                    nvb = "Ruta " + (ds.Tables.Count + 1).ToString
                End If
                ' Stepping i back one makes the loop reprocess the same DataSet. reintento stops
                ' the name from being recomputed, so the prefixed name is the one tried.
                reintento = False
                Try
                    dtt = New DataTable(nvb)
                    ' The new route is black, stored in the same ARGB-text form that the other
                    ' routes use.
                    dtt.Namespace = Drawing.Color.Black.ToArgb.ToString
                    dtt.Columns.Add("Nombre", Type.GetType("System.String"))
                    dtt.Columns.Add("Latitud", Type.GetType("System.Double"))
                    dtt.Columns.Add("Longitud", Type.GetType("System.Double"))
                    dtt.Columns.Add("Altura", Type.GetType("System.Double"))
                    dtt.Columns.Add("Descripción", Type.GetType("System.String"))
                    dtt.Columns.Add("Datum", Type.GetType("System.String"))
                    dtt.Columns.Add("Enlace", Type.GetType("System.String"))
                    ds.Tables.Add(dtt)
                Catch exc As DuplicateNameException
                    nvb = "1" + nvb
                    i -= 1
                    reintento = True
                End Try
            End If
        Next
        'Añadimos al primer nodo de yauset

        Dim tn2 As TreeNode
        ' The new node is placed under every folder node with that text; there is normally one.
        ' nvb holds the name that was finally accepted.
        For Each tn2 In TreeView1.Nodes(0).Nodes
            If tn2.Text.Equals("Yauset") Then
                tn2.Nodes.Add(nvb)
            End If
        Next


    End Sub
    Private Sub eliminaCarpeta()
        Dim tn As TreeNode
        tn = TreeView1.SelectedNode
        ' With no node selected (a right click on empty space) there is nothing to remove.
        If tn Is Nothing Then Return
        ' The root and the reserved system folder cannot be removed. A folder is removed with all
        ' its routes once confirmed. A route is removed from its own folder.
        If tn.Text.Equals("Rutas") Then
            MsgBox("Carpeta del  sistema y no se puede eliminar ", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Application.ProductName)
            Return
        Else
            If tn.Parent.Text.Equals("Rutas") Then

                If tn.Text.Equals("Yauset") Then
                    MsgBox("Carpeta del  sistema y no se puede eliminar ", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Application.ProductName)
                    Return
                End If
                ' The folder's DataSet is found by its Namespace. After confirmation, both the
                ' node and the DataSet with all its routes are dropped. If no DataSet matches,
                ' nothing happens and no prompt appears.
                For i = 0 To tablas.Count - 1
                    Dim ds As System.Data.DataSet = CType(tablas(i), DataSet)
                    If ds.Namespace.Equals(tn.Text) Then
                        Dim q As MsgBoxResult = MsgBox("¿Desea eliminar la carpeta seleccionada? ", MsgBoxStyle.YesNo, Application.ProductName)
                        If q = MsgBoxResult.No Then Return
                        tn.Remove()
                        tablas.Remove(ds)
                        Return
                    End If
                Next i

            ElseIf tn.Parent.Parent.Text.Equals("Rutas") Then
                For i = 0 To tablas.Count - 1
                    Dim ds As System.Data.DataSet = CType(tablas(i), DataSet)
                    For j = 0 To ds.Tables.Count - 1
                        Dim dt As System.Data.DataTable = ds.Tables(j)
                        ' A route is deleted only when both its folder and its name match, so a
                        ' same-named route in another folder is left alone. Return follows the
                        ' removal, so the loop never reads a shifted index.
                        If ds.Namespace.Equals(tn.Parent.Text) And dt.TableName.Equals(tn.Text) Then
                            Dim q As MsgBoxResult = MsgBox("¿Desea eliminar la carpeta seleccionada? ", MsgBoxStyle.YesNo, Application.ProductName)
                            If q = MsgBoxResult.No Then Return
                            tn.Remove()
                            ds.Tables.Remove(dt)
                            Return
                        End If
                    Next j
                Next i

            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes the selected points from the route the grid shows. The unselected points are read
    ''' out of the grid in display order, the table is emptied, and those points are added back. The
    ''' row objects that existed before are no longer part of the table afterwards.
    ''' </summary>
    Private Sub EliminaPtoRuta()
        Dim indices As New ArrayList
        ' With no node selected (a right click on empty space) there is no route.
        If TreeView1.SelectedNode Is Nothing Then Return
        Dim q As MsgBoxResult = MsgBox("¿Desea eliminar de la ruta " + TreeView1.SelectedNode.Text + " todos los wapoints seleccionado? ", MsgBoxStyle.OKCancel, "Yauset ")
        If q = MsgBoxResult.Cancel Then Return
        For i = 0 To tablas.Count - 1
            Dim ds As System.Data.DataSet = CType(tablas(i), DataSet)
            For j = 0 To ds.Tables.Count - 1
                Dim dt As System.Data.DataTable = ds.Tables(j)
                If dt.TableName.Equals(TreeView1.SelectedNode.Text) Then
                    Dim dt2 As New System.Data.DataTable(dt.TableName)
                    dt2.Columns.Add("Nombre", Type.GetType("System.String"))
                    dt2.Columns.Add("Latitud", Type.GetType("System.Double"))
                    dt2.Columns.Add("Longitud", Type.GetType("System.Double"))
                    dt2.Columns.Add("Altura", Type.GetType("System.Double"))
                    dt2.Columns.Add("Descripción", Type.GetType("System.String"))
                    dt2.Columns.Add("Datum", Type.GetType("System.String"))
                    dt2.Columns.Add("Enlace", Type.GetType("System.String"))
                    'Guardamos las que si hay que guardar
                    For k = 0 To dt.Rows.Count - 1
                        ' DataGrid1.Item(k, c) reads grid row k and column c. This is why the
                        ' survivors keep the order in which the grid showed them, not the order of
                        ' the underlying rows.
                        If DataGrid1.IsSelected(k) = False Then
                            Dim dr2 As DataRow = dt2.NewRow
                            dr2(0) = DataGrid1.Item(k, 0)
                            dr2(1) = DataGrid1.Item(k, 1)
                            dr2(2) = DataGrid1.Item(k, 2)
                            dr2(3) = DataGrid1.Item(k, 3)
                            dr2(4) = DataGrid1.Item(k, 4)
                            dr2(5) = DataGrid1.Item(k, 5)
                            dr2(6) = DataGrid1.Item(k, 6)
                            dt2.Rows.Add(dr2)
                        End If
                    Next k
                    ' Clearing and re-adding gives every surviving point a new DataRow, so any
                    ' DataRow kept in posiciones no longer refers to a row of this table.
                    dt.Rows.Clear()
                    For k = 0 To dt2.Rows.Count - 1

                        Dim dr2 As DataRow = dt.NewRow
                        dr2(0) = dt2.Rows(k)(0)
                        dr2(1) = dt2.Rows(k)(1)
                        dr2(2) = dt2.Rows(k)(2)
                        dr2(3) = dt2.Rows(k)(3)
                        dr2(4) = dt2.Rows(k)(4)
                        dr2(5) = dt2.Rows(k)(5)
                        dr2(6) = dt2.Rows(k)(6)
                        dt.Rows.Add(dr2)
                    Next k
                    ' Bound again, the grid drops the rows it held before the clearing, which
                    ' Mono's kept and failed on when the grid lost the focus.
                    DataGrid1.DataSource = dt
                    ' Only the route the grid shows, the first of that name as AfterSelect binds
                    ' it, is rebuilt: a route of that name in another folder keeps its points.
                    Return
                End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Reorders the shown route in place. The selected rows are lifted out as a block and put back
    ''' in front of the row they were dropped on. The dragged data is only checked for its format;
    ''' the rows that move are chosen by the grid's current selection.
    ''' </summary>
    Private Sub DataGrid1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGrid1.DragDrop
        'Lo único importante son las filas de destino
        'Para realizar ahí el trabajo, el j del foreach es el row a partir del cual se inserta.
        e.Effect = DragDropEffects.Copy
        Dim p As Point = New Point(e.X, e.Y)
        p = DataGrid1.PointToClient(p)
        Dim hi As DataGrid.HitTestInfo = DataGrid1.HitTest(p)
        ' A drop below the last row or on a header hits row -1 and is ignored.
        If (hi.Row = -1) Then Return
        ' Tree nodes dropped on the grid are ignored. Only a grid drag, which offers dtmoviendo as
        ' a DataTable, is handled here.
        If (e.Data.GetDataPresent("System.Data.DataTable", False)) Then
            Dim ds As System.Data.DataSet

            For i = 0 To tablas.Count - 1

                ds = CType(tablas.Item(i), DataSet)

                For j = 0 To ds.Tables.Count - 1
                    If ds.Tables(j).TableName.Equals(TreeView1.SelectedNode.Text) Then

                        'En principio se inserta en la siguiente posicion 
                        ' con lo que hay que reordenar, intentamos algoritmo 
                        ' La idea del algoritmo es remodelar la tabla
                        ' guardando primero los valores que están por arriba
                        ' y luego por debajo, pero de forma que se haga modificable
                        tablaseleccinda = ds.Tables(j)
                        Dim tp As New DataTable()
                        Dim ti As New DataTable()
                        tp.Columns.Add("Nombre", Type.GetType("System.String"))
                        tp.Columns.Add("Latitud", Type.GetType("System.Double"))
                        tp.Columns.Add("Longitud", Type.GetType("System.Double"))
                        tp.Columns.Add("Altura", Type.GetType("System.Double"))
                        tp.Columns.Add("Descripción", Type.GetType("System.String"))
                        tp.Columns.Add("Datum", Type.GetType("System.String"))
                        tp.Columns.Add("Enlace", Type.GetType("System.String"))
                        ti.Columns.Add("Nombre", Type.GetType("System.String"))
                        ti.Columns.Add("Latitud", Type.GetType("System.Double"))
                        ti.Columns.Add("Longitud", Type.GetType("System.Double"))
                        ti.Columns.Add("Altura", Type.GetType("System.Double"))
                        ti.Columns.Add("Descripción", Type.GetType("System.String"))
                        ti.Columns.Add("Datum", Type.GetType("System.String"))
                        ti.Columns.Add("Enlace", Type.GetType("System.String"))
                        For k = 0 To ds.Tables.Item(j).Rows.Count - 1
                            ' Selected rows go to tp and the others to ti. Both keep grid order,
                            ' so after the drop the moved block and the rest keep their own
                            ' relative orders.
                            If (DataGrid1.IsSelected(k) = True) Then
                                'Al mismo tiempo hacemos el proceso, insertamos, también los que tienen seleccioando
                                'Pues será lo más rápido de hacer ahora sí y hay que ver como se inserta
                                Dim drr As DataRow
                                drr = tp.NewRow
                                drr(0) = ds.Tables.Item(j).DefaultView(k).Row(0)
                                drr(1) = ds.Tables.Item(j).DefaultView(k).Row(1)
                                drr(2) = ds.Tables.Item(j).DefaultView(k).Row(2)
                                drr(3) = ds.Tables.Item(j).DefaultView(k).Row(3)
                                drr(4) = ds.Tables.Item(j).DefaultView(k).Row(4)
                                drr(5) = ds.Tables.Item(j).DefaultView(k).Row(5)
                                drr(6) = ds.Tables.Item(j).DefaultView(k).Row(6)
                                tp.Rows.Add(drr)
                            Else
                                Dim drr As DataRow
                                drr = ti.NewRow
                                drr(0) = ds.Tables.Item(j).DefaultView(k).Row(0)
                                drr(1) = ds.Tables.Item(j).DefaultView(k).Row(1)
                                drr(2) = ds.Tables.Item(j).DefaultView(k).Row(2)
                                drr(3) = ds.Tables.Item(j).DefaultView(k).Row(3)
                                drr(4) = ds.Tables.Item(j).DefaultView(k).Row(4)
                                drr(5) = ds.Tables.Item(j).DefaultView(k).Row(5)
                                drr(6) = ds.Tables.Item(j).DefaultView(k).Row(6)
                                ti.Rows.Add(drr)
                            End If


                        Next
                        ' The table is emptied and rebuilt from ti and tp, so every row becomes a
                        ' new DataRow object.
                        ds.Tables.Item(j).Rows.Clear()
                        ' The loop runs one step past the last row of ti so the block can also go
                        ' at the end. For example, with A B C D E, B and D selected, and a drop on
                        ' row 3: ti is A C E, tp is B D, and the result is A C E B D. The same
                        ' selection dropped on row 1 gives A B D C E.
                        For k = 0 To ti.Rows.Count
                            ' hi.Row is compared with positions in ti, not with the original row
                            ' numbers; a drop at or past the end of ti puts the points last.
                            If k = Math.Min(hi.Row, ti.Rows.Count) Then
                                For m As Integer = 0 To tp.Rows.Count - 1
                                    Dim drip As DataRow
                                    drip = ds.Tables.Item(j).NewRow
                                    drip(0) = tp.Rows(m)(0)
                                    drip(1) = tp.Rows(m)(1)
                                    drip(2) = tp.Rows(m)(2)
                                    drip(3) = tp.Rows(m)(3)
                                    drip(4) = tp.Rows(m)(4)
                                    drip(5) = tp.Rows(m)(5)
                                    drip(6) = tp.Rows(m)(6)
                                    ds.Tables.Item(j).Rows.Add(drip)

                                Next
                            End If
                            If k = ti.Rows.Count Then Exit For
                            Dim drr As DataRow
                            drr = ds.Tables.Item(j).NewRow
                            drr(0) = ti.Rows(k)(0)
                            drr(1) = ti.Rows(k)(1)
                            drr(2) = ti.Rows(k)(2)
                            drr(3) = ti.Rows(k)(3)
                            drr(4) = ti.Rows(k)(4)
                            drr(5) = ti.Rows(k)(5)
                            drr(6) = ti.Rows(k)(6)
                            ds.Tables.Item(j).Rows.Add(drr)
                        Next

                    End If
                Next
            Next

            'Hay que borrar el original, en una copia hay que guardar los valores
            'Para que no den problemas de actualización si se mete en la lista
        End If
    End Sub

    ''' <summary>
    ''' Unless nopreguntes is set, asks whether to save. On Yes, the points are written to the
    ''' current routes file, any point that cannot be written is dropped, and Form1.TodasCarpRt is
    ''' rebuilt from tablas before the map is redrawn. On No, the shared list is left as it was at
    ''' load, and the edits made here are lost.
    ''' </summary>
    Private Sub VisorDatosRt_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If nopreguntes Then Return
        Dim ld As New Lista_datum
        Dim q As MsgBoxResult = MsgBox("¿Desea guardar los cambios en su fichero de Rutas? ", MsgBoxStyle.YesNo, "Yauset")
        Dim cf As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        Dim ds As DataSet
        If q = MsgBoxResult.Yes Then
            Dim xmlwr As New XmlTextWriter(cf.ArchivoRts, System.Text.Encoding.UTF8)
            xmlwr.WriteStartDocument()
            xmlwr.WriteComment("Archivo de Rutas para Yauset")
            xmlwr.WriteStartElement("raiz")

            For i = 0 To tablas.Count - 1
                ds = CType(tablas.Item(i), DataSet)
                xmlwr.WriteStartElement("Carpeta", "")
                xmlwr.WriteAttributeString("name", "", ds.Namespace)
                For j = 0 To ds.Tables.Count - 1
                    xmlwr.WriteStartElement("Ruta", "")
                    xmlwr.WriteAttributeString("nombre", "", ds.Tables(j).TableName)
                    xmlwr.WriteAttributeString("color", "", ds.Tables(j).Namespace)

                    ' Comprobación de puntos protegidos
                    Dim borrar_protegidos As New ArrayList
                    ' The trial casts of the first six fields come before any element is opened. A
                    ' DBNull field therefore raises InvalidCastException before the Waypoint
                    ' element starts, and the point is skipped without leaving a half-written
                    ' element.
                    For k = 0 To ds.Tables.Item(j).Rows.Count - 1
                        Try
                            Dim nonm As String = CType(ds.Tables(j).Rows(k)(0), String)
                            nonm = CType(ds.Tables(j).Rows(k)(1), String)
                            nonm = CType(ds.Tables(j).Rows(k)(2), String)
                            nonm = CType(ds.Tables(j).Rows(k)(3), String)
                            nonm = CType(ds.Tables(j).Rows(k)(4), String)
                            nonm = CType(ds.Tables(j).Rows(k)(5), String)

                            xmlwr.WriteStartElement("Waypoint", "")
                            xmlwr.WriteStartElement("nombre", "")
                            xmlwr.WriteString(CType(ds.Tables(j).Rows(k)(0), String))
                            xmlwr.WriteEndElement()
                            xmlwr.WriteStartElement("latitud", "")
                            xmlwr.WriteString(CType(ds.Tables(j).Rows(k)(1), String))
                            xmlwr.WriteEndElement()
                            xmlwr.WriteStartElement("longitud", "")
                            xmlwr.WriteString(CType(ds.Tables(j).Rows(k)(2), String))
                            xmlwr.WriteEndElement()
                            xmlwr.WriteStartElement("altura", "")
                            xmlwr.WriteString(CType(ds.Tables(j).Rows(k)(3), String))
                            xmlwr.WriteEndElement()
                            xmlwr.WriteStartElement("descripcion", "")
                            xmlwr.WriteString(CType(ds.Tables(j).Rows(k)(4), String))
                            xmlwr.WriteEndElement()
                            xmlwr.WriteStartElement("datum", "")
                            xmlwr.WriteString(CType(ds.Tables(j).Rows(k)(5), String))
                            xmlwr.WriteEndElement()
                            xmlwr.WriteStartElement("enlace", "")
                            Try
                                ' The link may be empty, so a failed cast writes an empty element
                                ' and keeps the point instead of skipping it.
                                xmlwr.WriteString(CType(ds.Tables(j).Rows(k)(6), String))
                            Catch ex As Exception
                                xmlwr.WriteString("")
                            End Try
                            xmlwr.WriteEndElement()
                            xmlwr.WriteEndElement()
                        Catch ex As InvalidCastException
                            ' The index of the skipped row is recorded rather than the row removed
                            ' at once, so the indexes k of the rows still to be written stay
                            ' valid.
                            Dim c As New compara()
                            c.num = k
                            borrar_protegidos.Add(c)
                        End Try
                    Next k
                    If borrar_protegidos.Count > 0 Then
                        ' compara sorts in descending order, so rows 1 and 4 are removed as 4 then
                        ' 1. Removing row 4 first leaves index 1 pointing at the right row.
                        borrar_protegidos.Sort()
                        Dim x As compara
                        For Each x In borrar_protegidos
                            ds.Tables(j).Rows.RemoveAt(x.num)
                        Next x
                    End If
                    xmlwr.WriteEndElement()
                Next j
                xmlwr.WriteEndElement()
            Next i
            xmlwr.WriteEndElement()
            xmlwr.WriteEndDocument()
            xmlwr.Close()
            Dim m As Integer = 0
            Dim n As Integer = 0
            ' The shared static list is emptied and rebuilt in tablas order, with one CarpetasRt
            ' per DataSet and one LasRutas per table. Every other user of the list sees the edited
            ' routes from here on.
            Form1.TodasCarpRt.Clear()
            Dim rt_car As DataSet
            Dim lrt As LasRutas
            For m = 0 To tablas.Count - 1
                rt_car = CType(tablas.Item(m), DataSet)
                Form1.TodasCarpRt.Add(New CarpetasRt(rt_car.Namespace))
                For n = 0 To rt_car.Tables.Count - 1

                    lrt = New LasRutas(CType(rt_car.Tables.Item(n), DataTable).TableName)
                    ' The LasRutas is attached to its folder before it is filled. The points added
                    ' below reach it through the same object.
                    DirectCast(Form1.TodasCarpRt.Item(Form1.TodasCarpRt.Count - 1), CarpetasRt).lasRt.Add(lrt)
                    Try 'En algún momento el color puede diferir
                        ' The colour is parsed from the table's Namespace. A value that is not an
                        ' integer string is ignored, and the route keeps the colour that its
                        ' constructor gave it.
                        lrt.ColorRt = Drawing.Color.FromArgb(CType(rt_car.Tables(n).Namespace, Integer))
                    Catch exc As Exception

                    End Try


                    For i = 0 To rt_car.Tables.Item(n).Rows.Count - 1
                        Dim w As New Waypoint
                        Dim ind_datum As Integer = 0
                        For ln = 0 To ld.Lista.Length - 1
                            If ld.Lista(ln).nombre_datum.Equals(rt_car.Tables(n).Rows(i)(5)) Then
                                ind_datum = ln
                                Exit For
                            End If
                        Next ln
                        ' The datum is looked up by name, exactly as in the sending code. An
                        ' unknown name falls back to the first entry of the list.
                        w.Datum = ld.Lista(ind_datum)
                        w.Altura = CType(rt_car.Tables(n).Rows(i)(3), Double)
                        w.Longitud = CType(rt_car.Tables(n).Rows(i)(2), Double)
                        w.Latitud = CType(rt_car.Tables(n).Rows(i)(1), Double)
                        w.Descripcion = CType(rt_car.Tables(n).Rows(i)(4), String)
                        w.Nombre = CType(rt_car.Tables(n).Rows(i)(0), String)
                        Try
                            w.HyperVinculo = CType(rt_car.Tables(n).Rows(i)(6), String)
                        Catch ex As Exception
                            w.HyperVinculo = ""
                        End Try

                        lrt.ListaRutas.Add(w)
                        ' The list already holds w, and the value returned by desgeoRUTS replaces
                        ' only the local variable.
                        w = fr.desgeoRUTS(w, False)
                    Next i
                Next n
            Next m
            ' Y ahora hay que actualizar el arraylist estático 
            fr.MapaGrande.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The second toolbar deletes the selected points or adds a point. Adding needs a route node.
    ''' The root and folder nodes lack a grandparent, and with no node selected SelectedNode is
    ''' Nothing, so each of these cases ends in the NullReferenceException that shows the message.
    ''' </summary>
    Private Sub ToolBar2_ButtonClick_1(ByVal sender As System.Object, ByVal e As TD.SandBar.ToolBarItemEventArgs) Handles ToolBar2.ButtonClick
        If e.Item Is BIEliminaPto Then
            EliminaPtoRuta()
        ElseIf e.Item Is BItemAddPtoR Then
            Try
                If TreeView1.SelectedNode.Parent.Parent.Text.Equals("Rutas") Then
                    Dim cpt As New CreaPuntoRuta(Me, True)
                    cpt.ShowDialog(Me)
                End If
            Catch ex As NullReferenceException
                MsgBox("Los puntos de ruta se deben insertar en una ruta", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Application.ProductName)
            End Try

        End If
    End Sub
    ''' <summary>
    ''' These five wrappers are called only from ToolBar1_ButtonClick, which expands the tree after
    ''' each one.
    ''' </summary>
    Private Sub BItemGuardaTrk_Activate()
        guardaRuta()
    End Sub
    Private Sub BItemEnviaRt_Activate()
        enviaRutas()
    End Sub
    Private Sub BItemEliminaCarp_Activate()
        eliminaCarpeta()
    End Sub
    Private Sub BItemInsCarpeta_Activate()
        insertaCarpeta()
    End Sub
    Private Sub BItemInsCarpetaSistema_Activate()
        insertaCarpetaSist()
    End Sub

    ''' <summary>
    ''' Renames the folder DataSet and any route table whose old name equals the node's text. A
    ''' folder and several routes can all match the same old name. e.Label is Nothing when the user
    ''' leaves the label unchanged, and the resulting exception is swallowed by the outer Catch.
    ''' </summary>
    Private Sub TreeView1_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.AfterLabelEdit
        Try
            If e.Label.Equals("") Then
                e.CancelEdit = True
                Return
            End If
            If e.Label.Equals("Yauset") Then
                e.CancelEdit = True
                MsgBox("No se puede usar Yauset para crear una carpeta", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Application.ProductName)
                Return
            End If
            Try
                Dim ds As System.Data.DataSet
                Dim k As Integer = 0
                Dim j As Integer = 0
                ' Every folder is checked, so all routes that share the old name, in any folder,
                ' take the new label.
                For j = 0 To tablas.Count - 1
                    ds = CType(tablas.Item(j), DataSet)
                    If ds.Namespace = e.Node.Text Then
                        ds.Namespace = e.Label
                    End If
                    For k = 0 To ds.Tables.Count - 1
                        If ds.Tables(k).TableName.Equals(e.Node.Text) = True Then
                            ds.Tables(k).TableName = e.Label
                        End If
                    Next k
                Next j
            Catch exc As DuplicateNameException
                ' Setting a TableName that another table in the same DataSet already uses throws
                ' DuplicateNameException. The node keeps its old text, but any renames made
                ' earlier in the loop stay.
                MsgBox("No se pueden duplicar nombres", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Application.ProductName)
                e.CancelEdit = True
            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Blocks editing of the top node and of the reserved folder. LabelEdit is switched off and
    ''' then back on at the end of the handler, so editing stays enabled for the next node.
    ''' </summary>
    Private Sub TreeView1_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.BeforeLabelEdit
        If e.Node Is TreeView1.TopNode Then
            e.CancelEdit = True
            TreeView1.LabelEdit = False
            MessageBox.Show("No se está permitido editar la carpeta raiz")
        ElseIf e.Node.Text.Equals("Yauset") Then
            e.CancelEdit = True
            TreeView1.LabelEdit = False
            MessageBox.Show("No se está permitido editar la carpeta del sistema")
        End If

        TreeView1.LabelEdit = True
    End Sub

    Private Sub MenuButtonItem2_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem2.Activate
        enviaRutas()
    End Sub

    ''' <summary>
    ''' A right click selects the node under the pointer, so the context menu and the toolbar act on
    ''' it. This also fires AfterSelect, which rebinds the grid. Over empty space the selection
    ''' becomes Nothing, and the send item is disabled.
    ''' </summary>
    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        If e.Button = MouseButtons.Right Then
            TreeView1.SelectedNode = TreeView1.GetNodeAt(e.X, e.Y)
            If TreeView1.SelectedNode Is Nothing Then
                MenuButtonItem2.Enabled = False
            Else
                MenuButtonItem2.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' ExpandAll runs after every button, so new or moved folders and routes show at once.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As TD.SandBar.ToolBarItemEventArgs) Handles ToolBar1.ButtonClick
        If e.Item Is BItemEliminaCarp Then
            BItemEliminaCarp_Activate()
        ElseIf e.Item Is BItemEnviaRt Then
            BItemEnviaRt_Activate()
        ElseIf e.Item Is BItemGuardaTrk Then
            BItemGuardaTrk_Activate()
        ElseIf e.Item Is BItemInsCarpeta Then
            BItemInsCarpeta_Activate()
        ElseIf e.Item Is BItemInsCarpetaSistema Then
            BItemInsCarpetaSistema_Activate()
        ElseIf e.Item Is BItemNewFile Then
            NuevoFixero()
        End If
        TreeView1.ExpandAll()
    End Sub
    ''' <summary>
    ''' Offers to save the current data to the current routes file, then asks for a new file. The
    ''' new file is written with only an empty folder named "Yauset". The in-memory data is emptied,
    ''' the new file is loaded into the shared list, and a fresh viewer is shown over it before this
    ''' one closes.
    ''' </summary>
    Private Sub NuevoFixero()
        Dim cf As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        Dim nombrefichero As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim q As MsgBoxResult = MsgBox("¿Desea guardar los cambios en su fichero de Rutas? ", MsgBoxStyle.YesNo, "Yauset")

        Dim dataset As DataSet
        If q = MsgBoxResult.Yes Then
            ' This save writes every row as it is, without the DBNull filtering that Closing does.
            ' Only the link uses ToString.
            Dim i_writer As New System.Xml.XmlTextWriter(cf.ArchivoRts, System.Text.Encoding.UTF8)
            i_writer.WriteStartDocument()
            i_writer.WriteComment("Archivo de Rutas para Yauset")
            i_writer.WriteStartElement("raiz")
            For i = 0 To tablas.Count - 1
                dataset = CType(tablas.Item(i), DataSet)
                i_writer.WriteStartElement("Carpeta", "")
                i_writer.WriteAttributeString("name", "", dataset.Namespace)
                For k = 0 To dataset.Tables.Count - 1
                    i_writer.WriteStartElement("Ruta", "")
                    i_writer.WriteAttributeString("nombre", "", dataset.Tables(k).TableName)
                    i_writer.WriteAttributeString("color", "", dataset.Tables(k).Namespace)

                    For j = 0 To dataset.Tables.Item(k).Rows.Count - 1

                        i_writer.WriteStartElement("Waypoint", "")
                        i_writer.WriteStartElement("nombre", "")
                        i_writer.WriteString(CType(dataset.Tables(k).Rows(j)(0), String))
                        i_writer.WriteEndElement()
                        i_writer.WriteStartElement("latitud", "")
                        i_writer.WriteString(CType(dataset.Tables(k).Rows(j)(1), String))
                        i_writer.WriteEndElement()
                        i_writer.WriteStartElement("longitud", "")
                        i_writer.WriteString(CType(dataset.Tables(k).Rows(j)(2), String))
                        i_writer.WriteEndElement()
                        i_writer.WriteStartElement("altura", "")
                        i_writer.WriteString(CType(dataset.Tables(k).Rows(j)(3), String))
                        i_writer.WriteEndElement()
                        i_writer.WriteStartElement("descripcion", "")
                        i_writer.WriteString(CType(dataset.Tables(k).Rows(j)(4), String))
                        i_writer.WriteEndElement()
                        i_writer.WriteStartElement("datum", "")
                        i_writer.WriteString(CType(dataset.Tables(k).Rows(j)(5), String))
                        i_writer.WriteEndElement()
                        i_writer.WriteStartElement("enlace", "")
                        i_writer.WriteString(dataset.Tables(k).Rows(j)(6).ToString())
                        i_writer.WriteEndElement()
                        i_writer.WriteEndElement()
                    Next j
                    i_writer.WriteEndElement()
                Next k
                i_writer.WriteEndElement()
            Next i
            i_writer.WriteEndElement()
            i_writer.WriteEndDocument()
            i_writer.Close()

        End If
        Dim sfg As New SaveFileDialog
        With sfg
            Try
                ' Takes the directory of the current file. With no backslash, LastIndexOf returns
                ' -1, and Substring(0, -1) throws the ArgumentOutOfRangeException handled below.
                .InitialDirectory = cf.ArchivoRts.Substring(0, cf.ArchivoRts.LastIndexOf("\"))
            Catch ex As ArgumentOutOfRangeException
                .InitialDirectory = "C:\"
            End Try

            .Filter = ("Archivo de waypoints (*.rut)|*.rut;")
            .FilterIndex = 1
        End With
        If sfg.ShowDialog = DialogResult.OK Then

            ' Only ".rut" and ".RUT" are accepted as given; "viaje.Rut" becomes "viaje.Rut.rut".
            If sfg.FileName.EndsWith(".rut") Or sfg.FileName.EndsWith(".RUT") Then
                nombrefichero = sfg.FileName
            Else : nombrefichero = sfg.FileName + ".rut"
            End If
            ' The new file holds one empty folder element. Loaded back, it gives a shared list
            ' with a single folder and no routes.
            Dim w_xml As New XmlTextWriter(nombrefichero, System.Text.Encoding.UTF8)
            w_xml.WriteStartDocument()
            w_xml.WriteComment("Archivo de Rutas para yauset")
            w_xml.WriteStartElement("raiz")
            w_xml.WriteStartElement("Carpeta", "")
            w_xml.WriteAttributeString("name", "", "Yauset")
            w_xml.WriteEndElement()
            w_xml.WriteEndElement()
            w_xml.WriteEndDocument()
            w_xml.Close()

            ' The old list is emptied, so any holder of its reference sees no folders. The field
            ' then points to a new list, which Cargart_paraPocket fills.
            Form1.TodasCarpRt.Clear()
            Form1.TodasCarpRt = New ArrayList
            For i = 0 To tablas.Count - 1
                Dim ds As DataSet = CType(tablas(i), DataSet)
                For h = 0 To ds.Tables.Count - 1
                    ' Table 0 is removed once for each table, which empties the DataSet whatever
                    ' its count.
                    ds.Tables(0).Rows.Clear()
                    ds.Tables.RemoveAt(0)

                Next h
                ds.Clear()
                ds = New DataSet
            Next
            tablas = New ArrayList
            'Y desde luego la cuestión de las raíces debe hacerse aparte 
            TreeView1.Nodes(0).Nodes.Clear()
            TreeView1.Nodes(0).Nodes.Add("Yauset")
            TreeView1 = New TreeView
            TreeView1.Nodes.Add("Rutas")
            cf.ArchivoRts = nombrefichero
            ' Loads the new file into Form1.TodasCarpRt. The new viewer's Load builds its tablas
            ' and tree from that list.
            Me.Cargart_paraPocket(nombrefichero)
            cf.GuardaProtocolo()

            ' ShowDialog blocks until the new viewer closes, and that viewer's own Closing saves
            ' and rebuilds the shared list. nopreguntes is then set, so this viewer's Closing does
            ' not write its emptied data over the same file.
            Dim ig As New VisorDatosRt(fr)
            ig.Size = Me.Size
            Me.Visible = False
            ig.ShowDialog(fr)
            ig.Location = Me.Location
            nopreguntes = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Reads a routes file in the layout the save paths write and appends one CarpetasRt per
    ''' Carpeta element to Form1.TodasCarpRt. The list is not cleared here, so the callers clear it
    ''' first. A missing or non-numeric colour leaves the route's default colour.
    ''' </summary>
    Public Sub Cargart_paraPocket(ByVal rutawp As String)

        ' Carga los puntos de ruta de Waypoint de forma genérica para toda rt se crea en el sistema
        Dim ldyu As New Lista_datum
        Dim yaudoc As New XmlDocument
        yaudoc.Load(rutawp)
        Dim nodcar As XmlNode
        ' Solo interesan las rutas 
        Dim carpetas As XmlNodeList = yaudoc.GetElementsByTagName("Carpeta")
        For Each nodcar In carpetas
            Dim carp_a_cargar As New CarpetasRt(CType(nodcar.Attributes("name").InnerText, String))
            Dim nonreut As XmlNodeList = nodcar.ChildNodes

            For Each xn As XmlNode In nonreut
                ' The nombre attribute is required. It is read outside any Try, so a route element
                ' without it stops the load with an exception.
                Dim nombre_rt = xn.Attributes("nombre").InnerText
                Dim lasr As New LasRutas(nombre_rt)
                Try
                    Dim colorrt As Object = xn.Attributes("color").InnerText
                    lasr.ColorRt = Drawing.Color.FromArgb(CType(colorrt, Integer))
                Catch ex As Exception
                End Try


                Dim j As XmlNodeList = (xn.ChildNodes)
                For Each xnrw As XmlNode In j
                    Dim lrt As System.Xml.XmlNodeList = xnrw.ChildNodes
                    Dim w_p As New Waypoint
                    ' The fields are read by position: 0 name, 1 latitude, 2 longitude, 3 height,
                    ' 4 description, 5 datum, 6 link. This matches the order in which the writers
                    ' emit them.
                    w_p.Nombre = CType(lrt.Item(0).InnerText, String)
                    ' CDbl parses with the current culture, the same culture the writers used when
                    ' they turned the Double values into text.
                    w_p.Latitud = CDbl(lrt.Item(1).InnerText)
                    w_p.Longitud = CDbl(lrt.Item(2).InnerText)
                    w_p.Altura = CDbl(lrt.Item(3).InnerText)
                    w_p.Descripcion = CType(lrt.Item(4).InnerText, String)
                    Dim ind_datum As Integer = 0
                    Dim n_index As Integer = 0
                    Dim p_da As datum
                    For n_index = 0 To ldyu.Lista.Length - 1
                        p_da = CType(ldyu.Lista(n_index), datum)
                        ' The datum is found by its stored name. ind_datum stays 0 when no entry
                        ' matches, so an unknown name becomes the first datum of the list.
                        If p_da.nombre_datum.Equals(lrt.Item(5).InnerText) Then
                            ind_datum = n_index
                            Exit For
                        End If
                    Next n_index
                    w_p.Datum = ldyu.Lista(ind_datum)
                    ' An empty enlace element has an empty InnerText, so a point saved without a
                    ' link loads with an empty link.
                    w_p.HyperVinculo = CType(lrt.Item(6).InnerText, String)
                    lasr.ListaRutas.Add(w_p)
                Next
                carp_a_cargar.lasRt.Add(lasr)
            Next
            Form1.TodasCarpRt.Add(carp_a_cargar)
        Next
    End Sub
End Class
