' Lets the user mark up to six points on the map picture PBMapa and enter their coordinates, then
' saves them. Moving the mouse shows the pixel position and moves Cruceta1. A click stores that
' position for the point whose tab page is visible, in its TBX/TBY boxes and on PBMapa. Saving
' first turns decimal-degree or degree-minute-second entries into the degree and minute boxes
' (TBLatGr, TBLatMin, TBLonGr, TBLonMin). It may then overwrite those boxes from UTM entries
' through CambideUTM, or call CambiadeLATLON, before calling guardatodo.
Imports vitacora
Imports vitacora.geopixel
Imports actualizacion
Partial Public Class FrameGeorr
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every mouse move over the map. It writes the pixel position to textpixelestodos and
    ''' gives the same position to Cruceta1 as srcx and srcy. Refresh makes Cruceta1 redraw at once,
    ''' so it follows the pointer.
    ''' </summary>
    Private Sub PBMapa_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBMapa.MouseMove
        textpixelestodos.Text = "x: " + CInt(e.X).ToString + " y: " + CInt(e.Y).ToString
        Cruceta1.srcx = e.X
        Cruceta1.srcy = e.Y
        Cruceta1.Refresh()

    End Sub
    ''' <summary>
    ''' Records a click as the pixel position of the point being edited. The point is chosen by
    ''' which TPPtoN page is visible. The pages are tested in order 1 to 6, so only the first
    ''' visible one takes the click, and a click with none visible changes nothing.
    ''' </summary>
    Private Sub PBMapa_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBMapa.MouseUp
        If TPPto1.Visible = True Then
            TBX1.Text = e.X
            TBY1.Text = e.Y
            ' PBMapa keeps its own copy of the position, besides the text boxes. Refresh makes the
            ' map redraw right away, so the new mark shows without waiting for another paint.
            PBMapa.Posicion1 = New Point(e.X, e.Y)
            PBMapa.Refresh()


        ElseIf TPPto2.Visible = True Then
            ' Same as point 1, but for point 2's boxes and PBMapa.Posicion2.
            TBX2.Text = e.X
            TBY2.Text = e.Y
            PBMapa.Posicion2 = New Point(e.X, e.Y)
            PBMapa.Refresh()

        ElseIf TPPto3.Visible = True Then
            TBX3.Text = e.X
            TBY3.Text = e.Y
            PBMapa.Posicion3 = New Point(e.X, e.Y)
            PBMapa.Refresh()

        ElseIf TPPto4.Visible = True Then
            TBX4.Text = e.X
            TBY4.Text = e.Y
            PBMapa.Posicion4 = New Point(e.X, e.Y)
            PBMapa.Refresh()


        ElseIf TPPto5.Visible = True Then
            TBX5.Text = e.X
            TBY5.Text = e.Y
            PBMapa.Posicion5 = New Point(e.X, e.Y)
            PBMapa.Refresh()

        ElseIf TPPto6.Visible = True Then
            ' The pixel boxes filled here are what CambideUTM later tests to count how many points
            ' are in use.
            TBX6.Text = e.X
            TBY6.Text = e.Y
            PBMapa.Posicion6 = New Point(e.X, e.Y)
            PBMapa.Refresh()

        End If
    End Sub



    ''' <summary>
    ''' Closes the form without saving; nothing typed on it is written out.
    ''' </summary>
    Private Sub BtSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Fills the degree and minute boxes of all six points from whichever entry format the radio
    ''' buttons select. RadioButton1 means decimal degrees, converted with Grados.GetDM, and
    ''' RadioButton3 means degrees, minutes and seconds, converted with GMS.DevuelvoGM. When
    ''' RadioButton2 is checked, or when neither of these is, no box changes, and the degree and
    ''' minute boxes keep what was typed in them.
    ''' </summary>
    Private Sub CambiaGRMINTODO()

        ' One Grados, one GMS and one GM are reused for every point and axis. Each step sets all
        ' the inputs it needs before it converts, so no value carries over from the step before.
        Dim d As Grados, dm As GM, ctrl As Control, ctrl2 As Control, g As GM, gmsValor As GMS
        ' Decimal-degree branch. It first normalises every text box on the six decimal-degree tab
        ' pages, so the conversions below never see empty text.
        If Me.RadioButton1.Checked = True Then
            For Each ctrl In (Me.TabPage2.Controls)
                If TypeOf (ctrl) Is TextBox Then
                    ' An empty box becomes "0", so a point left blank converts as 0 degrees and
                    ' does not fail on empty text.
                    If (ctrl.Text.Equals("")) Then
                        ctrl.Text = 0
                    End If
                    ' Both separators are accepted on entry but stored with a comma, the decimal
                    ' separator of es-ES. The boxes are rewritten in place, so the user sees the
                    ' normalised text afterwards.
                    ctrl.Text = ctrl.Text.Replace(".", ",")
                End If
            Next
            ' Same normalisation for the decimal-degree page of the next point. The six loops
            ' differ only in the tab page they read.
            For Each ctrl In (Me.TabPage5.Controls)
                If TypeOf (ctrl) Is TextBox Then
                    If (ctrl.Text.Equals("")) Then
                        ctrl.Text = 0
                    End If
                    ctrl.Text = ctrl.Text.Replace(".", ",")
                End If
            Next
            For Each ctrl In (Me.TabPage8.Controls)
                If TypeOf (ctrl) Is TextBox Then
                    If (ctrl.Text.Equals("")) Then
                        ctrl.Text = 0
                    End If
                    ctrl.Text = ctrl.Text.Replace(".", ",")
                End If
            Next
            For Each ctrl In (Me.TabPage11.Controls)
                If TypeOf (ctrl) Is TextBox Then
                    If (ctrl.Text.Equals("")) Then
                        ctrl.Text = 0
                    End If
                    ctrl.Text = ctrl.Text.Replace(".", ",")
                End If
            Next
            For Each ctrl In (Me.TabPage14.Controls)
                If TypeOf (ctrl) Is TextBox Then
                    If (ctrl.Text.Equals("")) Then
                        ctrl.Text = 0
                    End If
                    ctrl.Text = ctrl.Text.Replace(".", ",")
                End If
            Next
            For Each ctrl In (Me.TabPage17.Controls)
                If TypeOf (ctrl) Is TextBox Then
                    If (ctrl.Text.Equals("")) Then
                        ctrl.Text = 0
                    End If
                    ctrl.Text = ctrl.Text.Replace(".", ",")
                End If
            Next
            ' For each point the latitude box is converted first, then the longitude box. Point 1
            ' reads latitude from TextBox8 and longitude from TextBox7.
            d = New Grados
            d.grados = TextBox8.Text
            dm = New GM
            ' GetDM splits the decimal value held in d into a GM, whose grados and minutos go into
            ' the point's degree and minute boxes.
            dm = d.GetDM()
            TBLatGr1.Text = dm.grados
            TBLatMin1.Text = dm.minutos
            d.grados = TextBox7.Text
            dm = d.GetDM()
            TBLonGr1.Text = dm.grados
            TBLonMin1.Text = dm.minutos
            ' The hemisphere is copied by list index, not by text. The decimal-degree combos must
            ' list their hemispheres in the same order as CBLat1 and CBLon1.
            CBLat1.SelectedIndex = ComboBox10.SelectedIndex
            CBLon1.SelectedIndex = ComboBox9.SelectedIndex
            ' Point 2 reads TextBox10 for latitude and TextBox9 for longitude. Each later point
            ' follows the same steps with its own boxes.
            d.grados = TextBox10.Text
            dm = d.GetDM()
            TBLatGr2.Text = dm.grados
            TBLatMin2.Text = dm.minutos
            d.grados = TextBox9.Text
            dm = d.GetDM()
            TBLonGr2.Text = dm.grados
            TBLonMin2.Text = dm.minutos
            CBLat2.SelectedIndex = ComboBox12.SelectedIndex
            CBLon2.SelectedIndex = ComboBox11.SelectedIndex
            d.grados = TextBox12.Text
            dm = d.GetDM()
            TBLatGr3.Text = dm.grados
            TBLatMin3.Text = dm.minutos
            d.grados = TextBox11.Text
            dm = d.GetDM()
            TBLonGr3.Text = dm.grados
            TBLonMin3.Text = dm.minutos
            CBLat3.SelectedIndex = ComboBox14.SelectedIndex
            CBLon3.SelectedIndex = ComboBox13.SelectedIndex
            d.grados = TextBox14.Text
            dm = d.GetDM()
            TBLatGr4.Text = dm.grados
            TBLatMin4.Text = dm.minutos
            d.grados = TextBox13.Text
            dm = d.GetDM()
            TBLonGr4.Text = dm.grados
            TBLonMin4.Text = dm.minutos
            ' Point 4 takes its hemispheres from ComboBox18 and ComboBox17.
            CBLat4.SelectedIndex = ComboBox18.SelectedIndex
            CBLon4.SelectedIndex = ComboBox17.SelectedIndex
            d.grados = TextBox22.Text
            dm = d.GetDM()
            TBLatGr5.Text = dm.grados
            TBLatMin5.Text = dm.minutos
            d.grados = TextBox21.Text
            dm = d.GetDM()
            TBLonGr5.Text = dm.grados
            TBLonMin5.Text = dm.minutos
            CBLat5.SelectedIndex = ComboBox22.SelectedIndex
            CBLon5.SelectedIndex = ComboBox21.SelectedIndex

            ' Point 6 reads TextBox30 for latitude and TextBox29 for longitude, with hemispheres
            ' from ComboBox26 and ComboBox25.
            d.grados = TextBox30.Text
            dm = d.GetDM()
            TBLatGr6.Text = dm.grados
            TBLatMin6.Text = dm.minutos
            d.grados = TextBox29.Text
            dm = d.GetDM()
            TBLonGr6.Text = dm.grados
            TBLonMin6.Text = dm.minutos
            CBLat6.SelectedIndex = ComboBox26.SelectedIndex
            CBLon6.SelectedIndex = ComboBox25.SelectedIndex
        ElseIf (Me.RadioButton2.Checked = False) Then
            ' Degree-minute-second branch. It normalises the six DMS tab pages the same way as the
            ' decimal branch, so an empty seconds box counts as 0.
            If (Me.RadioButton3.Checked = True) Then
                For Each ctrl2 In (Me.TabPage4.Controls)
                    If TypeOf (ctrl2) Is TextBox Then
                        If (ctrl2.Text.Equals("")) Then
                            ctrl2.Text = 0
                        End If
                        ctrl2.Text = ctrl2.Text.Replace(".", ",")
                    End If
                Next
                For Each ctrl2 In (Me.TabPage7.Controls)
                    If TypeOf (ctrl2) Is TextBox Then
                        If (ctrl2.Text.Equals("")) Then
                            ctrl2.Text = 0
                        End If
                        ctrl2.Text = ctrl2.Text.Replace(".", ",")
                    End If
                Next
                For Each ctrl2 In (Me.TabPage10.Controls)
                    If TypeOf (ctrl2) Is TextBox Then
                        If (ctrl2.Text.Equals("")) Then
                            ctrl2.Text = 0
                        End If
                        ctrl2.Text = ctrl2.Text.Replace(".", ",")
                    End If
                Next
                For Each ctrl2 In (Me.TabPage13.Controls)
                    If TypeOf (ctrl2) Is TextBox Then
                        If (ctrl2.Text.Equals("")) Then
                            ctrl2.Text = 0
                        End If
                        ctrl2.Text = ctrl2.Text.Replace(".", ",")
                    End If
                Next
                For Each ctrl2 In (Me.TabPage16.Controls)
                    If TypeOf (ctrl2) Is TextBox Then
                        If (ctrl2.Text.Equals("")) Then
                            ctrl2.Text = 0
                        End If
                        ctrl2.Text = ctrl2.Text.Replace(".", ",")
                    End If
                Next
                For Each ctrl2 In (Me.TabPage19.Controls)
                    If TypeOf (ctrl2) Is TextBox Then
                        If (ctrl2.Text.Equals("")) Then
                            ctrl2.Text = 0
                        End If
                        ctrl2.Text = ctrl2.Text.Replace(".", ",")
                    End If
                Next

                ' gmsValor gets degrees, minutes and seconds for one axis, and DevuelvoGM folds
                ' them into degrees and minutes. For point 1, latitude comes from TextBox2,
                ' TextBox4 and TextBox6.
                gmsValor = New GMS
                gmsValor.grados = TextBox2.Text
                gmsValor.minutos = TextBox4.Text
                gmsValor.segundos = TextBox6.Text
                g = New GM
                g = gmsValor.DevuelvoGM()
                TBLatGr1.Text = g.grados
                TBLatMin1.Text = g.minutos
                ' Point 1 longitude comes from TextBox1, TextBox3 and TextBox5. The same gmsValor
                ' is overwritten in all three fields.
                gmsValor.grados = TextBox1.Text
                gmsValor.minutos = TextBox3.Text
                gmsValor.segundos = TextBox5.Text
                g = gmsValor.DevuelvoGM()
                TBLonGr1.Text = g.grados
                TBLonMin1.Text = g.minutos
                ' As in the decimal branch, hemispheres are copied by index from the DMS page's
                ' combos.
                CBLat1.SelectedIndex = ComboBox8.SelectedIndex
                CBLon1.SelectedIndex = ComboBox7.SelectedIndex
                ' Point 2 reads degrees from TextBox18, minutes from TextBox20 and seconds from
                ' TextBox16. The box numbering does not follow the point order, so each point's
                ' boxes must be checked one by one.
                gmsValor.grados = TextBox18.Text
                gmsValor.minutos = TextBox20.Text
                gmsValor.segundos = TextBox16.Text
                g = gmsValor.DevuelvoGM()
                TBLatGr2.Text = g.grados
                TBLatMin2.Text = g.minutos
                gmsValor.grados = TextBox17.Text
                gmsValor.minutos = TextBox19.Text
                gmsValor.segundos = TextBox15.Text
                g = gmsValor.DevuelvoGM()
                TBLonGr2.Text = g.grados
                TBLonMin2.Text = g.minutos
                CBLat2.SelectedIndex = ComboBox16.SelectedIndex
                CBLon2.SelectedIndex = ComboBox15.SelectedIndex
                gmsValor.grados = TextBox26.Text
                gmsValor.minutos = TextBox28.Text
                gmsValor.segundos = TextBox24.Text
                g = gmsValor.DevuelvoGM()
                TBLatGr3.Text = g.grados
                TBLatMin3.Text = g.minutos
                gmsValor.grados = TextBox25.Text
                gmsValor.minutos = TextBox27.Text
                gmsValor.segundos = TextBox23.Text
                g = gmsValor.DevuelvoGM()
                TBLonGr3.Text = g.grados
                TBLonMin3.Text = g.minutos
                CBLat3.SelectedIndex = ComboBox20.SelectedIndex
                CBLon3.SelectedIndex = ComboBox19.SelectedIndex
                gmsValor.grados = TextBox34.Text
                gmsValor.minutos = TextBox36.Text
                gmsValor.segundos = TextBox32.Text
                g = gmsValor.DevuelvoGM()
                TBLatGr4.Text = g.grados
                TBLatMin4.Text = g.minutos
                gmsValor.grados = TextBox33.Text
                gmsValor.minutos = TextBox35.Text
                gmsValor.segundos = TextBox31.Text
                g = gmsValor.DevuelvoGM()
                TBLonGr4.Text = g.grados
                TBLonMin4.Text = g.minutos
                CBLat4.SelectedIndex = ComboBox24.SelectedIndex
                CBLon4.SelectedIndex = ComboBox23.SelectedIndex
                gmsValor.grados = TextBox42.Text
                gmsValor.minutos = TextBox44.Text
                gmsValor.segundos = TextBox40.Text
                g = gmsValor.DevuelvoGM()
                TBLatGr5.Text = g.grados
                TBLatMin5.Text = g.minutos
                gmsValor.grados = TextBox41.Text
                gmsValor.minutos = TextBox43.Text
                gmsValor.segundos = TextBox39.Text
                g = gmsValor.DevuelvoGM()
                TBLonGr5.Text = g.grados
                TBLonMin5.Text = g.minutos
                CBLat5.SelectedIndex = ComboBox28.SelectedIndex
                CBLon5.SelectedIndex = ComboBox27.SelectedIndex
                ' Point 6 reads latitude from TextBox50, TextBox52 and TextBox48, and longitude
                ' from TextBox49, TextBox51 and TextBox47.
                gmsValor.grados = TextBox50.Text
                gmsValor.minutos = TextBox52.Text
                gmsValor.segundos = TextBox48.Text
                g = gmsValor.DevuelvoGM()
                TBLatGr6.Text = g.grados
                TBLatMin6.Text = g.minutos
                gmsValor.grados = TextBox49.Text
                gmsValor.minutos = TextBox51.Text
                gmsValor.segundos = TextBox47.Text
                g = gmsValor.DevuelvoGM()
                TBLonGr6.Text = g.grados
                TBLonMin6.Text = g.minutos
                CBLat6.SelectedIndex = ComboBox32.SelectedIndex
                CBLon6.SelectedIndex = ComboBox31.SelectedIndex

            End If
        End If
    End Sub
    ''' <summary>
    ''' Save runs in three steps: fill the degree and minute boxes from the chosen entry format,
    ''' optionally convert between UTM and latitude/longitude, then call guardatodo.
    ''' </summary>
    Private Sub BtGuardar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtGuardar.Click

        ' This call is outside the Try, so anything it throws is not turned into the message
        ' below. Its results can be overwritten for the points that CambideUTM converts.
        CambiaGRMINTODO()
        ' Uses And, not AndAlso, so both radio buttons are always read. The result only depends on
        ' both being checked. A number that does not parse, here or in guardatodo, gives the
        ' message guardatodo gives for its range checks.
        Try
            ' With RBLatLon and RBMeteUTM both checked, the UTM entries are turned into latitude
            ' and longitude boxes before saving. With neither pair fully checked, no conversion
            ' runs and guardatodo gets the boxes as they stand.
            If (RBLatLon.Checked = True And RBMeteUTM.Checked = True) Then
                CambideUTM()
            ElseIf (RBUTM.Checked = True And RBMeteLatLon.Checked = True) Then
                CambiadeLATLON()
            End If
            ' Called only after any conversion, so it is given the converted degree and minute
            ' boxes. It is skipped if a conversion throws FormatException.
            guardatodo()
        Catch ex As FormatException
            MsgBox("Error en la escritura de algún número, por favor compruebe todos los puntos ", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Application.ProductName)
            ' Returning here leaves every box that was already converted or normalised with its
            ' new text. The user can correct the bad number and save again.
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Converts the UTM entries of points 1 to 6 into degrees, minutes and hemisphere. It uses the
    ''' single datum chosen in Combo_Datum for every point.
    ''' </summary>
    Private Sub CambideUTM()
        ' Holds the latitude and longitude from dame_geografica for one point at a time. Negative
        ' values are flipped to positive in place once their sign has set the hemisphere combo.
        Dim g As vitacora.geografica
        ' The pixel positions of points 1 and 2 must both be present. If any of the four boxes is
        ' empty, the whole conversion is skipped without a message, and saving goes on with the
        ' existing degree boxes.
        If TBX1.Text.Equals("") Or TBX2.Text.Equals("") Or TBY1.Text.Equals("") Or TBY2.Text.Equals("") Then

        Else



            ' One utm object is reused for every point. Hemisphere, datum, x, y and zone are all
            ' set again before each dame_geografica call.
            Dim u As New utm
            Dim dm As GM
            ' The count stops at the first point whose pixel position is missing. Example: points
            ' 1, 2 and 4 clicked but point 3 empty gives numptos = 2, so point 4 is not converted.
            If TBX3.Text.Equals("") Or TBY3.Text.Equals("") Then
                ' numptos is not declared in this method, so the count stays set after it returns.
                ' It decides which of points 3 to 6 are converted below.
                numptos = 2
            ElseIf TBX4.Text.Equals("") Or TBY4.Text.Equals("") Then
                numptos = 3
            ElseIf TBX5.Text.Equals("") Or TBY5.Text.Equals("") Then
                numptos = 4
            ElseIf TBX6.Text.Equals("") Or TBY6.Text.Equals("") Then
                numptos = 5
            Else
                numptos = 6
            End If
            ' Index 0 of a point's CBUtm combo means northern hemisphere, and any other index,
            ' including -1 for no selection, means southern.
            If Me.CBUtm1.SelectedIndex = 0 Then
                u.norte = True
            Else
                u.norte = False
            End If
            ' Every point uses the datum selected in Combo_Datum, looked up by the same index in
            ' lista.Lista.
            u.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
            ' Double.Parse and Integer.Parse throw on empty or malformed text. The exception
            ' leaves earlier points already converted, and BtGuardar_Click gives its message
            ' instead of calling guardatodo.
            u.x = Double.Parse(TBUTMX1.Text)
            u.y = Double.Parse(TBUTMY1.Text)
            u.zona = Integer.Parse(TBZona1.Text)
            ' dame_geografica gives signed latitude and longitude for the values just set on u.
            g = u.dame_geografica()
            dm = New GM
            ' The sign is moved into the hemisphere combo, and the magnitude is kept for the
            ' degree boxes. Example: a latitude of -33.5 sets CBLat1 to index 1 and leaves 33.5 to
            ' split. A latitude of 0 is not negative, so it gets index 0.
            If g.latitud < 0 Then
                CBLat1.SelectedIndex = 1
                g.latitud = -g.latitud
            Else
                CBLat1.SelectedIndex = 0

            End If
            If g.longitud < 0 Then
                CBLon1.SelectedIndex = 1
                g.longitud = -g.longitud
            Else
                CBLon1.SelectedIndex = 0
            End If
            ' The same GM is reused. metoGrados is given latitude, then longitude, and each result
            ' is copied to the text boxes before the next call.
            dm.metoGrados(g.latitud)
            TBLatGr1.Text = dm.grados
            TBLatMin1.Text = dm.minutos
            dm.metoGrados(g.longitud)
            TBLonGr1.Text = dm.grados
            TBLonMin1.Text = dm.minutos
            ' Point 2 is converted whenever the first check passes, since that check made its
            ' pixel position required.
            If Me.CBUtm2.SelectedIndex = 0 Then
                u.norte = True
            Else
                u.norte = False
            End If
            u.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
            u.x = Double.Parse(TBUTMX2.Text)
            u.y = Double.Parse(TBUTMY2.Text)
            u.zona = Integer.Parse(TBZona2.Text)
            g = u.dame_geografica()
            If g.latitud < 0 Then
                CBLat2.SelectedIndex = 1
                g.latitud = -g.latitud
            Else
                CBLat2.SelectedIndex = 0

            End If
            If g.longitud < 0 Then
                CBLon2.SelectedIndex = 1
                g.longitud = -g.longitud
            Else
                CBLon2.SelectedIndex = 0
            End If
            dm.metoGrados(g.latitud)
            TBLatGr2.Text = dm.grados
            TBLatMin2.Text = dm.minutos
            dm.metoGrados(g.longitud)
            TBLonGr2.Text = dm.grados
            TBLonMin2.Text = dm.minutos
            ' Point 3 is converted only when numptos is 3 or more, which needs points 1 to 3 to
            ' have pixel positions.
            If numptos > 2 Then
                If Me.CBUtm3.SelectedIndex = 0 Then
                    u.norte = True
                Else
                    u.norte = False
                End If
                u.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                ' A point counted by numptos but with empty UTM or zone boxes throws here.
                ' BtGuardar_Click then reports it, and points 1 and 2 keep their converted values.
                u.x = Double.Parse(TBUTMX3.Text)
                u.y = Double.Parse(TBUTMY3.Text)
                u.zona = Integer.Parse(TBZona3.Text)
                g = u.dame_geografica()
                If g.latitud < 0 Then
                    CBLat3.SelectedIndex = 1
                    g.latitud = -g.latitud
                Else
                    CBLat3.SelectedIndex = 0

                End If
                If g.longitud < 0 Then
                    CBLon3.SelectedIndex = 1
                    g.longitud = -g.longitud
                Else
                    CBLon3.SelectedIndex = 0
                End If
                dm.metoGrados(g.latitud)
                TBLatGr3.Text = dm.grados
                TBLatMin3.Text = dm.minutos
                dm.metoGrados(g.longitud)
                TBLonGr3.Text = dm.grados
                TBLonMin3.Text = dm.minutos
            End If

            ' Point 4 is converted only when points 1 to 4 all have pixel positions. With numptos
            ' = 3, points 4 to 6 keep their earlier degree boxes.
            If numptos > 3 Then
                If Me.CBUtm4.SelectedIndex = 0 Then
                    u.norte = True
                Else
                    u.norte = False
                End If
                u.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                u.x = Double.Parse(TBUTMX4.Text)
                u.y = Double.Parse(TBUTMY4.Text)
                u.zona = Integer.Parse(TBZona4.Text)
                g = u.dame_geografica()
                If g.latitud < 0 Then
                    CBLat4.SelectedIndex = 1
                    g.latitud = -g.latitud
                Else
                    CBLat4.SelectedIndex = 0

                End If
                If g.longitud < 0 Then
                    CBLon4.SelectedIndex = 1
                    g.longitud = -g.longitud
                Else
                    CBLon4.SelectedIndex = 0
                End If
                dm.metoGrados(g.latitud)
                TBLatGr4.Text = dm.grados
                TBLatMin4.Text = dm.minutos
                dm.metoGrados(g.longitud)
                TBLonGr4.Text = dm.grados
                TBLonMin4.Text = dm.minutos
            End If
            ' Point 5 needs numptos of 5 or more.
            If numptos > 4 Then
                If Me.CBUtm5.SelectedIndex = 0 Then
                    u.norte = True
                Else
                    u.norte = False
                End If
                u.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                u.x = Double.Parse(TBUTMX5.Text)
                u.y = Double.Parse(TBUTMY5.Text)
                u.zona = Integer.Parse(TBZona5.Text)
                g = u.dame_geografica()
                If g.latitud < 0 Then
                    CBLat5.SelectedIndex = 1
                    g.latitud = -g.latitud
                Else
                    CBLat5.SelectedIndex = 0

                End If
                If g.longitud < 0 Then
                    CBLon5.SelectedIndex = 1
                    g.longitud = -g.longitud
                Else
                    CBLon5.SelectedIndex = 0
                End If
                dm.metoGrados(g.latitud)
                TBLatGr5.Text = dm.grados
                TBLatMin5.Text = dm.minutos
                dm.metoGrados(g.longitud)
                TBLonGr5.Text = dm.grados
                TBLonMin5.Text = dm.minutos
            End If
            ' Point 6 is converted only when all six pixel positions are present, which is the
            ' only case that sets numptos to 6.
            If numptos > 5 Then
                If Me.CBUtm6.SelectedIndex = 0 Then
                    u.norte = True
                Else
                    u.norte = False
                End If
                u.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                u.x = Double.Parse(TBUTMX6.Text)
                u.y = Double.Parse(TBUTMY6.Text)
                u.zona = Integer.Parse(TBZona6.Text)
                g = u.dame_geografica()
                If g.latitud < 0 Then
                    CBLat6.SelectedIndex = 1
                    g.latitud = -g.latitud
                Else
                    CBLat6.SelectedIndex = 0

                End If
                If g.longitud < 0 Then
                    CBLon6.SelectedIndex = 1
                    g.longitud = -g.longitud
                Else
                    CBLon6.SelectedIndex = 0
                End If
                dm.metoGrados(g.latitud)
                TBLatGr6.Text = dm.grados
                TBLatMin6.Text = dm.minutos
                dm.metoGrados(g.longitud)
                TBLonGr6.Text = dm.grados
                TBLonMin6.Text = dm.minutos
            End If
        End If
    End Sub
End Class
