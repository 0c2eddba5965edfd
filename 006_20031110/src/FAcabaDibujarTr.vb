' Shows a prompt beside the map while a track is drawn, and restores the toolbars when the user
' accepts or cancels. The constructor stores the two toolbars and the map, leaves only the zoom
' buttons enabled on the first toolbar, and places the form along the map's top edge. Each handler
' re-enables both toolbars with "Mueve Mapa" checked, sets TipoMovimiento to 0, calls
' copiaaAnterior and closes the form. Button2 also deletes the track named by
' Form1.CarpetaTracksActual from the "Zallalia" folders and refreshes the map.
Imports TD.SandBar
Public Class FAcabaDibujarTr

    Public Sub New(ByVal f As TD.SandBar.ToolBar, ByVal f2 As TD.SandBar.ToolBar, ByRef map As MapaGrande)
        MyBase.New()

        tolbar = f
        tolbar2 = f2
        mapa = map
        Dim but As ButtonItem
        'deshabilito la barra de herramientas...
        For Each but In tolbar.Buttons
            ' Tooltip text decides which buttons stay enabled, so changing a tooltip changes this
            ' result; tolbar2 keeps its state here.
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
        ' This uses the designer width, so it must follow InitializeComponent; a 1000-wide map and
        ' a 250-wide form give x = 750, y = 0.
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
    ''' Only 0 and 1 change Label1, but every tipo is kept in Tipo.
    ''' </summary>
    Private Sub Pinta(ByVal tipo As Integer)
        If tipo = 0 Then
            Label1.Text = "Presione Aceptar para terminar la creación de la ruta. Pulse cancelar para terminar la operación."
        ElseIf tipo = 1 Then
            Label1.Text = "Presione Aceptar para terminar la creación del track. Pulse cancelar para terminar la operación."
        End If
        Me.Tipo = tipo
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'reactivo la barra de herramientas
        Dim but As ButtonItem
        ' The same reset runs on both toolbars: all buttons are enabled, and only "Mueve Mapa" is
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
    ''' Restores the toolbars as Button1_Click does, then deletes the track named by
    ''' Form1.CarpetaTracksActual.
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
        Dim carpeta As CarpetasTr
        ' Every folder named "Zallalia" is searched. In each one only the first track whose name
        ' equals CarpetaTracksActual is removed, and nothing is removed if no name matches.
        For j = 0 To Form1.TodasCarpTr.Count - 1
            carpeta = Form1.TodasCarpTr(j)
            If carpeta.Nombre.Equals("Zallalia") Then
                For i = 0 To carpeta.lostr.Count - 1
                    If CType(carpeta.lostr(i), LosTracks).Nombre.Equals(Form1.CarpetaTracksActual) Then
                        carpeta.lostr.RemoveAt(i)
                        ' Leaving the loop here keeps i inside the list: with 2 tracks and a match
                        ' at index 0, the list drops to 1 entry, and the fixed bound would still
                        ' try index 1.
                        Exit For
                    End If
                Next
            End If
        Next
        mapa.copiaaAnterior()
        ' The map is refreshed after the track is removed and copiaaAnterior has been called.
        mapa.Refresh()
        Me.Close()
    End Sub
End Class
