' Projects waypoints and tracks from latitude and longitude onto pixel positions of the loaded map
' image, and files new ones into the in-memory folder lists. Both routines branch on the
' projection name in FixGPS.proyc and turn the coordinates into that projection's planar values
' through the vitacora classes. They then invert the affine calibration held in FixGPS.A to
' FixGPS.F to get a pixel. desgeoWAYS shifts a waypoint to datum_mapa when its datum name differs
' from the LbDatum label, stores it in TodasCarpetas and repaints MapaGrande. desgeoTRACKS tags
' the track with the datum named by FixGPS.datum without shifting it, files new tracks into
' TodasCarpTr and returns the same Track it was given.
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'tracks captados e incluidos automáticamente

    Public Sub desgeoWAYS(ByVal Wp As Waypoint, ByVal carpeta As Integer, _
    ByVal posicion As Integer)
        Dim i As Integer


        Dim d As Double
        Dim pix_x As Double
        Dim pix_y As Double

        Dim gco As vitacora.cartesiana
        Dim ccs As vitacora.cartesiana

        Dim ico As New vitacora.geografica
        Dim iut As vitacora.utm
        Dim ilista As New vitacora.Lista_datum
        Dim ptUTM As Drawing.Point

        ' Each projection branch repeats the same sequence: datum shift, projection, inverse
        ' calibration, then filing. A change to one step must be copied into all five branches.
        If FixGPS.proyc.Equals("UTM") Then

            ico.latitud = Wp.Latitud
            ico.longitud = Wp.Longitud
            ico.altura = Wp.Altura
            ico.Datum = Wp.Datum
            ' The shift is skipped when the waypoint's datum name equals the label text. The
            ' target is always datum_mapa, so the label must name that same datum, or points
            ' already on the map datum get shifted again or foreign ones get missed.
            If LbDatum.Text.Equals(Wp.Datum.nombre_datum) Then
            Else
                gco = New vitacora.cartesiana
                gco = ico.dame_cartesiana
                gco.Datum = Wp.Datum
                ' The shift goes geographic to geocentric cartesian, changes datum there, and
                ' converts back to geographic. The Datum fields are reassigned after each step so
                ' the next conversion uses the right ellipsoid.
                gco.cambia_datum(datum_mapa)
                gco.Datum = datum_mapa
                ico = gco.dame_geografica
                ico.Datum = datum_mapa
            End If
            ' The UTM zone comes from the LbZona label text, so Integer.Parse throws
            ' FormatException if the label is empty or not a whole number.
            iut = ico.dame_utm(Integer.Parse(LbZona.Text))
            ' The northing gets a 10,000,000 offset when hemisferio_norte is set. The calibration
            ' below is linear, so A to F must have been fitted to northings carrying the same
            ' offset, or every point lands far off the image.
            If FixGPS.hemisferio_norte Then
                iut.y = iut.y + 10000000
            End If

            ' The calibration maps pixels to map units as Y = A*px + B*py + C and X = D*px + E*py
            ' + F, and these lines solve it by Cramer's rule. Example: A=0, B=-2, C=100, D=2, E=0,
            ' F=50 gives d=4, and Y=90, X=60 gives px=(0+20)/4=5 and py=(0+20)/4=5. A d of zero
            ' yields infinity or NaN, and the integer conversion then throws.
            d = ((FixGPS.A * FixGPS.E) - (FixGPS.B * FixGPS.D))
            pix_x = ((iut.y - FixGPS.C) * FixGPS.E - (FixGPS.B * (iut.x - FixGPS.F)))
            pix_x = pix_x / d
            pix_y = (FixGPS.A * (iut.x - FixGPS.F) - (iut.y - FixGPS.C) * FixGPS.D) / d
    
            ' CInt rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4. The Double variables
            ' keep those whole values for the Point constructor.
            pix_x = CInt(pix_x)
            pix_y = CInt(pix_y)

            Wp.pixeles = New System.Drawing.Point(pix_x, pix_y)
            ' A carpeta of -1 marks a new waypoint, which is appended to the first folder named
            ' exactly "Zallalia". If no such folder exists, the waypoint gets its pixel position
            ' but is filed nowhere.
            If carpeta = -1 Then
                For i = 0 To TodasCarpetas.Count - 1
                    If (CType(TodasCarpetas(i), CarpetasWp).Nombre.Equals("Zallalia")) Then
                        CType(TodasCarpetas(i), CarpetasWp).loswp.Add(Wp)
                        Exit For
                    End If
                Next i
            Else
                ' Removing and then inserting at the same index replaces the waypoint in place and
                ' keeps the order of the other entries. A posicion outside 0 to Count-1 throws
                ' before the list changes.
                CType(TodasCarpetas(carpeta), CarpetasWp).loswp.RemoveAt(posicion)
                CType(TodasCarpetas(carpeta), CarpetasWp).loswp.Insert(posicion, Wp)
            End If
        ElseIf FixGPS.proyc.Equals("Lat/Lon") Then

            ' In Lat/Lon maps, latitude plays the role of Y and longitude of X in the calibration,
            ' with no projection step.
            ico.latitud = Wp.Latitud
            ico.longitud = Wp.Longitud
            ico.altura = Wp.Altura
            ico.Datum = Wp.Datum
            If LbDatum.Text.Equals(Wp.Datum.nombre_datum) Then
            Else
                gco = New vitacora.cartesiana
                gco = ico.dame_cartesiana
                gco.Datum = Wp.Datum
                gco.cambia_datum(datum_mapa)
                gco.Datum = datum_mapa
                ico = gco.dame_geografica
                ico.Datum = datum_mapa
            End If

            d = ((FixGPS.A * FixGPS.E) - (FixGPS.B * FixGPS.D))
            pix_x = ((ico.latitud - FixGPS.C) * FixGPS.E - (FixGPS.B * (ico.longitud - FixGPS.F)))
            pix_x = pix_x / d
            pix_y = (FixGPS.A * (ico.longitud - FixGPS.F) - (ico.latitud - FixGPS.C) * FixGPS.D) / d

            ' The pixels are never passed through CInt here; the Double values are narrowed to
            ' Integer implicitly by the Point constructor with the same half-to-even rounding.
            Wp.pixeles = New System.Drawing.Point(pix_x, pix_y)
            If carpeta = -1 Then
                For i = 0 To TodasCarpetas.Count - 1
                    If (CType(TodasCarpetas(i), CarpetasWp).Nombre.Equals("Zallalia")) Then
                        CType(TodasCarpetas(i), CarpetasWp).loswp.Add(Wp)
                        Exit For
                    End If
                Next i
            Else
                CType(TodasCarpetas(carpeta), CarpetasWp).loswp.RemoveAt(posicion)
                CType(TodasCarpetas(carpeta), CarpetasWp).loswp.Insert(posicion, Wp)
            End If
        ElseIf FixGPS.proyc.Equals("OSGB") Then


            Dim que_zona As vitacora.osgb
            Dim hemis As String
            Dim ptOSGB As Drawing.Point

            ' OSGB uses the geographic point directly after the datum shift, with origin, false
            ' easting, false northing and scale factor taken from FixGPS.
            ico.latitud = Wp.Latitud
            ico.longitud = Wp.Longitud
            ico.altura = Wp.Altura
            ico.Datum = Wp.Datum
            If LbDatum.Text.Equals(Wp.Datum.nombre_datum) Then
            Else
                ' A modal box with the pre-shift latitude and longitude appears every time an OSGB
                ' waypoint needs a datum shift, and the routine waits until it is closed.
                MsgBox(ico.latitud & "  " & ico.longitud)
                gco = New vitacora.cartesiana
                gco = ico.dame_cartesiana
                gco.Datum = Wp.Datum
                gco.cambia_datum(datum_mapa)
                gco.Datum = datum_mapa
                ico = gco.dame_geografica
                ico.Datum = datum_mapa
            End If

            ' The resulting x is fed into the calibration as X and y as Y, the same pairing as
            ' easting and northing in the UTM branch.
            que_zona = ico.dame_osgb(FixGPS.longitud_origen, FixGPS.latitud_origen, _
                                FixGPS.falso_este, FixGPS.falso_norte, FixGPS.factor_escala)

            d = ((FixGPS.A * FixGPS.E) - (FixGPS.B * FixGPS.D))
            pix_x = ((que_zona.y - FixGPS.C) * FixGPS.E - (FixGPS.B * (que_zona.x - FixGPS.F)))
            pix_x = pix_x / d
            pix_y = (FixGPS.A * (que_zona.x - FixGPS.F) - (que_zona.y - FixGPS.C) * FixGPS.D) / d

            Wp.pixeles = New System.Drawing.Point(pix_x, pix_y)
            If carpeta = -1 Then
                For i = 0 To TodasCarpetas.Count - 1
                    If (CType(TodasCarpetas(i), CarpetasWp).Nombre.Equals("Zallalia")) Then
                        CType(TodasCarpetas(i), CarpetasWp).loswp.Add(Wp)
                        Exit For
                    End If
                Next i
            Else
                CType(TodasCarpetas(carpeta), CarpetasWp).loswp.RemoveAt(posicion)
                CType(TodasCarpetas(carpeta), CarpetasWp).loswp.Insert(posicion, Wp)
            End If
        ElseIf FixGPS.proyc.Equals("Mercator") Then

            Dim que_zona As vitacora.mercator
            ' pixX and pixY are Object, so the arithmetic below is late-bound on boxed Doubles;
            ' the CType to Integer later rounds them half to even.
            Dim pixX, pixY As Object
            Dim hemis As String

            ico.latitud = Wp.Latitud
            ico.longitud = Wp.Longitud
            ico.altura = Wp.Altura
            ico.Datum = Wp.Datum
            If LbDatum.Text.Equals(Wp.Datum.nombre_datum) Then
            Else
                gco = New vitacora.cartesiana
                gco = ico.dame_cartesiana
                gco.Datum = Wp.Datum
                gco.cambia_datum(datum_mapa)
                gco.Datum = datum_mapa
                ico = gco.dame_geografica
                ico.Datum = datum_mapa
            End If
            ' Mercator takes no parameters from FixGPS; the projection depends only on the shifted
            ' point.
            que_zona = ico.dame_mercator
            d = ((FixGPS.A * FixGPS.E) - (FixGPS.B * FixGPS.D))
            pixX = ((que_zona.y - FixGPS.C) * FixGPS.E - (FixGPS.B * (que_zona.x - FixGPS.F)))
            pixX = pixX / d
            pixY = (FixGPS.A * (que_zona.x - FixGPS.F) - (que_zona.y - FixGPS.C) * FixGPS.D) / d

            Wp.pixeles = New System.Drawing.Point(CType(pixX, Integer), CType(pixY, Integer))
            If carpeta = -1 Then
                For i = 0 To TodasCarpetas.Count - 1
                    If (CType(TodasCarpetas(i), CarpetasWp).Nombre.Equals("Zallalia")) Then
                        CType(TodasCarpetas(i), CarpetasWp).loswp.Add(Wp)
                        Exit For
                    End If
                Next i
            Else
                CType(TodasCarpetas(carpeta), CarpetasWp).loswp.RemoveAt(posicion)
                CType(TodasCarpetas(carpeta), CarpetasWp).loswp.Insert(posicion, Wp)
            End If
        ElseIf FixGPS.proyc.Equals("Lambert") Then

            Dim que_zona As vitacora.lambert
            Dim pixX, pixY As Object
            Dim hemis As String
            ' Lambert needs the two standard parallels from FixGPS in addition to origin and false
            ' offsets.
            ico.latitud = Wp.Latitud
            ico.longitud = Wp.Longitud
            ico.altura = Wp.Altura
            ico.Datum = Wp.Datum
            If LbDatum.Text.Equals(Wp.Datum.nombre_datum) Then
            Else
                gco = New vitacora.cartesiana
                gco = ico.dame_cartesiana
                gco.Datum = Wp.Datum
                gco.cambia_datum(datum_mapa)
                gco.Datum = datum_mapa
                ico = gco.dame_geografica
                ico.Datum = datum_mapa
            End If
            ' This is the conic projection of the already shifted point.
            que_zona = ico.dame_lambert(FixGPS.longitud_origen, FixGPS.latitud_origen, _
                            FixGPS.falso_este, FixGPS.falso_norte, FixGPS.paralelo1, _
                            FixGPS.paralelo2)
            d = ((FixGPS.A * FixGPS.E) - (FixGPS.B * FixGPS.D))
            pixX = ((que_zona.y - FixGPS.C) * FixGPS.E - (FixGPS.B * (que_zona.x - FixGPS.F)))
            pixX = pixX / d
            pixY = (FixGPS.A * (que_zona.x - FixGPS.F) - (que_zona.y - FixGPS.C) * FixGPS.D) / d

            Wp.pixeles = New Drawing.Point(CType(pixX, Integer), CType(pixY, Integer))
            If carpeta = -1 Then
                For i = 0 To TodasCarpetas.Count - 1
                    If (CType(TodasCarpetas(i), CarpetasWp).Nombre.Equals("Zallalia")) Then
                        CType(TodasCarpetas(i), CarpetasWp).loswp.Add(Wp)
                        Exit For
                    End If
                Next i
            Else
                CType(TodasCarpetas(carpeta), CarpetasWp).loswp.RemoveAt(posicion)
                CType(TodasCarpetas(carpeta), CarpetasWp).loswp.Insert(posicion, Wp)
            End If
        End If
        ' The repaint runs whatever branch was taken, including none, so the new pixel position
        ' shows at once.
        MapaGrande.Refresh()
    End Sub

    ''' <summary>
    ''' Computes Tr.pixeles for the current projection, optionally files the track, and returns the
    ''' same object it received. It never calls MapaGrande.Refresh, so callers repaint themselves.
    ''' </summary>
    Public Function desgeoTRACKS(ByVal Tr As Track, ByVal nuevo As Boolean) As Track
        Dim i, j As Integer


        Dim d As Double
        Dim pix_x As Double
        Dim pix_y As Double

        Dim cco As New vitacora.cartesiana
        Dim ccm As New vitacora.cartesiana
        Dim ccs As vitacora.cartesiana
        Dim gco As New vitacora.geografica
        Dim deri_gco As New vitacora.geografica
        Dim ico As New vitacora.geografica
        Dim iut As vitacora.utm
        Dim ilista As New vitacora.Lista_datum
        Dim ptUTM As Drawing.Point
        Dim cuala As Integer
        Dim img As String
        Dim mdatum As vitacora.datum
        Dim micarpeta As CarpetasTr

        ' Tracks are not datum-shifted; they are taken to already be in the datum named by
        ' FixGPS.datum and are projected from there.
        If FixGPS.proyc.Equals("UTM") Then

            cco = New vitacora.cartesiana
            ccm = New vitacora.cartesiana
            gco = New vitacora.geografica
            deri_gco = New vitacora.geografica
            ilista = New vitacora.Lista_datum
            cuala = 0
            ico = New vitacora.geografica
            ico.latitud = Tr.Latitud
            ico.longitud = Tr.Longitud
            img = FixGPS.datum
            ' The datum is found by exact name match against FixGPS.datum. If no entry matches,
            ' cuala stays 0 and the first datum in the list is used without any warning.
            For i = 0 To ilista.Lista.Length - 1
                mdatum = ilista.Lista(i)
                If mdatum.nombre_datum.Equals(img) Then
                    cuala = i
                    Exit For
                End If
            Next i

            deri_gco.latitud = Tr.Latitud
            deri_gco.longitud = Tr.Longitud
            deri_gco.altura = 0.0#
            ccs = New vitacora.cartesiana
            ' The track carries no height, so ico.altura keeps whatever a new geografica holds
            ' when it is converted to cartesian.
            ico.Datum = ilista.Lista(cuala)
            ccs = ico.dame_cartesiana
            cco = ccs
            cco.Datum = ico.Datum
            ' Unlike the waypoint path, UTM here is taken from the cartesian object; the zone
            ' still comes from LbZona and can throw the same FormatException.
            iut = cco.dame_utm(Integer.Parse(LbZona.Text))
            If FixGPS.hemisferio_norte Then
                iut.y = iut.y + 10000000
            End If

            ' This is the same inverse calibration as for waypoints; see the worked example in
            ' desgeoWAYS.
            d = ((FixGPS.A * FixGPS.E) - (FixGPS.B * FixGPS.D))
            pix_x = ((iut.y - FixGPS.C) * FixGPS.E - (FixGPS.B * (iut.x - FixGPS.F)))
            pix_x = pix_x / d
            pix_y = (FixGPS.A * (iut.x - FixGPS.F) - (iut.y - FixGPS.C) * FixGPS.D) / d

            pix_x = CInt(pix_x)
            pix_y = CInt(pix_y)

            Tr.pixeles = New Drawing.Point(pix_x, pix_y)
            ' Adds the track to every track list named CarpetaTracksActual inside every folder
            ' named "Zallalia". The loops do not stop at the first match, so duplicate names
            ' receive the same Track object more than once.
            If nuevo Then
                'añadimos el track a la carpeta acutal
                For i = 0 To TodasCarpTr.Count - 1
                    ' micarpeta is only a typed reference to the list element, so adding to its
                    ' lostr entries changes TodasCarpTr itself.
                    micarpeta = CType(TodasCarpTr(i), CarpetasTr)
                    If (micarpeta.Nombre.Equals("Zallalia")) Then
                        For j = 0 To micarpeta.lostr.Count - 1
                            If (CType(micarpeta.lostr(j), LosTracks).Nombre.Equals(CarpetaTracksActual)) Then
                                CType(micarpeta.lostr(j), LosTracks).ListaTrack.Add(Tr)

                            End If

                        Next
                    End If
                Next i
            End If

        ElseIf FixGPS.proyc.Equals("Lat/Lon") Then

            ' Lat/Lon tracks skip the datum lookup entirely: the raw latitude and longitude go
            ' straight into the calibration, and the Point constructor rounds the results
            ' implicitly.
            d = ((FixGPS.A * FixGPS.E) - (FixGPS.B * FixGPS.D))
            pix_x = ((Tr.Latitud - FixGPS.C) * FixGPS.E - (FixGPS.B * (Tr.Longitud - FixGPS.F)))
            pix_x = pix_x / d
            pix_y = (FixGPS.A * (Tr.Longitud - FixGPS.F) - (Tr.Latitud - FixGPS.C) * FixGPS.D) / d

            Tr.pixeles = New Drawing.Point(pix_x, pix_y)
            If nuevo Then
                'añadimos el track a la carpeta acutal
                For i = 0 To TodasCarpTr.Count - 1
                    ' This is the same filing rule as the UTM branch, written with repeated casts
                    ' instead of micarpeta.
                    If (CType(TodasCarpTr(i), CarpetasTr).Nombre.Equals("Zallalia")) Then
                        For j = 0 To CType(TodasCarpTr(i), CarpetasTr).lostr.Count - 1
                            If (CType(CType(TodasCarpTr(i), CarpetasTr).lostr(j), LosTracks).Nombre.Equals(CarpetaTracksActual)) Then
                                CType(CType(TodasCarpTr(i), CarpetasTr).lostr(j), LosTracks).ListaTrack.Add(Tr)

                            End If

                        Next
                    End If
                Next i
            End If
        ElseIf FixGPS.proyc.Equals("OSGB") Then

            ' The datum lookup and cartesian conversion are repeated per branch, so any change to
            ' them must be made in the UTM, OSGB, Mercator and Lambert branches alike.
            cco = New vitacora.cartesiana
            ccm = New vitacora.cartesiana
            gco = New vitacora.geografica
            deri_gco = New vitacora.geografica
            ilista = New vitacora.Lista_datum
            cuala = 0
            ico = New vitacora.geografica
            ico.latitud = Tr.Latitud
            ico.longitud = Tr.Longitud
            img = FixGPS.datum
            For i = 0 To ilista.Lista.Length - 1
                mdatum = ilista.Lista(i)
                If mdatum.nombre_datum.Equals(img) Then
                    cuala = i
                    Exit For
                End If
            Next i

            deri_gco.latitud = Tr.Latitud
            deri_gco.longitud = Tr.Longitud
            deri_gco.altura = 0.0#
            ccs = New vitacora.cartesiana
            ico.Datum = ilista.Lista(cuala)
            ccs = ico.dame_cartesiana
            cco = ccs
            cco.Datum = ico.Datum



            Dim que_zona As vitacora.osgb
            Dim hemis As String

            ' The OSGB projection is taken from the cartesian point, using the same FixGPS
            ' parameters as the waypoint path.
            que_zona = cco.dame_osgb(FixGPS.longitud_origen, FixGPS.latitud_origen, _
                                FixGPS.falso_este, FixGPS.falso_norte, FixGPS.factor_escala)
            d = ((FixGPS.A * FixGPS.E) - (FixGPS.B * FixGPS.D))
            pix_x = ((que_zona.y - FixGPS.C) * FixGPS.E - (FixGPS.B * (que_zona.x - FixGPS.F)))
            pix_x = pix_x / d
            pix_y = (FixGPS.A * (que_zona.x - FixGPS.F) - (que_zona.y - FixGPS.C) * FixGPS.D) / d

            Tr.pixeles = New System.Drawing.Point(pix_x, pix_y)
            If nuevo Then
                'añadimos el track a la carpeta acutal
                For i = 0 To TodasCarpTr.Count - 1
                    micarpeta = CType(TodasCarpTr(i), CarpetasTr)
                    If (micarpeta.Nombre.Equals("Zallalia")) Then
                        For j = 0 To micarpeta.lostr.Count - 1
                            If (CType(micarpeta.lostr(j), LosTracks).Nombre.Equals(CarpetaTracksActual)) Then
                                CType(micarpeta.lostr(j), LosTracks).ListaTrack.Add(Tr)
                            End If

                        Next
                    End If
                Next i
            End If
        ElseIf FixGPS.proyc.Equals("Mercator") Then

            cco = New vitacora.cartesiana
            ccm = New vitacora.cartesiana
            gco = New vitacora.geografica
            deri_gco = New vitacora.geografica
            ilista = New vitacora.Lista_datum
            cuala = 0
            ico = New vitacora.geografica
            ico.latitud = Tr.Latitud
            ico.longitud = Tr.Longitud
            img = FixGPS.datum
            For i = 0 To ilista.Lista.Length - 1
                mdatum = ilista.Lista(i)
                If mdatum.nombre_datum.Equals(img) Then
                    cuala = i
                    Exit For
                End If
            Next i

            deri_gco.latitud = Tr.Latitud
            deri_gco.longitud = Tr.Longitud
            deri_gco.altura = 0.0#
            ccs = New vitacora.cartesiana
            ico.Datum = ilista.Lista(cuala)
            ccs = ico.dame_cartesiana
            cco = ccs
            cco.Datum = ico.Datum
            Dim que_zona As vitacora.mercator
            Dim pixX, pixY As Object
            Dim hemis As String
            ' The Mercator projection is taken from the cartesian point; pixX and pixY are Object
            ' and are rounded by CType when the Point is built.
            que_zona = cco.dame_mercator
            d = ((FixGPS.A * FixGPS.E) - (FixGPS.B * FixGPS.D))
            pixX = ((que_zona.y - FixGPS.C) * FixGPS.E - (FixGPS.B * (que_zona.x - FixGPS.F)))
            pixX = pixX / d
            pixY = (FixGPS.A * (que_zona.x - FixGPS.F) - (que_zona.y - FixGPS.C) * FixGPS.D) / d

            Tr.pixeles = New System.Drawing.Point(CType(pixX, Integer), CType(pixY, Integer))
            If nuevo Then
                'añadimos el track a la carpeta acutal
                For i = 0 To TodasCarpTr.Count - 1
                    micarpeta = CType(TodasCarpTr(i), CarpetasTr)
                    If (micarpeta.Nombre.Equals("Zallalia")) Then
                        For j = 0 To micarpeta.lostr.Count - 1
                            If (CType(micarpeta.lostr(j), LosTracks).Nombre.Equals(CarpetaTracksActual)) Then
                                CType(micarpeta.lostr(j), LosTracks).ListaTrack.Add(Tr)
                            End If

                        Next
                    End If
                Next i
            End If
        ElseIf FixGPS.proyc.Equals("Lambert") Then

            Dim que_zona As vitacora.lambert
            Dim pixX, pixY As Object
            cco = New vitacora.cartesiana
            ccm = New vitacora.cartesiana
            gco = New vitacora.geografica
            deri_gco = New vitacora.geografica
            ilista = New vitacora.Lista_datum
            cuala = 0
            ico = New vitacora.geografica
            ico.latitud = Tr.Latitud
            ico.longitud = Tr.Longitud
            img = FixGPS.datum
            For i = 0 To ilista.Lista.Length - 1
                mdatum = ilista.Lista(i)
                If mdatum.nombre_datum.Equals(img) Then
                    cuala = i
                    Exit For
                End If
            Next i

            deri_gco.latitud = Tr.Latitud
            deri_gco.longitud = Tr.Longitud
            deri_gco.altura = 0.0#
            ccs = New vitacora.cartesiana
            ico.Datum = ilista.Lista(cuala)
            ccs = ico.dame_cartesiana
            cco = ccs
            cco.Datum = ico.Datum

            ' The Lambert projection is taken from the cartesian point with both standard
            ' parallels. The x and y are then paired with F and C exactly as in the other
            ' branches.
            que_zona = cco.dame_lambert(FixGPS.longitud_origen, FixGPS.latitud_origen, _
                            FixGPS.falso_este, FixGPS.falso_norte, FixGPS.paralelo1, _
                            FixGPS.paralelo2)
            d = ((FixGPS.A * FixGPS.E) - (FixGPS.B * FixGPS.D))
            pixX = ((que_zona.y - FixGPS.C) * FixGPS.E - (FixGPS.B * (que_zona.x - FixGPS.F)))
            pixX = pixX / d
            pixY = (FixGPS.A * (que_zona.x - FixGPS.F) - (que_zona.y - FixGPS.C) * FixGPS.D) / d

            Tr.pixeles = New Drawing.Point(CType(pixX, Integer), CType(pixY, Integer))

            If nuevo Then
                'añadimos el track a la carpeta acutal
                For i = 0 To TodasCarpTr.Count - 1
                    micarpeta = CType(TodasCarpTr(i), CarpetasTr)
                    If (micarpeta.Nombre.Equals("Zallalia")) Then
                        For j = 0 To micarpeta.lostr.Count - 1
                            If (CType(micarpeta.lostr(j), LosTracks).Nombre.Equals(CarpetaTracksActual)) Then
                                CType(micarpeta.lostr(j), LosTracks).ListaTrack.Add(Tr)
                            End If

                        Next
                    End If
                Next i
            End If
           
        End If
        ' Tr is returned whether or not any branch matched. For an unknown projection name,
        ' pixeles keeps its previous value and the track is not filed.
        Return Tr
    End Function

    
End Class
