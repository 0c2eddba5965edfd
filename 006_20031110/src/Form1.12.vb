' Requests a georeferenced map image for a rectangle on Earth and installs it as the current map.
' pideMapa takes the rectangle from one of two sources. The first is the part of the big map that
' is currently visible: its pixel corners are turned into coordinates through the affine
' calibration in FixGPS and the matching projection class. The second is the combined extent of
' the tracks, routes and waypoints whose menu items are checked. It then checks the configured
' image size and the coordinate limits, asks the remote service through valida whether maps may be
' requested, and calls PideMapas.MapaGeorre. Afterwards it rewrites FixGPS as a two-point
' calibration from the returned corners and calls GuardaMapa, while SacaIndice opens a MapasIndice
' window on this form.
Imports System.Drawing.Printing
Imports System.Web.Mail
Imports vitacora
Imports EllaNex.ALS
Imports EncryptionExtension
Imports EllaNex.alsValidation
Imports System.CodeDom.Compiler
Imports actualizacion
Imports Actualizacion.Form1

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Once on the UI thread, the method blocks that thread until the request ends. Every exit
    ''' after the display flags are saved, including the early Exit Sub calls inside Try, runs the
    ''' Finally block, so those flags are put back on each path.
    ''' </summary>
    Private Sub pideMapa()
        If Me.InvokeRequired Then
            ' Started on the map-request thread (Hiloaux): the request, its windows and the save dialog
            ' run on the window's own thread.
            Me.Invoke(New MethodInvoker(AddressOf pideMapa))
            Exit Sub
        End If
        ' Progress popup for the request. Each exit path inside Try closes it explicitly before
        ' leaving.
        Dim ventana As New VentanaEmergente
        ventana.Visible = True
        ventana.TopMost = True

        ventana.ProgressBar1.Increment(30)
        ventana.ProgressBar1.Show()

        ventana.Label1.Text = "Calculando coordenadas"
        ' The work runs synchronously on the UI thread, so the message loop cannot repaint the
        ' label until the method returns; Refresh paints the new text at once.
        ventana.Label1.Refresh()
        ' The show flags of the waypoint, route and track layers are kept here, hidden for the
        ' whole request, and restored in Finally whatever way the method exits.
        Dim wpts, rts, trks As Boolean
        wpts = MapaGrande.Mostrar_Wpts
        rts = MapaGrande.Mostrar_Rts
        trks = MapaGrande.Mostrar_Trks
        MapaGrande.Mostrar_Wpts = False
        MapaGrande.Mostrar_Rts = False
        MapaGrande.Mostrar_Trks = False
        Try

            Dim petition As New PideMapas(Me)
            Dim ini_x, ini_y, fin_x, fin_y As Integer
            Dim dato As datum
            Dim latmap1, lonmap1, latmap2, lonmap2 As Double

            ' Visible-area case: the corners are pixel positions in the map image, starting at
            ' srcx, srcy and spanning the panel size divided by the zoom. For example, srcx 100,
            ' panel width 800 and zoom 2 give ini_x 100 and fin_x 500; the Double quotient is
            ' rounded into the Integer.
            If MBIAreaVisual.Checked Then
                ini_x = MapaGrande.srcx
                fin_x = Panel4.Width / MapaGrande.Zoom + MapaGrande.srcx
                ini_x = MapaGrande.srcx
                fin_x = Panel4.Width / MapaGrande.Zoom + MapaGrande.srcx
                ini_y = MapaGrande.srcy
                fin_y = Panel4.Height / MapaGrande.Zoom + MapaGrande.srcy
                ' The calibration maps a pixel to a coordinate as first = x·A + y·B + C and second
                ' = x·D + y·E + F, and only the two opposite corners are mapped. For projected
                ' calibrations the results are still easting (kept in lonmap) and northing (kept
                ' in latmap) until converted below, each carrying this datum.
                dato = dame_datum()
                Dim infcoord As New Lista_datum

                'Calculo 4 extremos
                latmap1 = ini_x * FixGPS.A + FixGPS.B * ini_y + FixGPS.C
                lonmap1 = ini_x * FixGPS.D + ini_y * FixGPS.E + FixGPS.F
                latmap2 = fin_x * FixGPS.A + FixGPS.B * fin_y + FixGPS.C
                lonmap2 = fin_x * FixGPS.D + fin_y * FixGPS.E + FixGPS.F
                Dim geog As geografica
                Dim geog2 As geografica

                ' Geographic calibration: each corner is passed through a geografica that has the
                ' datum set, and its latitude and longitude are read back.
                If FixGPS.proyc.Equals("Lat/Lon") Then
                    geog = New geografica
                    geog.Datum = dato
                    geog.latitud = latmap1
                    geog.longitud = lonmap1
                    latmap1 = geog.latitud
                    lonmap1 = geog.longitud

                    geog = New geografica
                    geog.Datum = dato
                    geog.latitud = latmap2
                    geog.longitud = lonmap2
                    latmap2 = geog.latitud
                    lonmap2 = geog.longitud


                ElseIf FixGPS.proyc.Equals("UTM") Then
                    ' UTM: the easting goes into x and the northing into y. The zone is Int of
                    ' FixGPS.zona, which drops any fractional part.
                    Dim utm As New utm
                    utm.x = lonmap1
                    utm.y = latmap1
                    utm.zona = Int(FixGPS.zona)
                    geog = New geografica
                    utm.Datum = dato
                    If Not FixGPS.hemisferio_norte Then
                        utm.norte = True
                    Else
                        utm.norte = False
                    End If
                    geog = utm.dame_geografica
                    geog.Datum = dato
                    latmap1 = geog.latitud
                    lonmap1 = geog.longitud
                    ' The second corner is converted on a fresh instance, so nothing set for the
                    ' first corner carries over. The other projection branches follow the same
                    ' pattern.
                    utm = New utm
                    utm.x = lonmap2
                    utm.y = latmap2
                    utm.zona = Int(FixGPS.zona)
                    geog = New geografica
                    utm.Datum = dato
                    If Not FixGPS.hemisferio_norte Then
                        utm.norte = True
                    Else
                        utm.norte = False
                    End If
                    geog = utm.dame_geografica
                    geog.Datum = dato
                    latmap2 = geog.latitud
                    lonmap2 = geog.longitud
                ElseIf FixGPS.proyc.Equals("Mercator") Then
                    ' Mercator needs only the datum besides the two corner values.
                    Dim merca As New mercator
                    merca.x = lonmap1
                    merca.y = latmap1
                    merca.Datum = dato
                    geog = merca.dame_geografica
                    latmap1 = geog.latitud
                    lonmap1 = geog.longitud
                    geog.Datum = dato
                    merca = New mercator
                    merca = New mercator
                    merca.x = lonmap2
                    merca.y = latmap2
                    merca.Datum = dato
                    geog = New geografica
                    geog = merca.dame_geografica
                    latmap2 = geog.latitud
                    lonmap2 = geog.longitud
                    geog.Datum = dato

                ElseIf FixGPS.proyc.Equals("Lambert") Then
                    ' Lambert takes its origin, two standard parallels and false easting/northing
                    ' from FixGPS, and they are copied onto each instance.
                    Dim Lambert As New lambert
                    Lambert.lon_origen = FixGPS.longitud_origen
                    Lambert.lat_origen = FixGPS.latitud_origen
                    Lambert.latitud1 = FixGPS.paralelo1
                    Lambert.latitud2 = FixGPS.paralelo2
                    Lambert.falso_norte = FixGPS.falso_norte
                    Lambert.falso_este = FixGPS.falso_este
                    Lambert.x = lonmap1
                    Lambert.y = latmap1
                    Lambert.Datum = dato
                    geog = Lambert.dame_geografica
                    geog.Datum = dato
                    latmap1 = geog.latitud
                    lonmap1 = geog.longitud

                    Lambert = New lambert
                    Lambert.lon_origen = FixGPS.longitud_origen
                    Lambert.lat_origen = FixGPS.latitud_origen
                    Lambert.latitud1 = FixGPS.paralelo1
                    Lambert.latitud2 = FixGPS.paralelo2
                    Lambert.falso_norte = FixGPS.falso_norte
                    Lambert.falso_este = FixGPS.falso_este
                    Lambert.x = lonmap2
                    Lambert.y = latmap2
                    Lambert.Datum = dato
                    geog = New geografica
                    geog = Lambert.dame_geografica
                    geog.Datum = dato
                    latmap2 = geog.latitud
                    lonmap2 = geog.longitud
                ElseIf FixGPS.proyc.Equals("OSGB") Then
                    ' OSGB takes its origin, scale factor and false easting/northing from FixGPS.
                    ' The result is read through geog2.
                    Dim osgb As New osgb
                    osgb.Datum = dato
                    osgb.lon_origen = FixGPS.longitud_origen
                    osgb.lat_origen = FixGPS.latitud_origen
                    osgb.factor_escala = FixGPS.factor_escala
                    osgb.falso_norte = FixGPS.falso_norte
                    osgb.falso_este = FixGPS.falso_este
                    osgb.x = lonmap1
                    osgb.y = latmap1
                    osgb.Datum = dato
                    geog2 = osgb.dame_geografica
                    geog2.Datum = dato
                    latmap1 = geog2.latitud
                    lonmap1 = geog2.longitud

                    osgb = New osgb
                    osgb.Datum = dato
                    osgb.lon_origen = FixGPS.longitud_origen
                    osgb.lat_origen = FixGPS.latitud_origen
                    osgb.factor_escala = FixGPS.factor_escala
                    osgb.falso_norte = FixGPS.falso_norte
                    osgb.falso_este = FixGPS.falso_este
                    osgb.x = lonmap2
                    osgb.y = latmap2
                    osgb.Datum = dato
                    geog2 = New geografica
                    geog2 = osgb.dame_geografica
                    geog2.Datum = dato
                    latmap2 = geog2.latitud
                    lonmap2 = geog2.longitud

                Else
                    ' Any other projection name leaves latmap/lonmap as the raw affine results.
                    ' Only the earth-limits check below can then reject them.
                    Dim col As Char() = FixGPS.proyc.ToCharArray
                End If
            Else

                ' -200 lies outside both the latitude and the longitude range, so it marks "no
                ' point seen yet". If no checked item contributes a point, it stays -200 and the
                ' earth-limits check cancels the request.
                latmap1 = -200
                latmap2 = -200
                lonmap1 = -200
                lonmap2 = -200
                ' Every point of every track in every track folder widens the min/max box. For
                ' example, points (40, -3) and (41, -4) give latmap1 40, latmap2 41, lonmap1 -4
                ' and lonmap2 -3. Here corner 1 is the minimum and corner 2 the maximum of each
                ' axis.
                If MBIAreaTrks.Checked Then
                    Dim indcarp, indrt, j As Integer
                    Dim este1 As CarpetasTr
                    For indcarp = 0 To TodasCarpTr.Count - 1
                        este1 = TodasCarpTr.Item(indcarp)
                        For indrt = 0 To este1.lostr.Count - 1
                            With CType(este1.lostr.Item(indrt), LosTracks).ListaTrack
                                For j = 0 To .Count - 1
                                    With CType(.Item(j), Track)
                                        If latmap1 = -200 Then
                                            latmap1 = .Latitud
                                            latmap2 = .Latitud
                                            lonmap1 = .Longitud
                                            lonmap2 = .Longitud
                                        Else
                                            If .Latitud < latmap1 Then latmap1 = .Latitud
                                            If .Latitud > latmap2 Then latmap2 = .Latitud
                                            If .Longitud < lonmap1 Then lonmap1 = .Longitud
                                            If .Longitud > lonmap2 Then lonmap2 = .Longitud
                                        End If
                                    End With
                                Next
                            End With

                        Next

                    Next
                End If
                ' Route points extend the same box, so with several items checked the result
                ' covers all of them together.
                If MBIAreaRts.Checked Then
                    Dim indcarp, indrt, j As Integer
                    Dim este As CarpetasRt
                    For indcarp = 0 To TodasCarpRt.Count - 1
                        este = TodasCarpRt.Item(indcarp)
                        For indrt = 0 To este.lasRt.Count - 1
                            With CType(este.lasRt.Item(indrt), LasRutas).ListaRutas
                                For j = 0 To .Count - 1
                                    With CType(.Item(j), Waypoint)
                                        If latmap1 = -200 Then
                                            latmap1 = .Latitud
                                            latmap2 = .Latitud
                                            lonmap1 = .Longitud
                                            lonmap2 = .Longitud
                                        Else
                                            If .Latitud < latmap1 Then latmap1 = .Latitud
                                            If .Latitud > latmap2 Then latmap2 = .Latitud
                                            If .Longitud < lonmap1 Then lonmap1 = .Longitud
                                            If .Longitud > lonmap2 Then lonmap2 = .Longitud
                                        End If
                                    End With
                                Next
                            End With

                        Next
                    Next

                End If

                ' Waypoints are read directly from each waypoint folder's loswp list, with no
                ' inner list level.
                If MBIAreaWpt.Checked Then
                    Dim indcarp, indwp As Integer
                    Dim este As CarpetasWp
                    For indcarp = 0 To TodasCarpetas.Count - 1
                        este = TodasCarpetas.Item(indcarp)
                        For indwp = 0 To este.loswp.Count - 1
                            With CType(este.loswp.Item(indwp), Waypoint)
                                If latmap1 = -200 Then
                                    latmap1 = .Latitud
                                    latmap2 = .Latitud
                                    lonmap1 = .Longitud
                                    lonmap2 = .Longitud
                                Else
                                    If .Latitud < latmap1 Then latmap1 = .Latitud
                                    If .Latitud > latmap2 Then latmap2 = .Latitud
                                    If .Longitud < lonmap1 Then lonmap1 = .Longitud
                                    If .Longitud > lonmap2 Then lonmap2 = .Longitud
                                End If
                            End With
                        Next
                    Next

                End If
            End If
            ' The singleton supplies the requested image size in pixels, which is later used as
            ' the second calibration point.
            Dim conf_total As ConfTotalSingleton
            conf_total = ConfTotalSingleton.GetInstance

            ' Width must lie in 32..2000; for example, 31 or 2001 cancels the request before the
            ' service is contacted.
            If conf_total.Tam_mapx > 2000 Or conf_total.Tam_mapx < 32 Then
                MsgBox("Debe cambiar el tamaño de la petición de mapa ")
                ventana.Close()
                Exit Sub
            End If

            ' Height has the same 32..2000 limit as the width.
            If conf_total.Tam_mapy > 2000 Or conf_total.Tam_mapy < 32 Then
                MsgBox("Debe cambiar el tamaño de la petición de mapa ")
                ventana.Close()
                Exit Sub
            End If

            ' Rejects any corner beyond ±90 latitude or ±180 longitude, which includes a box left
            ' at the -200 mark.
            If latmap1 > 90 Or latmap2 > 90 Or lonmap1 > 180 Or lonmap2 > 180 Or latmap1 < -90 Or latmap2 < -90 Or lonmap1 < -180 Or lonmap2 < -180 Then
                MsgBox("Las coordenadas del mapa no se encuentran dentro de los límites terrestres", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, Application.ProductName)
                ventana.Close()
                Exit Sub
            End If
            ventana.ProgressBar1.Increment(35)
            ventana.Label1.Text = "Obteniendo mapa"
            ventana.Label1.Refresh()
            Dim noatorizado As Boolean
            ' valida returns True when the service allows the request, so False stops here. A
            ' timeout or other failure of the call throws instead and ends in the Catch below.
            noatorizado = valida()
            If noatorizado = False Then
                MsgBox("Actualmente no dispone de privilegios suficientes para realizar esta operación. Si tiene dudas visite www.zallalia.com ", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, Application.ProductName)
                ventana.Close()
                Exit Sub
            End If

            ' The corners are passed as lat1, lon1, lat2, lon2. The coordinates used for the new
            ' calibration are read afterwards through the class name PideMapas.
            petition.MapaGeorre(latmap1, lonmap1, latmap2, lonmap2)

            'centramos el mapa pues lo y mostramos
            MapaGrande.Zoom = 1
            ' Zoom is reset to 1 before centring, so the new image is shown at its pixel size.
            MapaGrande.centraMapa()
            MapaGrande.Refresh()
            ventana.Close()

            ' The new calibration is two points: the image's top-left and bottom-right corners, with
            ' the coordinates MapaGeorre found for them.
            FixGPS.num_ptos = 2
            ' Point 1 is pixel (0,0) and point 2 is pixel (Tam_mapx, Tam_mapy), the opposite
            ' corner of the requested image.
            FixGPS.x1 = 0
            FixGPS.y1 = 0
            FixGPS.lat1 = PideMapas.latitud1
            FixGPS.lon1 = PideMapas.longitud1
            FixGPS.x2 = conf_total.Tam_mapx
            FixGPS.y2 = conf_total.Tam_mapy
            FixGPS.lat2 = PideMapas.latitud2
            FixGPS.lon2 = PideMapas.longitud2
            ' Slots 3 to 6 are zeroed, so no point from the former calibration remains beside the
            ' new count of two.
            FixGPS.x3 = 0
            FixGPS.y3 = 0
            FixGPS.lat3 = 0
            FixGPS.lon3 = 0
            FixGPS.x4 = 0
            FixGPS.y4 = 0
            FixGPS.lat4 = 0
            FixGPS.lon4 = 0
            FixGPS.x5 = 0
            FixGPS.y5 = 0
            FixGPS.lat5 = 0
            FixGPS.lon5 = 0

            FixGPS.x6 = 0
            FixGPS.y6 = 0
            FixGPS.lat6 = 0
            FixGPS.lon6 = 0

            vienedelozi = False
            ' GuardaMapa is called only after the popup is closed and the calibration fields hold
            ' the new corners.
            GuardaMapa()
            ' modo_noxe runs only when the form is in that mode.
            If Me.modonoxe = True Then
                modo_noxe()
            End If
        Catch ex As Exception
            ' Any exception from the conversions, the service, MapaGeorre or GuardaMapa ends here
            ' with one generic message; the exception details are not shown.
            ventana.Close()
            MsgBox("Ha ocurrido un error en la petición de mapa ", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, Application.ProductName)
        Finally
            ' Restores the layer flags saved before Try, then repaints so they take effect.
            MapaGrande.Mostrar_Wpts = wpts
            MapaGrande.Mostrar_Rts = rts
            MapaGrande.Mostrar_Trks = trks
            MapaGrande.Refresh()
        End Try
    End Sub
    ''' <summary>
    ''' Sends SplashScreen.contrsna as ClaveUsuario in the authentication header and calls
    ''' PuedepedirMaps with a 30000 ms timeout. Only the exact reply "err" gives False; any other
    ''' string gives True. A Nothing reply makes Equals throw, which reaches the caller's Catch.
    ''' </summary>
    Function valida() As Boolean
        Dim cab As New ServicioFTP.CabeceraAutentf()

        cab.ClaveUsuario = SplashScreen.contrsna
        Dim seeervi As New ServicioFTP.Service1
        seeervi.Timeout = 30000
        seeervi.CabeceraAutentfValue = cab
        Dim nombre As String = seeervi.PuedepedirMaps
        If nombre.Equals("err") Then Return False
        Return True

    End Function
    ''' <summary>
    ''' Opens a MapasIndice built with this form as its constructor argument. Show is non-modal, so
    ''' the method returns at once.
    ''' </summary>
    Private Sub SacaIndice()
        Dim mapassalidamuestratoda As New MapasIndice(Me)
        mapassalidamuestratoda.Show()

    End Sub

End Class
