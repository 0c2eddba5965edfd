' Builds calibration data for a map image by pairing pixel positions typed on the form with
' geographic positions, either degrees and minutes or UTM, and fitting a linear map from pixels to
' coordinates. guardatodo reads two to six points and converts the coordinates to decimal values.
' For UTM input it first moves every point into one shared zone chosen by vote. It then solves a
' least-squares fit, or a direct two-point solution, and stores the six coefficients and the
' points in the form field fixeroGPS. Missing input or a degenerate fit shows a message and leaves
' before fixeroGPS is written.
Partial Public Class FGeorrDelOzi
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fits latitude = A·x + B·y + C and longitude = D·x + E·y + F over the entered pixel points
    ''' (x, y). It sets the form field numptos along the way and returns the form field fixeroGPS
    ''' once the fit is valid.
    ''' </summary>
    Public Function guardatodo() As FicheroGPS
        '****************************************************************************************
        '                   guardatodo
        'Funcion que crea un objeto fichero gps, con los parametros de calibracion actual.
        '
        '****************************************************************************************
        Dim datumact, zonadef As Integer
        ' largo1 to largo6 hold each point's latitude or northing, and lado1 to lado6 hold its
        ' longitude or easting; these are the values being fitted.
        Dim largo1, largo2, lado1, lado2 As Double
        Dim largo3, lado3, largo4, lado4 As Double
        Dim largo5, lado5, largo6, lado6 As Double
        ' Pixel coordinates of points 1 to 6. Unused points keep the Integer default of 0, so they
        ' add nothing to any sum in the least-squares fit.
        Dim xa, xb, xc, xd, xe, xf, ya, yb, yc, yd, ye, yf As Integer
        ' Zones of points 3 to 6 stay 0 when a point is unused, and the zone vote below depends on
        ' that.
        Dim zona3, zona4, zona5, zona6 As Integer
        ' a, b and d are the latitude coefficients for x, y and the constant; f, g and h are the
        ' matching longitude coefficients.
        Dim a, b, d, f, g, h As Double
        ' Zeroing the values of points 3 to 6 lets unused points drop out of every sum in the fit,
        ' in both input modes.
        largo3 = 0
        largo4 = 0
        lado3 = 0
        lado4 = 0
        largo5 = 0
        lado5 = 0
        largo6 = 0
        lado6 = 0
        ' Points 1 and 2 must both have pixel fields filled. When they do not, the method returns
        ' Nothing before numptos or fixeroGPS is touched.
        If TBX1.Text.Equals("") = True Or TBX2.Text.Equals("") = True Or TBY1.Text.Equals("") = True Or TBY2.Text.Equals("") = True Then
            'supuestamente ya controlado, pero para no liarnos
            MsgBox("Deben existir al menos dos putos para poder calibrar el mapa", MsgBoxStyle.Information, Application.ProductName)
            Return Nothing
        End If
        Dim texto As String
        ' Integer.Parse throws on empty or non-integer text, so the pixel fields must hold whole
        ' numbers.
        xa = Integer.Parse(TBX1.Text)
        ya = Integer.Parse(TBY1.Text)
        xb = Integer.Parse(TBX2.Text)
        yb = Integer.Parse(TBY2.Text)
        ' The first incomplete pixel pair from point 3 on fixes the count, and later points are
        ' ignored. For example, if points 1 to 4 are filled and TBX5 is empty, numptos becomes 4
        ' even if point 6 is filled.
        If TBX3.Text.Equals("") = True Or TBY3.Text.Equals("") = True Then
            numptos = 2
        ElseIf TBX4.Text.Equals("") = True Or TBY4.Text.Equals("") = True Then
            numptos = 3
            xc = Integer.Parse(TBX3.Text)
            yc = Integer.Parse(TBY3.Text)
        ElseIf TBX5.Text.Equals("") = True Or TBY5.Text.Equals("") = True Then
            xc = Integer.Parse(TBX3.Text)
            yc = Integer.Parse(TBY3.Text)
            xd = Integer.Parse(TBX4.Text)
            yd = Integer.Parse(TBY4.Text)
            numptos = 4
        ElseIf TBX6.Text.Equals("") = True Or TBY6.Text.Equals("") = True Then
            xc = Integer.Parse(TBX3.Text)
            yc = Integer.Parse(TBY3.Text)
            xd = Integer.Parse(TBX4.Text)
            yd = Integer.Parse(TBY4.Text)
            xe = Integer.Parse(TBX5.Text)
            ye = Integer.Parse(TBY5.Text)
            numptos = 5
        Else
            xc = Integer.Parse(TBX3.Text)
            yc = Integer.Parse(TBY3.Text)
            xd = Integer.Parse(TBX4.Text)
            yd = Integer.Parse(TBY4.Text)
            xe = Integer.Parse(TBX5.Text)
            ye = Integer.Parse(TBY5.Text)
            xf = Integer.Parse(TBX6.Text)
            yf = Integer.Parse(TBY6.Text)
            numptos = 6
        End If

        If RBLatLon.Checked = True Then
            ' Converts minutes to a decimal fraction: min / 0.6 / 100 equals min / 60. For 40°
            ' 30', 30 / 0.6 / 100 = 0.5, giving 40.5. The sign is applied afterwards to the whole
            ' value.
            largo1 = (Double.Parse(TBLatMin1.Text) / (0.6) / 100) + (Double.Parse(TBLatGr1.Text))
            ' Index 1 of the hemisphere combo makes the value negative. Any other index leaves it
            ' positive.
            If CBLat1.SelectedIndex = 1 Then
                largo1 = -largo1
            End If
            largo2 = (Double.Parse(TBLatMin2.Text) / (0.6) / 100) + (Double.Parse(TBLatGr2.Text))
            If CBLat2.SelectedIndex = 1 Then
                largo2 = -largo2
            End If
            lado1 = (Double.Parse(TBLonMin1.Text) / (0.6) / 100) + (Double.Parse(TBLonGr1.Text))
            If CBLon1.SelectedIndex = 1 Then
                lado1 = -lado1
            End If
            lado2 = (Double.Parse(TBLonMin2.Text) / (0.6) / 100) + (Double.Parse(TBLonGr2.Text))
            If CBLon2.SelectedIndex = 1 Then
                lado2 = -lado2
            End If
            ' Each later point is read only when numptos covers it, so its degree fields are
            ' parsed only for points that have pixel values.
            If numptos > 2 Then
                largo3 = (Double.Parse(TBLatMin3.Text) / (0.6) / 100) + (Double.Parse(TBLatGr3.Text))
                If CBLat3.SelectedIndex = 1 Then
                    largo3 = -largo3
                End If
                lado3 = (Double.Parse(TBLonMin3.Text) / (0.6) / 100) + (Double.Parse(TBLonGr3.Text))
                If CBLon3.SelectedIndex = 1 Then
                    lado3 = -lado3
                End If
            End If
            If numptos > 3 Then
                largo4 = (Double.Parse(TBLatMin4.Text) / (0.6) / 100) + (Double.Parse(TBLatGr4.Text))
                If CBLat4.SelectedIndex = 1 Then
                    largo4 = -largo4
                End If
                lado4 = (Double.Parse(TBLonMin4.Text) / (0.6) / 100) + (Double.Parse(TBLonGr4.Text))
                If CBLon4.SelectedIndex = 1 Then
                    lado4 = -lado4
                End If
            End If
            If numptos > 4 Then
                largo5 = (Double.Parse(TBLatMin5.Text) / (0.6) / 100) + (Double.Parse(TBLatGr5.Text))
                If CBLat5.SelectedIndex = 1 Then
                    largo5 = -largo5
                End If
                lado5 = (Double.Parse(TBLonMin5.Text) / (0.6) / 100) + (Double.Parse(TBLonGr5.Text))
                If CBLon5.SelectedIndex = 1 Then
                    lado5 = -lado5
                End If
            End If
            If numptos > 5 Then
                largo6 = (Double.Parse(TBLatMin6.Text) / (0.6) / 100) + (Double.Parse(TBLatGr6.Text))
                If CBLat6.SelectedIndex = 1 Then
                    largo6 = -largo6
                End If
                lado6 = (Double.Parse(TBLonMin6.Text) / (0.6) / 100) + (Double.Parse(TBLonGr6.Text))
                If CBLon6.SelectedIndex = 1 Then
                    lado6 = -lado6
                End If
            End If
        Else
            'usando utm

            If (Me.TBZona1.Text = "") Or (Me.TBZona2.Text = "") Then
                MsgBox("Debe elegir zona en los puntos utm ", MsgBoxStyle.Information, Application.ProductName)
                ' Exit Function returns the default value of the return type, without a message
                ' about which point is missing. numptos has already been changed at this stage,
                ' but fixeroGPS has not.
                Exit Function
            End If
            ' The zones of points 1 and 2 are required, so their zones take part in the vote
            ' without the zero check used for points 3 to 6.
            Dim zona11 As Integer = Integer.Parse(TBZona1.Text)
            Dim zona22 As Integer = Integer.Parse(TBZona2.Text)
            If numptos > 2 Then
                If Me.TBZona3.Text = "" Then
                    MsgBox("Debe elegir zona en los puntos utm ", MsgBoxStyle.Information, Application.ProductName)
                    Exit Function
                End If
                zona3 = Integer.Parse(TBZona3.Text)
            End If
            If numptos > 3 Then
                If Me.TBZona4.Text = "" Then
                    MsgBox("Debe elegir zona en los puntos utm ", MsgBoxStyle.Information, Application.ProductName)
                    Exit Function
                End If
                zona4 = Integer.Parse(TBZona4.Text)
            End If
            If numptos > 4 Then
                If Me.TBZona5.Text = "" Then
                    MsgBox("Debe elegir zona en los puntos utm ", MsgBoxStyle.Information, Application.ProductName)
                    Exit Function
                End If
                zona5 = Integer.Parse(TBZona5.Text)
            End If
            If numptos > 5 Then
                If Me.TBZona6.Text = "" Then
                    MsgBox("Debe elegir zona en los puntos utm ", MsgBoxStyle.Information, Application.ProductName)
                    Exit Function
                End If
                zona6 = Integer.Parse(TBZona6.Text)
            End If
            '           ***************************************************************************

            '            escoger una misma zona cutre


            '           ***************************************************************************
            'buscar zona mas repetida.
            Dim r1, r2, r3, r4, r5 As Short
            ' Each counter r1 to r5 counts how many later points share the zone of point 1 to 5
            ' respectively. The largest count picks the zone that every point is moved into.
            r1 = 0
            r2 = 0
            r3 = 0
            r4 = 0
            r5 = 0


            'r para compartida.
            If zona11 = zona22 Then r1 = r1 + 1
            If zona11 = zona3 Then r1 = r1 + 1
            If zona11 = zona4 Then r1 = r1 + 1
            If zona11 = zona5 Then r1 = r1 + 1
            If zona11 = zona6 Then r1 = r1 + 1
            If zona22 = zona3 Then r2 = r2 + 1
            If zona22 = zona4 Then r2 = r2 + 1
            If zona22 = zona5 Then r2 = r2 + 1
            If zona22 = zona6 Then r2 = r2 + 1
            ' The "<> 0" guard keeps two unused points, both with zone 0, from counting as a
            ' match.
            If (zona3 = zona4) And zona3 <> 0 Then r3 = r3 + 1
            If (zona3 = zona5) And zona3 <> 0 Then r3 = r3 + 1
            If (zona3 = zona6) And zona3 <> 0 Then r3 = r3 + 1
            If (zona4 = zona5) And zona4 <> 0 Then r4 = r4 + 1
            If (zona4 = zona6) And zona4 <> 0 Then r4 = r4 + 1
            If (zona5 = zona6) And zona5 <> 0 Then r5 = r5 + 1

            ' Strict ">" means a tie falls through to later branches. With zones 30, 31 and 31, r1
            ' = 0, r2 = 1 and r3 = 0, so the second branch picks 31. With zones 30, 30 and 31, r1
            ' = 1 and the first branch picks 30.
            If r1 > r2 And r1 > r3 And r1 > r4 And r1 > r5 Then
                zonadef = zona11
            ElseIf r2 > r3 And r2 > r4 And r2 > r5 Then
                zonadef = zona22
            ElseIf r3 > r4 And r3 > r5 Then
                zonadef = zona3
            ElseIf r4 > r5 Then
                zonadef = zona4
            Else
                zonadef = zona5
            End If

            'si es cero (que no habria que pasar), ponemos la del primer punto
            If zonadef = 0 Then
                zonadef = zona11
            End If

            'en la variable zonadef tengo la zona comun a todos los puntos....
            'llamar a convertir si no son de esa zona, y poner targetas X e Y
            If numptos > 1 Then
                ' A point already in the chosen zone uses its typed easting and northing as they
                ' are. Only points in other zones are converted.
                If Integer.Parse(TBZona1.Text) = zonadef Then
                    If CBUtm1.SelectedIndex = 0 Then
                        ' "+" between the text and a Double makes Visual Basic convert the text to
                        ' Double. Combo index 0, which is also the one mapped to norte = True
                        ' below, adds 1E7. For example, a northing of 4,500,000 becomes
                        ' 14,500,000, and the offset is removed again when the points are stored.
                        largo1 = Me.TBUTMY1.Text + 1.0E+07
                    Else
                        largo1 = Me.TBUTMY1.Text
                    End If
                    lado1 = Me.TBUTMX1.Text
                Else
                    ' Re-projects the point in two steps: UTM in its own zone, then geographic,
                    ' then UTM in zonadef. This puts every point on one grid before the fit.
                    Dim posgeo As vitacora.geografica
                    Dim posutm As New vitacora.utm
                    If CBUtm1.SelectedIndex = 0 Then
                        posutm.norte = True
                    Else
                        posutm.norte = False
                    End If
                    ' The datum is taken from the list entry at the combo's selected index. It is
                    ' set on the UTM input and again on the geographic value before re-projecting.
                    posutm.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                    posutm.x = Double.Parse(TBUTMX1.Text)
                    posutm.y = Double.Parse(TBUTMY1.Text)
                    posutm.zona = Integer.Parse(TBZona1.Text)
                    posgeo = posutm.dame_geografica
                    posgeo.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                    ' dame_utm receives zonadef, so the result lies in the shared zone even if the
                    ' point falls outside it.
                    posutm = posgeo.dame_utm(zonadef)
                    ' The 1E7 offset follows the hemisphere flag of the converted result rather
                    ' than the combo, so converted and direct points end up with the same shift.
                    If posutm.norte Then
                        posutm.y = posutm.y + 1.0E+07
                    End If
                    largo1 = posutm.y
                    lado1 = posutm.x
                End If
                ' Point 2 follows the same two paths as point 1, and points 3 to 6 repeat them
                ' below with their own controls.
                If Integer.Parse(TBZona2.Text) = zonadef Then
                    If CBUtm2.SelectedIndex = 0 Then
                        largo2 = Me.TBUTMY2.Text + 1.0E+07
                    Else
                        largo2 = Me.TBUTMY2.Text
                    End If
                    lado2 = Me.TBUTMX2.Text
                Else
                    Dim posgeo As vitacora.geografica
                    Dim posutm As New vitacora.utm
                    If CBUtm2.SelectedIndex = 0 Then
                        posutm.norte = True
                    Else
                        posutm.norte = False
                    End If
                    posutm.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                    posutm.x = Double.Parse(TBUTMX2.Text)
                    posutm.y = Double.Parse(TBUTMY2.Text)
                    posutm.zona = Integer.Parse(TBZona2.Text)
                    posgeo = posutm.dame_geografica
                    posgeo.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                    posutm = posgeo.dame_utm(zonadef)
                    If posutm.norte Then
                        posutm.y = posutm.y + 1.0E+07
                    End If
                    largo2 = posutm.y
                    lado2 = posutm.x
                End If
                ' Points 3 to 6 are converted only when numptos includes them. Otherwise their
                ' values stay 0 from the start of the method.
                If numptos > 2 Then
                    If Integer.Parse(TBZona3.Text) = zonadef Then
                        If CBUtm3.SelectedIndex = 0 Then
                            largo3 = Me.TBUTMY3.Text + 1.0E+07
                        Else
                            largo3 = Me.TBUTMY3.Text
                        End If
                        lado3 = Me.TBUTMX3.Text
                    Else
                        Dim posgeo As vitacora.geografica
                        Dim posutm As New vitacora.utm
                        If CBUtm3.SelectedIndex = 0 Then
                            posutm.norte = True
                        Else
                            posutm.norte = False
                        End If
                        posutm.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                        posutm.x = Double.Parse(TBUTMX3.Text)
                        posutm.y = Double.Parse(TBUTMY3.Text)
                        posutm.zona = Integer.Parse(TBZona3.Text)
                        posgeo = posutm.dame_geografica
                        posgeo.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                        posutm = posgeo.dame_utm(zonadef)
                        If posutm.norte Then
                            posutm.y = posutm.y + 1.0E+07
                        End If
                        largo3 = posutm.y
                        lado3 = posutm.x
                    End If
                End If
                If numptos > 3 Then
                    If Integer.Parse(TBZona4.Text) = zonadef Then
                        If CBUtm4.SelectedIndex = 0 Then
                            largo4 = Me.TBUTMY4.Text + 1.0E+07
                        Else
                            largo4 = Me.TBUTMY4.Text
                        End If
                        lado4 = Me.TBUTMX4.Text
                    Else
                        Dim posgeo As vitacora.geografica
                        Dim posutm As New vitacora.utm
                        If CBUtm4.SelectedIndex = 0 Then
                            posutm.norte = True
                        Else
                            posutm.norte = False
                        End If
                        posutm.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                        posutm.x = Double.Parse(TBUTMX4.Text)
                        posutm.y = Double.Parse(TBUTMY4.Text)
                        posutm.zona = Integer.Parse(TBZona4.Text)
                        posgeo = posutm.dame_geografica
                        posgeo.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                        posutm = posgeo.dame_utm(zonadef)
                        If posutm.norte Then
                            posutm.y = posutm.y + 1.0E+07
                        End If
                        largo4 = posutm.y
                        lado4 = posutm.x
                    End If
                End If
                If numptos > 4 Then
                    If Integer.Parse(TBZona5.Text) = zonadef Then
                        If CBUtm5.SelectedIndex = 0 Then
                            largo5 = Me.TBUTMY5.Text + 1.0E+07
                        Else
                            largo5 = Me.TBUTMY5.Text
                        End If
                        lado5 = Me.TBUTMX5.Text
                    Else
                        Dim posgeo As vitacora.geografica
                        Dim posutm As New vitacora.utm
                        If CBUtm5.SelectedIndex = 0 Then
                            posutm.norte = True
                        Else
                            posutm.norte = False
                        End If
                        posutm.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                        posutm.x = Double.Parse(TBUTMX5.Text)
                        posutm.y = Double.Parse(TBUTMY5.Text)
                        posutm.zona = Integer.Parse(TBZona5.Text)
                        posgeo = posutm.dame_geografica
                        posgeo.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                        posutm = posgeo.dame_utm(zonadef)
                        If posutm.norte Then
                            posutm.y = posutm.y + 1.0E+07
                        End If
                        largo5 = posutm.y
                        lado5 = posutm.x
                    End If
                End If
                If numptos > 5 Then
                    If Integer.Parse(TBZona6.Text) = zonadef Then
                        If CBUtm6.SelectedIndex = 0 Then
                            largo6 = Me.TBUTMY6.Text + 1.0E+07
                        Else
                            largo6 = Me.TBUTMY6.Text
                        End If
                        lado6 = Me.TBUTMX6.Text
                    Else
                        Dim posgeo As vitacora.geografica
                        Dim posutm As New vitacora.utm
                        If CBUtm6.SelectedIndex = 0 Then
                            posutm.norte = True
                        Else
                            posutm.norte = False
                        End If
                        posutm.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                        posutm.x = Double.Parse(TBUTMX6.Text)
                        posutm.y = Double.Parse(TBUTMY6.Text)
                        posutm.zona = Integer.Parse(TBZona6.Text)
                        posgeo = posutm.dame_geografica
                        posgeo.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                        posutm = posgeo.dame_utm(zonadef)
                        If posutm.norte Then
                            posutm.y = posutm.y + 1.0E+07
                        End If
                        largo6 = posutm.y
                        lado6 = posutm.x
                    End If
                End If
            End If

        End If
        'fin - elegir-una misma zona cutre.


        '*************************************************

        If numptos = 2 Then

            '            b = (lat2 - lat1) / (y2 - y1)
            b = (largo1 - largo2) / (ya - yb)
            '            d = lat1 - b * y1
            d = largo1 - b * ya
            ' With two points, latitude depends only on y and longitude only on x, so a and g are
            ' 0. For example, points (100, 200) at 40.5 and (300, 600) at 40.0 give b = 0.5 / -400
            ' = -0.00125 and d = 40.5 + 0.25 = 40.75. At y = 600 this gives 40.0 again.
            a = 0
            '            f = (lon2 - lon1) / (x2 - x1)
            f = (lado1 - lado2) / (xa - xb)
            '            h = lon1 - f * x1
            h = lado1 - f * xa
            ' There is no rotation or skew term in the two-point case, because two points cannot
            ' determine all three coefficients of each line.
            g = 0



        Else

            'ajuste por minimos cuadrados, resuelto por determinantes
            Dim m21, m22, m23, m31, m32 As Double
            ' Solves the 3×3 normal equations of the least-squares fit by Cramer's rule. The d
            ' matrix is the shared coefficient matrix. Each m matrix is that matrix with one
            ' column replaced by the sums for the value being fitted.
            Dim m33 As Object
            Dim d11, d12, d13, d21, d22, d23, d31, d32, d33 As Object
            Dim det As Double
            ' This is the numerator for a: column 1 is replaced by Σx·lat, Σy·lat and Σlat.
            Dim m11 As Double = xa * largo1 + xb * largo2 + xc * largo3 + xd * largo4 + xe * largo5 + xf * largo6
            Dim m12 As Double = xa * ya + xb * yb + xc * yc + xd * yd + xe * ye + xf * yf
            Dim m13 As Object = xa + xb + xc + xd + xe + xf
            m21 = ya * largo1 + yb * largo2 + yc * largo3 + yd * largo4 + ye * largo5 + yf * largo6
            m22 = ya * ya + yb * yb + yc * yc + yd * yd + ye * ye + yf * yf
            m23 = ya + yb + yc + yd + ye + yf
            m31 = largo1 + largo2 + largo3 + largo4 + largo5 + largo6
            m32 = ya + yb + yc + yd + ye + yf
            ' m33 is the point count n. Unused points contribute 0 to every other sum, so only n
            ' needs to reflect the real count.
            m33 = numptos
            ' The d matrix is [Σx², Σxy, Σx; Σxy, Σy², Σy; Σx, Σy, n]. It is symmetric, which is
            ' why d21, d31 and d32 reuse the other entries.
            d11 = xa * xa + xb * xb + xc * xc + xd * xd + xe * xe + xf * xf
            d12 = m12
            d13 = m13
            d21 = m12
            d22 = m22
            d23 = m23
            d31 = m13
            d32 = m32
            d33 = m33
            ' Expands the 3×3 determinant by Sarrus' rule: three forward diagonal products minus
            ' three backward ones. The same pattern is used for det and for every numerator.
            a = m11 * m22 * m33 + m12 * m23 * m31 + m13 * m21 * m32 - m13 * m22 * m31 - m11 * m23 * m32 - m12 * m21 * m33
            ' det is 0 when the pixel points leave the system singular, for example when they all
            ' lie on one straight line. The divisions then give Infinity or NaN, which the check
            ' below catches.
            det = d11 * d22 * d33 + d12 * d23 * d31 + d13 * d21 * d32 - d13 * d22 * d31 - d11 * d23 * d32 - d12 * d21 * d33
            a /= det

            ' This is the numerator for b: column 2 becomes the latitude sums. Every entry is
            ' reassigned because the previous step overwrote them.
            m11 = d11
            m12 = xa * largo1 + xb * largo2 + xc * largo3 + xd * largo4 + xe * largo5 + xf * largo6
            m13 = d13
            m21 = d21
            m22 = ya * largo1 + yb * largo2 + yc * largo3 + yd * largo4 + ye * largo5 + yf * largo6
            m23 = d23
            m31 = d31
            m32 = largo1 + largo2 + largo3 + largo4 + largo5 + largo6
            m33 = d33
            b = m11 * m22 * m33 + m12 * m23 * m31 + m13 * m21 * m32 - m13 * m22 * m31 - m11 * m23 * m32 - m12 * m21 * m33
            b /= det

            ' This is the numerator for d, the latitude constant: column 3 becomes the latitude
            ' sums.
            m11 = d11
            m12 = d12
            m13 = xa * largo1 + xb * largo2 + xc * largo3 + xd * largo4 + xe * largo5 + xf * largo6
            m21 = d21
            m22 = d22
            m23 = ya * largo1 + yb * largo2 + yc * largo3 + yd * largo4 + ye * largo5 + yf * largo6
            m31 = d31
            m32 = d32
            m33 = largo1 + largo2 + largo3 + largo4 + largo5 + largo6
            d = m11 * m22 * m33 + m12 * m23 * m31 + m13 * m21 * m32 - m13 * m22 * m31 - m11 * m23 * m32 - m12 * m21 * m33
            d /= det

            ' Longitude uses the same det and the same three column replacements, with longitude
            ' sums in place of latitude sums.
            m11 = xa * lado1 + xb * lado2 + xc * lado3 + xd * lado4 + xe * lado5 + xf * lado6
            m12 = xa * ya + xb * yb + xc * yc + xd * yd + xe * ye + xf * yf
            m13 = xa + xb + xc + xd + xe + xf
            m21 = ya * lado1 + yb * lado2 + yc * lado3 + yd * lado4 + ye * lado5 + yf * lado6
            m22 = ya * ya + yb * yb + yc * yc + yd * yd + ye * ye + yf * yf
            m23 = ya + yb + yc + yd + ye + yf
            m31 = lado1 + lado2 + lado3 + lado4 + lado5 + lado6
            m32 = ya + yb + yc + yd + ye + yf
            m33 = numptos
            f = m11 * m22 * m33 + m12 * m23 * m31 + m13 * m21 * m32 - m13 * m22 * m31 - m11 * m23 * m32 - m12 * m21 * m33
            f /= det

            ' This is the numerator for g, the longitude y coefficient: column 2 becomes the
            ' longitude sums.
            m11 = d11
            m12 = xa * lado1 + xb * lado2 + xc * lado3 + xd * lado4 + xe * lado5 + xf * lado6
            m13 = d13
            m21 = d21
            m22 = ya * lado1 + yb * lado2 + yc * lado3 + yd * lado4 + ye * lado5 + yf * lado6
            m23 = d23
            m31 = d31
            m32 = lado1 + lado2 + lado3 + lado4 + lado5 + lado6
            m33 = d33
            g = m11 * m22 * m33 + m12 * m23 * m31 + m13 * m21 * m32 - m13 * m22 * m31 - m11 * m23 * m32 - m12 * m21 * m33
            g /= det

            ' This is the numerator for h, the longitude constant: column 3 becomes the longitude
            ' sums.
            m11 = d11
            m12 = d12
            m13 = xa * lado1 + xb * lado2 + xc * lado3 + xd * lado4 + xe * lado5 + xf * lado6
            m21 = d21
            m22 = d22
            m23 = ya * lado1 + yb * lado2 + yc * lado3 + yd * lado4 + ye * lado5 + yf * lado6
            m31 = d31
            m32 = d32
            m33 = lado1 + lado2 + lado3 + lado4 + lado5 + lado6
            h = m11 * m22 * m33 + m12 * m23 * m31 + m13 * m21 * m32 - m13 * m22 * m31 - m11 * m23 * m32 - m12 * m21 * m33
            h /= det

        End If

        'mensajes de error si la calibracion no es posible
        If Double.IsInfinity(a) = True Or Double.IsInfinity(b) = True Or Double.IsInfinity(d) = True Or Double.IsInfinity(f) = True Or Double.IsInfinity(g) = True Or Double.IsInfinity(h) = True _
            Or Double.IsNaN(a) Or Double.IsNaN(b) Or Double.IsNaN(d) Or Double.IsNaN(f) Or Double.IsNaN(g) Or Double.IsNaN(h) Then
            ' Reached when a division by zero produced Infinity or NaN. In the two-point case this
            ' happens when ya = yb or xa = xb; otherwise it happens when det is 0. The method
            ' exits before fixeroGPS is written.
            MsgBox("Existen puntos en el mismo eje. Escoja nuevos puntos de calibración ", MsgBoxStyle.Information, "Error de calibración")
            Exit Function
        End If

        ' Creo el fichero
        datumact = Combo_Datum.SelectedIndex 'numero de datum que tenemos ahora mismo
        ' proyc records which input mode produced the coefficients, "Lat/Lon" or "UTM".
        If RBLatLon.Checked Then
            texto = "Lat/Lon"
        Else
            texto = "UTM"
        End If

        ' The coefficients map to storage as A = a, B = b, C = d, D = f, E = g and F = h. So C is
        ' the latitude constant and D is the longitude x coefficient.
        fixeroGPS.A = a
        fixeroGPS.B = b
        fixeroGPS.C = d
        fixeroGPS.D = f
        fixeroGPS.E = g
        fixeroGPS.F = h
        fixeroGPS.num_ptos = numptos
        ' The datum is stored as the combo's display text rather than its index.
        fixeroGPS.datum = Combo_Datum.Text
        fixeroGPS.proyc = texto
        ' In Lat/Lon mode zonadef is never assigned, so zona is stored as 0.
        fixeroGPS.zona = zonadef
        fixeroGPS.lat1 = largo1
        ' Removes the 1E7 offset so the stored point shows the plain northing. Degree values and
        ' unshifted northings are below the threshold and stay unchanged. Only the stored points
        ' are shifted back; the coefficients were fitted on the shifted northings.
        If fixeroGPS.lat1 > 10.0E+06 Then
            fixeroGPS.lat1 = largo1 - 1.0E+07
        End If
        fixeroGPS.lat2 = largo2
        If fixeroGPS.lat2 > 10.0E+06 Then
            fixeroGPS.lat2 = largo2 - 1.0E+07
        End If
        fixeroGPS.lat3 = largo3
        If fixeroGPS.lat3 > 10.0E+06 Then
            fixeroGPS.lat3 = largo3 - 1.0E+07
        End If
        fixeroGPS.lat4 = largo4
        If fixeroGPS.lat4 > 10.0E+06 Then
            fixeroGPS.lat4 = largo4 - 1.0E+07
        End If
        fixeroGPS.lat5 = largo5
        If fixeroGPS.lat5 > 10.0E+06 Then
            fixeroGPS.lat5 = largo5 - 1.0E+07
        End If
        fixeroGPS.lat6 = largo6
        If fixeroGPS.lat6 > 10.0E+06 Then
            fixeroGPS.lat6 = largo6 - 1.0E+07
        End If
        ' Longitudes and eastings are stored as fitted, because no offset was added to them.
        ' Unused points store 0.
        fixeroGPS.lon1 = lado1
        fixeroGPS.lon2 = lado2
        fixeroGPS.lon3 = lado3
        fixeroGPS.lon4 = lado4
        fixeroGPS.lon5 = lado5
        fixeroGPS.lon6 = lado6

        ' Returns the form field fixeroGPS, which also keeps these values on the form after the
        ' call.
        Return fixeroGPS
    End Function

End Class
