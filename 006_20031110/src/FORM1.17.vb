' Turns clicked map positions into an area figure and toggles an inverted view of the map bitmap.
' desgeoPArea maps a pixel to map coordinates using the FixGPS coefficients. It then reprojects
' that point into UTM zone zonaArea according to FixGPS.proyc, appends it to the shared PtosArea
' list and recomputes the area over every stored point. The result goes to the CalculArea form in
' the chosen unit. Calcula_Area reads the same PtosArea list but reports through the status bar,
' and modo_noxe replaces MapaGrande.bm with an inverted copy.
Imports vitacora
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Partial Public Class Form1: Inherits System.Windows.Forms.Form


    '*****************************************************cálculo de áreas*********************************

#Region " crear una nueva referencía entre tres puntos "

    Public Sub desgeoPArea(ByVal pos1x As Integer, ByVal pos1y As Integer)

        Dim area As Double
        Dim nuevoPunto As New PtoArea
        nuevoPunto.posx = pos1x
        nuevoPunto.posy = pos1y
        ' Affine pixel-to-map transform: with posx=10, posy=20, A=2, B=0 and C=100, UTMy becomes
        ' 2*10+0*20+100 = 120; UTMx uses D, E and F the same way.
        nuevoPunto.UTMy = (nuevoPunto.posx * FixGPS.A) + (FixGPS.B * nuevoPunto.posy) + FixGPS.C
        nuevoPunto.UTMx = (nuevoPunto.posx * FixGPS.D) + (nuevoPunto.posy * FixGPS.E) + FixGPS.F
        ' Subtracts 10,000,000 from large northings, so 10,250,000 becomes 250,000 before any
        ' reprojection.
        If (nuevoPunto.UTMy > 10000000) Then
            nuevoPunto.UTMy = nuevoPunto.UTMy - 10000000
        End If
        ' zona2 holds the current zone; the UTM branch compares it with zonaArea to decide whether
        ' the point must be moved to another zone.
        Dim zona2 As Integer = zona
        Dim datumActual As datum = dame_datum()
        Dim ldata As New Lista_datum()
        ' Each branch leaves UTMx/UTMy as UTM coordinates in zone zonaArea, so every point in
        ' PtosArea shares one planar grid; a projection matching none of these names keeps the raw
        ' transformed values.
        If FixGPS.proyc.Equals("Lat/Lon") Then
            Dim geografica1 As New geografica
            geografica1.Datum = datumActual
            ' For Lat/Lon maps the value held in UTMy is the latitude and UTMx the longitude.
            geografica1.latitud = nuevoPunto.UTMy
            geografica1.longitud = nuevoPunto.UTMx
            Dim utm1 As New utm
            utm1 = geografica1.dame_utm(zonaArea)
            nuevoPunto.UTMx = utm1.x
            nuevoPunto.UTMy = utm1.y

        ElseIf FixGPS.proyc.Equals("UTM") Then
            ' Points already in zonaArea are kept as they are; otherwise they go UTM to geographic
            ' and back to UTM in the area zone.
            If Not zona2 = zonaArea Then

                Dim utm_origen As New utm
                utm_origen.Datum = datumActual
                utm_origen.x = nuevoPunto.UTMx
                utm_origen.y = nuevoPunto.UTMy
                Dim geo_destino As New geografica
                geo_destino = utm_origen.dame_geografica()
                geo_destino.Datum = datumActual
                Dim utm_destino As New utm
                utm_destino = geo_destino.dame_utm(zonaArea)
                nuevoPunto.UTMx = utm_destino.x
                nuevoPunto.UTMy = utm_destino.y
            End If

        ElseIf FixGPS.proyc.Equals("Mercator") Then
            Dim mercator1 As New mercator
            mercator1.x = nuevoPunto.UTMx
            mercator1.y = nuevoPunto.UTMy
            mercator1.Datum = datumActual
            Dim utm_destino As utm
            utm_destino = mercator1.dame_utm()
            nuevoPunto.UTMx = utm_destino.x
            nuevoPunto.UTMy = utm_destino.y
            utm_destino.Datum = datumActual

        ElseIf FixGPS.proyc.Equals("Lambert") Then
            Dim lambert As New vitacora.lambert
            lambert.lon_origen = FixGPS.longitud_origen
            lambert.lat_origen = FixGPS.latitud_origen
            lambert.latitud1 = FixGPS.paralelo1
            lambert.latitud2 = FixGPS.paralelo2
            lambert.falso_norte = FixGPS.falso_norte
            lambert.falso_este = FixGPS.falso_este
            lambert.x = nuevoPunto.UTMx
            lambert.y = nuevoPunto.UTMy
            lambert.Datum = datumActual
            Dim utm_destino As utm
            utm_destino = lambert.dame_utm
            utm_destino.Datum = datumActual
            nuevoPunto.UTMx = utm_destino.x
            nuevoPunto.UTMy = utm_destino.y

        ElseIf FixGPS.proyc.Equals("OSGB") Then
            Dim osgb1 As New vitacora.osgb
            osgb1.Datum = datumActual
            osgb1.lon_origen = FixGPS.longitud_origen
            osgb1.lat_origen = FixGPS.latitud_origen
            osgb1.factor_escala = FixGPS.factor_escala
            osgb1.falso_norte = FixGPS.falso_norte
            osgb1.falso_este = FixGPS.falso_este
            osgb1.x = nuevoPunto.UTMx
            osgb1.y = nuevoPunto.UTMy
            osgb1.Datum = datumActual
            Dim utm_destino As utm
            utm_destino = osgb1.dame_utm()
            utm_destino.Datum = datumActual
            nuevoPunto.UTMx = utm_destino.x
            nuevoPunto.UTMy = utm_destino.y

        End If
        ' The new point is added before the sum, so the area always includes it; with one or two
        ' points both sums are equal and the area is 0.
        PtosArea.Add(nuevoPunto)
        area = 0
        Dim i As Integer
        ' First shoelace sum of x(i)*y(i+1), with the last point paired with the first to close
        ' the polygon.
        For i = 0 To PtosArea.Count - 1
            Dim actual As PtoArea = PtosArea(i)
            If (i = PtosArea.Count - 1) Then
                Dim primero As PtoArea = PtosArea(0)
                area = area + actual.UTMx * primero.UTMy
            Else
                Dim siguiente As PtoArea = PtosArea(i + 1)
                area = area + actual.UTMx * siguiente.UTMy
            End If
        Next
        Dim b As Double = 0
        For i = 0 To PtosArea.Count - 1
            Dim actual As PtoArea = PtosArea(i)
            If (i = PtosArea.Count - 1) Then
                Dim primero As PtoArea = PtosArea(0)
                b = b + actual.UTMy * primero.UTMx
            Else
                Dim siguiente As PtoArea = PtosArea(i + 1)
                b = b + actual.UTMy * siguiente.UTMx
            End If
        Next
        ' Triangle (0,0),(100,0),(0,100): first sum 10000, b = 0, so (10000-0)/2 = 5000; listing
        ' the points clockwise gives -5000, which the sign flip below corrects.
        area = (area - b) / 2
        If area < 0 Then
            area = -area
        End If
        CalculArea.Area = area
        ' Converts square metres by the combo index: 0 unchanged, 1 square kilometres, 2 hectares,
        ' 3 acres, 4 square feet, 5 square yards; any other index leaves the text box untouched.
        If CalculArea.ComboBox1.SelectedIndex = 0 Then
            CalculArea.TextBox1.Text = area
        ElseIf CalculArea.ComboBox1.SelectedIndex = 1 Then
            CalculArea.TextBox1.Text = area / 1000000
        ElseIf CalculArea.ComboBox1.SelectedIndex = 2 Then
            CalculArea.TextBox1.Text = area * 0.0001
        ElseIf CalculArea.ComboBox1.SelectedIndex = 3 Then
            CalculArea.TextBox1.Text = area * 0.0002471054
        ElseIf CalculArea.ComboBox1.SelectedIndex = 4 Then
            CalculArea.TextBox1.Text = area * 10.76391
        ElseIf CalculArea.ComboBox1.SelectedIndex = 5 Then
            CalculArea.TextBox1.Text = area * 1.19599
        End If

    End Sub


    Public Sub Calcula_Area()

        Dim area As Double
        Dim datumActual As datum = dame_datum()
        Dim ldata As New Lista_datum()
        Dim i As Integer
        For i = 0 To PtosArea.Count - 1
            Dim actual As PtoArea = PtosArea(i)
            Dim anterior As PtoArea
            ' Index 0 pairs with the last point, closing the ring; an empty list skips the loop
            ' and reports 0.
            If i = 0 Then
                anterior = PtosArea(PtosArea.Count - 1)
            Else
                anterior = PtosArea(i - 1)
            End If
            ' Sums trapezoids between consecutive points, with the last point joined back to the
            ' first, and writes the result to the status bar rather than the area panel.
            area = area + ((actual.UTMx - anterior.UTMx) * (actual.UTMy + anterior.UTMy) / 2)
        Next
        If area < 0 Then
            area = area * -1
        End If
        StatusBarPanel1.Text = " El área es : " & area

    End Sub

    Private Sub MenuButtonItem31_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem31.Activate
        empiezaArea()
    End Sub

    Private Sub BItemCalculArea_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles BItemCalculArea.Activate
        empiezaArea()
    End Sub

    Private Sub BtCerrarPanel2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCerrarPanel2.Click
        ' Shrinks the panel to one pixel wide instead of hiding it, keeping its height.
        Panel2.Size = New Size(1, Panel2.Size.Height)
    End Sub
#End Region

    Private Sub MenuButtonItem32_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButtonItem32.Activate
        modo_noxe()
        ' The flag is flipped after the bitmap is inverted, so it records whether the inverted
        ' view is now showing.
        modonoxe = Not modonoxe
    End Sub

    Private Sub modo_noxe()
        Me.Cursor = Cursors.WaitCursor
        ' Works on a copy; MapaGrande.bm is replaced by the copy whatever Invert returns, but the
        ' form is only invalidated when Invert reports True.
        Dim bmpnuevo As New Bitmap(MapaGrande.bm)
        If ConvertidorImagen.Invert(bmpnuevo) Then
            Me.Invalidate()
        End If
        MapaGrande.bm = bmpnuevo
        Me.Cursor = Cursors.Arrow
        MapaGrande.Refresh()
    End Sub


    ''' <summary>
    ''' Groups four values kept as strings, so any numeric use must parse them first.
    ''' </summary>
    Public Structure statu
        Public number As String
        Public elevation As String
        Public azimuth As String
        Public SNR As String

    End Structure
End Class 'Form1
