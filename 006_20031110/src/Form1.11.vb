' Handles the main form's map toolbar and builds or fetches map images together with their
' pixel-to-coordinate calibration. ToolBar1_ButtonClick sends each toolbar item to a helper. It
' also switches MapaGrande between dragging and drawing waypoints, routes and tracks, using its
' TipoMovimiento value and cursor. MapaBlnco makes an empty bitmap and rewrites the FixGPS affine
' calibration to cover either the visible area or the extent of the loaded tracks, routes and
' waypoints. pideMapa turns two pixel corners into geographic coordinates through FixGPS and the
' current projection, then asks PideMapas for a map of that area and saves it. Both map paths
' share FixGPS, the folder collections and the map size held by ConfTotalSingleton.
Imports System.Windows.Forms
Imports System.Resources
Imports System.Globalization
Imports Microsoft.Win32
Imports System.Web.Services.Protocols


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Branches on the identity of the clicked item, so each branch fires only for that exact
    ''' toolbar object, and an item that matches no branch does nothing. The mode buttons keep
    ''' exactly one of BItemDrag, BItemCreaWp, BItemCreaRts and BItemCreaTrk checked, matching the
    ''' TipoMovimiento value given to the map: 0 for drag, 1 for a new waypoint, 2 for a new route,
    ''' 3 for a new track.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As TD.SandBar.ToolBarItemEventArgs) Handles ToolBar1.ButtonClick
        If e.Item Is BItemAbreM Then
            abre_map_Zallalia()
        ElseIf e.Item Is BItemDRt Then
            DescRt()
        ElseIf e.Item Is BItemDTR Then
            DescTr()

        ElseIf e.Item Is BItemDWp Then
            Desc_Wp()
        ElseIf e.Item Is BItemGeorr Then
            Georreferencia()
        ElseIf e.Item Is BItemURt Then
            EnviaRt()
        ElseIf e.Item Is BItemUTr Then
            EnviaTr()
        ElseIf e.Item Is BItemUWp Then
            EnviaWp()
        ElseIf e.Item Is BItemZoomMas Then
            ZoomIn()
        ElseIf e.Item Is BItemZoomMen Then
            ZoomOut()
        ElseIf e.Item Is BItemLupa Then
            Lupa()
        ElseIf e.Item Is BItemVWp Then
            VisorWp()
        ElseIf e.Item Is BItemVTr Then
            VisorTr()
        ElseIf e.Item Is BItemVRt Then
            VisorRt()

        ElseIf e.Item Is BItemNavegac Then
            Conf_SacaNMEA()
        ElseIf e.Item Is BItemPideMap Then

            ' The map request runs on a new thread stored in Hiloaux, so the click handler returns
            ' at once. Each click replaces the reference with a fresh thread.
            Hiloaux = New System.Threading.Thread(AddressOf Me.pideMapa)
            ' The thread gets a Spanish culture with comma as the decimal separator and dot as the
            ' group separator for numbers, currency and percentages. Any number formatted or
            ' parsed on that thread follows this style; for example 1234.5 formats with the
            ' default format as 1234,5.
            Dim ci As CultureInfo = New CultureInfo("es-ES", True)
            ci.NumberFormat.CurrencyDecimalSeparator = ","
            ci.NumberFormat.CurrencyGroupSeparator = "."
            ci.NumberFormat.NumberDecimalSeparator = ","
            ci.NumberFormat.NumberGroupSeparator = "."
            ci.NumberFormat.PercentDecimalSeparator = ","
            ci.NumberFormat.PercentGroupSeparator = "."
            Hiloaux.CurrentCulture = ci

            ' The culture is assigned before Start so that it is already in place when pideMapa
            ' begins running.
            Hiloaux.Start()
        ElseIf e.Item Is BItemIndice Then

            SacaIndice()
        ElseIf e.Item Is BItemMapBlnco Then

            MapaBlnco()


        ElseIf e.Item Is BItemCreaWp Then
            BItemDrag.Checked = False
            BItemCreaWp.Checked = True
            BItemCreaRts.Checked = False
            BItemCreaTrk.Checked = False
            ' The cross cursor and mode 1 put the map into waypoint placement.
            Me.MapaGrande.Cursor = Cursors.Cross
            Me.MapaGrande.TipoMovimiento = 1
            Me.MapaGrande.copiaaAnterior()

        ElseIf e.Item Is BItemCentra Then
            Me.MapaGrande.centraMapa()
            Me.MapaGrande.Refresh()
        ElseIf e.Item Is BItemCreaRts Then
            BItemDrag.Checked = False
            BItemCreaWp.Checked = False
            BItemCreaRts.Checked = True
            BItemCreaTrk.Checked = False

            Me.MapaGrande.copiaaAnterior()
            ''''Pedir aquí el nombre de la ruta'''
            Dim texto As String

            ' The prompt defaults to the current date and time as text, so accepting it unchanged
            ' names the route by that timestamp. InputBox returns an empty string both on Cancel
            ' and when the field is cleared, and either case aborts drawing.
            texto = InputBox("Escoja el nombre de la nueva ruta", "Nombre de la nueva ruta", Date.Now.ToString)
            ' Abort path: restores plain drag mode with the default cursor, exactly as the
            ' BItemDrag button does.
            If texto.Equals("") Then
                BItemDrag.Checked = True
                BItemCreaWp.Checked = False
                BItemCreaRts.Checked = False
                BItemCreaTrk.Checked = False
                Me.MapaGrande.Cursor = Cursors.Default
                Me.MapaGrande.TipoMovimiento = 0
            Else
                ' Mode 2 is the route-drawing mode, and the accepted name becomes the current
                ' route in CarpetaRutasActual.
                Me.MapaGrande.TipoMovimiento = 2
                CarpetaRutasActual = texto
                ''''Creamos la nueva carpeta en la colección'''
                Dim i As Integer
                Dim carpaux As CarpetasRt
                ' The new route is added to every folder named "Zallalia". If there is no such
                ' folder, it is added nowhere, but the mode still switches to drawing.
                For i = 0 To TodasCarpRt.Count - 1
                    carpaux = CType(TodasCarpRt.Item(i), CarpetasRt)
                    If carpaux.Nombre.Equals("Zallalia") Then
                        carpaux.lasRt.Add(New LasRutas(CarpetaRutasActual))
                    End If

                Next i


                ' The finishing window is shown non-modally and kept on top, so the map stays
                ' usable while drawing. It receives both toolbars and the map.
                Dim ventemerg As New FAcabaDibujarRt(ToolBar1, Me.ToolBar3, Me.MapaGrande)
                ventemerg.Visible = True
                ventemerg.TopMost = True
                ' The route cursor is set only once a name has been accepted; a cancelled prompt
                ' leaves the default cursor.
                Me.MapaGrande.Cursor = Me.MapaGrande.CursorRT
            End If

        ElseIf e.Item Is BItemCreaTrk Then
            BItemDrag.Checked = False
            BItemCreaWp.Checked = False
            BItemCreaRts.Checked = False
            BItemCreaTrk.Checked = True
            Me.MapaGrande.copiaaAnterior()
            ''''Pedir aquí el nombre del track'''
            Dim texto As String

            ' Same flow as for routes: a timestamp is the default name, and an empty answer from
            ' Cancel or a cleared field returns to drag mode.
            texto = InputBox("Escoja el nombre del nuevo track", "Nombre del nuevo track", Date.Now.ToString)
            If texto.Equals("") Then
                BItemDrag.Checked = True
                BItemCreaWp.Checked = False
                BItemCreaRts.Checked = False
                BItemCreaTrk.Checked = False
                Me.MapaGrande.Cursor = Cursors.Default
                Me.MapaGrande.TipoMovimiento = 0

            Else

                ' Mode 3 is the track-drawing mode, and the accepted name becomes the current
                ' track in CarpetaTracksActual.
                Me.MapaGrande.TipoMovimiento = 3
                CarpetaTracksActual = texto
                ''''Creamos la nueva carpeta en la colección'''
                Dim i As Integer
                Dim carpaux As CarpetasTr
                ' The new track goes only into folders named "Zallalia". With no such folder,
                ' nothing is added.
                For i = 0 To TodasCarpTr.Count - 1
                    carpaux = CType(TodasCarpTr.Item(i), CarpetasTr)
                    If carpaux.Nombre.Equals("Zallalia") Then
                        carpaux.lostr.Add(New LosTracks(CarpetaTracksActual))
                    End If

                Next i


                ' Non-modal and topmost, like the route window, so drawing on the map can continue
                ' while it is open.
                Dim ventemerg As New FAcabaDibujarTr(ToolBar1, Me.ToolBar3, Me.MapaGrande)
                ventemerg.Visible = True
                ventemerg.TopMost = True
                Me.MapaGrande.Cursor = Me.MapaGrande.CursorTR

            End If

        ElseIf e.Item Is BItemDrag Then
            ' Returns the map to plain dragging (mode 0) with the default cursor, leaving any
            ' drawing mode.
            BItemDrag.Checked = True
            BItemCreaWp.Checked = False
            BItemCreaRts.Checked = False
            BItemCreaTrk.Checked = False
            Me.MapaGrande.Cursor = Cursors.Default
            Me.MapaGrande.TipoMovimiento = 0
        ElseIf e.Item Is BItemFTP Then
            SubeArchivoFTP()
        ElseIf e.Item Is BItemFTP2 Then
            BajaArchivosFTP()
        ElseIf e.Item Is BItemGuardaMapa Then
            GuardaMapa()

        ElseIf e.Item Is BItemLugares Then
            ' Opened modally with this form as owner, so the form waits until the places window
            ' closes.
            Dim VLugar As New VControlF3(Me)
            VLugar.ShowDialog(Me)


        End If

    End Sub
    ''' <summary>
    ''' Replaces MapaGrande's image with an empty bitmap and a fresh north-up calibration in plain
    ''' latitude and longitude. The extent comes either from the visible part of the current map,
    ''' converted through the current projection, or from the bounding box of the checked data
    ''' layers. When neither gives an area, the whole globe is used.
    ''' </summary>
    Private Sub MapaBlnco()
        Dim pide As New PideMapas(Me)
        Dim i, j As Integer
        Dim xini, yini, xfin, yfin, aux As Double
        If MBIAreaVisual.Checked Then


            ' Column range of the visible area in map bitmap pixels: the panel width divided by
            ' the zoom, offset by the scroll origin. Example: srcx 100, width 800 and zoom 2 give
            ' columns 100 to 500. Assigning the Double sum to an Integer rounds it.
            i = MapaGrande.srcx
            j = (MapaGrande.srcx + Panel4.Width / MapaGrande.Zoom)

            i = MapaGrande.srcx
            j = (MapaGrande.srcx + Panel4.Width / MapaGrande.Zoom)

            ' b and l are the top and bottom rows of the visible area, found the same way from the
            ' panel height.
            Dim b, l As Integer
            b = MapaGrande.srcy
            l = MapaGrande.srcy + Panel4.Height / MapaGrande.Zoom

            Dim miDatum As vitacora.datum = dame_datum()
            Dim milista As New vitacora.Lista_datum
            ' Applies the current affine calibration to the top-left and bottom-right pixels. The
            ' A, B, C row gives the value kept in xini and xfin, and the D, E, F row the value
            ' kept in yini and yfin, which is why each projection below sets y from xini and x
            ' from yini.
            xini = i * FixGPS.A + FixGPS.B * b + FixGPS.C
            yini = i * FixGPS.D + b * FixGPS.E + FixGPS.F

            xfin = j * FixGPS.A + FixGPS.B * l + FixGPS.C
            yfin = j * FixGPS.D + l * FixGPS.E + FixGPS.F

            ' Converts both corners to latitude and longitude according to the projection name
            ' stored in FixGPS. Each corner gets its own projection object carrying the same
            ' parameters and datum.
            If FixGPS.proyc.Equals("Lat/Lon") Then
                Dim miLat_Lon As New vitacora.geografica
                miLat_Lon.Datum = miDatum
                miLat_Lon.latitud = xini
                miLat_Lon.longitud = yini
                'convierto a grados
                xini = miLat_Lon.latitud
                yini = miLat_Lon.longitud
                miLat_Lon = New vitacora.geografica
                miLat_Lon.Datum = miDatum
                miLat_Lon.latitud = xfin
                miLat_Lon.longitud = yfin
                'convierto a grados
                xfin = miLat_Lon.latitud
                yfin = miLat_Lon.longitud
            ElseIf FixGPS.proyc.Equals("UTM") Then
                Dim miutm As New vitacora.utm
                miutm.x = yini
                miutm.y = xini
                miutm.zona = Int(FixGPS.zona)
                Dim igual As New vitacora.geografica
                miutm.Datum = miDatum
                If FixGPS.hemisferio_norte = False Then
                    miutm.norte = True
                Else
                    miutm.norte = False
                End If
                igual = miutm.dame_geografica
                igual.Datum = miDatum
                xini = igual.latitud
                yini = igual.longitud

                miutm = New vitacora.utm
                miutm.x = yfin
                miutm.y = xfin
                miutm.zona = Int(FixGPS.zona)
                igual = New vitacora.geografica
                miutm.Datum = miDatum
                If FixGPS.hemisferio_norte = False Then
                    miutm.norte = True
                Else
                    miutm.norte = False
                End If
                igual = miutm.dame_geografica
                igual.Datum = miDatum
                xfin = igual.latitud
                yfin = igual.longitud

            ElseIf FixGPS.proyc.Equals("Mercator") Then
                Dim MiMercator As New vitacora.mercator
                MiMercator.x = yini
                MiMercator.y = xini
                MiMercator.Datum = miDatum
                Dim igual As vitacora.geografica
                igual = MiMercator.dame_geografica
                xini = igual.latitud
                yini = igual.longitud
                igual.Datum = miDatum

                MiMercator = New vitacora.mercator
                MiMercator = New vitacora.mercator
                MiMercator.x = yfin
                MiMercator.y = xfin
                MiMercator.Datum = miDatum
                igual = New vitacora.geografica
                igual = MiMercator.dame_geografica
                xfin = igual.latitud
                yfin = igual.longitud
                igual.Datum = miDatum
            ElseIf FixGPS.proyc.Equals("Lambert") Then
                ' Lambert needs the origin, both standard parallels and the false offsets from the
                ' calibration. OSGB below uses a scale factor in place of the parallels.
                Dim miLam As New vitacora.lambert
                miLam.lon_origen = FixGPS.longitud_origen
                miLam.lat_origen = FixGPS.latitud_origen
                miLam.latitud1 = FixGPS.paralelo1
                miLam.latitud2 = FixGPS.paralelo2
                miLam.falso_norte = FixGPS.falso_norte
                miLam.falso_este = FixGPS.falso_este
                miLam.x = yini
                miLam.y = xini
                miLam.Datum = miDatum
                Dim igual As vitacora.geografica
                igual = miLam.dame_geografica
                igual.Datum = miDatum
                xini = igual.latitud
                yini = igual.longitud

                miLam = New vitacora.lambert
                miLam.lon_origen = FixGPS.longitud_origen
                miLam.lat_origen = FixGPS.latitud_origen
                miLam.latitud1 = FixGPS.paralelo1
                miLam.latitud2 = FixGPS.paralelo2
                miLam.falso_norte = FixGPS.falso_norte
                miLam.falso_este = FixGPS.falso_este
                miLam.x = yfin
                miLam.y = xfin
                miLam.Datum = miDatum
                igual = New vitacora.geografica
                igual = miLam.dame_geografica
                igual.Datum = miDatum
                xfin = igual.latitud
                yfin = igual.longitud
            ElseIf FixGPS.proyc.Equals("OSGB") Then
                Dim milam As New vitacora.osgb
                milam.Datum = miDatum
                milam.lon_origen = FixGPS.longitud_origen
                milam.lat_origen = FixGPS.latitud_origen
                milam.factor_escala = FixGPS.factor_escala
                milam.falso_norte = FixGPS.falso_norte
                milam.falso_este = FixGPS.falso_este
                milam.x = yini
                milam.y = xini
                milam.Datum = miDatum
                Dim igual As vitacora.geografica
                igual = milam.dame_geografica
                igual.Datum = miDatum
                xini = igual.latitud
                yini = igual.longitud

                milam = New vitacora.osgb
                milam.Datum = miDatum
                milam.lon_origen = FixGPS.longitud_origen
                milam.lat_origen = FixGPS.latitud_origen
                milam.factor_escala = FixGPS.factor_escala
                milam.falso_norte = FixGPS.falso_norte
                milam.falso_este = FixGPS.falso_este
                milam.x = yfin
                milam.y = xfin
                milam.Datum = miDatum
                igual = New vitacora.geografica
                igual = milam.dame_geografica
                igual.Datum = miDatum
                xfin = igual.latitud
                yfin = igual.longitud
            Else
                ' For any other projection name no conversion happens, and the corners keep the
                ' raw calibrated values.
                Dim mandado() As Char = FixGPS.proyc.ToCharArray
            End If

        Else
            Dim l As Integer
            ' -200 marks that no point has been seen yet, a value outside any valid latitude or
            ' longitude. The first point found in any checked layer sets all four bounds, and
            ' later points only widen them. The layers add to one shared box, so checking tracks
            ' and waypoints together covers both.
            xini = -200
            xfin = -200
            yini = -200
            yfin = -200
            If MBIAreaTrks.Checked Then

                ' Tracks are nested three deep: folder, then track, then track points.
                For i = 0 To TodasCarpTr.Count - 1

                    Dim Carpaux As CarpetasTr = CType(TodasCarpTr.Item(i), CarpetasTr)

                    For j = 0 To Carpaux.lostr.Count - 1
                        Dim milosTr As Collections.ArrayList = CType(Carpaux.lostr.Item(j), LosTracks).ListaTrack

                        For l = 0 To milosTr.Count - 1
                            Dim toque As Track = CType(milosTr.Item(l), Track)
                            If xini = -200 Then
                                xini = toque.Latitud
                                xfin = toque.Latitud
                                yini = toque.Longitud
                                yfin = toque.Longitud
                            Else
                                If toque.Latitud < xini Then
                                    xini = toque.Latitud
                                End If
                                If toque.Latitud > xfin Then
                                    xfin = toque.Latitud
                                End If
                                If toque.Longitud < yini Then
                                    yini = toque.Longitud
                                End If
                                If toque.Longitud > yfin Then
                                    yfin = toque.Longitud
                                End If
                            End If
                        Next l
                    Next j

                Next i


            End If
            If MBIAreaRts.Checked Then
                For i = 0 To TodasCarpRt.Count - 1

                    Dim carpaux As CarpetasRt = CType(TodasCarpRt.Item(i), CarpetasRt)
                    For j = 0 To carpaux.lasRt.Count - 1
                        ' Route points are Waypoint objects inside each route's ListaRutas list.
                        Dim lasrts As Collections.ArrayList = CType(carpaux.lasRt.Item(j), LasRutas).ListaRutas
                        For l = 0 To lasrts.Count - 1
                            Dim toque As Waypoint = CType(lasrts.Item(l), Waypoint)
                            If xini = -200 Then
                                xini = toque.Latitud
                                xfin = toque.Latitud
                                yini = toque.Longitud
                                yfin = toque.Longitud
                            Else
                                If toque.Latitud < xini Then
                                    xini = toque.Latitud
                                End If
                                If toque.Latitud > xfin Then
                                    xfin = toque.Latitud
                                End If
                                If toque.Longitud < yini Then
                                    yini = toque.Longitud
                                End If
                                If toque.Longitud > yfin Then
                                    yfin = toque.Longitud
                                End If
                            End If
                        Next l

                    Next j
                Next i
            End If
            If MBIAreaWpt.Checked Then
                ' Waypoints sit directly in each folder's loswp list, one level less deep than
                ' tracks and routes.
                For i = 0 To TodasCarpetas.Count - 1

                    Dim carpaux As CarpetasWp = CType(TodasCarpetas.Item(i), CarpetasWp)
                    For j = 0 To carpaux.loswp.Count - 1
                        Dim toque As Waypoint = CType(carpaux.loswp.Item(j), Waypoint)
                        If xini = -200 Then
                            xini = toque.Latitud
                            xfin = toque.Latitud
                            yini = toque.Longitud
                            yfin = toque.Longitud
                        Else
                            If toque.Latitud < xini Then
                                xini = toque.Latitud
                            End If
                            If toque.Latitud > xfin Then
                                xfin = toque.Latitud
                            End If
                            If toque.Longitud < yini Then
                                yini = toque.Longitud
                            End If
                            If toque.Longitud > yfin Then
                                yfin = toque.Longitud
                            End If
                        End If
                    Next j

                Next i

            End If
            ' Swaps the latitudes so xini holds the largest and xfin the smallest, matching the
            ' calibration below where row 0 is the top edge. Example: points between 40 and 43
            ' give xini 43 and xfin 40. Longitudes are not swapped, so yini, the smallest, sits at
            ' column 0.
            aux = xini
            xini = xfin
            xfin = aux


        End If

        ' The map size in pixels comes from the shared configuration singleton, the same size that
        ' pideMapa checks.
        Dim confs As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        ' This is reached when no layer was checked, the checked layers were empty, or their
        ' points span no width or no height (a single waypoint), which would give a calibration
        ' with no area. The fallback is the whole globe, from 90 down to -90 and from -180 to 180.
        If xini = xfin Or yini = yfin Then
            xini = +90.0#
            xfin = -90.0#
            yini = -180.0#
            yfin = +180.0#
        End If
        ' Row 0 maps to xini, and row Tam_mapy-30 maps to xfin. Example: Tam_mapy 1000 with 90 and
        ' -90 gives B = 180 / -970, about -0.186 per pixel, so row 970 reaches -90.
        FixGPS.B = (xini - xfin) / (15 - (confs.Tam_mapy - 15))
        FixGPS.C = xini
        ' A and E are zero, so latitude depends only on the row and longitude only on the column,
        ' which gives an unrotated grid.
        FixGPS.A = 0
        ' Likewise, column 0 maps to yini and column Tam_mapx-30 maps to yfin.
        FixGPS.D = (yini - yfin) / (15 - (confs.Tam_mapx - 15))
        FixGPS.F = yini
        FixGPS.E = 0
        ' A new Bitmap of the configured size starts with every pixel fully transparent and
        ' replaces whatever map image was shown.
        MapaGrande.bm = New Bitmap(confs.Tam_mapx, confs.Tam_mapy)

        ' The calibration above is in degrees, so the projection and datum are reset to Lat/Lon on
        ' WGS 1984 so that later conversions read it that way.
        FixGPS.proyc = "Lat/Lon"

        FixGPS.datum = "WGS 1984(Global Definition)"
        ' Zoom, centering and recalcula run only after FixGPS and the bitmap have been replaced,
        ' so they work on the new map.
        MapaGrande.Zoom = 1
        MapaGrande.centraMapa()

        recalcula()

        Me.MapaGrande.Refresh()

    End Sub


    ''' <summary>
    ''' VisorWp, VisorTr and VisorRt each open their data viewer modally, owned by this form, and
    ''' return when it closes.
    ''' </summary>
    Private Sub VisorWp()

        Dim vewp As New VisorDatosWp(Me)
        vewp.ShowDialog(Me)

    End Sub
    Private Sub VisorTr()

        Dim vewp As New VisorDatosTr(Me)
        vewp.ShowDialog(Me)

    End Sub
    Private Sub VisorRt()

        Dim vewp As New VisorDatosRt(Me)
        vewp.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' The converter starts from the current calibration's datum name and is shown non-modally on
    ''' top, so it can stay open beside the map.
    ''' </summary>
    Private Sub MBIConvCoor_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MBIConvCoor.Activate
        Dim convert As New FrmConversor(FixGPS.datum)

        convert.TopMost = True
        convert.Visible = True

    End Sub

    Private Sub Compruebamano(ByVal x As Integer, ByVal y As Integer)


    End Sub

    ''' <summary>
    ''' Offers a new waypoint at the stored position. latitud and longitud carry no sign, and
    ''' separate flags hold it, so the sign is applied here; for example latitud 40.4 with
    ''' latitud_negativa True becomes -40.4. The dialog also gets the datum name shown in LbDatum.
    ''' </summary>
    Private Sub MapaGrande_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim nwp As CreaWp
        Dim lat, lon As Double
        If latitud_negativa = True Then
            lat = -Me.latitud
        Else
            lat = Me.latitud
        End If
        If longitud_negativa = True Then
            lon = -Me.longitud
        Else
            lon = Me.longitud
        End If
        nwp = New CreaWp(Me, lat, lon, LbDatum.Text)
        nwp.ShowDialog(Me)

    End Sub


    ''' <summary>
    ''' Fetches a georeferenced map for the area between two pixel positions of the current map and
    ''' saves it. The third and fourth arguments are used directly as the pixel position of the
    ''' opposite corner, not added to the first. The waypoint, route and track overlays are hidden
    ''' while it runs, and their earlier visibility is restored on the size-check, failure and
    ''' success paths.
    ''' </summary>
    Public Sub pideMapa(ByVal pos1x As Integer, ByVal pos1y As Integer, ByVal width As Integer, ByVal height As Integer)
        Dim MLayer1b, MLayer2b, MLayer3b As Boolean

        MLayer1b = Me.MapaGrande.Mostrar_Wpts
        MLayer2b = Me.MapaGrande.Mostrar_Rts
        MLayer3b = Me.MapaGrande.Mostrar_Trks
        Me.MapaGrande.Mostrar_Wpts = False
        Me.MapaGrande.Mostrar_Rts = False
        Me.MapaGrande.Mostrar_Trks = False
        ' The progress window advances by 30, then 35, then 15, so the bar reaches 80 before it
        ' closes.
        Dim ventEmerg As New VentanaEmergente()
        ventEmerg.Visible = True
        ventEmerg.TopMost = True

        ventEmerg.ProgressBar1.Increment(30)

        ventEmerg.ProgressBar1.Show()

        ventEmerg.Label1.Text = "Calculando coordenadas"
        ventEmerg.Label1.Refresh()

        Dim pide As New PideMapas(Me)
        Dim xini, yini, xfin, yfin As Double

        Dim miDatum As vitacora.datum = dame_datum()
        Dim milista As New vitacora.Lista_datum
        ' Same affine mapping as in MapaBlnco: the A, B, C row gives the value passed on as the
        ' projection's y, and the D, E, F row gives its x.
        xini = pos1x * FixGPS.A + FixGPS.B * pos1y + FixGPS.C
        yini = pos1x * FixGPS.D + pos1y * FixGPS.E + FixGPS.F
        xfin = width * FixGPS.A + FixGPS.B * height + FixGPS.C
        yfin = width * FixGPS.D + height * FixGPS.E + FixGPS.F

        ' Converts both corners to latitude and longitude as MapaBlnco does; an unknown projection
        ' name leaves the calibrated values unchanged.
        If FixGPS.proyc.Equals("Lat/Lon") Then
            Dim miLat_Lon As New vitacora.geografica
            miLat_Lon.Datum = miDatum
            miLat_Lon.latitud = xini
            miLat_Lon.longitud = yini
            'convierto a grados
            xini = miLat_Lon.latitud
            yini = miLat_Lon.longitud
            miLat_Lon = New vitacora.geografica
            miLat_Lon.Datum = miDatum
            miLat_Lon.latitud = xfin
            miLat_Lon.longitud = yfin
            'convierto a grados
            xfin = miLat_Lon.latitud
            yfin = miLat_Lon.longitud
        ElseIf FixGPS.proyc.Equals("UTM") Then
            Dim miutm As New vitacora.utm
            miutm.x = yini
            miutm.y = xini
            miutm.zona = Int(FixGPS.zona)
            Dim igual As New vitacora.geografica
            miutm.Datum = miDatum
            If FixGPS.hemisferio_norte = False Then
                miutm.norte = True
            Else
                miutm.norte = False
            End If
            igual = miutm.dame_geografica
            igual.Datum = miDatum
            xini = igual.latitud
            yini = igual.longitud

            miutm = New vitacora.utm
            miutm.x = yfin
            miutm.y = xfin
            miutm.zona = Int(FixGPS.zona)
            igual = New vitacora.geografica
            miutm.Datum = miDatum
            If FixGPS.hemisferio_norte = False Then
                miutm.norte = True
            Else
                miutm.norte = False
            End If
            igual = miutm.dame_geografica
            igual.Datum = miDatum
            xfin = igual.latitud
            yfin = igual.longitud

        ElseIf FixGPS.proyc.Equals("Mercator") Then
            Dim MiMercator As New vitacora.mercator
            MiMercator.x = yini
            MiMercator.y = xini
            MiMercator.Datum = miDatum
            Dim igual As vitacora.geografica
            igual = MiMercator.dame_geografica
            xini = igual.latitud
            yini = igual.longitud
            igual.Datum = miDatum

            MiMercator = New vitacora.mercator
            MiMercator = New vitacora.mercator
            MiMercator.x = yfin
            MiMercator.y = xfin
            MiMercator.Datum = miDatum
            igual = New vitacora.geografica
            igual = MiMercator.dame_geografica
            xfin = igual.latitud
            yfin = igual.longitud
            igual.Datum = miDatum
        ElseIf FixGPS.proyc.Equals("Lambert") Then
            Dim miLam As New vitacora.lambert
            miLam.lon_origen = FixGPS.longitud_origen
            miLam.lat_origen = FixGPS.latitud_origen
            miLam.latitud1 = FixGPS.paralelo1
            miLam.latitud2 = FixGPS.paralelo2
            miLam.falso_norte = FixGPS.falso_norte
            miLam.falso_este = FixGPS.falso_este
            miLam.x = yini
            miLam.y = xini
            miLam.Datum = miDatum
            Dim igual As vitacora.geografica
            igual = miLam.dame_geografica
            igual.Datum = miDatum
            xini = igual.latitud
            yini = igual.longitud

            miLam = New vitacora.lambert
            miLam.lon_origen = FixGPS.longitud_origen
            miLam.lat_origen = FixGPS.latitud_origen
            miLam.latitud1 = FixGPS.paralelo1
            miLam.latitud2 = FixGPS.paralelo2
            miLam.falso_norte = FixGPS.falso_norte
            miLam.falso_este = FixGPS.falso_este
            miLam.x = yfin
            miLam.y = xfin
            miLam.Datum = miDatum
            igual = New vitacora.geografica
            igual = miLam.dame_geografica
            igual.Datum = miDatum
            xfin = igual.latitud
            yfin = igual.longitud
        ElseIf FixGPS.proyc.Equals("OSGB") Then
            Dim milam As New vitacora.osgb
            milam.Datum = miDatum
            milam.lon_origen = FixGPS.longitud_origen
            milam.lat_origen = FixGPS.latitud_origen
            milam.factor_escala = FixGPS.factor_escala
            milam.falso_norte = FixGPS.falso_norte
            milam.falso_este = FixGPS.falso_este
            milam.x = yini
            milam.y = xini
            milam.Datum = miDatum
            Dim igual As vitacora.geografica
            igual = milam.dame_geografica
            igual.Datum = miDatum
            xini = igual.latitud
            yini = igual.longitud


            milam = New vitacora.osgb
            milam.Datum = miDatum
            milam.lon_origen = FixGPS.longitud_origen
            milam.lat_origen = FixGPS.latitud_origen
            milam.factor_escala = FixGPS.factor_escala
            milam.falso_norte = FixGPS.falso_norte
            milam.falso_este = FixGPS.falso_este
            milam.x = yfin
            milam.y = xfin
            milam.Datum = miDatum
            igual = New vitacora.geografica
            igual = milam.dame_geografica
            igual.Datum = miDatum
            xfin = igual.latitud
            yfin = igual.longitud
        Else
            Dim mandado() As Char = FixGPS.proyc.ToCharArray
        End If

        Dim confs As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        ' The configured request size must lie between 32 and 2000 pixels inclusive on each axis.
        ' For example, 2000 passes, while 2001 or 31 stops the request before any network call,
        ' with the overlays restored.
        If confs.Tam_mapx > 2000 Or confs.Tam_mapx < 32 Then
            MsgBox("Debe cambiar el tamaño de la petición de mapa ")
            ventEmerg.Close()
            Me.MapaGrande.Mostrar_Wpts = MLayer1b
            Me.MapaGrande.Mostrar_Rts = MLayer2b
            Me.MapaGrande.Mostrar_Trks = MLayer3b
            Return
        End If
        If confs.Tam_mapy > 2000 Or confs.Tam_mapy < 32 Then
            MsgBox("Debe cambiar el tamaño de la petición de mapa ")
            ventEmerg.Close()
            Me.MapaGrande.Mostrar_Wpts = MLayer1b
            Me.MapaGrande.Mostrar_Rts = MLayer2b
            Me.MapaGrande.Mostrar_Trks = MLayer3b
            Return
        End If
        Dim pasasegundoprin As Boolean
        ' valida decides whether the request may go ahead; when it returns False, the progress
        ' window closes and no map is requested.
        pasasegundoprin = valida()
        If pasasegundoprin = False Then
            MsgBox("Actualmente no dispone de privilegios suficientes para realizar esta operación. Si tiene dudas visite www.zallalia.com ", MsgBoxStyle.Information, Application.ProductName)
            ventEmerg.Close()
            Return
        End If

        ventEmerg.ProgressBar1.Increment(35)
        ventEmerg.Label1.Text = "Obteniendo mapa"

        ventEmerg.Label1.Refresh()
        ' Any exception from the request, not only a network error, is reported as a connection
        ' problem. The overlays are restored and the method returns without saving.
        Try

            pide.MapaGeorre(xini, yini, xfin, yfin)


        Catch ex As Exception

            Me.MapaGrande.Mostrar_Wpts = MLayer1b
            Me.MapaGrande.Mostrar_Rts = MLayer2b
            Me.MapaGrande.Mostrar_Trks = MLayer3b
            MsgBox("Existen problemas con la conexión a Internet para la petición de mapas", MsgBoxStyle.Information, Application.ProductName)
            ventEmerg.Close()
            Return

        End Try
        ventEmerg.ProgressBar1.Increment(15)
        ventEmerg.Label1.Text = "Centrando mapa"
        ventEmerg.Label1.Refresh()
        ' The map is centered once before the progress window closes and again after GuardaMapa.
        Me.MapaGrande.centraMapa()

        ventEmerg.Close()
        ' vienedelozi is cleared before GuardaMapa, so the save runs with it False.
        vienedelozi = False
        GuardaMapa()
        Me.MapaGrande.centraMapa()


        ' The overlays return to their saved visibility only after the new map has been saved and
        ' centered.
        Me.MapaGrande.Mostrar_Wpts = MLayer1b
        Me.MapaGrande.Mostrar_Rts = MLayer2b
        Me.MapaGrande.Mostrar_Trks = MLayer3b

    End Sub

End Class
