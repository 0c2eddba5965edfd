' A single shared window that works out the areas enclosed by a hand-drawn polygon, a saved route
' or a saved track, and shows each in a unit picked from a combo. Picking a route or track finds
' its point list on Form1 by position. It converts each point from latitude/longitude to UTM in
' the main form's zone and datum, then applies the shoelace formula. The raw area is kept in a
' field so the unit combos can redisplay it without recomputing. The window is created once
' through GetInstance, and closing it only hides it, so the same instance and its fields are
' reused.
Partial Public Class CalculoArea

    ''' <summary>
    ''' The mutex makes the null check and the creation one step, so two threads calling GetInstance
    ''' at once still get a single window.
    ''' </summary>
    Private Shared mInstance As CalculoArea
    Private Shared mMutex As New Threading.Mutex
    ''' <summary>
    ''' The form passed in is stored only on the first call; later calls return the existing window
    ''' and ignore their argument.
    ''' </summary>
    Public Shared Function GetInstance(ByVal fr As Form1) As CalculoArea
        mMutex.WaitOne()
        If mInstance Is Nothing Then
            mInstance = New CalculoArea(fr)
        End If
        mMutex.ReleaseMutex()
        Return mInstance
    End Function
    Private Sub New(ByVal fr As Form1)
        fpral = fr
        'Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()
        ' Index 0 of each unit combo is the raw UTM value, taken as square metres because UTM
        ' coordinates are in metres.
        Me.ComboBox1.SelectedIndex = 0
        Me.ComboBox2.SelectedIndex = 0
        Me.ComboBox5.SelectedIndex = 0
        Me.AreaTrack = 0
        Me.AreaRuta = 0

        Dim t2 As Integer
        Dim t1 As Integer

        'Agregue cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    Dim fpral As Form1
    ''' <summary>
    ''' Polygon area in square metres, read here only to display and reset; this class does not
    ''' compute it.
    ''' </summary>
    Public Area As Double
    Public AreaRuta As Double
    Public AreaTrack As Double


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The text box is set to "0" whatever unit is selected, which matches every unit for a
        ' zero area.
        Area = 0
        Me.TextBox1.Text = CStr(0)
        ' Emptying the drawn points and repainting removes the polygon from the big map.
        Form1.PtosArea.Clear()
        fpral.MapaGrande.Refresh()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reconverts the stored area for display. The factors give square kilometres, hectares, acres,
    ''' square feet and square yards, so 2,000,000 m² shows 2 at index 1 and 200 at index 2.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Me.ComboBox1.SelectedIndex = 0 Then
            Me.TextBox1.Text = CStr(Area)

        ElseIf Me.ComboBox1.SelectedIndex = 1 Then
            Me.TextBox1.Text = CStr(Area / 1000000)

        ElseIf Me.ComboBox1.SelectedIndex = 2 Then
            Me.TextBox1.Text = CStr(Area * 0.0001)

        ElseIf Me.ComboBox1.SelectedIndex = 3 Then
            Me.TextBox1.Text = CStr(Area * 0.0002471054)

        ElseIf Me.ComboBox1.SelectedIndex = 4 Then
            Me.TextBox1.Text = CStr(Area * 10.76391)

        ElseIf Me.ComboBox1.SelectedIndex = 5 Then
            Me.TextBox1.Text = CStr(Area * 1.19599)

        End If

    End Sub

    ''' <summary>
    ''' Closing is cancelled and the window hidden, so the singleton is never disposed. The map's
    ''' movement mode goes back to 0 and the drawn points are cleared, which ends area drawing.
    ''' </summary>
    Private Sub CalculoArea_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        fpral.MapaGrande.TipoMovimiento = 0
        Form1.PtosArea.Clear()
        fpral.MapaGrande.Refresh()
        Me.Hide()
        e.Cancel = True

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()

    End Sub


    Private Sub CalculoArea_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The combo index counts routes across all folders in folder order, so the combo must be
    ''' filled in that same order. With folders of 2 and 3 routes, index 3 is folder 1, route 1.
    ''' </summary>
    Private Sub ComboRutas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboRutas.SelectedIndexChanged
        Dim j As Integer
        Dim k As Integer
        Dim cont As Integer
        cont = Me.ComboRutas.SelectedIndex


        Dim cc As New Integer
        cc = 0

        Dim carp As CarpetasRt

        Dim RT As LasRutas
        Dim nomrut As String

        Dim lista As ArrayList

        For k = 0 To Form1.TodasCarpRt.Count - 1

            carp = DirectCast(Form1.TodasCarpRt.Item(k), CarpetasRt)
            For j = 0 To carp.lasRt.Count - 1

                RT = DirectCast(carp.lasRt.Item(j), LasRutas)
                nomrut = RT.Nombre

                ' On the first match the area is computed and the search stops; an index of -1 or
                ' one past the last route matches nothing, and the displayed value stays
                ' unchanged.
                If cc = cont Then

                    lista = RT.ListaRutas
                    Call sacaValorRuta(lista)
                    Exit Sub
                End If

                cc = cc + 1

            Next
        Next
    End Sub

    ''' <summary>
    ''' Same flattened lookup as for routes, walking the track folders and their track lists.
    ''' </summary>
    Private Sub ComboTracks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboTracks.SelectedIndexChanged
        Dim j As Integer
        Dim k As Integer
        Dim cont As Integer
        cont = Me.ComboTracks.SelectedIndex


        Dim cc As New Integer
        cc = 0

        Dim carp As CarpetasTr

        Dim TR As LosTracks
        Dim nomtrck As String

        Dim lista As ArrayList

        For k = 0 To Form1.TodasCarpTr.Count - 1

            carp = DirectCast(Form1.TodasCarpTr.Item(k), CarpetasTr)
            For j = 0 To carp.lostr.Count - 1

                TR = DirectCast(carp.lostr.Item(j), LosTracks)
                nomtrck = TR.Nombre

                If cc = cont Then

                    lista = TR.ListaTrack
                    Call sacaValorTrack(lista)
                    Exit Sub
                End If

                cc = cc + 1

            Next
        Next

    End Sub

    ''' <summary>
    ''' Converts the route's waypoints to UTM, then computes the polygon area with the shoelace
    ''' formula, closing the ring from the last point back to the first.
    ''' </summary>
    Private Sub sacaValorRuta(ByVal rut As ArrayList)

        Dim suma1, suma2 As Double

        ' The zone is read from the main form's label. CType throws if that text is not an
        ' integer.
        Dim zona As Integer = CType(fpral.LbZona.Text, Integer)
        Dim DAT As vitacora.datum = fpral.dame_datum()
        Dim PuntosUTM As New ArrayList
        For i As Integer = 0 To rut.Count - 1
            Dim wwu As Waypoint = DirectCast(rut.Item(i), Waypoint)
            Dim pu As New PtoArea
            With pu
                ' The pixel position is copied but the area below uses only the UTM coordinates.
                .posx = wwu.pixeles.X
                .posy = wwu.pixeles.Y
            End With

            Dim g As New vitacora.geografica
            g.Datum = DAT
            With g
                .latitud = wwu.Latitud
                .longitud = wwu.Longitud
            End With

            Dim u As New vitacora.utm
            ' Every point is projected into the same fixed zone, so all coordinates share one grid
            ' even if the route crosses a zone boundary.
            u = g.dame_utm(zona)

            pu.UTMx = u.x
            pu.UTMy = u.y
            PuntosUTM.Add(pu)
        Next

        suma1 = 0
        Dim p1, p2 As PtoArea
        Dim j As Integer

        ' suma1 accumulates x(j)·y(j+1), and the last point pairs with the first. For the square
        ' (0,0),(10,0),(10,10),(0,10) it is 0+100+100+0 = 200.
        For j = 0 To PuntosUTM.Count - 1
            p1 = DirectCast(PuntosUTM.Item(j), PtoArea)
            If j = PuntosUTM.Count - 1 Then
                p2 = DirectCast(PuntosUTM.Item(0), PtoArea)
                suma1 = suma1 + p1.UTMx * p2.UTMy

            Else
                p2 = DirectCast(PuntosUTM.Item(j + 1), PtoArea)
                suma1 = suma1 + p1.UTMx * p2.UTMy

            End If
        Next

        suma2 = 0
        Dim t1, t2 As PtoArea

        ' suma2 accumulates y(j)·x(j+1) with the same wrap; it is 0 for the square above, giving
        ' an area of (200−0)/2 = 100.
        For j = 0 To PuntosUTM.Count - 1
            t1 = DirectCast(PuntosUTM.Item(j), PtoArea)
            If j = PuntosUTM.Count - 1 Then
                t2 = DirectCast(PuntosUTM.Item(0), PtoArea)
                suma2 = suma2 + t1.UTMy * t2.UTMx

            Else
                t2 = DirectCast(PuntosUTM.Item(j + 1), PtoArea)
                suma2 = suma2 + t1.UTMy * t2.UTMx

            End If
        Next


        suma1 = (suma1 - suma2) / 2
        ' The sign depends on the order the points run in (clockwise gives a negative value), so
        ' the absolute value is taken. Fewer than three points give 0.
        If suma1 < 0 Then
            suma1 = -suma1

        End If

        ' Stored in square metres so ComboBox2 can change the unit later without recomputing.
        AreaRuta = suma1


        If Me.ComboBox2.SelectedIndex = 0 Then
            Me.TbArearuta.Text = CStr(suma1)

        ElseIf Me.ComboBox2.SelectedIndex = 1 Then
            Me.TbArearuta.Text = CStr(suma1 / 1000000)

        ElseIf Me.ComboBox2.SelectedIndex = 2 Then
            Me.TbArearuta.Text = CStr(suma1 * 0.0001)

        ElseIf Me.ComboBox2.SelectedIndex = 3 Then
            Me.TbArearuta.Text = CStr(suma1 * 0.0002471054)

        ElseIf Me.ComboBox2.SelectedIndex = 4 Then
            Me.TbArearuta.Text = CStr(suma1 * 10.76391)
        ElseIf Me.ComboBox2.SelectedIndex = 5 Then
            Me.TbArearuta.Text = CStr(suma1 * 1.19599)

        End If


    End Sub
    ''' <summary>
    ''' Same as sacaValorRuta but for Track points, storing the result in AreaTrack and showing it
    ''' through ComboBox5.
    ''' </summary>
    Private Sub sacaValorTrack(ByVal trk As ArrayList)

        Dim suma1, suma2 As Double

        ' The zone and datum come from the main form at call time, so changing them there changes
        ' later results.
        Dim zona As Integer = CType(fpral.LbZona.Text, Integer)
        Dim DAT As vitacora.datum = fpral.dame_datum()
        Dim PuntosUTM As New ArrayList
        For i As Integer = 0 To trk.Count - 1
            Dim wwu As Track = DirectCast(trk.Item(i), Track)
            Dim pu As New PtoArea
            With pu
                .posx = wwu.pixeles.X
                .posy = wwu.pixeles.Y
            End With

            Dim g As New vitacora.geografica
            g.Datum = DAT
            With g
                .latitud = wwu.Latitud
                .longitud = wwu.Longitud
            End With

            Dim u As New vitacora.utm
            u = g.dame_utm(zona)

            pu.UTMx = u.x
            pu.UTMy = u.y
            PuntosUTM.Add(pu)
        Next

        suma1 = 0
        Dim p1, p2 As PtoArea
        Dim j As Integer

        For j = 0 To PuntosUTM.Count - 1
            p1 = DirectCast(PuntosUTM.Item(j), PtoArea)
            If j = PuntosUTM.Count - 1 Then
                p2 = DirectCast(PuntosUTM.Item(0), PtoArea)
                suma1 = suma1 + p1.UTMx * p2.UTMy

            Else
                p2 = DirectCast(PuntosUTM.Item(j + 1), PtoArea)
                suma1 = suma1 + p1.UTMx * p2.UTMy

            End If
        Next

        suma2 = 0
        Dim t1, t2 As PtoArea

        For j = 0 To PuntosUTM.Count - 1
            t1 = DirectCast(PuntosUTM.Item(j), PtoArea)
            If j = PuntosUTM.Count - 1 Then
                t2 = DirectCast(PuntosUTM.Item(0), PtoArea)
                suma2 = suma2 + t1.UTMy * t2.UTMx

            Else
                t2 = DirectCast(PuntosUTM.Item(j + 1), PtoArea)
                suma2 = suma2 + t1.UTMy * t2.UTMx

            End If
        Next


        suma1 = (suma1 - suma2) / 2
        If suma1 < 0 Then
            suma1 = -suma1

        End If

        ' The raw value is kept for ComboBox5's later unit changes.
        AreaTrack = suma1
        If Me.ComboBox5.SelectedIndex = 0 Then
            Me.tbareatrack.Text = CStr(suma1)

        ElseIf Me.ComboBox5.SelectedIndex = 1 Then
            Me.tbareatrack.Text = CStr(suma1 / 1000000)

        ElseIf Me.ComboBox5.SelectedIndex = 2 Then
            Me.tbareatrack.Text = CStr(suma1 * 0.0001)

        ElseIf Me.ComboBox5.SelectedIndex = 3 Then
            Me.tbareatrack.Text = CStr(suma1 * 0.0002471054)

        ElseIf Me.ComboBox5.SelectedIndex = 4 Then
            Me.tbareatrack.Text = CStr(suma1 * 10.76391)

        ElseIf Me.ComboBox5.SelectedIndex = 5 Then
            Me.tbareatrack.Text = CStr(suma1 * 1.19599)

        End If


    End Sub


    ''' <summary>
    ''' Shows the stored track area in the newly chosen unit, using the same factors as the polygon
    ''' combo.
    ''' </summary>
    Private Sub ComboBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged
        If Me.ComboBox5.SelectedIndex = 0 Then
            Me.tbareatrack.Text = CStr(AreaTrack)

        ElseIf Me.ComboBox5.SelectedIndex = 1 Then
            Me.tbareatrack.Text = CStr(AreaTrack / 1000000)

        ElseIf Me.ComboBox5.SelectedIndex = 2 Then
            Me.tbareatrack.Text = CStr(AreaTrack * 0.0001)

        ElseIf Me.ComboBox5.SelectedIndex = 3 Then
            Me.tbareatrack.Text = CStr(AreaTrack * 0.0002471054)

        ElseIf Me.ComboBox5.SelectedIndex = 4 Then
            Me.tbareatrack.Text = CStr(AreaTrack * 10.76391)

        ElseIf Me.ComboBox5.SelectedIndex = 5 Then
            Me.tbareatrack.Text = CStr(AreaTrack * 1.19599)

        End If

    End Sub


    ''' <summary>
    ''' Shows the stored route area in the newly chosen unit, using the same factors as the polygon
    ''' combo.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If Me.ComboBox2.SelectedIndex = 0 Then
            Me.TbArearuta.Text = CStr(AreaRuta)

        ElseIf Me.ComboBox2.SelectedIndex = 1 Then
            Me.TbArearuta.Text = CStr(AreaRuta / 1000000)

        ElseIf Me.ComboBox2.SelectedIndex = 2 Then
            Me.TbArearuta.Text = CStr(AreaRuta * 0.0001)

        ElseIf Me.ComboBox2.SelectedIndex = 3 Then
            Me.TbArearuta.Text = CStr(AreaRuta * 0.0002471054)

        ElseIf Me.ComboBox2.SelectedIndex = 4 Then
            Me.TbArearuta.Text = CStr(AreaRuta * 10.76391)

        ElseIf Me.ComboBox2.SelectedIndex = 5 Then
            Me.TbArearuta.Text = CStr(AreaRuta * 1.19599)

        End If

    End Sub
End Class
