' Prepares the calibration dialog for the open map and handles the main form's menu items.
' ModificarCalibracion reads the shared ConfTotalSingleton, the FixGPS calibration fields and the
' LbDatum label. From these it fills a FrameGeorr dialog with the datum, the map name, the
' projection and up to six control points. It then shows the dialog modally and disposes it. The
' other handlers do several jobs: they reopen or import maps, start georeferencing, toggle which
' layers MapaGrande draws, and pick the internet download areas. Those areas are stored in
' ConfTotalSingleton and summarised in StatusBarPanel2.
Imports System.Drawing.Drawing2D
Imports NMEA
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' FixGPS must already hold the current map's calibration. num_ptos must parse as an integer,
    ''' or Integer.Parse throws before the dialog is shown. ultimo_mapa is expected to have an
    ''' extension after its last backslash.
    ''' </summary>
    Private Sub ModificarCalibracion()
        'Modifica la calibración de los mapas abiertos
        Dim conr As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        Dim FrameGeorr As FrameGeorr
        ' For a .map file, in any case, the dialog is built from nombre rather than from the last
        ' map path.
        If conr.ultimo_mapa.EndsWith(".map", StringComparison.OrdinalIgnoreCase) Then
            FrameGeorr = New FrameGeorr(nombre)
        Else
            FrameGeorr = New FrameGeorr(conr.ultimo_mapa)
        End If
        Dim indie As Integer
        ' Looks for the datum whose nombre_datum equals the LbDatum text exactly (case-sensitive).
        ' If no entry matches, iindie stays 0 and the first datum in the list is selected.
        Dim Lista_Datum As New vitacora.Lista_datum
        Dim iindie As Integer = 0
        For indie = 0 To Lista_Datum.Lista.Length - 1
            If Lista_Datum.Lista(indie).nombre_datum.Equals(LbDatum.Text) Then
                iindie = indie
                Exit For
            End If
        Next
        FrameGeorr.Combo_Datum.SelectedIndex = iindie
        ' Takes the text between the last backslash and the last dot. Example: for
        ' C:\mapas\valle.jpg, the backslash is at 8 and the dot at 14, so the start is 9 and the
        ' length is 14-8-1=5, giving valle. With no backslash, LastIndexOf returns -1, so the name
        ' starts at index 0.
        FrameGeorr.Textnombre_mapa.Text = conr.ultimo_mapa.Substring(conr.ultimo_mapa.LastIndexOf("\") + 1, _
        conr.ultimo_mapa.LastIndexOf(".") - conr.ultimo_mapa.LastIndexOf("\") - 1)
        ' The projection is matched by exact string. Both radio groups are set to the same
        ' projection, so the displayed and entered coordinates use one system.
        If FixGPS.proyc.Equals("Lat/Lon") Then
            FrameGeorr.RBLatLon.Checked = True
            FrameGeorr.RBMeteLatLon.Checked = True
        ElseIf FixGPS.proyc.Equals("UTM") Then
            FrameGeorr.RBUTM.Checked = True
            FrameGeorr.RBMeteUTM.Checked = True
        Else
            ' Any projection other than Lat/Lon or UTM ends the routine here and the dialog is
            ' never shown.
            MsgBox("Operación no compatible con este mapa ", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, Application.ProductName)
            FrameGeorr.Close()
            Exit Sub
        End If
        ' The points fill cumulatively. A count above 1 fills points 1 and 2 together, and each
        ' later block adds one more. For example, num_ptos = 4 fills points 1 to 4. A count of 0
        ' or 1 fills none, and anything past 6 is ignored.
        If Integer.Parse(FixGPS.num_ptos) > 1 Then
            ' The pixel coordinates go both into the text boxes and into the PBMapa marker
            ' positions. This way the picture shows the points that the boxes list.
            FrameGeorr.TBX1.Text = FixGPS.x1
            FrameGeorr.TBY1.Text = FixGPS.y1
            FrameGeorr.TBX2.Text = FixGPS.x2
            FrameGeorr.TBY2.Text = FixGPS.y2
            'Introducimos los puntos en el Picture
            FrameGeorr.PBMapa.Posicion1 = New Point(FixGPS.x1, FixGPS.y1) : FrameGeorr.PBMapa.Posicion2 = New Point(FixGPS.x2, FixGPS.y2)
            ' Negative decimal degrees select index 1 of the hemisphere combo, and the degrees and
            ' minutes of the magnitude are written. Zero and positive values take index 0. Points
            ' 3 to 6 below repeat this pattern.
            If FixGPS.proyc.Equals("Lat/Lon") Then
                ' GetDM works on the magnitude only, and the sign is kept solely in the hemisphere
                ' combo index. For example, lat1 = -3.5 sets CBLat1 to index 1 and fills the boxes
                ' from GetDM of 3.5.
                Dim GradoCX1 As Grados = New Grados : GradoCX1.grados = Math.Abs(FixGPS.lat1) : Dim gm As GM = GradoCX1.GetDM()
                If FixGPS.lat1 < 0 Then
                    FrameGeorr.CBLat1.SelectedIndex = 1
                    FrameGeorr.TBLatGr1.Text = gm.grados
                    FrameGeorr.TBLatMin1.Text = gm.minutos
                Else
                    FrameGeorr.CBLat1.SelectedIndex = 0
                    FrameGeorr.TBLatGr1.Text = gm.grados
                    FrameGeorr.TBLatMin1.Text = gm.minutos
                End If
                ' The same Grados instance and gm variable are reused for each coordinate. Each
                ' assignment overwrites the previous degrees before GetDM is called again.
                GradoCX1.grados = Math.Abs(FixGPS.lon1) : gm = GradoCX1.GetDM()
                If FixGPS.lon1 < 0 Then
                    FrameGeorr.CBLon1.SelectedIndex = 1
                    FrameGeorr.TBLonGr1.Text = gm.grados
                    FrameGeorr.TBLonMin1.Text = gm.minutos
                Else
                    FrameGeorr.CBLon1.SelectedIndex = 0
                    FrameGeorr.TBLonGr1.Text = gm.grados
                    FrameGeorr.TBLonMin1.Text = gm.minutos
                End If
                GradoCX1.grados = Math.Abs(FixGPS.lat2) : gm = GradoCX1.GetDM()
                If FixGPS.lat2 < 0 Then
                    FrameGeorr.CBLat2.SelectedIndex = 1
                    FrameGeorr.TBLatGr2.Text = gm.grados
                    FrameGeorr.TBLatMin2.Text = gm.minutos
                Else
                    FrameGeorr.CBLat2.SelectedIndex = 0
                    FrameGeorr.TBLatGr2.Text = gm.grados
                    FrameGeorr.TBLatMin2.Text = gm.minutos
                End If
                GradoCX1.grados = Math.Abs(FixGPS.lon2) : gm = GradoCX1.GetDM()
                If FixGPS.lon2 < 0 Then
                    FrameGeorr.CBLon2.SelectedIndex = 1
                    FrameGeorr.TBLonGr2.Text = gm.grados
                    FrameGeorr.TBLonMin2.Text = gm.minutos
                Else
                    FrameGeorr.CBLon2.SelectedIndex = 0
                    FrameGeorr.TBLonGr2.Text = gm.grados
                    FrameGeorr.TBLonMin2.Text = gm.minutos
                End If
                'Cargamos los numeros en grados minutos y segundos
            Else
                ' In UTM the fields named lon hold the X value and the fields named lat hold the Y
                ' value. One FixGPS.zona value is written for every point.
                FrameGeorr.TBZona1.Text = FixGPS.zona
                FrameGeorr.TBUTMX1.Text = FixGPS.lon1
                FrameGeorr.TBUTMY1.Text = FixGPS.lat1
                FrameGeorr.TBZona2.Text = FixGPS.zona
                FrameGeorr.TBUTMX2.Text = FixGPS.lon2
                FrameGeorr.TBUTMY2.Text = FixGPS.lat2
                'Cargamos los numeros en UTM
            End If
            'Cargamos los numeros en la zona
        End If
        ' Point 3. GradoCX1 and gm are declared again because a Dim inside an If block is scoped
        ' to that block.
        If Integer.Parse(FixGPS.num_ptos) > 2 Then
            FrameGeorr.TBX3.Text = FixGPS.x3
            FrameGeorr.TBY3.Text = FixGPS.y3
            FrameGeorr.PBMapa.Posicion3 = New Point(FixGPS.x3, FixGPS.y3)
            'Introducimos los puntos en el Picture
            If FixGPS.proyc.Equals("Lat/Lon") Then
                'Cargamos grados minutos y segundos
                Dim GradoCX1 As Grados = New Grados : GradoCX1.grados = Math.Abs(FixGPS.lat3) : Dim gm As GM = GradoCX1.GetDM()
                If FixGPS.lat3 < 0 Then
                    FrameGeorr.CBLat3.SelectedIndex = 1
                    FrameGeorr.TBLatGr3.Text = gm.grados
                    FrameGeorr.TBLatMin3.Text = gm.minutos
                Else
                    FrameGeorr.CBLat3.SelectedIndex = 0
                    FrameGeorr.TBLatGr3.Text = gm.grados
                    FrameGeorr.TBLatMin3.Text = gm.minutos
                End If
                GradoCX1.grados = Math.Abs(FixGPS.lon3) : gm = GradoCX1.GetDM()
                If FixGPS.lon3 < 0 Then
                    FrameGeorr.CBLon3.SelectedIndex = 1
                    FrameGeorr.TBLonGr3.Text = gm.grados
                    FrameGeorr.TBLonMin3.Text = gm.minutos
                Else
                    FrameGeorr.CBLon3.SelectedIndex = 0
                    FrameGeorr.TBLonGr3.Text = gm.grados
                    FrameGeorr.TBLonMin3.Text = gm.minutos
                End If
            Else
                'Cargamos los numeros en UTM
                FrameGeorr.TBZona3.Text = FixGPS.zona
                FrameGeorr.TBUTMX3.Text = FixGPS.lon3
                FrameGeorr.TBUTMY3.Text = FixGPS.lat3
            End If
        End If
        ' Point 4, filled only when at least four points are stored.
        If Integer.Parse(FixGPS.num_ptos) > 3 Then
            FrameGeorr.TBX4.Text = FixGPS.x4
            FrameGeorr.TBY4.Text = FixGPS.y4
            FrameGeorr.PBMapa.Posicion4 = New Point(FixGPS.x4, FixGPS.y4)
            'Introducimos los puntos en el Picture
            If FixGPS.proyc.Equals("Lat/Lon") Then
                'Cargamos grados minutos y segundos
                Dim GradoCX1 As Grados = New Grados : GradoCX1.grados = Math.Abs(FixGPS.lat4) : Dim gm As GM = GradoCX1.GetDM()
                If FixGPS.lat4 < 0 Then
                    FrameGeorr.CBLat4.SelectedIndex = 1
                    FrameGeorr.TBLatGr4.Text = gm.grados
                    FrameGeorr.TBLatMin4.Text = gm.minutos
                Else
                    FrameGeorr.CBLat4.SelectedIndex = 0
                    FrameGeorr.TBLatGr4.Text = gm.grados
                    FrameGeorr.TBLatMin4.Text = gm.minutos
                End If
                GradoCX1.grados = Math.Abs(FixGPS.lon4) : gm = GradoCX1.GetDM()
                If FixGPS.lon4 < 0 Then
                    FrameGeorr.CBLon4.SelectedIndex = 1
                    FrameGeorr.TBLonGr4.Text = gm.grados
                    FrameGeorr.TBLonMin4.Text = gm.minutos
                Else
                    FrameGeorr.CBLon4.SelectedIndex = 0
                    FrameGeorr.TBLonGr4.Text = gm.grados
                    FrameGeorr.TBLonMin4.Text = gm.minutos
                End If
            Else
                'Cargamos los numeros en UTM
                FrameGeorr.TBZona4.Text = FixGPS.zona
                FrameGeorr.TBUTMX4.Text = FixGPS.lon4
                FrameGeorr.TBUTMY4.Text = FixGPS.lat4
            End If
        End If
        ' Point 5, filled only when at least five points are stored.
        If Integer.Parse(FixGPS.num_ptos) > 4 Then
            FrameGeorr.TBX5.Text = FixGPS.x5
            FrameGeorr.TBY5.Text = FixGPS.y5
            FrameGeorr.PBMapa.Posicion5 = New Point(FixGPS.x5, FixGPS.y5)
            'Introducimos los puntos en el Picture
            If FixGPS.proyc.Equals("Lat/Lon") Then
                'Cargamos grados minutos y segundos
                Dim GradoCX1 As Grados = New Grados : GradoCX1.grados = Math.Abs(FixGPS.lat5) : Dim gm As GM = GradoCX1.GetDM()
                If FixGPS.lat5 < 0 Then
                    FrameGeorr.CBLat5.SelectedIndex = 1
                    FrameGeorr.TBLatGr5.Text = gm.grados
                    FrameGeorr.TBLatMin5.Text = gm.minutos
                Else
                    FrameGeorr.CBLat5.SelectedIndex = 0
                    FrameGeorr.TBLatGr5.Text = gm.grados
                    FrameGeorr.TBLatMin5.Text = gm.minutos
                End If
                GradoCX1.grados = Math.Abs(FixGPS.lon5) : gm = GradoCX1.GetDM()
                If FixGPS.lon5 < 0 Then
                    FrameGeorr.CBLon5.SelectedIndex = 1
                    FrameGeorr.TBLonGr5.Text = gm.grados
                    FrameGeorr.TBLonMin5.Text = gm.minutos
                Else
                    FrameGeorr.CBLon5.SelectedIndex = 0
                    FrameGeorr.TBLonGr5.Text = gm.grados
                    FrameGeorr.TBLonMin5.Text = gm.minutos
                End If
            Else
                'Cargamos los numeros en UTM
                FrameGeorr.TBZona5.Text = FixGPS.zona
                FrameGeorr.TBUTMX5.Text = FixGPS.lon5
                FrameGeorr.TBUTMY5.Text = FixGPS.lat5
            End If
        End If
        ' Point 6 is the last point the dialog holds; extra stored points have nowhere to go.
        If Integer.Parse(FixGPS.num_ptos) > 5 Then
            FrameGeorr.TBX6.Text = FixGPS.x6
            FrameGeorr.TBY6.Text = FixGPS.y6
            FrameGeorr.PBMapa.Posicion6 = New Point(FixGPS.x6, FixGPS.y6)
            'Introducimos los puntos en el Picture
            If FixGPS.proyc.Equals("Lat/Lon") Then
                'Cargamos grados minutos y segundos
                Dim GradoCX1 As Grados = New Grados : GradoCX1.grados = Math.Abs(FixGPS.lat6) : Dim gm As GM = GradoCX1.GetDM()
                If FixGPS.lat6 < 0 Then
                    FrameGeorr.CBLat6.SelectedIndex = 1
                    FrameGeorr.TBLatGr6.Text = gm.grados
                    FrameGeorr.TBLatMin6.Text = gm.minutos
                Else
                    FrameGeorr.CBLat6.SelectedIndex = 0
                    FrameGeorr.TBLatGr6.Text = gm.grados
                    FrameGeorr.TBLatMin6.Text = gm.minutos
                End If
                GradoCX1.grados = Math.Abs(FixGPS.lon6) : gm = GradoCX1.GetDM()
                If FixGPS.lon6 < 0 Then
                    FrameGeorr.CBLon6.SelectedIndex = 1
                    FrameGeorr.TBLonGr6.Text = gm.grados
                    FrameGeorr.TBLonMin6.Text = gm.minutos
                Else
                    FrameGeorr.CBLon6.SelectedIndex = 0
                    FrameGeorr.TBLonGr6.Text = gm.grados
                    FrameGeorr.TBLonMin6.Text = gm.minutos
                End If
            Else
                'Cargamos los numeros en UTM
                FrameGeorr.TBZona6.Text = FixGPS.zona
                FrameGeorr.TBUTMX6.Text = FixGPS.lon6
                FrameGeorr.TBUTMY6.Text = FixGPS.lat6
            End If
        End If
        ' The points were written in degrees and minutes, so that entry format is chosen.
        FrameGeorr.RadioButton2.Checked = True
        ' ShowDialog blocks until the user closes the dialog. A form shown this way is not
        ' disposed on close, so Dispose is called explicitly afterwards.
        FrameGeorr.ShowDialog(Me)
        FrameGeorr.Dispose()
    End Sub

    Private Sub MenuButtonItem1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButtonItem1.Activate
        ' Calls the .map import routine with no path, unlike the reopen handler below, which
        ' passes the stored path.
        abre_map_Zallalia()
    End Sub

    Private Sub MenuButtonItem2_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButtonItem2.Activate
        ' This local Conf is the shared singleton and hides the form-level Conf field that
        ' MenuButtonItem7 assigns.
        Dim Conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        ' Reopens the map path stored as the last one in the shared configuration; a .map is
        ' imported again.
        If Conf.ultimo_mapa.EndsWith(".map", StringComparison.OrdinalIgnoreCase) Then
            ' The extension test matches the one in ModificarCalibracion. A .map path goes through
            ' the import routine, and any other path is opened directly with Abre_mapa.
            abre_map_Zallalia(Conf.ultimo_mapa)
        Else
            Abre_mapa(Conf.ultimo_mapa)
        End If
    End Sub

    Private Sub MenuButtonItem3_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButtonItem3.Activate
        ' Starts georeferencing of a new map. Editing an existing calibration goes through
        ' ModificarCalibracion instead.
        Georreferencia()
    End Sub

    Private Sub MenuButtonItem6_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButtonItem6.Activate
        ' Hands the page to the xdg-open command, so this only works where that command is
        ' available to start a browser.
        System.Diagnostics.Process.Start("xdg-open", "http://www.mapas-gps.example/producto/mapas_map.asp")
    End Sub

    Private Sub MenuButtonItem4_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButtonItem4.Activate
        ' Closing the main form ends the application's message loop.
        Me.Close()
    End Sub

    Private Sub MenuButtonItem5_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButtonItem5.Activate
        ' The dialog is built from the current FixGPS state, so it reflects whatever map was
        ' loaded last.
        Me.ModificarCalibracion()
    End Sub

    Private Sub MenuButtonItem7_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButtonItem7.Activate
        ' A new ConfiguracionGPS is built on each activation and stored in the form-level Conf
        ' field, receiving this form as its argument.
        Conf = New ConfiguracionGPS(Me)
        Conf.ShowDialog(Me)
    End Sub

    Private Sub MenuButtonItem13_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MBItemVWpt.Activate
        ' The check mark is flipped first, and the new state then drives Mostrar_Wpts. Turning a
        ' layer on clears the hide-all item, but turning it off does not re-check hide-all.
        MBItemVWpt.Checked = Not MBItemVWpt.Checked
        If MBItemVWpt.Checked = True Then
            Me.MapaGrande.Mostrar_Wpts = True
            MBItemVOcultaT.Checked = False
        Else
            Me.MapaGrande.Mostrar_Wpts = False
        End If
        ' Refresh repaints the map immediately so the layer change is visible without waiting for
        ' another redraw.
        Me.MapaGrande.Refresh()
    End Sub

    Private Sub MenuButtonItem14_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MBItemVRts.Activate
        ' Same pattern as waypoints, applied to routes through Mostrar_Rts.
        MBItemVRts.Checked = Not MBItemVRts.Checked
        If MBItemVRts.Checked = True Then
            Me.MapaGrande.Mostrar_Rts = True
            MBItemVOcultaT.Checked = False
        Else
            Me.MapaGrande.Mostrar_Rts = False
        End If
        Me.MapaGrande.Refresh()
    End Sub

    Private Sub MenuButtonItem15_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MBItemVTrks.Activate
        ' Same pattern as waypoints, applied to tracks through Mostrar_Trks.
        MBItemVTrks.Checked = Not MBItemVTrks.Checked
        If MBItemVTrks.Checked = True Then
            Me.MapaGrande.Mostrar_Trks = True
            MBItemVOcultaT.Checked = False
        Else
            Me.MapaGrande.Mostrar_Trks = False
        End If
        Me.MapaGrande.Refresh()
    End Sub

    Private Sub MenuButtonItem16_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MBItemVOcultaT.Activate
        ' Checking hide-all turns off all three layers and their check marks. Unchecking it
        ' restores nothing, so the layers stay hidden until each one is turned on again.
        MBItemVOcultaT.Checked = Not MBItemVOcultaT.Checked
        If MBItemVOcultaT.Checked = True Then
            Me.MapaGrande.Mostrar_Trks = False
            Me.MapaGrande.Mostrar_Wpts = False
            Me.MapaGrande.Mostrar_Rts = False
            MBItemVRts.Checked = False
            MBItemVTrks.Checked = False
            MBItemVWpt.Checked = False
        End If
        Me.MapaGrande.Refresh()
    End Sub

    Private Sub MenuButtonItem17_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MBItemMuestraLupa.Activate
        ' Delegates to Lupa; the menu item itself keeps no state here.
        Me.Lupa()
    End Sub

    Private Sub MBIAreaWpt_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MBIAreaWpt.Activate
        ' The area items keep two rules. Waypoints, routes and tracks exclude Mapa Visual, and at
        ' least one area stays checked. If unchecking left all four clear, the same item is
        ' checked again. For example, with only Waypoints checked, a click leaves it checked.
        MBIAreaWpt.Checked = Not MBIAreaWpt.Checked
        If MBIAreaWpt.Checked = True Then
            Me.MBIAreaVisual.Checked = False
        ElseIf MBIAreaRts.Checked = False And MBIAreaTrks.Checked = False And _
        MBIAreaVisual.Checked = False And MBIAreaWpt.Checked = False Then
            MBIAreaWpt.Checked = True
        End If
        Dim Conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        ' Only Visual and this item's flag are written. The route and track flags cannot have
        ' changed in this handler, so their stored values stay valid.
        Conf.AreaVisual = MBIAreaVisual.Checked : Conf.AreaWpt = MBIAreaWpt.Checked
        ' The summary lists the areas in a fixed order (Waypoints, Rutas, Tracks, Mapa Visual),
        ' whatever order they were clicked in.
        Dim aTexto As String = "Los mapas descargados de internet se descargarán de las siguientes áreas :"
        If MBIAreaWpt.Checked = True Then aTexto += " Waypoints "
        If MBIAreaRts.Checked = True Then aTexto += " Rutas "
        If MBIAreaTrks.Checked = True Then aTexto += " Tracks "
        If MBIAreaVisual.Checked = True Then aTexto += " Mapa Visual "
        Me.StatusBarPanel2.Text = aTexto
    End Sub

    Private Sub MBIAreaTrks_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MBIAreaTrks.Activate
        ' Same rules as the waypoint item, applied to tracks.
        MBIAreaTrks.Checked = Not MBIAreaTrks.Checked
        If MBIAreaTrks.Checked = True Then
            Me.MBIAreaVisual.Checked = False
        ElseIf MBIAreaRts.Checked = False And MBIAreaTrks.Checked = False And _
        MBIAreaVisual.Checked = False And MBIAreaWpt.Checked = False Then
            MBIAreaTrks.Checked = True
        End If
        Dim Conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        ' Only Visual and the track flag can change in this handler, so only those two are stored.
        Conf.AreaVisual = MBIAreaVisual.Checked : Conf.AreaTrks = MBIAreaTrks.Checked
        ' The status text is rebuilt from all four check marks, not only the one clicked.
        Dim aTexto As String = "Los mapas descargados de internet se descargarán de las siguientes áreas :"
        If MBIAreaWpt.Checked = True Then aTexto += " Waypoints "
        If MBIAreaRts.Checked = True Then aTexto += " Rutas "
        If MBIAreaTrks.Checked = True Then aTexto += " Tracks "
        If MBIAreaVisual.Checked = True Then aTexto += " Mapa Visual "
        Me.StatusBarPanel2.Text = aTexto
    End Sub

    Private Sub MBIAreaRts_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MBIAreaRts.Activate
        ' Same rules as the waypoint item, applied to routes.
        MBIAreaRts.Checked = Not MBIAreaRts.Checked
        If MBIAreaRts.Checked = True Then
            Me.MBIAreaVisual.Checked = False
        ElseIf MBIAreaRts.Checked = False And MBIAreaTrks.Checked = False And _
        MBIAreaVisual.Checked = False And MBIAreaWpt.Checked = False Then
            MBIAreaRts.Checked = True
        End If
        Dim Conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        ' Only Visual and the route flag can change in this handler, so only those two are stored.
        Conf.AreaVisual = MBIAreaVisual.Checked : Conf.AreaRts = MBIAreaRts.Checked
        ' The same summary text appears in all four area handlers, built in the same order.
        Dim aTexto As String = "Los mapas descargados de internet se descargarán de las siguientes áreas :"
        If MBIAreaWpt.Checked = True Then aTexto += " Waypoints "
        If MBIAreaRts.Checked = True Then aTexto += " Rutas "
        If MBIAreaTrks.Checked = True Then aTexto += " Tracks "
        If MBIAreaVisual.Checked = True Then aTexto += " Mapa Visual "
        Me.StatusBarPanel2.Text = aTexto
    End Sub

    Private Sub MBIAreaVisual_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MBIAreaVisual.Activate
        ' Checking Mapa Visual clears the other three areas. Unchecking it when nothing else is
        ' set checks it again, so one area always remains.
        MBIAreaVisual.Checked = Not MBIAreaVisual.Checked
        If MBIAreaVisual.Checked = True Then
            Me.MBIAreaRts.Checked = False
            Me.MBIAreaTrks.Checked = False
            Me.MBIAreaWpt.Checked = False
        ElseIf MBIAreaRts.Checked = False And MBIAreaTrks.Checked = False And _
        MBIAreaVisual.Checked = False And MBIAreaWpt.Checked = False Then
            MBIAreaVisual.Checked = True
        End If
        Dim Conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        ' All four flags are stored here because checking Visual may have cleared the other three.
        Conf.AreaVisual = MBIAreaVisual.Checked : Conf.AreaRts = MBIAreaRts.Checked
        Conf.AreaTrks = MBIAreaTrks.Checked : Conf.AreaWpt = MBIAreaWpt.Checked
        ' After this handler the summary shows either Mapa Visual alone or the other areas that
        ' remain checked.
        Dim aTexto As String = "Los mapas descargados de internet se descargarán de las siguientes áreas :"
        If MBIAreaWpt.Checked = True Then aTexto += " Waypoints "
        If MBIAreaRts.Checked = True Then aTexto += " Rutas "
        If MBIAreaTrks.Checked = True Then aTexto += " Tracks "
        If MBIAreaVisual.Checked = True Then aTexto += " Mapa Visual "
        Me.StatusBarPanel2.Text = aTexto
    End Sub

End Class
