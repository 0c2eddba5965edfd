Imports vitacora

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

    Public Sub desgeoNMEA(ByVal lat As Double, ByVal lon As Double)

        Dim NewPVNMEA As Pixel_Valor
        Dim i As Integer
        ' NewPVNMEA keeps the raw lat/lon as received. Only its pixeles field depends on which
        ' projection branch runs below.
        NewPVNMEA = New Pixel_Valor()
        NewPVNMEA.latitud = lat
        NewPVNMEA.longitud = lon

        ' si el modo es UTM

        If FixGPS.proyc.Equals("UTM") Then

            '---
            Dim denominador As Double
            Dim cartgeocheck As cartesiana
            Dim cartgeocheckdogeo As cartesiana
            Dim cartgeocheckdoutm As cartesiana

            'variables de cambio de elipsoide
            Dim geo As geografica
            Dim geodogeo As geografica
            Dim geodoutm As geografica
            Dim listadatum As Lista_datum
            Dim indice_datum As Integer
            'Fin variables de cambio de elipsoide

            Dim pixelxcheck As Double
            Dim pixelycheck As Double

            Dim utmcheck As utm

            Dim datumword As String
            Dim datumnumber As datum
            '---

            cartgeocheck = New cartesiana
            cartgeocheckdogeo = New cartesiana

            geodogeo = New geografica
            geo = New geografica

            listadatum = New Lista_datum
            ' Stays 0 if no datum name matches in the loop below, so an unknown FixGPS.datum falls
            ' back to the first entry of Lista_datum without any error.
            indice_datum = 0

            geodoutm = New geografica
            geodoutm.latitud = lat
            geodoutm.longitud = lon

            datumword = FixGPS.datum
            ' Linear search on the exact, case-sensitive datum name. The loop exits at the first
            ' match, so a duplicated name resolves to its lowest index.
            For i = 0 To listadatum.Lista.Length - 1
                datumnumber = listadatum.Lista(i)
                If datumnumber.nombre_datum.Equals(datumword) Then
                    indice_datum = i
                    Exit For
                End If
            Next

            geodogeo.latitud = lat
            geodogeo.longitud = lon
            geodogeo.altura = 0


            cartgeocheck = New cartesiana
            ' The datum is attached before dame_cartesiana is called and is copied onto the
            ' cartesian result before projecting, so both steps work with the datum chosen for the
            ' map.
            geodoutm.Datum = listadatum.Lista(indice_datum)
            cartgeocheck = geodoutm.dame_cartesiana()
            cartgeocheckdogeo = cartgeocheck
            cartgeocheckdoutm = cartgeocheckdogeo
            cartgeocheckdoutm.Datum = geodoutm.Datum

            ' The UTM zone is read from the text of LbZona. Integer.Parse throws FormatException
            ' if that label does not hold a whole number, for example while it is still empty.
            utmcheck = cartgeocheckdoutm.dame_utm(Integer.Parse(LbZona.Text))

            ' When hemisferio_norte is set, the calibration in FixGPS works on northings shifted
            ' up by 10,000,000. desgeoPtoArea subtracts the same amount after its forward
            ' transform, so the two places must stay in step.
            If (FixGPS.hemisferio_norte) Then
                utmcheck.y = utmcheck.y + 1000000 * 10
            End If


            '---
            denominador = FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D

            ' Example: take A=1, B=0, C=100, D=0, E=2, F=50 and a projected point y=110, x=70.
            ' Then det=2, px=(10*2-0*20)/2=10 and py=(1*20-10*0)/2=10. Feeding pixel 10,10 back
            ' through the forward mapping gives y=110, x=70 again.
            pixelxcheck = ((utmcheck.y - FixGPS.C) * FixGPS.E - FixGPS.B * (utmcheck.x - FixGPS.F))
            pixelxcheck = pixelxcheck / denominador

            pixelycheck = (FixGPS.A * (utmcheck.x - FixGPS.F) - (utmcheck.y - FixGPS.C) * FixGPS.D)
            pixelycheck = pixelycheck / denominador

            ' CInt rounds halves to even, so 12.5 becomes 12 and 13.5 becomes 14. The other
            ' branches skip this step and rely on the implicit Double-to-Integer conversion when
            ' the Point is built, which rounds the same way.
            pixelxcheck = CInt(pixelxcheck)
            pixelycheck = CInt(pixelycheck)
            NewPVNMEA.pixeles = New System.Drawing.Point(pixelxcheck, pixelycheck)
            '---
            If PenultimoNMEA Is Nothing Then
                PenultimoNMEA = New Pixel_Valor()
                PenultimoNMEA.latitud = NewPVNMEA.latitud
                PenultimoNMEA.longitud = NewPVNMEA.longitud
                PenultimoNMEA.pixeles = NewPVNMEA.pixeles
            Else

                '--- Temporal
                Dim deltalatitud As Double
                Dim deltalongitud As Double
                ' Extrapolates from the previous fix through the new one: Ultimo - (Ultimo -
                ' New)*10000 equals Ultimo + 10000*(New - Ultimo). For example, with a previous
                ' latitude of 40.0000 and a new one of 40.0001, the delta is -0.0001, scaled to
                ' -1, giving 41.0000. That is a point far ahead along the direction of travel.
                deltalatitud = UltimoNMEA.latitud - NewPVNMEA.latitud
                deltalongitud = UltimoNMEA.longitud - NewPVNMEA.longitud
                deltalatitud = deltalatitud * 10000
                deltalongitud = deltalongitud * 10000
                deltalatitud = UltimoNMEA.latitud - deltalatitud
                deltalongitud = UltimoNMEA.longitud - deltalongitud
                ' In this projection, desgeoNMEAPenul copies the current UltimoNMEA (the previous
                ' fix) into PenultimoNMEA and puts the extrapolated point in UltimoNMEA. That
                ' value is replaced by the real fix just below.
                desgeoNMEAPenul(deltalatitud, deltalongitud)
                '--- Temporal
            End If

            ' After this, UltimoNMEA holds the current fix, and that is the value appended to the
            ' track.
            UltimoNMEA = New Pixel_Valor()
            UltimoNMEA.latitud = NewPVNMEA.latitud
            UltimoNMEA.longitud = NewPVNMEA.longitud
            UltimoNMEA.pixeles = NewPVNMEA.pixeles


            TodosNMEA.Add(UltimoNMEA)

        ElseIf FixGPS.proyc.Equals("Lat/Lon") Then
            ' In Lat/Lon mode, latitude plays the role of y and longitude the role of x in the
            ' calibration, and no datum lookup or projection is done.
            Dim denom, pixelx, pixely As Double
            denom = FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D

            pixelx = ((lat - FixGPS.C) * FixGPS.E - FixGPS.B * (lon - FixGPS.F))
            pixelx = pixelx / denom

            pixely = (FixGPS.A * (lon - FixGPS.F) - (lat - FixGPS.C) * FixGPS.D)
            pixely = pixely / denom

            ' Here the pixel is not passed through CInt first, so rounding happens only when the
            ' Point is built.
            NewPVNMEA.pixeles = New System.Drawing.Point(pixelx, pixely)

            If PenultimoNMEA Is Nothing Then
                PenultimoNMEA = New Pixel_Valor()
                PenultimoNMEA.latitud = NewPVNMEA.latitud
                PenultimoNMEA.longitud = NewPVNMEA.longitud
                PenultimoNMEA.pixeles = NewPVNMEA.pixeles
            Else
                '--- Temporal
                Dim deltalatitud As Double
                Dim deltalongitud As Double
                deltalatitud = UltimoNMEA.latitud - NewPVNMEA.latitud
                deltalongitud = UltimoNMEA.longitud - NewPVNMEA.longitud
                deltalatitud = deltalatitud * 10000
                deltalongitud = deltalongitud * 10000
                deltalatitud = UltimoNMEA.latitud - deltalatitud
                deltalongitud = UltimoNMEA.longitud - deltalongitud
                ' In Lat/Lon mode, desgeoNMEAPenul stores the extrapolated point itself in
                ' PenultimoNMEA and leaves UltimoNMEA unchanged. In the other projections,
                ' PenultimoNMEA receives the previous fix instead.
                desgeoNMEAPenul(deltalatitud, deltalongitud)
                '--- Temporal
            End If

            UltimoNMEA = New Pixel_Valor()
            UltimoNMEA.latitud = NewPVNMEA.latitud
            UltimoNMEA.longitud = NewPVNMEA.longitud
            UltimoNMEA.pixeles = NewPVNMEA.pixeles


            TodosNMEA.Add(UltimoNMEA)
        ElseIf FixGPS.proyc.Equals("OSGB") Then

            ' OSGB follows the same datum lookup and cartesian step as UTM, then projects with the
            ' origin, false easting/northing and scale factor held in FixGPS. No zone is read and
            ' no hemisphere shift is applied.
            Dim cartgeocheck As cartesiana
            Dim cartgeocheckdogeo As cartesiana
            Dim cartgeocheckdoosgb As cartesiana

            cartgeocheck = New cartesiana()
            cartgeocheckdogeo = New cartesiana()

            Dim geocheck As geografica
            Dim geocheckdogeo As geografica
            Dim geocheckdooglb As geografica
            Dim listadatumcheck As Lista_datum

            Dim denominadorcheck As Double
            Dim pixelxcheck As Double
            Dim pixelycheck As Double
            Dim indice_datumOSGB As Integer

            Dim osgbcheck As osgb

            Dim datumword As String
            Dim datumnumber As datum

            geocheck = New geografica()
            geocheckdogeo = New geografica()

            listadatumcheck = New Lista_datum()
            indice_datumOSGB = 0

            geocheckdooglb = New geografica()
            geocheckdooglb.latitud = lat
            geocheckdooglb.longitud = lon

            datumword = FixGPS.datum
            For i = 0 To listadatumcheck.Lista.Length - 1
                datumnumber = listadatumcheck.Lista(i)
                If datumnumber.nombre_datum.Equals(datumword) Then
                    indice_datumOSGB = i
                    Exit For
                End If
            Next

            geocheckdogeo.latitud = lat
            geocheckdogeo.longitud = lon
            geocheckdogeo.altura = 0

            cartgeocheck = New cartesiana()
            geocheckdooglb.Datum = listadatumcheck.Lista(indice_datumOSGB)
            cartgeocheck = geocheckdooglb.dame_cartesiana()
            cartgeocheckdogeo = cartgeocheck
            cartgeocheckdoosgb = cartgeocheckdogeo
            cartgeocheckdoosgb.Datum = geocheckdooglb.Datum

            ' Every projection parameter comes from FixGPS, so the result depends only on the
            ' calibration set and the input point.
            osgbcheck = cartgeocheckdoosgb.dame_osgb(FixGPS.longitud_origen, FixGPS.latitud_origen, _
                    FixGPS.falso_este, FixGPS.falso_norte, FixGPS.factor_escala)

            denominadorcheck = FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D

            pixelxcheck = ((osgbcheck.y - FixGPS.C) * FixGPS.E - FixGPS.B * (osgbcheck.x - FixGPS.F))
            pixelxcheck = pixelxcheck / denominadorcheck
            pixelycheck = (FixGPS.A * (osgbcheck.x - FixGPS.F) - (osgbcheck.y - FixGPS.C) * FixGPS.D)
            pixelycheck = pixelycheck / denominadorcheck

            ' osgbcheck.y is paired with A, B and C, and osgbcheck.x with D, E and F, exactly as
            ' in the UTM branch.
            NewPVNMEA.pixeles = New System.Drawing.Point(pixelxcheck, pixelycheck)

            If PenultimoNMEA Is Nothing Then
                PenultimoNMEA = New Pixel_Valor()
                PenultimoNMEA.latitud = NewPVNMEA.latitud
                PenultimoNMEA.longitud = NewPVNMEA.longitud
                PenultimoNMEA.pixeles = NewPVNMEA.pixeles
            Else
                '--- Temporal
                Dim deltalatitud As Double
                Dim deltalongitud As Double
                deltalatitud = UltimoNMEA.latitud - NewPVNMEA.latitud
                deltalongitud = UltimoNMEA.longitud - NewPVNMEA.longitud
                deltalatitud = deltalatitud * 10000
                deltalongitud = deltalongitud * 10000
                deltalatitud = UltimoNMEA.latitud - deltalatitud
                deltalongitud = UltimoNMEA.longitud - deltalongitud
                desgeoNMEAPenul(deltalatitud, deltalongitud)
                '--- Temporal
            End If

            UltimoNMEA = New Pixel_Valor()
            UltimoNMEA.latitud = NewPVNMEA.latitud
            UltimoNMEA.longitud = NewPVNMEA.longitud
            UltimoNMEA.pixeles = NewPVNMEA.pixeles


            TodosNMEA.Add(UltimoNMEA)

        ElseIf FixGPS.proyc.Equals("Mercator") Then

            ' Mercator uses the same datum and cartesian steps as OSGB, but dame_mercator takes no
            ' parameters. Only the datum and the calibration shape the pixel.
            Dim cartgeocheck As cartesiana
            Dim cartgeocheckdogeo As cartesiana
            Dim cartgeocheckdomerc As cartesiana

            cartgeocheck = New cartesiana()
            cartgeocheckdogeo = New cartesiana()

            Dim geocheck As geografica
            Dim geocheckdogeo As geografica
            Dim geocheckdomerc As geografica
            Dim listadatumcheck As Lista_datum

            Dim denominadorcheck As Double
            ' pixelxcheck and pixelycheck are declared without a type, so they are Object and the
            ' arithmetic below is late-bound on boxed Doubles.
            Dim pixelxcheck
            Dim pixelycheck
            Dim indice_datumMercator As Integer

            Dim mercatorcheck As mercator

            Dim datumword As String
            Dim datumnumber As datum

            geocheck = New geografica()
            geocheckdogeo = New geografica()

            listadatumcheck = New Lista_datum()
            indice_datumMercator = 0

            geocheckdomerc = New geografica()
            geocheckdomerc.latitud = lat
            geocheckdomerc.longitud = lon

            datumword = FixGPS.datum
            For i = 0 To listadatumcheck.Lista.Length - 1
                datumnumber = listadatumcheck.Lista(i)
                If datumnumber.nombre_datum.Equals(datumword) Then
                    indice_datumMercator = i
                    Exit For
                End If
            Next

            geocheckdogeo.latitud = lat
            geocheckdogeo.longitud = lon
            geocheckdogeo.altura = 0

            cartgeocheck = New cartesiana()
            geocheckdomerc.Datum = listadatumcheck.Lista(indice_datumMercator)
            cartgeocheck = geocheckdomerc.dame_cartesiana()
            cartgeocheckdogeo = cartgeocheck
            cartgeocheckdomerc = cartgeocheckdogeo
            cartgeocheckdomerc.Datum = geocheckdomerc.Datum

            mercatorcheck = cartgeocheckdomerc.dame_mercator()

            denominadorcheck = FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D

            pixelxcheck = ((mercatorcheck.y - FixGPS.C) * FixGPS.E - FixGPS.B * (mercatorcheck.x - FixGPS.F))
            pixelxcheck = pixelxcheck / denominadorcheck
            pixelycheck = (FixGPS.A * (mercatorcheck.x - FixGPS.F) - (mercatorcheck.y - FixGPS.C) * FixGPS.D)
            pixelycheck = pixelycheck / denominadorcheck

            NewPVNMEA.pixeles = New System.Drawing.Point(pixelxcheck, pixelycheck)

            If PenultimoNMEA Is Nothing Then
                PenultimoNMEA = New Pixel_Valor()
                PenultimoNMEA.latitud = NewPVNMEA.latitud
                PenultimoNMEA.longitud = NewPVNMEA.longitud
                PenultimoNMEA.pixeles = NewPVNMEA.pixeles
            Else
                '--- Temporal
                Dim deltalatitud As Double
                Dim deltalongitud As Double
                deltalatitud = UltimoNMEA.latitud - NewPVNMEA.latitud
                deltalongitud = UltimoNMEA.longitud - NewPVNMEA.longitud
                deltalatitud = deltalatitud * 10000
                deltalongitud = deltalongitud * 10000
                deltalatitud = UltimoNMEA.latitud - deltalatitud
                deltalongitud = UltimoNMEA.longitud - deltalongitud
                desgeoNMEAPenul(deltalatitud, deltalongitud)
                '--- Temporal
            End If

            UltimoNMEA = New Pixel_Valor()
            UltimoNMEA.latitud = NewPVNMEA.latitud
            UltimoNMEA.longitud = NewPVNMEA.longitud
            UltimoNMEA.pixeles = NewPVNMEA.pixeles


            TodosNMEA.Add(UltimoNMEA)

        ElseIf FixGPS.proyc.Equals("Lambert") Then
            ' Lambert projection takes two standard parallels, paralelo1 and paralelo2, in
            ' addition to the origin and false offsets, all read from FixGPS.
            Dim cartgeocheck As cartesiana
            Dim cartgeocheckdogeo As cartesiana
            Dim cartgeocheckdolambert As cartesiana

            cartgeocheck = New cartesiana()
            cartgeocheckdogeo = New cartesiana()

            Dim geocheck As geografica
            Dim geocheckdogeo As geografica
            Dim geocheckdolambert As geografica
            Dim listadatumcheck As Lista_datum

            Dim denominadorcheck As Double
            Dim pixelxcheck As Double
            Dim pixelycheck
            Dim indice_datumlambert As Integer

            Dim lambertcheck As lambert

            Dim datumword As String
            Dim datumnumber As datum

            geocheck = New geografica()
            geocheckdogeo = New geografica()

            listadatumcheck = New Lista_datum()
            indice_datumlambert = 0

            geocheckdolambert = New geografica()
            geocheckdolambert.latitud = lat
            geocheckdolambert.longitud = lon

            datumword = FixGPS.datum
            For i = 0 To listadatumcheck.Lista.Length - 1
                datumnumber = listadatumcheck.Lista(i)
                If datumnumber.nombre_datum.Equals(datumword) Then
                    indice_datumlambert = i
                    Exit For
                End If
            Next

            geocheckdogeo.latitud = lat
            geocheckdogeo.longitud = lon
            geocheckdogeo.altura = 0

            cartgeocheck = New cartesiana()
            geocheckdolambert.Datum = listadatumcheck.Lista(indice_datumlambert)
            cartgeocheck = geocheckdolambert.dame_cartesiana()
            cartgeocheckdogeo = cartgeocheck
            cartgeocheckdolambert = cartgeocheckdogeo
            cartgeocheckdolambert.Datum = geocheckdolambert.Datum

            ' The argument order is longitude origin, latitude origin, false easting, false
            ' northing, then the two parallels. It mirrors the OSGB call except for the last
            ' parameters.
            lambertcheck = cartgeocheckdolambert.dame_lambert(FixGPS.longitud_origen, FixGPS.latitud_origen, _
                    FixGPS.falso_este, FixGPS.falso_norte, FixGPS.paralelo1, FixGPS.paralelo2)

            denominadorcheck = FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D

            pixelxcheck = ((lambertcheck.y - FixGPS.C) * FixGPS.E - FixGPS.B * (lambertcheck.x - FixGPS.F))
            pixelxcheck = pixelxcheck / denominadorcheck
            pixelycheck = (FixGPS.A * (lambertcheck.x - FixGPS.F) - (lambertcheck.y - FixGPS.C) * FixGPS.D)
            pixelycheck = pixelycheck / denominadorcheck

            ' As in OSGB and Mercator, the unrounded Doubles are converted to Integer when the
            ' Point is created.
            NewPVNMEA.pixeles = New System.Drawing.Point(pixelxcheck, pixelycheck)
            If PenultimoNMEA Is Nothing Then
                PenultimoNMEA = New Pixel_Valor()
                PenultimoNMEA.latitud = NewPVNMEA.latitud
                PenultimoNMEA.longitud = NewPVNMEA.longitud
                PenultimoNMEA.pixeles = NewPVNMEA.pixeles
            Else
                '--- Temporal
                Dim deltalatitud As Double
                Dim deltalongitud As Double
                deltalatitud = UltimoNMEA.latitud - NewPVNMEA.latitud
                deltalongitud = UltimoNMEA.longitud - NewPVNMEA.longitud
                deltalatitud = deltalatitud * 10000
                deltalongitud = deltalongitud * 10000
                deltalatitud = UltimoNMEA.latitud - deltalatitud
                deltalongitud = UltimoNMEA.longitud - deltalongitud
                desgeoNMEAPenul(deltalatitud, deltalongitud)
                '--- Temporal
            End If

            UltimoNMEA = New Pixel_Valor()
            UltimoNMEA.latitud = NewPVNMEA.latitud
            UltimoNMEA.longitud = NewPVNMEA.longitud
            UltimoNMEA.pixeles = NewPVNMEA.pixeles


            TodosNMEA.Add(UltimoNMEA)
        End If

        ' Keeps only the newest NumNMEA fixes by removing from the front of the list. When NumNMEA
        ' is 0, the list is emptied, including the fix just added. The outer If only skips the
        ' loop when nothing needs trimming.
        If TodosNMEA.Count > NumNMEA Then
            While TodosNMEA.Count > NumNMEA
                TodosNMEA.RemoveAt(0)
            End While
        End If

        If CBAutoScroll.Checked Then
            centraNMEA()
        End If

        ' Refresh paints synchronously, so ModoNMEA is already on during the repaint it triggers.
        ModoNMEA = True
        Me.MapaGrande.Refresh()

    End Sub

    ''' <summary>
    ''' Converts a picked point to pixel and UTM coordinates, appends it to PtosArea and recomputes
    ''' the area. UTM and Lat/Lon maps work the fields out here; on any other proyc the pixel comes
    ''' from desgeoRUTS and the UTM from the map's datum, in zonaArea.
    ''' </summary>
    Public Sub desgeoPtoArea(ByVal lat As Double, ByVal lon As Double)
        ' PtoAreaN receives pixel values (posx, posy) and UTM values (UTMx, UTMy). Which branch
        ' fills them depends on FixGPS.proyc.
        Dim PtoAreaN As PtoArea
        Dim i As Integer
        PtoAreaN = New PtoArea()

        ' si el modo es UTM

        If FixGPS.proyc.Equals("UTM") Then

            '---
            Dim den As Double
            Dim cartgeocheck As cartesiana
            Dim cartgeocheckdogeo As cartesiana
            Dim cartgeocheckdoutm As cartesiana

            'variables de cambio de elipsoide
            Dim geo As geografica
            Dim geodogeo As geografica
            Dim geodoutm As geografica
            Dim listadatum As Lista_datum
            Dim indice_datum As Integer
            'Fin variables de cambio de elipsoide

            Dim pixelxcheck As Double
            Dim pixelycheck As Double

            Dim utmcheck As utm

            Dim datumword As String
            Dim datumnumber As datum
            '---

            cartgeocheck = New cartesiana
            cartgeocheckdogeo = New cartesiana

            geodogeo = New geografica
            geo = New geografica

            listadatum = New Lista_datum
            ' As in desgeoNMEA, a datum name with no match leaves the index at 0, so the first
            ' datum is used.
            indice_datum = 0

            geodoutm = New geografica
            geodoutm.latitud = lat
            geodoutm.longitud = lon

            datumword = FixGPS.datum
            For i = 0 To listadatum.Lista.Length - 1
                datumnumber = listadatum.Lista(i)
                If datumnumber.nombre_datum.Equals(datumword) Then
                    indice_datum = i
                    Exit For
                End If
            Next

            geodogeo.latitud = lat
            geodogeo.longitud = lon
            geodogeo.altura = 0


            cartgeocheck = New cartesiana
            geodoutm.Datum = listadatum.Lista(indice_datum)
            cartgeocheck = geodoutm.dame_cartesiana()
            cartgeocheckdogeo = cartgeocheck
            cartgeocheckdoutm = cartgeocheckdogeo
            cartgeocheckdoutm.Datum = geodoutm.Datum

            ' The zone comes from zonaArea rather than LbZona, so the points of one area are
            ' projected in the zone held by that field.
            utmcheck = cartgeocheckdoutm.dame_utm(zonaArea)

            ' These UTM values are provisional. They are overwritten below by values rebuilt from
            ' the rounded pixel.
            PtoAreaN.UTMx = utmcheck.x
            PtoAreaN.UTMy = utmcheck.y

            If (FixGPS.hemisferio_norte) Then
                utmcheck.y = utmcheck.y + 1000000 * 10
            End If
            '---
            den = FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D

            pixelxcheck = ((utmcheck.y - FixGPS.C) * FixGPS.E - FixGPS.B * (utmcheck.x - FixGPS.F))
            pixelxcheck = pixelxcheck / den

            pixelycheck = (FixGPS.A * (utmcheck.x - FixGPS.F) - (utmcheck.y - FixGPS.C) * FixGPS.D)
            pixelycheck = pixelycheck / den

            pixelxcheck = CInt(pixelxcheck)
            pixelycheck = CInt(pixelycheck)
            PtoAreaN.posx = CInt(pixelxcheck)
            PtoAreaN.posy = CInt(pixelycheck)
            ' Forward calibration maps the rounded pixel back to UTM, so the stored coordinates
            ' fall exactly on a pixel and match what is drawn. With A=1, B=0, C=100, D=0, E=2,
            ' F=50 and pixel 10,10, UTMy = 10+0+100 = 110 and UTMx = 0+20+50 = 70. The northing
            ' still carries the hemisphere shift at this point.
            PtoAreaN.UTMy = PtoAreaN.posx * FixGPS.A + FixGPS.B * PtoAreaN.posy + FixGPS.C
            PtoAreaN.UTMx = PtoAreaN.posx * FixGPS.D + PtoAreaN.posy * FixGPS.E + FixGPS.F
            ' Removes the 10,000,000 shift added before the inverse step. This returns a northing
            ' on the same basis dame_utm produced, differing only by the pixel rounding.
            If (FixGPS.hemisferio_norte) Then
                PtoAreaN.UTMy = PtoAreaN.UTMy - 1000000 * 10
            End If

        ElseIf FixGPS.proyc.Equals("Lat/Lon") Then
            ' Unlike the UTM branch, the UTM values here come straight from the geographic point.
            ' They are not snapped to the rounded pixel, so posx/posy and UTMx/UTMy can differ by
            ' up to half a pixel.
            Dim denom, pixelx, pixely As Double
            denom = FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D

            pixelx = ((lat - FixGPS.C) * FixGPS.E - FixGPS.B * (lon - FixGPS.F))
            pixelx = pixelx / denom

            pixely = (FixGPS.A * (lon - FixGPS.F) - (lat - FixGPS.C) * FixGPS.D)
            pixely = pixely / denom
            PtoAreaN.posx = CInt(pixelx)
            PtoAreaN.posy = CInt(pixely)

            Dim geonuevo As geografica
            geonuevo = New geografica()
            Dim listageo As Lista_datum
            listageo = New Lista_datum()
            Dim dato As datum
            ' Integer locals start at 0 in VB, so with no name match the first datum in the list
            ' is used.
            Dim indice_datumArea As Integer
            Dim datumword As String
            datumword = FixGPS.datum
            For i = 0 To listageo.Lista.Length - 1
                dato = listageo.Lista(i)
                If dato.nombre_datum.Equals(datumword) Then
                    indice_datumArea = i
                    Exit For
                End If
            Next
            geonuevo.Datum = listageo.Lista(indice_datumArea)
            geonuevo.latitud = lat
            geonuevo.longitud = lon
            Dim utm As New utm
            ' dame_utm is called on the geografica directly, without the cartesian step the UTM
            ' branch goes through.
            utm = geonuevo.dame_utm(zonaArea)
            PtoAreaN.UTMx = utm.x
            PtoAreaN.UTMy = utm.y

        Else
            ' Any proyc other than UTM and Lat/Lon ends up here, including names that desgeoNMEA
            ' does not handle at all.
            Dim wpArea As New Waypoint
            wpArea.Latitud = lat
            wpArea.Longitud = lon
            wpArea = desgeoRUTS(wpArea, False)
            PtoAreaN.posx = wpArea.pixeles.X
            PtoAreaN.posy = wpArea.pixeles.Y
            Dim geoArea As New geografica
            geoArea.Datum = dame_datum()
            geoArea.latitud = lat
            geoArea.longitud = lon
            Dim utmArea As utm = geoArea.dame_utm(zonaArea)
            PtoAreaN.UTMx = utmArea.x
            PtoAreaN.UTMy = utmArea.y
        End If

        ' MsgBox is modal, so each picked point waits for the user to dismiss the box before it is
        ' stored and the area is recomputed.
        MsgBox("el utmx " & CStr(PtoAreaN.UTMx) & " el utmy " & CStr(PtoAreaN.UTMy))
        ' Calcula_Area runs after this append, so the new point is already in PtosArea when the
        ' area is recomputed.
        PtosArea.Add(PtoAreaN)

        Calcula_Area()


        Me.MapaGrande.Refresh()
    End Sub


    Public Sub desgeoNMEAPenul(ByVal lat As Double, ByVal lon As Double)

        Dim NewPVNMEA As Pixel_Valor
        Dim i As Integer
        NewPVNMEA = New Pixel_Valor()
        NewPVNMEA.latitud = lat
        NewPVNMEA.longitud = lon

        ' si el modo es UTM

        If FixGPS.proyc.Equals("UTM") Then

            '---
            Dim denominador As Double
            Dim cartgeocheck As cartesiana
            Dim cartgeocheckdogeo As cartesiana
            Dim cartgeocheckdoutm As cartesiana

            'variables de cambio de elipsoide
            Dim geo As geografica
            Dim geodogeo As geografica
            Dim geodoutm As geografica
            Dim listadatum As Lista_datum
            Dim indice_datum As Integer
            'Fin variables de cambio de elipsoide

            Dim pixelxcheck As Double
            Dim pixelycheck As Double

            Dim utmcheck As utm

            Dim datumword As String
            Dim datumnumber As datum
            '---

            cartgeocheck = New cartesiana
            cartgeocheckdogeo = New cartesiana

            geodogeo = New geografica
            geo = New geografica

            listadatum = New Lista_datum
            indice_datum = 0

            geodoutm = New geografica
            geodoutm.latitud = lat
            geodoutm.longitud = lon

            datumword = FixGPS.datum
            For i = 0 To listadatum.Lista.Length - 1
                datumnumber = listadatum.Lista(i)
                If datumnumber.nombre_datum.Equals(datumword) Then
                    indice_datum = i
                    Exit For
                End If
            Next

            geodogeo.latitud = lat
            geodogeo.longitud = lon
            geodogeo.altura = 0


            cartgeocheck = New cartesiana
            geodoutm.Datum = listadatum.Lista(indice_datum)
            cartgeocheck = geodoutm.dame_cartesiana()
            cartgeocheckdogeo = cartgeocheck
            cartgeocheckdoutm = cartgeocheckdogeo
            cartgeocheckdoutm.Datum = geodoutm.Datum

            ' Reads the zone from LbZona just as desgeoNMEA does, so both conversions for one fix
            ' share a zone unless the label changes between them.
            utmcheck = cartgeocheckdoutm.dame_utm(Integer.Parse(LbZona.Text))

            If (FixGPS.hemisferio_norte) Then
                utmcheck.y = utmcheck.y + 1000000 * 10
            End If
            '---
            denominador = FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D

            pixelxcheck = ((utmcheck.y - FixGPS.C) * FixGPS.E - FixGPS.B * (utmcheck.x - FixGPS.F))
            pixelxcheck = pixelxcheck / denominador

            pixelycheck = (FixGPS.A * (utmcheck.x - FixGPS.F) - (utmcheck.y - FixGPS.C) * FixGPS.D)
            pixelycheck = pixelycheck / denominador

            pixelxcheck = CInt(pixelxcheck)
            pixelycheck = CInt(pixelycheck)
            NewPVNMEA.pixeles = New System.Drawing.Point(pixelxcheck, pixelycheck)
            '---
            If PenultimoNMEA Is Nothing Then
                PenultimoNMEA = New Pixel_Valor()
                PenultimoNMEA.latitud = NewPVNMEA.latitud
                PenultimoNMEA.longitud = NewPVNMEA.longitud
                PenultimoNMEA.pixeles = NewPVNMEA.pixeles
                UltimoNMEA = NewPVNMEA
            Else
                ' PenultimoNMEA copies the previous fix's fields before UltimoNMEA is replaced.
                ' The order matters: swapping these steps would copy the new point instead.
                PenultimoNMEA = New Pixel_Valor()
                PenultimoNMEA.latitud = UltimoNMEA.latitud
                PenultimoNMEA.longitud = UltimoNMEA.longitud
                PenultimoNMEA.pixeles = UltimoNMEA.pixeles
                ' The extrapolated point stays in UltimoNMEA only until desgeoNMEA overwrites it
                ' with the real fix after this call returns.
                UltimoNMEA = NewPVNMEA
            End If

        ElseIf FixGPS.proyc.Equals("Lat/Lon") Then
            Dim denom, pixelx, pixely As Double
            denom = FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D

            pixelx = ((lat - FixGPS.C) * FixGPS.E - FixGPS.B * (lon - FixGPS.F))
            pixelx = pixelx / denom

            pixely = (FixGPS.A * (lon - FixGPS.F) - (lat - FixGPS.C) * FixGPS.D)
            pixely = pixely / denom

            NewPVNMEA.pixeles = New System.Drawing.Point(pixelx, pixely)

            ' In this projection, PenultimoNMEA always becomes the extrapolated point, whether or
            ' not it was set before, and UltimoNMEA is left unchanged.
            PenultimoNMEA = New Pixel_Valor()
            PenultimoNMEA.latitud = NewPVNMEA.latitud
            PenultimoNMEA.longitud = NewPVNMEA.longitud
            PenultimoNMEA.pixeles = NewPVNMEA.pixeles
        ElseIf FixGPS.proyc.Equals("OSGB") Then

            Dim cartgeocheck As cartesiana
            Dim cartgeocheckdogeo As cartesiana
            Dim cartgeocheckdoosgb As cartesiana

            cartgeocheck = New cartesiana()
            cartgeocheckdogeo = New cartesiana()

            Dim geocheck As geografica
            Dim geocheckdogeo As geografica
            Dim geocheckdooglb As geografica
            Dim listadatumcheck As Lista_datum

            Dim denominadorcheck As Double
            Dim pixelxcheck As Double
            Dim pixelycheck As Double
            Dim indice_datumOSGB As Integer

            Dim osgbcheck As osgb

            Dim datumword As String
            Dim datumnumber As datum

            geocheck = New geografica()
            geocheckdogeo = New geografica()

            listadatumcheck = New Lista_datum()
            indice_datumOSGB = 0

            geocheckdooglb = New geografica()
            geocheckdooglb.latitud = lat
            geocheckdooglb.longitud = lon

            datumword = FixGPS.datum
            For i = 0 To listadatumcheck.Lista.Length - 1
                datumnumber = listadatumcheck.Lista(i)
                If datumnumber.nombre_datum.Equals(datumword) Then
                    indice_datumOSGB = i
                    Exit For
                End If
            Next

            geocheckdogeo.latitud = lat
            geocheckdogeo.longitud = lon
            geocheckdogeo.altura = 0

            cartgeocheck = New cartesiana()
            geocheckdooglb.Datum = listadatumcheck.Lista(indice_datumOSGB)
            cartgeocheck = geocheckdooglb.dame_cartesiana()
            cartgeocheckdogeo = cartgeocheck
            cartgeocheckdoosgb = cartgeocheckdogeo
            cartgeocheckdoosgb.Datum = geocheckdooglb.Datum

            ' Uses the same FixGPS origin, offsets and scale factor as desgeoNMEA's OSGB branch,
            ' so the extrapolated point is projected consistently with the real fix.
            osgbcheck = cartgeocheckdoosgb.dame_osgb(FixGPS.longitud_origen, FixGPS.latitud_origen, _
                    FixGPS.falso_este, FixGPS.falso_norte, FixGPS.factor_escala)

            denominadorcheck = FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D

            pixelxcheck = ((osgbcheck.y - FixGPS.C) * FixGPS.E - FixGPS.B * (osgbcheck.x - FixGPS.F))
            pixelxcheck = pixelxcheck / denominadorcheck
            pixelycheck = (FixGPS.A * (osgbcheck.x - FixGPS.F) - (osgbcheck.y - FixGPS.C) * FixGPS.D)
            pixelycheck = pixelycheck / denominadorcheck

            NewPVNMEA.pixeles = New System.Drawing.Point(pixelxcheck, pixelycheck)

            ' Same rotation as the UTM branch: the previous fix moves to PenultimoNMEA and the new
            ' point goes into UltimoNMEA.
            If PenultimoNMEA Is Nothing Then
                PenultimoNMEA = New Pixel_Valor()
                PenultimoNMEA.latitud = NewPVNMEA.latitud
                PenultimoNMEA.longitud = NewPVNMEA.longitud
                PenultimoNMEA.pixeles = NewPVNMEA.pixeles
                UltimoNMEA = NewPVNMEA
            Else
                PenultimoNMEA = New Pixel_Valor()
                PenultimoNMEA.latitud = UltimoNMEA.latitud
                PenultimoNMEA.longitud = UltimoNMEA.longitud
                PenultimoNMEA.pixeles = UltimoNMEA.pixeles
                UltimoNMEA = NewPVNMEA
            End If

        ElseIf FixGPS.proyc.Equals("Mercator") Then

            Dim cartgeocheck As cartesiana
            Dim cartgeocheckdogeo As cartesiana
            Dim cartgeocheckdomerc As cartesiana

            cartgeocheck = New cartesiana()
            cartgeocheckdogeo = New cartesiana()

            Dim geocheck As geografica
            Dim geocheckdogeo As geografica
            Dim geocheckdomerc As geografica
            Dim listadatumcheck As Lista_datum

            Dim denominadorcheck As Double
            Dim pixelxcheck
            Dim pixelycheck
            Dim indice_datumMercator As Integer

            Dim mercatorcheck As mercator

            Dim datumword As String
            Dim datumnumber As datum

            geocheck = New geografica()
            geocheckdogeo = New geografica()

            listadatumcheck = New Lista_datum()
            indice_datumMercator = 0

            geocheckdomerc = New geografica()
            geocheckdomerc.latitud = lat
            geocheckdomerc.longitud = lon

            datumword = FixGPS.datum
            For i = 0 To listadatumcheck.Lista.Length - 1
                datumnumber = listadatumcheck.Lista(i)
                If datumnumber.nombre_datum.Equals(datumword) Then
                    indice_datumMercator = i
                    Exit For
                End If
            Next

            geocheckdogeo.latitud = lat
            geocheckdogeo.longitud = lon
            geocheckdogeo.altura = 0

            cartgeocheck = New cartesiana()
            geocheckdomerc.Datum = listadatumcheck.Lista(indice_datumMercator)
            cartgeocheck = geocheckdomerc.dame_cartesiana()
            cartgeocheckdogeo = cartgeocheck
            cartgeocheckdomerc = cartgeocheckdogeo
            cartgeocheckdomerc.Datum = geocheckdomerc.Datum

            ' No FixGPS parameters are passed, matching desgeoNMEA's Mercator branch.
            mercatorcheck = cartgeocheckdomerc.dame_mercator()

            denominadorcheck = FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D

            pixelxcheck = ((mercatorcheck.y - FixGPS.C) * FixGPS.E - FixGPS.B * (mercatorcheck.x - FixGPS.F))
            pixelxcheck = pixelxcheck / denominadorcheck
            pixelycheck = (FixGPS.A * (mercatorcheck.x - FixGPS.F) - (mercatorcheck.y - FixGPS.C) * FixGPS.D)
            pixelycheck = pixelycheck / denominadorcheck

            NewPVNMEA.pixeles = New System.Drawing.Point(pixelxcheck, pixelycheck)


            ' The rotation order is the same as in the other projected branches.
            If PenultimoNMEA Is Nothing Then
                PenultimoNMEA = New Pixel_Valor()
                PenultimoNMEA.latitud = NewPVNMEA.latitud
                PenultimoNMEA.longitud = NewPVNMEA.longitud
                PenultimoNMEA.pixeles = NewPVNMEA.pixeles
                UltimoNMEA = NewPVNMEA
            Else
                PenultimoNMEA = New Pixel_Valor()
                PenultimoNMEA.latitud = UltimoNMEA.latitud
                PenultimoNMEA.longitud = UltimoNMEA.longitud
                PenultimoNMEA.pixeles = UltimoNMEA.pixeles
                UltimoNMEA = NewPVNMEA
            End If

        ElseIf FixGPS.proyc.Equals("Lambert") Then
            Dim cartgeocheck As cartesiana
            Dim cartgeocheckdogeo As cartesiana
            Dim cartgeocheckdolambert As cartesiana

            cartgeocheck = New cartesiana()
            cartgeocheckdogeo = New cartesiana()

            Dim geocheck As geografica
            Dim geocheckdogeo As geografica
            Dim geocheckdolambert As geografica
            Dim listadatumcheck As Lista_datum

            Dim denominadorcheck As Double
            Dim pixelxcheck As Double
            Dim pixelycheck
            Dim indice_datumlambert As Integer

            Dim lambertcheck As lambert

            Dim datumword As String
            Dim datumnumber As datum

            geocheck = New geografica()
            geocheckdogeo = New geografica()

            listadatumcheck = New Lista_datum()
            indice_datumlambert = 0

            geocheckdolambert = New geografica()
            geocheckdolambert.latitud = lat
            geocheckdolambert.longitud = lon

            datumword = FixGPS.datum
            For i = 0 To listadatumcheck.Lista.Length - 1
                datumnumber = listadatumcheck.Lista(i)
                If datumnumber.nombre_datum.Equals(datumword) Then
                    indice_datumlambert = i
                    Exit For
                End If
            Next

            geocheckdogeo.latitud = lat
            geocheckdogeo.longitud = lon
            geocheckdogeo.altura = 0

            cartgeocheck = New cartesiana()
            geocheckdolambert.Datum = listadatumcheck.Lista(indice_datumlambert)
            cartgeocheck = geocheckdolambert.dame_cartesiana()
            cartgeocheckdogeo = cartgeocheck
            cartgeocheckdolambert = cartgeocheckdogeo
            cartgeocheckdolambert.Datum = geocheckdolambert.Datum

            ' Uses the same Lambert parameters as desgeoNMEA, so the extrapolated point lines up
            ' with the real track.
            lambertcheck = cartgeocheckdolambert.dame_lambert(FixGPS.longitud_origen, FixGPS.latitud_origen, _
                    FixGPS.falso_este, FixGPS.falso_norte, FixGPS.paralelo1, FixGPS.paralelo2)

            denominadorcheck = FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D

            pixelxcheck = ((lambertcheck.y - FixGPS.C) * FixGPS.E - FixGPS.B * (lambertcheck.x - FixGPS.F))
            pixelxcheck = pixelxcheck / denominadorcheck
            pixelycheck = (FixGPS.A * (lambertcheck.x - FixGPS.F) - (lambertcheck.y - FixGPS.C) * FixGPS.D)
            pixelycheck = pixelycheck / denominadorcheck

            NewPVNMEA.pixeles = New System.Drawing.Point(pixelxcheck, pixelycheck)
            If PenultimoNMEA Is Nothing Then
                PenultimoNMEA = New Pixel_Valor()
                PenultimoNMEA.latitud = NewPVNMEA.latitud
                PenultimoNMEA.longitud = NewPVNMEA.longitud
                PenultimoNMEA.pixeles = NewPVNMEA.pixeles
                UltimoNMEA = NewPVNMEA
            Else
                PenultimoNMEA = New Pixel_Valor()
                PenultimoNMEA.latitud = UltimoNMEA.latitud
                PenultimoNMEA.longitud = UltimoNMEA.longitud
                PenultimoNMEA.pixeles = UltimoNMEA.pixeles
                UltimoNMEA = NewPVNMEA
            End If

        End If

        ' Because this repaint runs before desgeoNMEA stores the real fix, the map is drawn once
        ' here and again when desgeoNMEA finishes.
        ModoNMEA = True
        Me.MapaGrande.Refresh()

    End Sub
End Class
