' Calibrates a map image from two to six reference points and saves the calibration as a .gps map
' file. Each point pairs a pixel position with either degrees and minutes or a UTM position.
' guardatodo reads these from the form's text and combo boxes and validates them. It brings all
' UTM points into one common zone, then fits a linear pixel-to-coordinate transform. It evaluates
' that transform at the four image corners and hands everything to FicheroGPS.creamapa. It depends
' on form state: the class field numptos, the datum list lista, the Combo_Datum selection and the
' image loaded in PBMapa, which must be present before saving.
Option Strict Off
Option Explicit On

Partial Public Class FrameGeorr
    Inherits System.Windows.Forms.Form

#Region "Archivos INI"
    ''' <summary>
    ''' Runs as one pass: count points, convert coordinates, fit the transform, ask for a file name,
    ''' write it and close the form. Every input problem it detects shows a message and leaves
    ''' through Exit Sub with the form still open. Nothing is written in that case. The form closes
    ''' only after the save dialog has been shown, whether or not the user confirmed it.
    ''' </summary>
    Private Sub guardatodo()
        ' dar_en_n, dar_en_m and dar_en_b are the latitude (or northing) coefficients: value =
        ' n·pixelX + m·pixelY + b.
        Dim dar_en_n, dar_en_m, dar_en_b As Double
        Dim dar_en_datum As Integer
        ' The longitude (or easting) coefficients follow the same shape: value =
        ' cordenada_x_dos·pixelX + cordenada_x_tres·pixelY + cordenada_y_dos.
        Dim cordenada_x_dos, cordenada_x_tres, cordenada_y_dos As Double
        Dim datum As vitacora.datum
        Dim ficherogps As FicheroGPS

        ' ventana flotante para almacenar las coordenada

        Dim guardatodo2 As System.Windows.Forms.SaveFileDialog
        ' latminN holds point N's latitude in decimal degrees, or its northing in UTM mode, and
        ' lontN its longitude or easting. Slots 3 to 6 start at zero, so unused points add nothing
        ' to the sums in the least-squares fit below.
        Dim latmin1 As Double
        Dim latmin2 As Double
        Dim latmin3 As Double = 0
        Dim latmin4 As Double = 0
        Dim latmin5, latmin6, lont1, lont2 As Double
        Dim lont3 As Double = 0
        Dim lont4 As Double = 0
        latmin5 = 0
        Dim lont5 As Double = 0
        latmin6 = 0
        Dim lont6 As Double = 0

        If TBX1.Text.Equals("") Or TBX2.Text.Equals("") Or TBY1.Text.Equals("") Or TBY2.Text.Equals("") Then
            MsgBox("Deben existir al menos dos putos para poder calibrar el mapa", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End If
        ' These parses run outside any Try, so a non-numeric pixel entry raises FormatException
        ' out of this method, and BtGuardar_Click gives the number message.
        Dim punto_x1 As Integer = Integer.Parse(TBX1.Text)
        Dim punto_y1 As Integer = Integer.Parse(TBY1.Text)
        Dim punto_x2 As Integer = Integer.Parse(TBX2.Text)
        Dim punto_y2 As Integer = Integer.Parse(TBY2.Text)
        ' Pixel values of unused points keep their default of zero, which the fit relies on to
        ' leave those slots out of every sum.
        Dim punto_x3, punto_x4, punto_x5, punto_x6 As Integer
        Dim punto_y3, punto_y4, punto_y5, punto_y6 As Integer

        ' The count stops at the first empty pair, so if point 4 is empty, a filled point 5 is
        ' ignored and numptos is 3. Only the pixel boxes decide the count; the coordinate boxes of
        ' each counted point are then parsed unconditionally. numptos is a class field, not a
        ' local, so the count remains on the form after this call.
        If TBX3.Text.Equals("") Or TBY3.Text.Equals("") Then
            numptos = 2
        Else
            If TBX4.Text.Equals("") Or TBY4.Text.Equals("") Then
                numptos = 3
                punto_x3 = Integer.Parse(TBX3.Text)
                punto_y3 = Integer.Parse(TBY3.Text)
            Else
                If TBX5.Text.Equals("") Or TBY5.Text.Equals("") Then
                    punto_x3 = Integer.Parse(TBX3.Text)
                    punto_y3 = Integer.Parse(TBY3.Text)
                    punto_x4 = Integer.Parse(TBX4.Text)
                    punto_y4 = Integer.Parse(TBY4.Text)
                    numptos = 4
                Else
                    If TBX6.Text.Equals("") Or TBY6.Text.Equals("") Then
                        punto_x3 = Integer.Parse(TBX3.Text)
                        punto_y3 = Integer.Parse(TBY3.Text)
                        punto_x4 = Integer.Parse(TBX4.Text)
                        punto_y4 = Integer.Parse(TBY4.Text)
                        punto_x5 = Integer.Parse(TBX5.Text)
                        punto_y5 = Integer.Parse(TBY5.Text)
                        numptos = 5
                    Else
                        punto_x3 = Integer.Parse(TBX3.Text)
                        punto_y3 = Integer.Parse(TBY3.Text)
                        punto_x4 = Integer.Parse(TBX4.Text)
                        punto_y4 = Integer.Parse(TBY4.Text)
                        punto_x5 = Integer.Parse(TBX5.Text)
                        punto_y5 = Integer.Parse(TBY5.Text)
                        punto_x6 = Integer.Parse(TBX6.Text)
                        punto_y6 = Integer.Parse(TBY6.Text)
                        numptos = 6
                    End If
                End If
            End If
        End If

        ' Zones of points beyond numptos stay 0. zona_j receives the common zone in UTM mode and
        ' keeps its default 0 in degree mode.
        Dim zona1, zona2, zona3, zona4, zona5, zona6, zona_j As Integer

        If RBLatLon.Checked Then
            ' Dividing minutes by 0.6 and then by 100 equals dividing by 60. For example, 40
            ' degrees 30 minutes gives 30 / 0.6 / 100 + 40 = 40.5. The second combo entry negates
            ' the whole value.
            latmin1 = Double.Parse(TBLatMin1.Text) / 0.6 / 100 + Double.Parse(TBLatGr1.Text)
            If CBLat1.SelectedIndex = 1 Then latmin1 = -latmin1

            latmin2 = Double.Parse(TBLatMin2.Text) / 0.6 / 100 + Double.Parse(TBLatGr2.Text)

            If CBLat2.SelectedIndex = 1 Then latmin2 = -latmin2

            lont1 = Double.Parse(TBLonMin1.Text) / 0.6 / 100 + Double.Parse(TBLonGr1.Text)

            If CBLon1.SelectedIndex = 1 Then lont1 = -lont1

            lont2 = Double.Parse(TBLonMin2.Text) / 0.6 / 100 + Double.Parse(TBLonGr2.Text)

            If CBLon2.SelectedIndex = 1 Then lont2 = -lont2

            ' Points beyond the first two are converted only when they were counted, so their
            ' slots otherwise stay at zero.
            If numptos > 2 Then
                latmin3 = Double.Parse(TBLatMin3.Text) / 0.6 / 100 + Double.Parse(TBLatGr3.Text)

                If CBLat3.SelectedIndex = 1 Then latmin3 = -latmin3

                lont3 = Double.Parse(TBLonMin3.Text) / 0.6 / 100 + Double.Parse(TBLonGr3.Text)

                If CBLon3.SelectedIndex = 1 Then lont3 = -lont3
            End If
            If numptos > 3 Then
                latmin4 = Double.Parse(TBLatMin4.Text) / 0.6 / 100 + Double.Parse(TBLatGr4.Text)

                If CBLat4.SelectedIndex = 1 Then latmin4 = -latmin4

                lont4 = Double.Parse(TBLonMin4.Text) / 0.6 / 100 + Double.Parse(TBLonGr4.Text)

                If CBLon4.SelectedIndex = 1 Then lont4 = -lont4
            End If
            If numptos > 4 Then
                latmin5 = Double.Parse(TBLatMin5.Text) / 0.6 / 100 + Double.Parse(TBLatGr5.Text)

                If CBLat5.SelectedIndex = 1 Then latmin5 = -latmin5

                lont5 = Double.Parse(TBLonMin5.Text) / 0.6 / 100 + Double.Parse(TBLonGr5.Text)

                If CBLon5.SelectedIndex = 1 Then lont5 = -lont5
            End If
            If numptos > 5 Then
                latmin6 = Double.Parse(TBLatMin6.Text) / 0.6 / 100 + Double.Parse(TBLatGr6.Text)

                If CBLat6.SelectedIndex = 1 Then latmin6 = -latmin6

                lont6 = Double.Parse(TBLonMin6.Text) / 0.6 / 100 + Double.Parse(TBLonGr6.Text)

                If CBLon6.SelectedIndex = 1 Then lont6 = -lont6
            End If

            ' Range checks run on the raw text fields after the conversion above. Degrees must lie
            ' in 0..90 for latitude and 0..180 for longitude, and minutes in 0..60 inclusive.
            ' Negative entries are rejected because the sign comes only from the combo boxes.
            Try
                ' compruebo si las coordenadas estan bien
                Dim dato As Double
                ' numptos is at least 2 by this point, so the checks for the first two points
                ' always run.
                If numptos > 1 Then
                    dato = Double.Parse(TBLatGr1.Text)
                    If dato < 0 Or dato > 90 Then
                        MsgBox("Fallo en las coordenadas (Grados) del primer punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                    dato = Double.Parse(TBLatGr2.Text)

                    If dato < 0 Or dato > 90 Then
                        MsgBox("Fallo en las coordenadas (Grados) del segundo punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If

                    dato = Double.Parse(TBLatMin1.Text)
                    If dato < 0 Or dato > 60 Then
                        MsgBox("Fallo en las coordenadas (Minutos) del primer punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If


                    dato = Double.Parse(TBLatMin2.Text)
                    If dato < 0 Or dato > 60 Then
                        MsgBox("Fallo en las coordenadas (Minutos) del segundo punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                    dato = Double.Parse(TBLonMin1.Text)
                    If dato < 0 Or dato > 60 Then
                        MsgBox("Fallo en las coordenadas (Minutos) del primer punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                    dato = Double.Parse(TBLonMin2.Text)
                    If dato < 0 Or dato > 60 Then
                        MsgBox("Fallo en las coordenadas (Minutos) del segundo punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                    dato = Double.Parse(TBLonGr1.Text)
                    If dato < 0 Or dato > 180 Then
                        MsgBox("Fallo en las coordenadas (Grados) del primer punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                    dato = Double.Parse(TBLonGr2.Text)
                    If dato < 0 Or dato > 180 Then
                        MsgBox("Fallo en las coordenadas (Grados) del segundo punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                End If
                If numptos > 2 Then
                    dato = Double.Parse(TBLatGr3.Text)

                    If dato < 0 Or dato > 90 Then
                        MsgBox("Fallo en las coordenadas (Grados) del tercer punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If

                    dato = Double.Parse(TBLonGr3.Text)
                    If dato < 0 Or dato > 180 Then
                        MsgBox("Fallo en las coordenadas (Grados) del tercer punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If

                    dato = Double.Parse(TBLonMin3.Text)
                    If dato < 0 Or dato > 60 Then
                        MsgBox("Fallo en las coordenadas (Minutos) del tercer punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If

                    dato = Double.Parse(TBLatMin3.Text)
                    If dato < 0 Or dato > 60 Then
                        MsgBox("Fallo en las coordenadas (Minutos) del tercer punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                End If
                If numptos > 3 Then
                    dato = Double.Parse(TBLatGr4.Text)
                    If dato < 0 Or dato > 90 Then
                        MsgBox("Fallo en las coordenadas (Grados) del cuarto punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                    dato = Double.Parse(TBLonGr4.Text)
                    If dato < 0 Or dato > 180 Then
                        MsgBox("Fallo en las coordenadas (Grados) del cuarto punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If

                    dato = Double.Parse(TBLonMin4.Text)
                    If dato < 0 Or dato > 60 Then
                        MsgBox("Fallo en las coordenadas (Grados) del cuarto punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If

                    dato = Double.Parse(TBLatMin4.Text)
                    If dato < 0 Or dato > 60 Then
                        MsgBox("Fallo en las coordenadas (Grados) del cuarto punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                End If
                If numptos > 4 Then
                    dato = Double.Parse(TBLatGr5.Text)
                    If dato < 0 Or dato > 90 Then
                        MsgBox("Fallo en las coordenadas (Grados) del quinto punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If

                    dato = Double.Parse(TBLonGr5.Text)
                    If dato < 0 Or dato > 180 Then
                        MsgBox("Fallo en las coordenadas (Grados) del quinto punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If

                    dato = Double.Parse(TBLonMin5.Text)
                    If dato < 0 Or dato > 60 Then
                        MsgBox("Fallo en las coordenadas (Grados) del quinto punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If

                    dato = Double.Parse(TBLatMin5.Text)
                    If dato < 0 Or dato > 60 Then
                        MsgBox("Fallo en las coordenadas (Grados) del quinto punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                End If
                If numptos > 5 Then
                    dato = Double.Parse(TBLatGr6.Text)
                    If dato < 0 Or dato > 90 Then
                        MsgBox("Fallo en las coordenadas (Grados) del sexto punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                    dato = Double.Parse(TBLonGr6.Text)
                    If dato < 0 Or dato > 180 Then
                        MsgBox("Fallo en las coordenadas (Grados) del sexto punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If

                    dato = Double.Parse(TBLonMin6.Text)
                    If dato < 0 Or dato > 60 Then
                        MsgBox("Fallo en las coordenadas (Grados) del sexto punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                    dato = Double.Parse(TBLatMin6.Text)
                    If dato < 0 Or dato > 60 Then
                        MsgBox("Fallo en las coordenadas (Grados) del sexto punto ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                End If

            Catch ex As FormatException
                ' Only parses inside this Try reach this handler. The method then stops without
                ' writing a file and leaves the form open.
                MsgBox("Error en la escritura de algún número, por favor compruebe todos los puntos ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                Exit Sub
            End Try
        Else

            'compruebo si se ha introducido la zona y la cretea si hay que hacerlo
            If TBZona1.Text = "" Or TBZona2.Text = "" Then
                MsgBox("Debe elegir zona en los puntos utm ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                Exit Sub
            End If

            ' These zone parses are outside any Try, so a non-numeric zone raises FormatException
            ' out of the method in the same way as the pixel parses.
            zona1 = Integer.Parse(TBZona1.Text)
            zona2 = Integer.Parse(TBZona2.Text)
            If numptos > 2 Then
                If TBZona3.Text = "" Then
                    MsgBox("Debe elegir zona en los puntos utm ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                    Exit Sub
                End If
                zona3 = Integer.Parse(TBZona3.Text)
            End If
            If numptos > 3 Then
                If TBZona4.Text = "" Then
                    MsgBox("Debe elegir zona en los puntos utm ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                    Exit Sub
                End If
                zona4 = Integer.Parse(TBZona4.Text)
            End If
            If numptos > 4 Then
                If TBZona5.Text = "" Then
                    MsgBox("Debe elegir zona en los puntos utm ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                    Exit Sub
                End If
                zona5 = Integer.Parse(TBZona5.Text)
            End If
            If numptos > 5 Then
                If TBZona6.Text = "" Then
                    MsgBox("Debe elegir zona en los puntos utm ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
                    Exit Sub
                End If
                zona6 = Integer.Parse(TBZona6.Text)
            End If

            ' igualesN counts how many later points share point N's zone. The zone with the
            ' highest count becomes the single zone into which every point is projected.
            Dim iguales1, iguales2, iguales3, iguales4, iguales5 As Short
            iguales1 = 0
            iguales2 = 0
            iguales3 = 0
            iguales4 = 0
            iguales5 = 0

            ' Zones 1 and 2 are always parsed and need no guard. The `<> 0` guard on slots 3 to 5
            ' stops two unused zero slots from counting as a match with each other.
            If zona1 = zona2 Then iguales1 = iguales1 + 1
            If zona1 = zona3 Then iguales1 = iguales1 + 1
            If zona1 = zona4 Then iguales1 = iguales1 + 1
            If zona1 = zona5 Then iguales1 = iguales1 + 1
            If zona1 = zona6 Then iguales1 = iguales1 + 1
            If zona2 = zona3 Then iguales2 = iguales2 + 1
            If zona2 = zona4 Then iguales2 = iguales2 + 1
            If zona2 = zona5 Then iguales2 = iguales2 + 1
            If zona2 = zona6 Then iguales2 = iguales2 + 1
            If zona3 = zona4 And zona3 <> 0 Then iguales3 = iguales3 + 1
            If zona3 = zona5 And zona3 <> 0 Then iguales3 = iguales3 + 1
            If zona3 = zona6 And zona3 <> 0 Then iguales3 = iguales3 + 1
            If zona4 = zona5 And zona4 <> 0 Then iguales4 = iguales4 + 1
            If zona4 = zona6 And zona4 <> 0 Then iguales4 = iguales4 + 1
            If zona5 = zona6 And zona5 <> 0 Then iguales5 = iguales5 + 1


            ' Each test needs a strictly greater count, so ties fall through to later points. For
            ' example, zones 30, 31, 31 give iguales1 = 0 and iguales2 = 1, so zone 31 is chosen.
            If iguales1 > iguales2 And iguales1 > iguales3 And iguales1 > iguales4 And iguales1 > iguales5 Then
                zona_j = zona1
            ElseIf iguales2 > iguales3 And iguales2 > iguales4 And iguales2 > iguales5 Then
                zona_j = zona2
            ElseIf iguales3 > iguales4 And iguales3 > iguales5 Then
                zona_j = zona3
            ElseIf iguales4 > iguales5 Then
                zona_j = zona4
            Else
                zona_j = zona5
            End If
            ' When no count wins, the else branch picks zona5, which is 0 if point 5 is unused.
            ' For example, two points in zones 30 and 31 give all counts 0, then zona5 = 0, so
            ' zona_j falls back to zone 30 from the first point.
            If zona_j = 0 Then
                zona_j = zona1
            End If

            ' From here on latminN holds a northing and lontN an easting, all expressed in zona_j,
            ' so the fit works on one planar grid.
            If numptos > 1 Then

                ' A point already in the common zone is taken as typed. The first combo entry adds
                ' 10,000,000 to the northing, so 4,480,000 is stored as 14,480,000.
                If Integer.Parse(TBZona1.Text) = zona_j Then
                    If CBUtm1.SelectedIndex = 0 Then
                        latmin1 = CDbl(TBUTMY1.Text) + 10000000
                    Else
                        latmin1 = CDbl(TBUTMY1.Text)
                    End If
                    lont1 = CDbl(TBUTMX1.Text)
                Else
                    ' A point in another zone makes a round trip: UTM to geographic in its own
                    ' zone, then back to UTM in zona_j. The datum is set on both objects before
                    ' each conversion. The 10,000,000 is added when the result's norte is True, so
                    ' reprojected points carry the same offset as typed ones.
                    Dim utm_p12 As New vitacora.utm
                    Dim geo_p12 As vitacora.geografica
                    If CBUtm1.SelectedIndex = 0 Then
                        utm_p12.norte = True
                    Else
                        utm_p12.norte = False
                    End If
                    utm_p12.Datum = lista.Lista(Combo_Datum.SelectedIndex)
                    utm_p12.x = Double.Parse(TBUTMX1.Text)
                    utm_p12.y = Double.Parse(TBUTMY1.Text)
                    utm_p12.zona = Integer.Parse(TBZona1.Text)
                    geo_p12 = utm_p12.dame_geografica
                    geo_p12.Datum = lista.Lista(Combo_Datum.SelectedIndex)
                    utm_p12 = geo_p12.dame_utm(zona_j)
                    If utm_p12.norte = True Then
                        utm_p12.y = utm_p12.y + 10000000
                    End If
                    latmin1 = utm_p12.y
                    lont1 = utm_p12.x
                End If

                ' Same treatment as point 1: used directly when already in zona_j, otherwise
                ' reprojected into it.
                If Integer.Parse(TBZona2.Text) = zona_j Then
                    If CBUtm2.SelectedIndex = 0 Then
                        latmin2 = CDbl(TBUTMY2.Text) + 10000000
                    Else
                        latmin2 = CDbl(TBUTMY2.Text)
                    End If
                    lont2 = CDbl(TBUTMX2.Text)
                Else
                    Dim utm_p12 As New vitacora.utm
                    Dim geo_p12 As vitacora.geografica
                    If CBUtm2.SelectedIndex = 0 Then
                        utm_p12.norte = True
                    Else
                        utm_p12.norte = False
                    End If
                    utm_p12.Datum = lista.Lista(Combo_Datum.SelectedIndex)
                    utm_p12.x = Double.Parse(TBUTMX2.Text)
                    utm_p12.y = Double.Parse(TBUTMY2.Text)
                    utm_p12.zona = Integer.Parse(TBZona2.Text)
                    geo_p12 = utm_p12.dame_geografica
                    geo_p12.Datum = lista.Lista(Combo_Datum.SelectedIndex)
                    utm_p12 = geo_p12.dame_utm(zona_j)
                    If utm_p12.norte = True Then
                        utm_p12.y = utm_p12.y + 10000000
                    End If
                    latmin2 = utm_p12.y
                    lont2 = utm_p12.x
                End If

                ' Points 3 to 6 repeat the same choice between direct use and reprojection, each
                ' only when it was counted.
                If numptos > 2 Then
                    If Integer.Parse(TBZona3.Text) = zona_j Then
                        If CBUtm3.SelectedIndex = 0 Then
                            latmin3 = CDbl(TBUTMY3.Text) + 10000000
                        Else
                            latmin3 = CDbl(TBUTMY3.Text)
                        End If
                        lont3 = CDbl(TBUTMX3.Text)
                    Else
                        Dim utm_p12 As New vitacora.utm
                        Dim geo_p12 As vitacora.geografica
                        If CBUtm3.SelectedIndex = 0 Then
                            utm_p12.norte = True
                        Else
                            utm_p12.norte = False
                        End If
                        utm_p12.Datum = lista.Lista(Combo_Datum.SelectedIndex)
                        utm_p12.x = Double.Parse(TBUTMX3.Text)
                        utm_p12.y = Double.Parse(TBUTMY3.Text)
                        utm_p12.zona = Integer.Parse(TBZona3.Text)
                        geo_p12 = utm_p12.dame_geografica
                        geo_p12.Datum = lista.Lista(Combo_Datum.SelectedIndex)
                        utm_p12 = geo_p12.dame_utm(zona_j)
                        If utm_p12.norte = True Then
                            utm_p12.y = utm_p12.y + 10000000
                        End If
                        latmin3 = utm_p12.y
                        lont3 = utm_p12.x
                    End If
                End If
                If numptos > 3 Then
                    If Integer.Parse(TBZona4.Text) = zona_j Then
                        If CBUtm4.SelectedIndex = 0 Then
                            latmin4 = CDbl(TBUTMY4.Text) + 10000000
                        Else
                            latmin4 = CDbl(TBUTMY4.Text)
                        End If
                        lont4 = CDbl(TBUTMX4.Text)
                    Else
                        Dim utm_p12 As New vitacora.utm
                        Dim geo_p12 As vitacora.geografica
                        If CBUtm4.SelectedIndex = 0 Then
                            utm_p12.norte = True
                        Else
                            utm_p12.norte = False
                        End If
                        utm_p12.Datum = lista.Lista(Combo_Datum.SelectedIndex)
                        utm_p12.x = Double.Parse(TBUTMX4.Text)
                        utm_p12.y = Double.Parse(TBUTMY4.Text)
                        utm_p12.zona = Integer.Parse(TBZona4.Text)
                        geo_p12 = utm_p12.dame_geografica
                        geo_p12.Datum = lista.Lista(Combo_Datum.SelectedIndex)
                        utm_p12 = geo_p12.dame_utm(zona_j)
                        If utm_p12.norte = True Then
                            utm_p12.y = utm_p12.y + 10000000
                        End If
                        latmin4 = utm_p12.y
                        lont4 = utm_p12.x
                    End If
                End If
                If numptos > 4 Then
                    If Integer.Parse(TBZona5.Text) = zona_j Then
                        If CBUtm5.SelectedIndex = 0 Then
                            latmin5 = CDbl(TBUTMY5.Text) + 10000000
                        Else
                            latmin5 = CDbl(TBUTMY5.Text)
                        End If
                        lont5 = CDbl(TBUTMX5.Text)
                    Else
                        Dim utm_p12 As New vitacora.utm
                        Dim geo_p12 As vitacora.geografica
                        If CBUtm5.SelectedIndex = 0 Then
                            utm_p12.norte = True
                        Else
                            utm_p12.norte = False
                        End If
                        utm_p12.Datum = lista.Lista(Combo_Datum.SelectedIndex)
                        utm_p12.x = Double.Parse(TBUTMX5.Text)
                        utm_p12.y = Double.Parse(TBUTMY5.Text)
                        utm_p12.zona = Integer.Parse(TBZona5.Text)
                        geo_p12 = utm_p12.dame_geografica
                        geo_p12.Datum = lista.Lista(Combo_Datum.SelectedIndex)
                        utm_p12 = geo_p12.dame_utm(zona_j)
                        If utm_p12.norte = True Then
                            utm_p12.y = utm_p12.y + 10000000
                        End If
                        latmin5 = utm_p12.y
                        lont5 = utm_p12.x
                    End If
                End If
                If numptos > 5 Then
                    If Integer.Parse(TBZona6.Text) = zona_j Then
                        If CBUtm6.SelectedIndex = 0 Then
                            latmin6 = CDbl(TBUTMY6.Text) + 10000000
                        Else
                            latmin6 = CDbl(TBUTMY6.Text)
                        End If
                        lont6 = CDbl(TBUTMX6.Text)
                    Else
                        Dim utm_p12 As New vitacora.utm
                        Dim geo_p12 As vitacora.geografica
                        If CBUtm6.SelectedIndex = 0 Then
                            utm_p12.norte = True
                        Else
                            utm_p12.norte = False
                        End If
                        utm_p12.Datum = lista.Lista(Combo_Datum.SelectedIndex)
                        utm_p12.x = Double.Parse(TBUTMX6.Text)
                        utm_p12.y = Double.Parse(TBUTMY6.Text)
                        utm_p12.zona = Integer.Parse(TBZona6.Text)
                        geo_p12 = utm_p12.dame_geografica
                        geo_p12.Datum = lista.Lista(Combo_Datum.SelectedIndex)
                        utm_p12 = geo_p12.dame_utm(zona_j)
                        If utm_p12.norte = True Then
                            utm_p12.y = utm_p12.y + 10000000
                        End If
                        latmin6 = utm_p12.y
                        lont6 = utm_p12.x
                    End If
                End If
            End If
        End If

        ' Some matrix entries are declared As Object; Option Strict Off lets them take part in
        ' arithmetic through late binding.
        Dim b31, b32, b33 As Object
        Dim det As Double
        Dim b21, b22, b23 As Object
        Dim a31, a32 As Double
        Dim a33, b11, b12, b13 As Object
        Dim a21, a22, a23, a11, a12 As Double
        Dim a13 As Object

        ' With two points each axis is fitted exactly and on its own: latitude from pixel y only,
        ' longitude from pixel x only. For example, y 0 at 40 and y 100 at 39 give m = -0.01, b =
        ' 40, n = 0. Likewise x 0 at -3 and x 200 at -2 give 0.005 and -3.
        If numptos = 2 Then
            dar_en_m = (latmin1 - latmin2) / (punto_y1 - punto_y2)
            dar_en_b = latmin1 - dar_en_m * punto_y1
            dar_en_n = 0
            cordenada_x_dos = (lont1 - lont2) / (punto_x1 - punto_x2)
            cordenada_y_dos = lont1 - cordenada_x_dos * punto_x1
            cordenada_x_tres = 0
        Else
            ''''''''latitud''''''
            a11 = punto_x1 * latmin1 + punto_x2 * latmin2 + punto_x3 * latmin3 + punto_x4 * latmin4 + punto_x5 * latmin5 + punto_x6 * latmin6
            ' For three or more points this is a least-squares plane through the normal equations,
            ' solved by Cramer's rule. The b matrix is [[Σx², Σxy, Σx], [Σxy, Σy², Σy], [Σx, Σy,
            ' N]] and the right-hand side is [Σx·lat, Σy·lat, Σlat]. Zero-filled slots add nothing
            ' to any sum, and a33 = numptos supplies N.
            a12 = punto_x1 * punto_y1 + punto_x2 * punto_y2 + punto_x3 * punto_y3 + punto_x4 * punto_y4 + punto_x5 * punto_y5 + punto_x6 * punto_y6
            a13 = punto_x1 + punto_x2 + punto_x3 + punto_x4 + punto_x5 + punto_x6
            a21 = punto_y1 * latmin1 + punto_y2 * latmin2 + punto_y3 * latmin3 + punto_y4 * latmin4 + punto_y5 * latmin5 + punto_y6 * latmin6
            a22 = punto_y1 * punto_y1 + punto_y2 * punto_y2 + punto_y3 * punto_y3 + punto_y4 * punto_y4 + punto_y5 * punto_y5 + punto_y6 * punto_y6
            a23 = punto_y1 + punto_y2 + punto_y3 + punto_y4 + punto_y5 + punto_y6
            a31 = latmin1 + latmin2 + latmin3 + latmin4 + latmin5 + latmin6
            a32 = punto_y1 + punto_y2 + punto_y3 + punto_y4 + punto_y5 + punto_y6
            a33 = numptos
            b11 = punto_x1 * punto_x1 + punto_x2 * punto_x2 + punto_x3 * punto_x3 + punto_x4 * punto_x4 + punto_x5 * punto_x5 + punto_x6 * punto_x6
            b12 = a12
            b13 = a13
            b21 = a12
            b22 = a22
            b23 = a23
            b31 = a13
            b32 = a32
            b33 = a33
            ' The a matrix here is b with its first column replaced by the right-hand side, so
            ' this determinant over det gives the pixel-x coefficient n.
            dar_en_n = a11 * a22 * a33 + a12 * a23 * a31 + a13 * a21 * a32 - a13 * a22 * a31 - a11 * a23 * a32 - a12 * a21 * a33
            ' det depends only on the pixel positions. It is zero when all points lie on one
            ' straight line. For pixels (0,0), (100,0), (0,100) it is 3e8 - 1e8 - 1e8 = 1e8.
            det = b11 * b22 * b33 + b12 * b23 * b31 + b13 * b21 * b32 - b13 * b22 * b31 - b11 * b23 * b32 - b12 * b21 * b33
            dar_en_n /= det

            ' Replacing the second column gives the pixel-y coefficient m.
            a11 = b11
            a12 = punto_x1 * latmin1 + punto_x2 * latmin2 + punto_x3 * latmin3 + punto_x4 * latmin4 + punto_x5 * latmin5 + punto_x6 * latmin6
            a13 = b13
            a21 = b21
            a22 = punto_y1 * latmin1 + punto_y2 * latmin2 + punto_y3 * latmin3 + punto_y4 * latmin4 + punto_y5 * latmin5 + punto_y6 * latmin6
            a23 = b23
            a31 = b31
            a32 = latmin1 + latmin2 + latmin3 + latmin4 + latmin5 + latmin6
            a33 = b33
            dar_en_m = a11 * a22 * a33 + a12 * a23 * a31 + a13 * a21 * a32 - a13 * a22 * a31 - a11 * a23 * a32 - a12 * a21 * a33
            dar_en_m /= det

            ' Replacing the third column gives the constant b. With latitudes 40, 40, 39 at the
            ' pixels above, this yields n = 0, m = -0.01, b = 40, an exact fit through all three.
            a11 = b11
            a12 = b12
            a13 = punto_x1 * latmin1 + punto_x2 * latmin2 + punto_x3 * latmin3 + punto_x4 * latmin4 + punto_x5 * latmin5 + punto_x6 * latmin6
            a21 = b21
            a22 = b22
            a23 = punto_y1 * latmin1 + punto_y2 * latmin2 + punto_y3 * latmin3 + punto_y4 * latmin4 + punto_y5 * latmin5 + punto_y6 * latmin6
            a31 = b31
            a32 = b32
            a33 = latmin1 + latmin2 + latmin3 + latmin4 + latmin5 + latmin6
            dar_en_b = a11 * a22 * a33 + a12 * a23 * a31 + a13 * a21 * a32 - a13 * a22 * a31 - a11 * a23 * a32 - a12 * a21 * a33
            dar_en_b /= det

            ''''''''longitud''''''
            a11 = punto_x1 * lont1 + punto_x2 * lont2 + punto_x3 * lont3 + punto_x4 * lont4 + punto_x5 * lont5 + punto_x6 * lont6
            ' Longitude repeats the same three Cramer steps with longitude sums. It reuses det,
            ' since the matrix depends only on the pixels.
            a12 = punto_x1 * punto_y1 + punto_x2 * punto_y2 + punto_x3 * punto_y3 + punto_x4 * punto_y4 + punto_x5 * punto_y5 + punto_x6 * punto_y6
            a13 = punto_x1 + punto_x2 + punto_x3 + punto_x4 + punto_x5 + punto_x6
            a21 = punto_y1 * lont1 + punto_y2 * lont2 + punto_y3 * lont3 + punto_y4 * lont4 + punto_y5 * lont5 + punto_y6 * lont6
            a22 = punto_y1 * punto_y1 + punto_y2 * punto_y2 + punto_y3 * punto_y3 + punto_y4 * punto_y4 + punto_y5 * punto_y5 + punto_y6 * punto_y6
            a23 = punto_y1 + punto_y2 + punto_y3 + punto_y4 + punto_y5 + punto_y6
            a31 = lont1 + lont2 + lont3 + lont4 + lont5 + lont6
            a32 = punto_y1 + punto_y2 + punto_y3 + punto_y4 + punto_y5 + punto_y6
            a33 = numptos
            cordenada_x_dos = a11 * a22 * a33 + a12 * a23 * a31 + a13 * a21 * a32 - a13 * a22 * a31 - a11 * a23 * a32 - a12 * a21 * a33
            cordenada_x_dos /= det

            ' Second column replaced: the pixel-y coefficient for longitude.
            a11 = b11
            a12 = punto_x1 * lont1 + punto_x2 * lont2 + punto_x3 * lont3 + punto_x4 * lont4 + punto_x5 * lont5 + punto_x6 * lont6
            a13 = b13
            a21 = b21
            a22 = punto_y1 * lont1 + punto_y2 * lont2 + punto_y3 * lont3 + punto_y4 * lont4 + punto_y5 * lont5 + punto_y6 * lont6
            a23 = b23
            a31 = b31
            a32 = lont1 + lont2 + lont3 + lont4 + lont5 + lont6
            a33 = b33
            cordenada_x_tres = a11 * a22 * a33 + a12 * a23 * a31 + a13 * a21 * a32 - a13 * a22 * a31 - a11 * a23 * a32 - a12 * a21 * a33
            cordenada_x_tres /= det

            ' Third column replaced: the constant term for longitude.
            a11 = b11
            a12 = b12
            a13 = punto_x1 * lont1 + punto_x2 * lont2 + punto_x3 * lont3 + punto_x4 * lont4 + punto_x5 * lont5 + punto_x6 * lont6
            a21 = b21
            a22 = b22
            a23 = punto_y1 * lont1 + punto_y2 * lont2 + punto_y3 * lont3 + punto_y4 * lont4 + punto_y5 * lont5 + punto_y6 * lont6
            a31 = b31
            a32 = b32
            a33 = lont1 + lont2 + lont3 + lont4 + lont5 + lont6
            cordenada_y_dos = a11 * a22 * a33 + a12 * a23 * a31 + a13 * a21 * a32 - a13 * a22 * a31 - a11 * a23 * a32 - a12 * a21 * a33
            cordenada_y_dos /= det
        End If

        ' A zero determinant or a zero pixel difference makes a division give Infinity, or NaN
        ' where the coordinates are equal too. Stopping here keeps such a transform out of the file.
        If Double.IsInfinity(dar_en_n) Or Double.IsInfinity(dar_en_m) Or Double.IsInfinity(dar_en_b) Or Double.IsInfinity(cordenada_x_dos) Or Double.IsInfinity(cordenada_x_tres) Or Double.IsInfinity(cordenada_y_dos) _
            Or Double.IsNaN(dar_en_n) Or Double.IsNaN(dar_en_m) Or Double.IsNaN(dar_en_b) Or Double.IsNaN(cordenada_x_dos) Or Double.IsNaN(cordenada_x_tres) Or Double.IsNaN(cordenada_y_dos) Then
            MsgBox("Existen puntos en el mismo eje. Escoja nuevos puntos de calibración ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Error de calibración")
            Exit Sub
        End If

        dar_en_datum = Combo_Datum.SelectedIndex

        ' Cancelling this dialog skips writing but still reaches Me.Close below.
        guardatodo2 = New System.Windows.Forms.SaveFileDialog

        With guardatodo2
            .InitialDirectory = "C:\"
            .Filter = "Archivos de mapa (*.gps)|*.gps"
            .FilterIndex = 1
        End With

        If (guardatodo2.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            ' hemisferio_norte is set True unconditionally. The zone is zona_j, which is 0 in
            ' degree mode.
            ficherogps = New FicheroGPS(Me)
            ficherogps.zona = zona_j
            ficherogps.hemisferio_norte = True
            Dim str_garmin_type As String
            Dim str_puntos As String
            ' The type string chooses both the label written to the file and whether the corners
            ' below are converted back from UTM.
            If RBLatLon.Checked Then
                str_garmin_type = "Lat/Lon"
                str_puntos = "0"
            Else
                str_garmin_type = "UTM"
                str_puntos = "30,30,30,30,"
            End If

            Dim lat_a, lat_b, lat_c, lat_d As Double
            Dim lon_a, lon_b, lon_c, lon_d As Double
            Dim px_a, px_b, px_c, px_d, py_a, py_b, py_c, py_d As Integer

            ' Corners run clockwise from top-left: A (0,0), B (W,0), C (W,H), D (0,H), in image
            ' pixels with y growing downward. The reference pixels must be in this same pixel
            ' space for the corners to match the map.
            px_a = 0
            py_a = 0
            px_b = PBMapa.Image.Width
            py_b = 0
            px_c = PBMapa.Image.Width
            py_c = PBMapa.Image.Height
            px_d = 0
            py_d = PBMapa.Image.Height

            ' The datum object comes from the same list index used for the reprojections above.
            datum = lista.Lista(Combo_Datum.SelectedIndex)

            ' Each corner is the fitted transform evaluated at that pixel. With the three-point
            ' example and a 100 by 100 image, corner C at (100,100) gives lat = 0·100 - 0.01·100 +
            ' 40 = 39.
            lat_a = px_a * dar_en_n + dar_en_m * py_a + dar_en_b
            lon_a = px_a * cordenada_x_dos + py_a * cordenada_x_tres + cordenada_y_dos

            lat_b = px_b * dar_en_n + dar_en_m * py_b + dar_en_b
            lon_b = px_b * cordenada_x_dos + py_b * cordenada_x_tres + cordenada_y_dos

            lat_c = px_c * dar_en_n + dar_en_m * py_c + dar_en_b
            lon_c = px_c * cordenada_x_dos + py_c * cordenada_x_tres + cordenada_y_dos

            lat_d = px_d * dar_en_n + dar_en_m * py_d + dar_en_b
            lon_d = px_d * cordenada_x_dos + py_d * cordenada_x_tres + cordenada_y_dos

            Dim utm_a As vitacora.utm
            Dim geo_a As vitacora.geografica

            'de utm ---> latitud longitud convertimos los valores
            If str_garmin_type.Equals("Lat/Lon") Then
                'no hacemos nada...nada
            ElseIf str_garmin_type.Equals("UTM") Then

                ' In UTM mode each fitted corner holds an easting and northing in zona_j and is
                ' converted to geographic coordinates. Because hemisferio_norte was set True
                ' above, every corner enters dame_geografica with norte False and with y exactly
                ' as fitted, including any 10,000,000 carried by the reference points.
                utm_a = New vitacora.utm
                utm_a.x = lon_a
                utm_a.y = lat_a
                utm_a.zona = CInt(Int(ficherogps.zona))
                geo_a = New vitacora.geografica
                utm_a.Datum = datum

                If ficherogps.hemisferio_norte = False Then
                    utm_a.norte = True
                Else
                    utm_a.norte = False
                End If
                geo_a = utm_a.dame_geografica()
                geo_a.Datum = datum
                lat_a = geo_a.latitud
                lon_a = geo_a.longitud

                ' Corner B goes through the same UTM-to-geographic conversion as corner A.
                utm_a = New vitacora.utm
                utm_a.x = lon_b
                utm_a.y = lat_b
                utm_a.zona = CInt(Int(ficherogps.zona))
                geo_a = New vitacora.geografica
                utm_a.Datum = datum

                If ficherogps.hemisferio_norte = False Then
                    utm_a.norte = True
                Else
                    utm_a.norte = False
                End If
                geo_a = utm_a.dame_geografica()
                geo_a.Datum = datum
                lat_b = geo_a.latitud
                lon_b = geo_a.longitud

                ' Corner C goes through the same conversion.
                utm_a = New vitacora.utm
                utm_a.x = lon_c
                utm_a.y = lat_c
                utm_a.zona = CInt(Int(ficherogps.zona))
                geo_a = New vitacora.geografica
                utm_a.Datum = datum

                If ficherogps.hemisferio_norte = False Then
                    utm_a.norte = True
                Else
                    utm_a.norte = False
                End If
                geo_a = utm_a.dame_geografica()
                geo_a.Datum = datum
                lat_c = geo_a.latitud
                lon_c = geo_a.longitud

                ' Corner D goes through the same conversion.
                utm_a = New vitacora.utm
                utm_a.x = lon_d
                utm_a.y = lat_d
                utm_a.zona = CInt(Int(ficherogps.zona))
                geo_a = New vitacora.geografica
                utm_a.Datum = datum

                If ficherogps.hemisferio_norte = False Then
                    utm_a.norte = True
                Else
                    utm_a.norte = False
                End If
                geo_a = utm_a.dame_geografica()
                geo_a.Datum = datum
                lat_d = geo_a.latitud
                lon_d = geo_a.longitud

            End If
            ' Passes the chosen path twice, then the map name, the datum text and the type label.
            ' Next come a zone label such as "30north" ("0north" in degree mode), the six
            ' coefficients, the point count and the zone. Last are all six reference points, with
            ' unused ones as zeros and UTM points as offset northings and eastings in zona_j,
            ' followed by the four corners.
            ficherogps.creamapa(guardatodo2.FileName, guardatodo2.FileName, Textnombre_mapa.Text, Combo_Datum.Text, str_garmin_type, zona_j & "north", dar_en_n, dar_en_m, dar_en_b, cordenada_x_dos, cordenada_x_tres, cordenada_y_dos, numptos, zona_j, punto_x1, punto_y1, latmin1, lont1, punto_x2, punto_y2, latmin2, lont2, punto_x3, punto_y3, latmin3, lont3, punto_x4, punto_y4, latmin4, lont4, punto_x5, punto_y5, latmin5, lont5, punto_x6, punto_y6, latmin6, lont6, lat_a, lon_a, lat_b, lon_b, lat_c, lon_c, lat_d, lon_d)
        End If

        ' Reached after a save or a cancelled dialog; every earlier Exit Sub keeps the form open
        ' so the user can correct the points.
        Me.Close()

    End Sub

#End Region

End Class
