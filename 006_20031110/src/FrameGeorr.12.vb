' Lets the user enter six reference points, each as map pixel coordinates and as either UTM or
' latitude/longitude fields, with a map control (PBMapa) that shows a marker for each point. When
' an X or Y pixel box loses focus and both of that point's boxes hold integers, the point is
' pushed to PBMapa and redrawn. Selecting tab 1–6 scrolls the map panel so that point is centred.
' Each waypoint combo fills one point's coordinate fields from a waypoint in Form1.TodasCarpetas,
' converted according to RBMeteUTM and the selected datum. Other handlers open a datum converter
' window and the help file.
Partial Public Class FrameGeorr
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Diseña-codigo "

#Region "Variables cambiar pagina "
    ''' <summary>
    ''' Tab index n (1–6) is tied to the pixel boxes TBXn/TBYn. The panel scrolls only when both
    ''' boxes parse as integers; otherwise the scroll position is left alone.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim posicion As Point

        ' Tab 0 has no pixel point, so selecting it leaves the panel where it is.
        If Me.TabControl1.SelectedIndex = 0 Then
        ElseIf Me.TabControl1.SelectedIndex = 1 Then
            '1
            If EsEntero(Me.TBX1.Text) AndAlso EsEntero(Me.TBY1.Text) Then


                ' Width / 2 is VB floating-point division, so each argument is a Double that is
                ' implicitly converted to Integer for the Point. For example, X=500 on a 300-wide
                ' panel gives 500-150=350, so pixel 500 lands mid-view. A point closer to the left
                ' or top edge than half the view size gives a negative value.
                posicion = New Point(Integer.Parse(Me.TBX1.Text) - Me.PanelScrlls.Width / 2, Integer.Parse(Me.TBY1.Text) - Me.PanelScrlls.Height / 2)
                ' AutoScrollPosition is set with positive offsets even though reading it back
                ' returns negated values. Assigning it moves the panel's scroll bars immediately.
                PanelScrlls.AutoScrollPosition = posicion

            End If
        ElseIf Me.TabControl1.SelectedIndex = 2 Then
            '2
            If EsEntero(Me.TBX2.Text) AndAlso EsEntero(Me.TBY2.Text) Then

                ' Same centring as tab 1, but it reads point 2's boxes.
                posicion = New Point(Integer.Parse(Me.TBX2.Text) - Me.PanelScrlls.Width / 2, Integer.Parse(Me.TBY2.Text) - Me.PanelScrlls.Height / 2)
                PanelScrlls.AutoScrollPosition = posicion
            End If
        ElseIf Me.TabControl1.SelectedIndex = 3 Then
            '3
            If EsEntero(Me.TBX3.Text) AndAlso EsEntero(Me.TBY3.Text) Then

                posicion = New Point(Integer.Parse(Me.TBX3.Text) - Me.PanelScrlls.Width / 2, Integer.Parse(Me.TBY3.Text) - Me.PanelScrlls.Height / 2)
                PanelScrlls.AutoScrollPosition = posicion
            End If
        ElseIf Me.TabControl1.SelectedIndex = 4 Then
            '4
            If EsEntero(Me.TBX4.Text) AndAlso EsEntero(Me.TBY4.Text) Then

                posicion = New Point(Integer.Parse(Me.TBX4.Text) - Me.PanelScrlls.Width / 2, Integer.Parse(Me.TBY4.Text) - Me.PanelScrlls.Height / 2)
                PanelScrlls.AutoScrollPosition = posicion
            End If
        ElseIf Me.TabControl1.SelectedIndex = 5 Then
            '5
            If EsEntero(Me.TBX5.Text) AndAlso EsEntero(Me.TBY5.Text) Then

                posicion = New Point(Integer.Parse(Me.TBX5.Text) - Me.PanelScrlls.Width / 2, Integer.Parse(Me.TBY5.Text) - Me.PanelScrlls.Height / 2)
                PanelScrlls.AutoScrollPosition = posicion
            End If
        ElseIf Me.TabControl1.SelectedIndex = 6 Then
            '6
            If EsEntero(Me.TBX6.Text) AndAlso EsEntero(Me.TBY6.Text) Then

                posicion = New Point(Integer.Parse(Me.TBX6.Text) - Me.PanelScrlls.Width / 2, Integer.Parse(Me.TBY6.Text) - Me.PanelScrlls.Height / 2)
                ' Tab 6 is the last handled index. Any index above 6 falls through all the
                ' branches and does nothing.
                PanelScrlls.AutoScrollPosition = posicion

            End If
        End If

    End Sub

#End Region

#Region "Variables lost focus "
    ''' <summary>
    ''' Point 1's marker is moved only when both boxes hold integers,
    ''' since both are parsed here.
    ''' </summary>
    Private Sub TBX1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBX1.LostFocus
        If EsEntero(Me.TBX1.Text) AndAlso EsEntero(Me.TBY1.Text) Then
            ' The Point is boxed into an Object before assignment. Whatever reads Posicion1 back
            ' has to unbox it as a Point.
            Me.PBMapa.Posicion1 = CType(New Point(Integer.Parse(Me.TBX1.Text), Integer.Parse(Me.TBY1.Text)), Object)
            ' Setting the flag is what makes point 1 take part in drawing. It stays True, so once
            ' a valid pair has been entered, later invalid text leaves the old marker showing.
            Me.PBMapa.pinta1 = True
            ' Refresh invalidates and repaints at once, so the marker moves before focus reaches
            ' the next control.
            Me.PBMapa.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Point 2 counterpart of the point 1 handler: it needs both TBX2 and TBY2 to be integers
    ''' before updating Posicion2 and pinta2.
    ''' </summary>
    Private Sub TBX2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBX2.LostFocus
        If EsEntero(Me.TBX2.Text) AndAlso EsEntero(Me.TBY2.Text) Then
            Me.PBMapa.Posicion2 = CType(New Point(Integer.Parse(Me.TBX2.Text), Integer.Parse(Me.TBY2.Text)), Object)
            Me.PBMapa.pinta2 = True
            Me.PBMapa.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Point 3 version. Both X and Y are reparsed from text on each focus loss; nothing is cached
    ''' between events.
    ''' </summary>
    Private Sub TBX3_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBX3.LostFocus
        If EsEntero(Me.TBX3.Text) AndAlso EsEntero(Me.TBY3.Text) Then
            Me.PBMapa.Posicion3 = CType(New Point(Integer.Parse(Me.TBX3.Text), Integer.Parse(Me.TBY3.Text)), Object)
            Me.PBMapa.pinta3 = True
            Me.PBMapa.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Point 4 version, identical in logic to the other X handlers.
    ''' </summary>
    Private Sub TBX4_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBX4.LostFocus
        If EsEntero(Me.TBX4.Text) AndAlso EsEntero(Me.TBY4.Text) Then
            Me.PBMapa.Posicion4 = CType(New Point(Integer.Parse(Me.TBX4.Text), Integer.Parse(Me.TBY4.Text)), Object)
            Me.PBMapa.pinta4 = True
            Me.PBMapa.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Point 5 version, identical in logic to the other X handlers.
    ''' </summary>
    Private Sub TBX5_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBX5.LostFocus
        If EsEntero(Me.TBX5.Text) AndAlso EsEntero(Me.TBY5.Text) Then
            Me.PBMapa.Posicion5 = CType(New Point(Integer.Parse(Me.TBX5.Text), Integer.Parse(Me.TBY5.Text)), Object)
            Me.PBMapa.pinta5 = True
            Me.PBMapa.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Point 6 version. It pairs with the TBY6 handler below, so either box leaving focus can place
    ''' the marker.
    ''' </summary>
    Private Sub TBX6_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBX6.LostFocus
        If EsEntero(Me.TBX6.Text) AndAlso EsEntero(Me.TBY6.Text) Then
            Me.PBMapa.Posicion6 = CType(New Point(Integer.Parse(Me.TBX6.Text), Integer.Parse(Me.TBY6.Text)), Object)
            Me.PBMapa.pinta6 = True
            Me.PBMapa.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' This mirrors the X handler: whichever box loses focus last places the marker, once both
    ''' boxes hold integers.
    ''' </summary>
    Private Sub TBY1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBY1.LostFocus
        If EsEntero(Me.TBX1.Text) AndAlso EsEntero(Me.TBY1.Text) Then
            Me.PBMapa.Posicion1 = CType(New Point(Integer.Parse(Me.TBX1.Text), Integer.Parse(Me.TBY1.Text)), Object)
            Me.PBMapa.pinta1 = True
            Me.PBMapa.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Y-box handler for point 2, with the same both-integers check as its X twin.
    ''' </summary>
    Private Sub TBY2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBY2.LostFocus
        If EsEntero(Me.TBX2.Text) AndAlso EsEntero(Me.TBY2.Text) Then
            Me.PBMapa.Posicion2 = CType(New Point(Integer.Parse(Me.TBX2.Text), Integer.Parse(Me.TBY2.Text)), Object)
            Me.PBMapa.pinta2 = True
            Me.PBMapa.Refresh()
        End If
    End Sub

    Private Sub TBY3_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBY3.LostFocus
        If EsEntero(Me.TBX3.Text) AndAlso EsEntero(Me.TBY3.Text) Then
            Me.PBMapa.Posicion3 = CType(New Point(Integer.Parse(Me.TBX3.Text), Integer.Parse(Me.TBY3.Text)), Object)
            Me.PBMapa.pinta3 = True
            Me.PBMapa.Refresh()
        End If
    End Sub

    Private Sub TBY4_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBY4.LostFocus
        If EsEntero(Me.TBX4.Text) AndAlso EsEntero(Me.TBY4.Text) Then
            Me.PBMapa.Posicion4 = CType(New Point(Integer.Parse(Me.TBX4.Text), Integer.Parse(Me.TBY4.Text)), Object)
            Me.PBMapa.pinta4 = True
            Me.PBMapa.Refresh()
        End If
    End Sub

    Private Sub TBY5_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBY5.LostFocus
        If EsEntero(Me.TBX5.Text) AndAlso EsEntero(Me.TBY5.Text) Then
            Me.PBMapa.Posicion5 = CType(New Point(Integer.Parse(Me.TBX5.Text), Integer.Parse(Me.TBY5.Text)), Object)
            Me.PBMapa.pinta5 = True
            Me.PBMapa.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Although the method name ends in 1, the Handles clause binds it to TBY6.LostFocus, and it
    ''' updates point 6.
    ''' </summary>
    Private Sub TBY6_LostFocus1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBY6.LostFocus
        If EsEntero(Me.TBX6.Text) AndAlso EsEntero(Me.TBY6.Text) Then
            Me.PBMapa.Posicion6 = CType(New Point(Integer.Parse(Me.TBX6.Text), Integer.Parse(Me.TBY6.Text)), Object)
            Me.PBMapa.pinta6 = True
            Me.PBMapa.Refresh()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Integer.TryParse uses the default integer style with the current culture: surrounding
    ''' whitespace and a leading sign are accepted, while decimals, empty text and values outside
    ''' Int32 return False. Integer.Parse uses the same style and culture, so the Parse calls that
    ''' follow a True result cannot throw.
    ''' </summary>
    Private Function EsEntero(ByVal texto As String) As Boolean
        Dim valor As Integer
        Return Integer.TryParse(texto, valor)
    End Function

    ''' <summary>
    ''' Opens a datum converter window seeded with the datum currently chosen in Combo_Datum.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        ' SelectedItem is cast to String, so the combo's items must be strings. If nothing is
        ' selected, the cast passes Nothing to the constructor.
        Dim Convert As New FrmConversor(CType(Me.Combo_Datum.SelectedItem, String))

        ' The window is shown modeless, so this handler returns at once. Each click creates
        ' another independent converter window.
        Convert.Show()
        ' TopMost is set after Show, which keeps the converter above other windows while the user
        ' works in this form.
        Convert.TopMost = True
    End Sub

    ''' <summary>
    ''' Fills point 1's fields (CBUtm1/TBUTMX1… or CBLat1/TBLatGr1…) from the waypoint picked here.
    ''' Note the combo numbers do not match point numbers: ComboBox4 is point 1.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        Dim P_temp As Waypoint
        Dim punto As vitacora.geografica
        Dim utm As vitacora.utm
        Dim coord As Grados
        Dim dm As GM
        Dim conta As Integer = 0
        ' SelectedIndex is read as a flat index over all waypoints, folder by folder and then
        ' waypoint by waypoint within a folder. It picks the right waypoint only if the combo
        ' lists them in that same order.
        For p = 0 To Form1.TodasCarpetas.Count() - 1
            For q = 0 To (CType(Form1.TodasCarpetas.Item(p), CarpetasWp).loswp.Count() - 1)

                ' conta counts waypoints visited so far. With folders of 3 and 2 waypoints and
                ' SelectedIndex 4, folder 0 advances conta to 3, folder 1's first waypoint raises
                ' it to 4, and folder 1's second waypoint matches. A SelectedIndex of -1, or one
                ' past the total, never matches, so nothing is changed.
                If conta = ComboBox4.SelectedIndex Then
                    P_temp = CType(CType(Form1.TodasCarpetas.Item(p), CarpetasWp).loswp.Item(q), Waypoint)

                    If Me.RBMeteUTM.Checked Then
                        ' Latitude, longitude and altitude are copied into a geographic point so
                        ' it can be projected.
                        punto = New vitacora.geografica(P_temp.Latitud, P_temp.Longitud, P_temp.Altura)
                        ' The datum object is taken by Combo_Datum's index, so that combo must
                        ' list datums in the same order as lista.Lista.
                        punto.Datum = Me.lista.Lista(Me.Combo_Datum.SelectedIndex)
                        ' The projection depends on the datum just assigned, which is why Datum is
                        ' set before dame_utm is called.
                        utm = punto.dame_utm()

                        ' Hemisphere combo index 0 means the UTM result is northern and index 1
                        ' means southern.
                        If utm.norte Then
                            Me.CBUtm1.SelectedIndex = 0
                        Else
                            Me.CBUtm1.SelectedIndex = 1
                        End If

                        ' utm.x, utm.y and zona are implicitly converted to text. Only the UTM
                        ' fields are written in this branch; the lat/lon fields keep whatever they
                        ' held.
                        Me.TBUTMX1.Text = utm.x
                        Me.TBUTMY1.Text = utm.y
                        Me.TBZona1.Text = utm.zona

                    Else

                        ' One Grados instance is reused, first for latitude and then for
                        ' longitude.
                        coord = New Grados

                        ' The sign becomes the hemisphere combo (index 1 for negative) and only
                        ' the magnitude goes to GetDM. For example, latitude -3.5 selects index 1
                        ' and passes 3.5. Zero counts as index 0.
                        If P_temp.Latitud < 0 Then
                            Me.CBLat1.SelectedIndex = 1
                            coord.grados = -P_temp.Latitud
                        Else
                            Me.CBLat1.SelectedIndex = 0
                            coord.grados = P_temp.Latitud
                        End If

                        dm = New GM
                        ' GetDM splits the positive decimal degrees held in coord into a
                        ' whole-degree part and a minutes part, which are shown in separate boxes.
                        dm = coord.GetDM()

                        Me.TBLatGr1.Text = dm.grados.ToString()
                        Me.TBLatMin1.Text = dm.minutos.ToString()

                        ' Longitude repeats the sign-to-combo rule, using CBLon1.
                        If P_temp.Longitud < 0 Then
                            Me.CBLon1.SelectedIndex = 1
                            coord.grados = -P_temp.Longitud
                        Else
                            Me.CBLon1.SelectedIndex = 0
                            coord.grados = P_temp.Longitud
                        End If

                        ' Called again because coord.grados now holds the longitude magnitude; the
                        ' earlier dm still holds the latitude split.
                        dm = coord.GetDM()

                        Me.TBLonGr1.Text = dm.grados.ToString()
                        Me.TBLonMin1.Text = dm.minutos.ToString()


                    End If
                    ' Stops at the first match, so the remaining folders are not scanned.
                    Exit Sub
                Else
                    conta = conta + 1
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same lookup and conversion as the ComboBox4 handler, but it writes point 5's fields (CBUtm5,
    ''' TBUTMX5, CBLat5…).
    ''' </summary>
    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged

        Dim P_temp As Waypoint

        Dim punto As vitacora.geografica
        Dim utm As vitacora.utm
        Dim coord As Grados
        Dim dm As GM
        Dim conta As Integer = 0
        For p = 0 To Form1.TodasCarpetas.Count() - 1
            For q = 0 To (CType(Form1.TodasCarpetas.Item(p), CarpetasWp).loswp.Count() - 1)

                ' Flat folder-then-waypoint index, matched against this combo's selection.
                If conta = ComboBox6.SelectedIndex Then
                    P_temp = CType(CType(Form1.TodasCarpetas.Item(p), CarpetasWp).loswp.Item(q), Waypoint)

                    ' RBMeteUTM decides which field group is filled; the other group is not
                    ' touched.
                    If Me.RBMeteUTM.Checked Then
                        punto = New vitacora.geografica(P_temp.Latitud, P_temp.Longitud, P_temp.Altura)
                        punto.Datum = Me.lista.Lista(Me.Combo_Datum.SelectedIndex)
                        utm = punto.dame_utm()

                        If utm.norte Then
                            Me.CBUtm5.SelectedIndex = 0
                        Else
                            Me.CBUtm5.SelectedIndex = 1
                        End If

                        Me.TBUTMX5.Text = utm.x
                        Me.TBUTMY5.Text = utm.y
                        Me.TBZona5.Text = utm.zona

                    Else

                        coord = New Grados

                        If P_temp.Latitud < 0 Then
                            Me.CBLat5.SelectedIndex = 1
                            coord.grados = -P_temp.Latitud
                        Else
                            Me.CBLat5.SelectedIndex = 0
                            coord.grados = P_temp.Latitud
                        End If

                        dm = New GM
                        dm = coord.GetDM()

                        Me.TBLatGr5.Text = dm.grados.ToString()
                        Me.TBLatMin5.Text = dm.minutos.ToString()

                        If P_temp.Longitud < 0 Then
                            Me.CBLon5.SelectedIndex = 1
                            coord.grados = -P_temp.Longitud
                        Else
                            Me.CBLon5.SelectedIndex = 0
                            coord.grados = P_temp.Longitud
                        End If

                        dm = coord.GetDM()

                        Me.TBLonGr5.Text = dm.grados.ToString()
                        Me.TBLonMin5.Text = dm.minutos.ToString()


                    End If
                    Exit Sub
                Else
                    conta = conta + 1
                End If

            Next
        Next
    End Sub

    ''' <summary>
    ''' Same lookup and conversion, writing point 4's fields (CBUtm4, TBLatGr4…).
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged

        Dim P_temp As Waypoint

        Dim punto As vitacora.geografica
        Dim utm As vitacora.utm
        Dim coord As Grados
        Dim dm As GM
        Dim conta As Integer = 0
        For p = 0 To Form1.TodasCarpetas.Count() - 1
            For q = 0 To (CType(Form1.TodasCarpetas.Item(p), CarpetasWp).loswp.Count() - 1)

                If conta = ComboBox2.SelectedIndex Then
                    P_temp = CType(CType(Form1.TodasCarpetas.Item(p), CarpetasWp).loswp.Item(q), Waypoint)

                    ' UTM output depends on the datum selected when this runs. Changing the datum
                    ' later does not recompute fields already filled.
                    If Me.RBMeteUTM.Checked Then
                        punto = New vitacora.geografica(P_temp.Latitud, P_temp.Longitud, P_temp.Altura)
                        punto.Datum = Me.lista.Lista(Me.Combo_Datum.SelectedIndex)
                        utm = punto.dame_utm()

                        If utm.norte Then
                            Me.CBUtm4.SelectedIndex = 0
                        Else
                            Me.CBUtm4.SelectedIndex = 1
                        End If

                        Me.TBUTMX4.Text = utm.x
                        Me.TBUTMY4.Text = utm.y
                        Me.TBZona4.Text = utm.zona

                    Else

                        coord = New Grados

                        If P_temp.Latitud < 0 Then
                            Me.CBLat4.SelectedIndex = 1
                            coord.grados = -P_temp.Latitud
                        Else
                            Me.CBLat4.SelectedIndex = 0
                            coord.grados = P_temp.Latitud
                        End If

                        dm = New GM
                        dm = coord.GetDM()

                        Me.TBLatGr4.Text = dm.grados.ToString()
                        Me.TBLatMin4.Text = dm.minutos.ToString()

                        If P_temp.Longitud < 0 Then
                            Me.CBLon4.SelectedIndex = 1
                            coord.grados = -P_temp.Longitud
                        Else
                            Me.CBLon4.SelectedIndex = 0
                            coord.grados = P_temp.Longitud
                        End If

                        dm = coord.GetDM()

                        Me.TBLonGr4.Text = dm.grados.ToString()
                        Me.TBLonMin4.Text = dm.minutos.ToString()


                    End If
                    Exit Sub
                Else
                    conta = conta + 1
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same lookup and conversion, writing point 2's fields (CBUtm2, TBLatGr2…).
    ''' </summary>
    Private Sub ComboBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged

        Dim P_temp As Waypoint

        Dim punto As vitacora.geografica
        Dim utm As vitacora.utm
        Dim coord As Grados
        Dim dm As GM
        Dim conta As Integer = 0
        For p = 0 To Form1.TodasCarpetas.Count() - 1
            For q = 0 To (CType(Form1.TodasCarpetas.Item(p), CarpetasWp).loswp.Count() - 1)

                If conta = ComboBox5.SelectedIndex Then
                    P_temp = CType(CType(Form1.TodasCarpetas.Item(p), CarpetasWp).loswp.Item(q), Waypoint)

                    If Me.RBMeteUTM.Checked Then
                        punto = New vitacora.geografica(P_temp.Latitud, P_temp.Longitud, P_temp.Altura)
                        punto.Datum = Me.lista.Lista(Me.Combo_Datum.SelectedIndex)
                        utm = punto.dame_utm()

                        If utm.norte Then
                            Me.CBUtm2.SelectedIndex = 0
                        Else
                            Me.CBUtm2.SelectedIndex = 1
                        End If

                        Me.TBUTMX2.Text = utm.x
                        Me.TBUTMY2.Text = utm.y
                        Me.TBZona2.Text = utm.zona

                    Else

                        coord = New Grados

                        ' A negative latitude selects hemisphere index 1 and passes the absolute
                        ' value to GetDM, as in the other handlers.
                        If P_temp.Latitud < 0 Then
                            Me.CBLat2.SelectedIndex = 1
                            coord.grados = -P_temp.Latitud
                        Else
                            Me.CBLat2.SelectedIndex = 0
                            coord.grados = P_temp.Latitud
                        End If

                        dm = New GM
                        dm = coord.GetDM()

                        Me.TBLatGr2.Text = dm.grados.ToString()
                        Me.TBLatMin2.Text = dm.minutos.ToString()

                        If P_temp.Longitud < 0 Then
                            Me.CBLon2.SelectedIndex = 1
                            coord.grados = -P_temp.Longitud
                        Else
                            Me.CBLon2.SelectedIndex = 0
                            coord.grados = P_temp.Longitud
                        End If

                        dm = coord.GetDM()

                        Me.TBLonGr2.Text = dm.grados.ToString()
                        Me.TBLonMin2.Text = dm.minutos.ToString()


                    End If
                    Exit Sub
                Else
                    conta = conta + 1
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same lookup and conversion, writing point 3's fields (CBUtm3, TBLatGr3…).
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged

        Dim P_temp As Waypoint

        Dim punto As vitacora.geografica
        Dim utm As vitacora.utm
        Dim coord As Grados
        Dim dm As GM
        Dim conta As Integer = 0
        For p = 0 To Form1.TodasCarpetas.Count() - 1
            For q = 0 To (CType(Form1.TodasCarpetas.Item(p), CarpetasWp).loswp.Count() - 1)

                If conta = ComboBox3.SelectedIndex Then
                    P_temp = CType(CType(Form1.TodasCarpetas.Item(p), CarpetasWp).loswp.Item(q), Waypoint)

                    If Me.RBMeteUTM.Checked Then
                        punto = New vitacora.geografica(P_temp.Latitud, P_temp.Longitud, P_temp.Altura)
                        punto.Datum = Me.lista.Lista(Me.Combo_Datum.SelectedIndex)
                        utm = punto.dame_utm()

                        If utm.norte Then
                            Me.CBUtm3.SelectedIndex = 0
                        Else
                            Me.CBUtm3.SelectedIndex = 1
                        End If

                        ' The UTM easting, northing and zone for point 3 are written as text.
                        Me.TBUTMX3.Text = utm.x
                        Me.TBUTMY3.Text = utm.y
                        Me.TBZona3.Text = utm.zona

                    Else

                        coord = New Grados

                        If P_temp.Latitud < 0 Then
                            Me.CBLat3.SelectedIndex = 1
                            coord.grados = -P_temp.Latitud
                        Else
                            Me.CBLat3.SelectedIndex = 0
                            coord.grados = P_temp.Latitud
                        End If

                        dm = New GM
                        dm = coord.GetDM()

                        Me.TBLatGr3.Text = dm.grados.ToString()
                        Me.TBLatMin3.Text = dm.minutos.ToString()

                        If P_temp.Longitud < 0 Then
                            Me.CBLon3.SelectedIndex = 1
                            coord.grados = -P_temp.Longitud
                        Else
                            Me.CBLon3.SelectedIndex = 0
                            coord.grados = P_temp.Longitud
                        End If

                        dm = coord.GetDM()

                        Me.TBLonGr3.Text = dm.grados.ToString()
                        Me.TBLonMin3.Text = dm.minutos.ToString()


                    End If
                    Exit Sub
                Else
                    conta = conta + 1
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same lookup and conversion, writing point 6's fields (CBUtm6, TBLatGr6…).
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim P_temp As Waypoint

        Dim punto As vitacora.geografica
        Dim utm As vitacora.utm
        Dim coord As Grados
        Dim dm As GM
        Dim conta As Integer = 0
        For p = 0 To Form1.TodasCarpetas.Count() - 1
            For q = 0 To (CType(Form1.TodasCarpetas.Item(p), CarpetasWp).loswp.Count() - 1)

                If conta = ComboBox1.SelectedIndex Then
                    P_temp = CType(CType(Form1.TodasCarpetas.Item(p), CarpetasWp).loswp.Item(q), Waypoint)

                    If Me.RBMeteUTM.Checked Then
                        punto = New vitacora.geografica(P_temp.Latitud, P_temp.Longitud, P_temp.Altura)
                        punto.Datum = Me.lista.Lista(Me.Combo_Datum.SelectedIndex)
                        utm = punto.dame_utm()

                        If utm.norte Then
                            Me.CBUtm6.SelectedIndex = 0
                        Else
                            Me.CBUtm6.SelectedIndex = 1
                        End If

                        Me.TBUTMX6.Text = utm.x
                        Me.TBUTMY6.Text = utm.y
                        Me.TBZona6.Text = utm.zona

                    Else

                        coord = New Grados

                        If P_temp.Latitud < 0 Then
                            Me.CBLat6.SelectedIndex = 1
                            coord.grados = -P_temp.Latitud
                        Else
                            Me.CBLat6.SelectedIndex = 0
                            coord.grados = P_temp.Latitud
                        End If

                        dm = New GM
                        dm = coord.GetDM()

                        Me.TBLatGr6.Text = dm.grados.ToString()
                        Me.TBLatMin6.Text = dm.minutos.ToString()

                        ' The longitude sign goes to CBLon6, index 1 for negative.
                        If P_temp.Longitud < 0 Then
                            Me.CBLon6.SelectedIndex = 1
                            coord.grados = -P_temp.Longitud
                        Else
                            Me.CBLon6.SelectedIndex = 0
                            coord.grados = P_temp.Longitud
                        End If

                        dm = coord.GetDM()

                        Me.TBLonGr6.Text = dm.grados.ToString()
                        Me.TBLonMin6.Text = dm.minutos.ToString()


                    End If
                    ' Returns after filling point 6; without this, the loops would go on scanning
                    ' every remaining waypoint.
                    Exit Sub
                Else
                    conta = conta + 1
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The help file is looked up next to the executable, not in the current directory.
    ''' It is handed to the desktop (xdg-open), which opens it with the program for its type.
    ''' </summary>
    Private Sub LinkLabelayuda_calibrar_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelayuda_calibrar.LinkClicked
        Dim Proceso As New Process
        ' Process.Start is called as the shared method, so it runs independently of the local
        ' Process object. It returns without waiting for the viewer, and the path is built with a
        ' "/" separator after the startup folder.
        Process.Start("xdg-open", Application.StartupPath & "/zallalia2.0.hlp")
    End Sub

#End Region

End Class
