' Converts waypoint coordinates to map pixels, saves a calibrated map, and starts GPS receiver
' transfers. desgeoRUTS projects a waypoint with the datum and projection named in FixGPS. It then
' undoes the six-coefficient calibration FixGPS.A to F to get a pixel position, and can file the
' waypoint under the current route. GuardaMapa writes the map image, appends a text calibration
' block built from the same FixGPS state, and reopens the result through Abre_mapa. The download
' and send methods read TipoProtocolo from ConfTotalSingleton and pass the form and the collected
' folder contents to a Garmin or a Magellan class.
Imports System.IO
Imports vitacora

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets Wp.pixeles from Wp.Latitud and Wp.Longitud by the branch that FixGPS.proyc selects. A
    ''' projection name that matches no branch leaves the waypoint untouched. Each branch first gets
    ''' a map coordinate pair (N, X) and then solves N = A*p + B*q + C, X = D*p + E*q + F for p and
    ''' q by Cramer's rule. N is the y or latitude value and X is the x or longitude value. p
    ''' becomes Point.X and q becomes Point.Y.
    ''' </summary>
    Public Function desgeoRUTS(ByVal Wp As Waypoint, ByVal nuevo As Boolean) As Waypoint
        Dim i, x As Integer
        Dim det, y1, x1, y2, x2 As Double
        Dim carsrt As CarpetasRt
        ' The projection names are compared case-sensitively with exact strings, so "utm" or
        ' "Lat/lon" falls through every branch.
        If FixGPS.proyc.Equals("UTM") Then

                Dim cart1, cart2 As New cartesiana
                Dim geo1, geo2 As New geografica
                Dim datums As New Lista_datum
                Dim j As Integer = 0
                Dim geo3 As New geografica
                geo3.latitud = Wp.Latitud
                geo3.longitud = Wp.Longitud
                Dim dat As String = FixGPS.datum
                ' Looks up the datum by exact name. If no name in Lista_datum matches, j stays 0
                ' and the first datum in the list is used without any notice.
                For i = 0 To datums.Lista.Length - 1
                    Dim dat_coge As datum
                    dat_coge = datums.Lista(i)
                    If dat_coge.nombre_datum.Equals(dat) Then
                        j = i
                        Exit For
                    End If

                Next
                geo1.latitud = Wp.Latitud
                geo1.longitud = Wp.Longitud
                geo1.altura = 0
                Dim cart As New cartesiana
                geo3.Datum = datums.Lista(j)
                ' Geographic coordinates on the chosen datum go to cartesian form and then to UTM
                ' in the zone shown in LbZona. Integer.Parse throws a FormatException when that
                ' label is not a whole number.
                cart = geo3.dame_cartesiana
                cart1 = cart
                cart2 = cart1
                cart2.Datum = geo3.Datum
                Dim utm_temp As utm = cart2.dame_utm(Integer.Parse(LbZona.Text))
                If FixGPS.hemisferio_norte Then
                    utm_temp.y = utm_temp.y + 10000000
                End If
                ' When det is zero the divisions below give infinity or NaN, and CInt then throws
                ' an OverflowException. The calibration must therefore not be degenerate.
                det = (FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D)
                ' Worked example: A=2, B=0, C=100, D=0, E=2, F=50 and a point with y=300, x=150.
                ' Then det=4, y2=(200*2-0)/4=100 and x2=(2*100-0)/4=50, so the pixel is (100, 50).
                y2 = (utm_temp.y - FixGPS.C) * FixGPS.E - FixGPS.B * (utm_temp.x - FixGPS.F)
                y2 = y2 / det

                x2 = FixGPS.A * (utm_temp.x - FixGPS.F) - (utm_temp.y - FixGPS.C) * FixGPS.D
                x2 = x2 / det

                ' CInt rounds to the nearest integer and sends halves to the even neighbour, so
                ' 2.5 becomes 2 and 3.5 becomes 4.
                y2 = CInt(y2)
                x2 = CInt(x2)

                Wp.pixeles = New System.Drawing.Point(CInt(y2), CInt(x2))

                ' The match on "Zallalia" and on the route name is case-sensitive. The waypoint is
                ' added to every list that matches, so duplicated route names receive it more than
                ' once. If nothing matches, nothing is added.
                If nuevo Then
                    For i = 0 To TodasCarpRt.Count - 1
                        carsrt = CType(TodasCarpRt(i), CarpetasRt)
                        If carsrt.Nombre.Equals("Zallalia") Then
                            For x = 0 To carsrt.lasRt.Count - 1
                                If CType(carsrt.lasRt(x), LasRutas).Nombre.Equals(CarpetaRutasActual) Then
                                    CType(carsrt.lasRt(x), LasRutas).ListaRutas.Add(Wp)
                                End If
                            Next
                        End If
                    Next
                End If

        ElseIf FixGPS.proyc.Equals("Lat/Lon") Then
                ' No datum or projection step here. Latitude takes the y role and longitude the x
                ' role in the same inversion, so A to F must have been fitted in degrees.
                det = (FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D)
                y1 = (Wp.Latitud - FixGPS.C) * FixGPS.E - FixGPS.B * (Wp.Longitud - FixGPS.F)
                y1 = y1 / det

                x1 = FixGPS.A * (Wp.Longitud - FixGPS.F) - (Wp.Latitud - FixGPS.C) * FixGPS.D
                x1 = x1 / det

                Wp.pixeles = New System.Drawing.Point(CInt(y1), CInt(x1))

                If nuevo Then
                    For i = 0 To TodasCarpRt.Count - 1
                        carsrt = CType(TodasCarpRt(i), CarpetasRt)
                        If carsrt.Nombre.Equals("Zallalia") Then
                            For x = 0 To carsrt.lasRt.Count - 1
                                If CType(carsrt.lasRt(x), LasRutas).Nombre.Equals(CarpetaRutasActual) Then
                                    CType(carsrt.lasRt(x), LasRutas).ListaRutas.Add(Wp)
                                End If
                            Next
                        End If
                    Next
                End If

        ElseIf FixGPS.proyc.Equals("OSGB") Then
                Dim cart1, cart2 As New cartesiana
                Dim geo1, geo2 As New geografica
                Dim datums As New Lista_datum
                Dim j As Integer = 0
                Dim geo3 As New geografica
                Dim cart3 As cartesiana
                geo3.latitud = Wp.Latitud
                geo3.longitud = Wp.Longitud
                Dim dat As String = FixGPS.datum
                For i = 0 To datums.Lista.Length - 1
                    Dim dat_coge As datum
                    dat_coge = datums.Lista(i)
                    If dat_coge.nombre_datum.Equals(dat) Then
                        j = i
                        Exit For
                    End If

                Next
                geo1.latitud = Wp.Latitud
                geo1.longitud = Wp.Longitud
                geo1.altura = 0
                cart3 = New cartesiana
                geo3.Datum = datums.Lista(j)
                cart3 = geo3.dame_cartesiana
                cart1 = cart3
                cart2 = cart1
                cart2.Datum = geo3.Datum
                ' OSGB output depends on the origin longitude and latitude, false easting, false
                ' northing and scale factor stored in FixGPS. It is then inverted exactly as in
                ' the UTM branch, but with no hemisphere adjustment.
                Dim osgb_temp As osgb = cart2.dame_osgb(FixGPS.longitud_origen, FixGPS.latitud_origen, FixGPS.falso_este, FixGPS.falso_norte, FixGPS.factor_escala)
                det = (FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D)
                y2 = (osgb_temp.y - FixGPS.C) * FixGPS.E - FixGPS.B * (osgb_temp.x - FixGPS.F)
                y2 = y2 / det

                x2 = FixGPS.A * (osgb_temp.x - FixGPS.F) - (osgb_temp.y - FixGPS.C) * FixGPS.D
                x2 = x2 / det

                Wp.pixeles = New System.Drawing.Point(CInt(y2), CInt(x2))

                If nuevo Then
                    For i = 0 To TodasCarpRt.Count - 1
                        carsrt = CType(TodasCarpRt(i), CarpetasRt)
                        If carsrt.Nombre.Equals("Zallalia") Then
                            For x = 0 To carsrt.lasRt.Count - 1
                                If CType(carsrt.lasRt(x), LasRutas).Nombre.Equals(CarpetaRutasActual) Then
                                    CType(carsrt.lasRt(x), LasRutas).ListaRutas.Add(Wp)
                                End If
                            Next
                        End If
                    Next
                End If

        ElseIf FixGPS.proyc.Equals("Mercator") Then
                Dim cart1, cart2 As New cartesiana
                Dim geo1, geo2 As New geografica
                Dim datums As New Lista_datum
                Dim j As Integer = 0
                Dim geo3 As New geografica
                Dim cart3 As cartesiana
                geo3.latitud = Wp.Latitud
                geo3.longitud = Wp.Longitud
                Dim dat As String = FixGPS.datum
                For i = 0 To datums.Lista.Length - 1
                    Dim dat_coge As datum
                    dat_coge = datums.Lista(i)
                    If dat_coge.nombre_datum.Equals(dat) Then
                        j = i
                        Exit For
                    End If

                Next
                geo1.latitud = Wp.Latitud
                geo1.longitud = Wp.Longitud
                geo1.altura = 0
                cart3 = New cartesiana
                geo3.Datum = datums.Lista(j)
                cart3 = geo3.dame_cartesiana
                cart1 = cart3
                cart2 = cart1
                cart2.Datum = geo3.Datum
                ' Apart from the datum, Mercator takes no parameters from FixGPS.
                Dim mercator_temp As mercator = cart2.dame_mercator()
                det = (FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D)
                ' These locals are Object, so the arithmetic on them is late-bound at run time.
                ' The values stay Double until CInt converts them.
                Dim y4 As Object = (mercator_temp.y - FixGPS.C) * FixGPS.E - FixGPS.B * (mercator_temp.x - FixGPS.F)
                y4 = y4 / det

                Dim x4 As Object = FixGPS.A * (mercator_temp.x - FixGPS.F) - (mercator_temp.y - FixGPS.C) * FixGPS.D
                x4 = x4 / det

                Wp.pixeles = New System.Drawing.Point(CInt(y4), CInt(x4))

                If nuevo Then
                    For i = 0 To TodasCarpRt.Count - 1
                        carsrt = CType(TodasCarpRt(i), CarpetasRt)
                        If carsrt.Nombre.Equals("Zallalia") Then
                            For x = 0 To carsrt.lasRt.Count - 1
                                If CType(carsrt.lasRt(x), LasRutas).Nombre.Equals(CarpetaRutasActual) Then
                                    CType(carsrt.lasRt(x), LasRutas).ListaRutas.Add(Wp)
                                End If
                            Next
                        End If
                    Next
                End If

        ElseIf FixGPS.proyc.Equals("Lambert") Then
                Dim cart1, cart2 As New cartesiana
                Dim geo1, geo2 As New geografica
                Dim datums As New Lista_datum
                Dim j As Integer = 0
                Dim geo3 As New geografica
                Dim cart3 As cartesiana
                geo3.latitud = Wp.Latitud
                geo3.longitud = Wp.Longitud
                Dim dat As String = FixGPS.datum
                For i = 0 To datums.Lista.Length - 1
                    Dim dat_coge As datum
                    dat_coge = datums.Lista(i)
                    If dat_coge.nombre_datum.Equals(dat) Then
                        j = i
                        Exit For
                    End If

                Next
                geo1.latitud = Wp.Latitud
                geo1.longitud = Wp.Longitud
                geo1.altura = 0
                cart3 = New cartesiana
                geo3.Datum = datums.Lista(j)
                cart3 = geo3.dame_cartesiana
                cart1 = cart3
                cart2 = cart1
                cart2.Datum = geo3.Datum
                ' Lambert needs the two parallels as well as the origin and the false offsets from
                ' FixGPS. The result then goes through the same affine inversion.
                Dim lambert_temp As lambert = cart2.dame_lambert(FixGPS.longitud_origen, FixGPS.latitud_origen, FixGPS.falso_este, FixGPS.falso_norte, FixGPS.paralelo1, FixGPS.paralelo2)
                det = (FixGPS.A * FixGPS.E - FixGPS.B * FixGPS.D)
                Dim y3 As Double = (lambert_temp.y - FixGPS.C) * FixGPS.E - FixGPS.B * (lambert_temp.x - FixGPS.F)
                y3 = y3 / det

                Dim x3 As Object = FixGPS.A * (lambert_temp.x - FixGPS.F) - (lambert_temp.y - FixGPS.C) * FixGPS.D
                x3 = x3 / det

                Wp.pixeles = New System.Drawing.Point(CInt(y3), CInt(x3))

                If nuevo Then
                    For i = 0 To TodasCarpRt.Count - 1
                        carsrt = CType(TodasCarpRt(i), CarpetasRt)
                        If carsrt.Nombre.Equals("Zallalia") Then
                            For x = 0 To carsrt.lasRt.Count - 1
                                If CType(carsrt.lasRt(x), LasRutas).Nombre.Equals(CarpetaRutasActual) Then
                                    CType(carsrt.lasRt(x), LasRutas).ListaRutas.Add(Wp)
                                End If
                            Next
                        End If
                    Next
                End If
        End If
        ' The returned waypoint carries the pixel position. When nuevo is True it has also been
        ' added to the matching route lists above.
        Return Wp
    End Function
    ''' <summary>
    ''' Saves the current map as a .gps file: image bytes first, then a plain-text block appended
    ''' after them. The file is then reopened so the form shows what was written.
    ''' </summary>
    Public Sub GuardaMapa()
        Dim nomf As New SaveFileDialog()
        With nomf
            .InitialDirectory = "C:\"
            .Filter = "Archivos de mapa (*.gps)|*.gps"
            .FilterIndex = 1
        End With

        ' Cancelling the dialog does not abort the save. The map still goes to mapa_temp.gps in
        ' the startup folder, replacing any earlier one. GDI+ writes the image, so the path takes
        ' the system's separator.
        If nomf.ShowDialog <> DialogResult.OK Then
            nomf.FileName = IO.Path.Combine(Application.StartupPath, "mapa_temp.gps")
        End If
        ' strings necesarios para meter datos en la cabecera
        Dim proyc As String = FixGPS.proyc
        Dim zona_temp As String = FixGPS.zona

        'guarda el jpg

        If vienedelozi Then
            ' When the map came from an imported source, the image is read again from nombre and
            ' saved under the new name. Using disposes the Image, which releases the lock that
            ' Bitmap.FromFile keeps on the source file.
            Using tmp As Image = Bitmap.FromFile(nombre)
                tmp.Save(nomf.FileName)
            End Using
        Else
            ' Any failure while saving the in-memory bitmap falls back to re-saving the image file
            ' last opened as nombre_mapa.
            Try
                MapaGrande.bm.Save(nomf.FileName)
            Catch ex As Exception
                Using tmp As Image = Bitmap.FromFile(nombre_mapa)
                    tmp.Save(nomf.FileName)
                End Using
            End Try
        End If
        'guardamos datamap

        Dim fst As New FileStream(nomf.FileName, FileMode.Append)
        Dim sr As New StreamWriter(fst)
        sr.NewLine = vbCrLf   ' dameposrev reads the lines with their CR LF, on every system

        ' The leading CR LF starts the header on a fresh line after the binary image data.
        sr.Write(vbCrLf & "datamap configuration" & vbCrLf)

        ' The file name appears twice, so the two lines that follow the header are identical.
        sr.WriteLine(nomf.FileName)
        sr.WriteLine(nomf.FileName)
        sr.WriteLine(FixGPS.datum)
        sr.WriteLine(proyc)

        sr.WriteLine("0north")

        ' Replacing the comma makes the decimal separator a dot under cultures that format with a
        ' comma, so "0,25" is written as "0.25".
        sr.WriteLine(FixGPS.A.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.B.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.C.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.D.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.E.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.F.ToString.Replace(",", "."))

        ' Number of calibration points, then the zone, then ten zero lines and two fixed lines.
        ' The reading side expects each of these at a fixed position.
        sr.WriteLine(FixGPS.num_ptos)
        sr.WriteLine(zona_temp.ToString.Replace(",", "."))
        sr.WriteLine(0)
        sr.WriteLine(0)
        sr.WriteLine(0)
        sr.WriteLine(0)
        sr.WriteLine(0)
        sr.WriteLine(0)
        sr.WriteLine(0)
        sr.WriteLine(0)
        sr.WriteLine(0)
        sr.WriteLine(0)
        sr.WriteLine("30,30,30,30,30,30")
        sr.WriteLine("reservado para futuras versiones")

        ' Información relevante para el cálculo de coordenadas
        sr.WriteLine(FixGPS.x1.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.y1.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.lat1.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.lon1.ToString.Replace(",", "."))
        ' Each calibration point takes four lines in the order x, y, lat, lon, for six points.
        ' Point n therefore starts 4*(n-1) lines after the first x.
        sr.WriteLine(FixGPS.x2.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.y2.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.lat2.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.lon2.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.x3.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.y3.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.lat3.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.lon3.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.x4.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.y4.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.lat4.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.lon4.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.x5.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.y5.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.lat5.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.lon5.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.x6.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.y6.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.lat6.ToString.Replace(",", "."))
        sr.WriteLine(FixGPS.lon6.ToString.Replace(",", "."))

        ' The waypoint, route and track sections are written empty. Only their start and end
        ' markers go into a newly saved map.
        sr.WriteLine("Images")
        sr.WriteLine("END OF GEO")

        sr.WriteLine("startup waypoints")
        sr.WriteLine("end waypoints")
        sr.WriteLine("startup routes")
        sr.WriteLine("end routes")
        sr.WriteLine("startup tracks")
        sr.WriteLine("end tracks")
        sr.WriteLine("end file")

        Dim tot As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        Dim mostrar_x_ini As Integer = 0
        Dim mostrar_x_end As Integer = tot.Tam_mapx
        Dim mostrar_rend_x As Integer = 0
        Dim mostrar_sigi_x As Integer = tot.Tam_mapx
        Dim mostrar_y_ini As Integer = 0
        Dim mostrar_y_end As Integer = tot.Tam_mapy
        Dim mostrar_rend_y As Integer = 0
        Dim mostrar_sigi_y As Integer = tot.Tam_mapy
        ' Información complementaria apra ozi explorer

        sr.WriteLine(".......")
        ' Unlike the values above, these four point pairs are written without the comma-to-dot
        ' replacement, so their text follows whatever formatting their type and the writer give.
        sr.WriteLine(FixGPS.lat1_ozi)
        sr.WriteLine(FixGPS.lon1_ozi)
        sr.WriteLine(FixGPS.lat2_ozi)
        sr.WriteLine(FixGPS.lon2_ozi)
        sr.WriteLine(FixGPS.lat3_ozi)
        sr.WriteLine(FixGPS.lon3_ozi)
        sr.WriteLine(FixGPS.lat4_ozi)
        sr.WriteLine(FixGPS.lon4_ozi)
        sr.WriteLine("........")

        'cierre de archivos

        sr.Close()
        fst.Close()

        ' Shows the saved file and records it in nombre_mapa, which becomes the fallback image
        ' source for the next GuardaMapa call.
        Abre_mapa(nomf.FileName)
        Me.Text = "Zallalia 2.0 --- " + nomf.FileName
        nombre_mapa = nomf.FileName

    End Sub
    ''' <summary>
    ''' TipoProtocolo 0 only shows a message, 1 uses the Garmin downloader and 2 the Magellan one.
    ''' Any other value does nothing.
    ''' </summary>
    Private Sub Desc_Wp()
        Dim tot As ConfTotalSingleton = ConfTotalSingleton.GetInstance()

        If tot.TipoProtocolo = 0 Then
            MsgBox("Te encuentras en modo NMEA, selecciona la marca de tu receptor GPS para descargar los datos", MsgBoxStyle.Information, Application.ProductName)
        ElseIf tot.TipoProtocolo = 1 Then
            Dim desc_wpgarm As New DescWpGarmin(Me)
            desc_wpgarm.DescarWaypoints()
        ElseIf tot.TipoProtocolo = 2 Then
            Dim desc_wpmag As New DescWpMagellan(Me)
            desc_wpmag.DescarWaypoints()
        End If
    End Sub

    ''' <summary>
    ''' ScreenBuffer is form state shared with DisplayData. Invoke runs DisplayData on the UI thread
    ''' and waits for it, so the buffer is not replaced until that display has finished.
    ''' </summary>
    Private Sub AxMSComm3_OnComm(ByVal sender As Object, ByVal e As System.EventArgs)
        ScreenBuffer = CStr(AxMSComm3.Input)
        Me.Invoke(New EventHandler(AddressOf DisplayData))
    End Sub
    Private Sub EnviaWp()
        Dim tot As ConfTotalSingleton = ConfTotalSingleton.GetInstance()

        If tot.TipoProtocolo = 0 Then
            MsgBox("Te encuentras en modo NMEA, selecciona la marca de tu receptor GPS para enviar los datos", MsgBoxStyle.Information, Application.ProductName)
        ElseIf tot.TipoProtocolo = 1 Then
            Dim EnviarWpGarm As New EnviaWpGarmin(Me)
            Dim inca As Integer = 0
            ' Only the first waypoint folder named "Zallalia" is sent; other folders never reach
            ' the receiver. If no such folder exists, LosWp is never assigned before the send.
            For inca = 0 To TodasCarpetas.Count - 1
                Dim carpet As CarpetasWp = CType(TodasCarpetas(inca), CarpetasWp)
                If carpet.Nombre.Equals("Zallalia") Then
                    EnviarWpGarm.LosWp = carpet.loswp
                    Exit For
                End If
            Next
            EnviarWpGarm.EnviaWp()
        ElseIf tot.TipoProtocolo = 2 Then
            ' The Magellan path keeps the same rule: only the first "Zallalia" waypoint folder is
            ' sent.
            Dim EnviarWpMag As New EnviaWpMagellan(Me)
            Dim inca As Integer = 0
            For inca = 0 To TodasCarpetas.Count - 1
                Dim carpet As CarpetasWp = CType(TodasCarpetas(inca), CarpetasWp)
                If carpet.Nombre.Equals("Zallalia") Then
                    EnviarWpMag.LosWp = carpet.loswp
                    Exit For
                End If
            Next
            EnviarWpMag.EnviaWp()
        End If
    End Sub

    Private Sub DescTr()
        Dim tot As ConfTotalSingleton = ConfTotalSingleton.GetInstance()

        If tot.TipoProtocolo = 0 Then
            MsgBox("Te encuentras en modo NMEA, selecciona la marca de tu receptor GPS para descargar los datos", MsgBoxStyle.Information, Application.ProductName)
        ElseIf tot.TipoProtocolo = 1 Then
            Dim desc_trgarm As New DescTrGarmin(Me)
            desc_trgarm.DescarTracks()
        ElseIf tot.TipoProtocolo = 2 Then
            Dim desc_trmagl As New DescTrMagellan(Me)
            desc_trmagl.DescarTracks()
        End If
    End Sub
    ''' <summary>
    ''' Garmin receives one entry per track, each being that track's point list. Magellan receives a
    ''' single flat list of Track points from every folder.
    ''' </summary>
    Private Sub EnviaTr()
        Dim tot As ConfTotalSingleton = ConfTotalSingleton.GetInstance()

        If tot.TipoProtocolo = 0 Then
            MsgBox("Te encuentras en modo NMEA, selecciona la marca de tu receptor GPS para enviar los datos", MsgBoxStyle.Information, Application.ProductName)
        ElseIf tot.TipoProtocolo = 1 Then
            Dim Enviatrgarm As EnviaTrGarmin
            Dim todostrtemp As New ArrayList
            Dim ruta As Integer = 0
            Dim todb As Integer = 0
            Dim inca As Integer = 0
            Dim trtemp As Track
            Dim lostrtemp As ArrayList
            ' The point lists of every track in every folder, in folder order, sent together.
            For todb = 0 To TodasCarpTr.Count - 1
                Dim ds As CarpetasTr = CType(TodasCarpTr(todb), CarpetasTr)
                Dim dataset As New DataSet(ds.Nombre)
                For ruta = 0 To ds.lostr.Count - 1
                    Dim tr As LosTracks = CType(ds.lostr(ruta), LosTracks)
                    todostrtemp.Add(tr.ListaTrack)
                Next
            Next

            Enviatrgarm = New EnviaTrGarmin(Me)
            Enviatrgarm.Tracks = todostrtemp
            Enviatrgarm.EnviaTrk()
        ElseIf tot.TipoProtocolo = 2 Then
            Dim enviatrmagl As EnviaTrMagellan
            Dim todostrtemp As New ArrayList
            Dim ruta As Integer = 0
            Dim todb As Integer = 0
            Dim inca As Integer = 0
            Dim trtemp As Track
            Dim lostrtemp As ArrayList
            ' The tracks are flattened here. Folders holding one 3-point track and one 2-point
            ' track give LosTr 5 items, and the boundary between the two tracks is not kept.
            For todb = 0 To TodasCarpTr.Count - 1
                Dim ds As CarpetasTr = CType(TodasCarpTr(todb), CarpetasTr)
                Dim dataset As New DataSet(ds.Nombre)
                For ruta = 0 To ds.lostr.Count - 1
                    Dim tr As LosTracks = CType(ds.lostr(ruta), LosTracks)
                    lostrtemp = tr.ListaTrack
                    For inca = 0 To lostrtemp.Count - 1
                        trtemp = CType(lostrtemp(inca), Track)
                        todostrtemp.Add(trtemp)
                    Next
                Next
            Next

            enviatrmagl = New EnviaTrMagellan(Me)
            enviatrmagl.LosTr = todostrtemp
            enviatrmagl.EnviaTr()
        End If
    End Sub
    Private Sub DescRt()
        Dim tot As ConfTotalSingleton = ConfTotalSingleton.GetInstance()

        If tot.TipoProtocolo = 0 Then
            MsgBox("Te encuentras en modo NMEA, selecciona la marca de tu receptor GPS para descargar los datos", MsgBoxStyle.Information, Application.ProductName)
        ElseIf tot.TipoProtocolo = 1 Then
            Dim desc_rtgarm As New DescRtGarmin(Me)
            desc_rtgarm.DescarRutas()
        ElseIf tot.TipoProtocolo = 2 Then
            Dim desc_rtmagl As New DescRtMagellan(Me)
            desc_rtmagl.DescarRutas()
        End If
    End Sub

    Private Sub MIEnviarWp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles old_MIEnviarWp.Click

    End Sub
    ''' <summary>
    ''' Sends every route in every route folder, in folder order and then route order within each
    ''' folder. The protocol value picks the Garmin or Magellan sender, as in the other transfer
    ''' methods.
    ''' </summary>
    Private Sub EnviaRt()
        Dim tot As ConfTotalSingleton = ConfTotalSingleton.GetInstance()

        If tot.TipoProtocolo = 0 Then
            MsgBox("Te encuentras en modo NMEA, selecciona la marca de tu receptor GPS para enviar los datos", MsgBoxStyle.Information, Application.ProductName)

        ElseIf tot.TipoProtocolo = 1 Then
            Dim EnviarRtGarm As New ArrayList
            Dim todb As Integer = 0
            Dim nds As Integer = 0
            Dim TodasRutasGarmin As New EnviaRtGarmin(Me)

            For todb = 0 To TodasCarpRt.Count - 1
                Dim ds As CarpetasRt = CType(TodasCarpRt(todb), CarpetasRt)
                For nds = 0 To ds.lasRt.Count - 1
                    ' Rutas and NombrsPaRutas are filled in step, so index i of each list refers
                    ' to the same route. Adding to one list without the other would pair routes
                    ' with the wrong names.
                    TodasRutasGarmin.Rutas.Add(CType(ds.lasRt(nds), LasRutas).ListaRutas)
                    TodasRutasGarmin.NombrsPaRutas.Add(CType(ds.lasRt(nds), LasRutas).Nombre)
                Next
            Next
            TodasRutasGarmin.EnviaRtas()

        ElseIf tot.TipoProtocolo = 2 Then
            Dim EnviarRtMag As New ArrayList
            Dim todb As Integer = 0
            Dim nds As Integer = 0
            Dim TodasRutasMag As New EnviaRtMagellan(Me)
            Dim rutita As Integer = 0

            For todb = 0 To TodasCarpRt.Count - 1
                Dim ds As CarpetasRt = CType(TodasCarpRt(todb), CarpetasRt)
                For rutita = 0 To ds.lasRt.Count - 1
                    ' Magellan receives the whole LasRutas objects, name and point list together,
                    ' instead of two parallel lists.
                    TodasRutasMag.LasRt.Add(CType(ds.lasRt(rutita), LasRutas))
                Next
            Next

            TodasRutasMag.EnviaRt()
        End If
    End Sub

End Class
