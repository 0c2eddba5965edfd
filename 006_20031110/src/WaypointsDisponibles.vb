''' <summary>
''' Lists every waypoint of every folder in Form1.TodasCarpetas by name in one flat list, and
''' Button2 hands the chosen one back to Form1. The load and click handlers must walk folders and
''' waypoints in the same order, because a list position is mapped back to its waypoint only by
''' counting in that order.
''' </summary>
Public Class WaypointsDisponibles

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    Private Sub WaypointsDisponibles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only one item can be selected, so SelectedIndex names the waypoint Accept takes.
        ListBox1.SelectionMode = SelectionMode.One

        Dim Caja23 As CarpetasWp
        Dim Caja24 As Integer
        Dim Caja25 As Integer
        For Caja24 = 0 To Form1.TodasCarpetas.Count - 1 ' Recorremos todas las carpetas
            Caja23 = CType(Form1.TodasCarpetas.Item(Caja24), CarpetasWp)
            For Caja25 = 0 To Caja23.loswp.Count - 1 ' Recorre todos los wp's de esta carpeta
                ListBox1.Items.Add(CType(Caja23.loswp.Item(Caja25), Waypoint).Nombre)
            Next
        Next

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Caja26 As Integer
        Dim Caja27 As CarpetasWp
        Dim Caja28 As Integer
        Dim Caja29 As Integer
        ' Caja26 counts waypoints in load order, so it equals the ListBox position. For example,
        ' with folders of 2 and 3 waypoints, index 3 is the second waypoint of the second folder.
        Caja26 = 0
        For Caja28 = 0 To Form1.TodasCarpetas.Count - 1
            Caja27 = CType(Form1.TodasCarpetas.Item(Caja28), CarpetasWp)
            For Caja29 = 0 To Caja27.loswp.Count - 1
                If Caja26 = ListBox1.SelectedIndex Then
                    ' WpElegido gets a new Waypoint rather than the folder's own object, and
                    ' NavegaAWp then tells Form1 a target was chosen.
                    Form1.WpElegido = New Waypoint
                    Form1.WpElegido.Nombre = CType(Caja27.loswp.Item(Caja29), Waypoint).Nombre
                    Form1.WpElegido.Latitud = CType(Caja27.loswp.Item(Caja29), Waypoint).Latitud
                    Form1.WpElegido.Longitud = CType(Caja27.loswp.Item(Caja29), Waypoint).Longitud
                    Form1.WpElegido.pixeles = CType(Caja27.loswp.Item(Caja29), Waypoint).pixeles
                    Form1.NavegaAWp = True
                    Me.Close()
                    Exit Sub
                End If
                Caja26 = Caja26 + 1
            Next
        Next
        ' This runs when SelectedIndex is -1 (nothing selected), because the counter never goes
        ' negative.
        MsgBox("No ha elegido ningún Waypoint ", MsgBoxStyle.Information, Application.ProductName)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
