' Shows a small prompt beside the map while a route is drawn, and puts the toolbars back when the
' user accepts or cancels. The constructor keeps the two toolbars and the map, disables the first
' toolbar except its zoom buttons, and then places the form at the map's top edge. Both handlers
' reset both toolbars, set the map's TipoMovimiento to 0, call copiaaAnterior and close the form.
' Button2 also removes the route named by Form1.CarpetaRutasActual from the "Zallalia" folders
' before the map is refreshed.
Imports TD.SandBar
Public Class FAcabaDibujarRt

    Public Sub New(ByVal f As TD.SandBar.ToolBar, ByVal f2 As TD.SandBar.ToolBar, ByRef map As MapaGrande)
        MyBase.New()

        tolbar = f
        tolbar2 = f2
        mapa = map

        Dim but As ButtonItem
        'deshabilito la barra de herramientas...
        For Each but In tolbar.Buttons
            ' Buttons are matched by tooltip text, so only the two zoom buttons stay usable while
            ' drawing; tolbar2 is not touched until a button is clicked.
            If TypeOf but Is Global.TD.SandBar.ButtonItem Then
                If CType(but, ButtonItem).ToolTipText.Equals("Zoom de disminución") Then
                    CType(but, ButtonItem).Enabled = True
                ElseIf CType(but, ButtonItem).ToolTipText.Equals("Zoom de aumento") Then
                    CType(but, ButtonItem).Enabled = True
                Else
                    CType(but, ButtonItem).Enabled = False
                End If


            End If
        Next


        'Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()

        ' This must come after InitializeComponent, because Me.Width is set there; with a map 800
        ' wide and a form 200 wide, the form lands at x = 600, y = 0.
        Me.Location = New Point(mapa.Width - Me.Width, 0)

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Only Pinta writes this: 0 for a route, 1 for a track.
    ''' </summary>
    Public Tipo As Integer = 0
    Private tolbar As TD.SandBar.ToolBar
    Private tolbar2 As TD.SandBar.ToolBar
    Private mapa As MapaGrande

    ''' <summary>
    ''' Any tipo other than 0 or 1 leaves Label1 unchanged, but it is still stored in Tipo.
    ''' </summary>
    Private Sub Pinta(ByVal tipo As Integer)
        If tipo = 0 Then
            Label1.Text = "Presione Aceptar para terminar la creación de la ruta. Pulse cancelar para terminar la operación."
        ElseIf tipo = 1 Then
            Label1.Text = "Presione Aceptar para terminar la creación del track. Pulse cancelar para terminar la operación."
        End If
        Me.Tipo = tipo
    End Sub
    'Evento de creación de la ruta
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'reactivo la barra de herramientas
        Dim but As ButtonItem

        ' Every button is enabled again, and only the one whose tooltip is "Mueve Mapa" is left
        ' checked.
        For Each but In tolbar.Buttons
            If TypeOf but Is Global.TD.SandBar.ButtonItem Then
                CType(but, ButtonItem).Enabled = True
                If CType(but, ButtonItem).ToolTipText.Equals("Mueve Mapa") Then
                    CType(but, ButtonItem).Checked = True
                Else
                    CType(but, ButtonItem).Checked = False
                End If
            End If
        Next
        For Each but In tolbar2.Buttons
            If TypeOf but Is Global.TD.SandBar.ButtonItem Then
                CType(but, ButtonItem).Enabled = True
                If CType(but, ButtonItem).ToolTipText.Equals("Mueve Mapa") Then
                    CType(but, ButtonItem).Checked = True
                Else
                    CType(but, ButtonItem).Checked = False
                End If
            End If
        Next
        mapa.copiaaAnterior()
        mapa.TipoMovimiento = 0
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets the toolbars the same way Button1_Click does, then removes the route named by
    ''' Form1.CarpetaRutasActual.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'reactivo la barra de herramientas
        Dim but As ButtonItem
        For Each but In tolbar.Buttons
            If TypeOf but Is Global.TD.SandBar.ButtonItem Then
                CType(but, ButtonItem).Enabled = True
                If CType(but, ButtonItem).ToolTipText.Equals("Mueve Mapa") Then
                    CType(but, ButtonItem).Checked = True
                Else
                    CType(but, ButtonItem).Checked = False
                End If
            End If
        Next
        For Each but In tolbar2.Buttons
            If TypeOf but Is Global.TD.SandBar.ButtonItem Then
                CType(but, ButtonItem).Enabled = True
                If CType(but, ButtonItem).ToolTipText.Equals("Mueve Mapa") Then
                    CType(but, ButtonItem).Checked = True
                Else
                    CType(but, ButtonItem).Checked = False
                End If
            End If
        Next
        mapa.TipoMovimiento = 0

        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim carpeta As CarpetasRt
        ' Every folder named "Zallalia" is searched. In each one only the first route whose name
        ' equals CarpetaRutasActual is removed, and nothing is removed if no name matches.
        For j = 0 To Form1.TodasCarpRt.Count - 1
            carpeta = Form1.TodasCarpRt(j)
            If carpeta.Nombre.Equals("Zallalia") Then
                For i = 0 To carpeta.lasRt.Count - 1
                    If CType(carpeta.lasRt(i), LasRutas).Nombre.Equals(Form1.CarpetaRutasActual) Then
                        carpeta.lasRt.RemoveAt(i)
                        ' Exit For is required because the loop bound was fixed on entry: with 3
                        ' routes and a match at index 1, the list shrinks to 2, and index 2 would
                        ' then be out of range.
                        Exit For
                    End If
                Next
            End If
        Next

        mapa.copiaaAnterior()
        ' Refresh repaints the map after the removal.
        mapa.Refresh()
        Me.Close()

    End Sub
End Class
