' Georeferences a map image against up to six reference points, each with pixel X/Y boxes,
' degree-minute latitude/longitude with hemisphere combos, and UTM hemisphere, zone, X and Y
' fields. Loading derives the map name from the image path in imagn, fills six combo boxes with
' the name of every waypoint in every folder of Form1.TodasCarpetas, and sets which tab pages
' start enabled. Two radio buttons switch entry between the UTM group boxes and the lat/lon tab
' controls by toggling Enabled. CambiadeLATLON converts each point's lat/lon to UTM with the datum
' chosen in Combo_Datum, setting numptos as it goes.
Partial Public Class FrameGeorr

#Region " Código generado por el Diseñador de Windows Forms "

    Inherits System.Windows.Forms.Form

#End Region

    ''' <summary>
    ''' Converts the latitude/longitude of reference points 1 to 6 to UTM and writes the hemisphere,
    ''' zone, X and Y into each point's UTM fields. It also sets numptos to 2 to 6 from which
    ''' pixel X/Y pairs are filled. Empty or non-numeric degree or minute text makes Int32.Parse or
    ''' Double.Parse throw. Minutes are read with the current culture's decimal separator.
    ''' </summary>
    Private Sub CambiadeLATLON()
        'comprobar si se pueden aceder a los valores x e y de los puntos no recolocables
        If TBX1.Text.Equals("") Or TBX2.Text.Equals("") Or TBY1.Text.Equals("") Or TBY2.Text.Equals("") Then Exit Sub
        ' Points 1 and 2 are required; counting stops at the first later point missing X or Y. For
        ' example, if point 4 has an empty Y but points 5 and 6 are complete, numptos is 3 and
        ' points 5 and 6 are not converted.
        If TBX3.Text.Equals("") Or TBY3.Text.Equals("") Then
            numptos = 2
        Else
            If TBX4.Text.Equals("") Or TBY4.Text.Equals("") Then
                numptos = 3
            ElseIf TBX5.Text.Equals("") Or TBY5.Text.Equals("") Then
                numptos = 4
            ElseIf TBX6.Text.Equals("") Or TBY6.Text.Equals("") Then
                numptos = 5
            Else
                numptos = 6
            End If
        End If
        'primer punto recolocable-------------------------------------------------------
        Dim geo As vitacora.geografica = New vitacora.geografica()
        ' One geografica and one GM are reused for every point; each block overwrites grados,
        ' minutos, latitud, longitud and Datum before calling dame_utm, so nothing carries over
        ' from the previous point.
        Dim g As GM = New GM()
        g.grados = Int32.Parse(Me.TBLatGr1.Text)
        g.minutos = Double.Parse(Me.TBLatMin1.Text)
        geo.latitud = g.devuelvoGrados()
        ' The sign is applied after conversion, so the degree text is expected unsigned. A
        ' negative degree entered with index 1 selected is flipped back to positive.
        If Me.CBLat1.SelectedIndex = 1 Then geo.latitud = -geo.latitud
        g.grados = Int32.Parse(Me.TBLonGr1.Text)
        g.minutos = Double.Parse(Me.TBLonMin1.Text)
        geo.longitud = g.devuelvoGrados()
        If Me.CBLon1.SelectedIndex = 1 Then geo.longitud = -geo.longitud
        'ponemos el datum
        geo.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
        Dim uutm As vitacora.utm = geo.dame_utm()
        ' The hemisphere combo uses index 0 for norte = True and index 1 for norte = False,
        ' matching the index-1-means-negative convention of the lat/lon combos.
        If uutm.norte = False Then
            Me.CBUtm1.SelectedIndex = 1
        Else
            Me.CBUtm1.SelectedIndex = 0
        End If
        ' Zone, X and Y are assigned to Text through Visual Basic's implicit conversion to String.
        Me.TBZona1.Text = uutm.zona
        Me.TBUTMX1.Text = uutm.x
        Me.TBUTMY1.Text = uutm.y
        'segundo punto recolocable-----------------------------------------------------------
        g.grados = Int32.Parse(Me.TBLatGr2.Text)
        g.minutos = Double.Parse(Me.TBLatMin2.Text)
        geo.latitud = g.devuelvoGrados()
        If Me.CBLat2.SelectedIndex = 1 Then geo.latitud = -geo.latitud
        g.grados = Int32.Parse(Me.TBLonGr2.Text)
        g.minutos = Double.Parse(Me.TBLonMin2.Text)
        geo.longitud = g.devuelvoGrados()
        If Me.CBLon2.SelectedIndex = 1 Then geo.longitud = -geo.longitud
        'ponemos el datum
        geo.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
        uutm = geo.dame_utm()
        If uutm.norte = False Then
            Me.CBUtm2.SelectedIndex = 1
        Else
            Me.CBUtm2.SelectedIndex = 0
        End If
        Me.TBZona2.Text = uutm.zona
        Me.TBUTMX2.Text = uutm.x
        Me.TBUTMY2.Text = uutm.y
        'tercer punto recolocable
        If numptos > 2 Then
            g.grados = Int32.Parse(Me.TBLatGr3.Text)
            g.minutos = Double.Parse(Me.TBLatMin3.Text)
            geo.latitud = g.devuelvoGrados()
            If Me.CBLat3.SelectedIndex = 1 Then geo.latitud = -geo.latitud
            g.grados = Int32.Parse(Me.TBLonGr3.Text)
            g.minutos = Double.Parse(Me.TBLonMin3.Text)
            geo.longitud = g.devuelvoGrados()
            If Me.CBLon3.SelectedIndex = 1 Then geo.longitud = -geo.longitud
            'ponemos el datum
            geo.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
            uutm = geo.dame_utm()
            If uutm.norte = False Then
                Me.CBUtm3.SelectedIndex = 1
            Else
                Me.CBUtm3.SelectedIndex = 0
            End If
            Me.TBZona3.Text = uutm.zona
            Me.TBUTMX3.Text = uutm.x
            Me.TBUTMY3.Text = uutm.y
        End If
        If numptos > 3 Then
            g.grados = Int32.Parse(Me.TBLatGr4.Text)
            g.minutos = Double.Parse(Me.TBLatMin4.Text)
            geo.latitud = g.devuelvoGrados()
            If Me.CBLat4.SelectedIndex = 1 Then geo.latitud = -geo.latitud
            g.grados = Int32.Parse(Me.TBLonGr4.Text)
            g.minutos = Double.Parse(Me.TBLonMin4.Text)
            geo.longitud = g.devuelvoGrados()
            If Me.CBLon4.SelectedIndex = 1 Then geo.longitud = -geo.longitud
            'ponemos el datum
            geo.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
            uutm = geo.dame_utm()
            If uutm.norte = False Then
                Me.CBUtm4.SelectedIndex = 1
            Else
                Me.CBUtm4.SelectedIndex = 0
            End If
            Me.TBZona4.Text = uutm.zona
            Me.TBUTMX4.Text = uutm.x
            Me.TBUTMY4.Text = uutm.y
        End If
        If numptos > 4 Then
            g.grados = Int32.Parse(Me.TBLatGr5.Text)
            g.minutos = Double.Parse(Me.TBLatMin5.Text)
            geo.latitud = g.devuelvoGrados()
            If Me.CBLat5.SelectedIndex = 1 Then geo.latitud = -geo.latitud
            g.grados = Int32.Parse(Me.TBLonGr5.Text)
            g.minutos = Double.Parse(Me.TBLonMin5.Text)
            geo.longitud = g.devuelvoGrados()
            If Me.CBLon5.SelectedIndex = 1 Then geo.longitud = -geo.longitud
            'ponemos el datum
            geo.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
            uutm = geo.dame_utm()
            If uutm.norte = False Then
                Me.CBUtm5.SelectedIndex = 1
            Else
                Me.CBUtm5.SelectedIndex = 0
            End If
            Me.TBZona5.Text = uutm.zona
            Me.TBUTMX5.Text = uutm.x
            Me.TBUTMY5.Text = uutm.y
        End If
        If numptos > 5 Then
            g.grados = Int32.Parse(Me.TBLatGr6.Text)
            g.minutos = Double.Parse(Me.TBLatMin6.Text)
            geo.latitud = g.devuelvoGrados()
            If Me.CBLat6.SelectedIndex = 1 Then geo.latitud = -geo.latitud
            g.grados = Int32.Parse(Me.TBLonGr6.Text)
            g.minutos = Double.Parse(Me.TBLonMin6.Text)
            geo.longitud = g.devuelvoGrados()
            If Me.CBLon6.SelectedIndex = 1 Then geo.longitud = -geo.longitud
            'ponemos el datum
            geo.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
            uutm = geo.dame_utm()
            If uutm.norte = False Then
                Me.CBUtm6.SelectedIndex = 1
            Else
                Me.CBUtm6.SelectedIndex = 0
            End If
            Me.TBZona6.Text = uutm.zona
            Me.TBUTMX6.Text = uutm.x
            Me.TBUTMY6.Text = uutm.y
        End If
    End Sub

    Private Sub FrameGeorr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The name is the text between the last backslash and the last dot. For example,
        ' "C:\mapas\valle.jpg" gives "valle". With no dot, or a dot only before the last
        ' backslash, the length is negative and Substring throws.
        Me.Textnombre_mapa.Text = Me.imagn.Substring(Me.imagn.LastIndexOf("\") + 1, Me.imagn.LastIndexOf(".") - Me.imagn.LastIndexOf("\") - 1)
        ' Each waypoint name goes into all six combos in the same folder-then-waypoint order, so a
        ' given index means the same waypoint in every combo. Duplicate names are added as
        ' separate items.
        For j As Integer = 0 To Form1.TodasCarpetas.Count - 1
            For i As Integer = 0 To CType(Form1.TodasCarpetas(j), CarpetasWp).loswp.Count - 1
                Dim min As String
                Dim waypoint1 As Waypoint = CType(CType(Form1.TodasCarpetas(j), CarpetasWp).loswp(i), Waypoint)
                min = waypoint1.Nombre
                Me.ComboBox1.Items.Add(min)
                Me.ComboBox2.Items.Add(min)
                Me.ComboBox3.Items.Add(min)
                Me.ComboBox4.Items.Add(min)
                Me.ComboBox5.Items.Add(min)
                Me.ComboBox6.Items.Add(min)
            Next
        Next
        'recolocables
        ' descativados
        'deshabilitamos los combos hasta que encuentren la geo y la coloquen
        For Each c As Control In Me.TabPage4.Controls
            ' Every control on these pages is disabled, and each combo on them is reset to its
            ' first item. Setting SelectedIndex to 0 throws if a combo has no items, so each such
            ' combo must have at least one item when the form loads.
            c.Enabled = False
            If TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = 0
            End If
        Next
        For Each c As Control In Me.TabPage7.Controls
            c.Enabled = False
            If TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = 0
            End If
        Next
        For Each c As Control In Me.TabPage10.Controls
            c.Enabled = False
            If TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = 0
            End If
        Next
        For Each c As Control In Me.TabPage13.Controls
            c.Enabled = False
            If TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = 0
            End If
        Next
        For Each c As Control In Me.TabPage16.Controls
            c.Enabled = False
            If TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = 0
            End If
        Next
        For Each c As Control In Me.TabPage19.Controls
            c.Enabled = False
            If TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = 0
            End If
        Next
        'no recolocables
        For Each c As Control In Me.TabPage2.Controls
            ' These pages are enabled, unlike the first group, and their combos are also reset to
            ' the first item under the same non-empty requirement.
            c.Enabled = True
            If TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = 0
            End If
        Next
        For Each c As Control In Me.TabPage5.Controls
            c.Enabled = True
            If TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = 0

            End If
        Next
        For Each c As Control In Me.TabPage8.Controls
            c.Enabled = True
            If TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = 0
            End If
        Next
        For Each c As Control In Me.TabPage11.Controls
            c.Enabled = True
            If TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = 0
            End If
        Next
        For Each c As Control In Me.TabPage14.Controls
            c.Enabled = True
            If TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = 0
            End If
        Next
        For Each c As Control In Me.TabPage17.Controls
            c.Enabled = True
            If TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = 0
            End If
        Next
        'lat lon
        ' deschavilitados si estan fijos
        ' activados si van a ser recolocados
        'deshabilitamos los combos hasta que encuentren la geo y la coloquen
        For Each c As Control In Me.TabPage3.Controls
            ' These pages are only disabled; their combos keep whatever selection they had.
            c.Enabled = False
        Next
        For Each c As Control In Me.TabPage6.Controls
            c.Enabled = False
        Next
        For Each c As Control In Me.TabPage9.Controls
            c.Enabled = False
        Next
        For Each c As Control In Me.TabPage12.Controls
            c.Enabled = False
        Next
        For Each c As Control In Me.TabPage15.Controls
            c.Enabled = False
        Next
        For Each c As Control In Me.TabPage18.Controls
            c.Enabled = False
        Next
        ' "Gr Min" chosen before the form loads (Modificar calibración) keeps its boxes editable.
        If Me.RadioButton2.Checked Then RadioButton2_CheckedChanged(sender, e)
    End Sub

    Private Sub RBMeteUTM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBMeteUTM.CheckedChanged
        ' CheckedChanged fires both when this button becomes checked and when it becomes
        ' unchecked. The zone prompt is guarded so it appears only on checking, but the enable and
        ' disable loops below run on both transitions.
        If Me.RBMeteUTM.Checked = True Then
            'NUEVAS
            Dim o As String
            ' One zone is asked for and copied to all six points. Cancelling the InputBox returns
            ' an empty string, which clears every zone box.
            o = InputBox("Zona Total ", "Elija zona de sus puntos")
            Me.TBZona1.Text = o
            Me.TBZona2.Text = o
            Me.TBZona3.Text = o
            Me.TBZona4.Text = o
            Me.TBZona5.Text = o
            Me.TBZona6.Text = o
        End If
        'para deshabilitar los puntos no recolocables
        For Each c As Control In Me.TabControl2.Controls
            ' A TabControl's Controls are its tab pages, so disabling each page disables
            ' everything on it. The UTM group boxes are enabled in the same pass, so UTM entry and
            ' lat/lon entry are never both enabled by this handler.
            c.Enabled = False
        Next
        ' Point 5's group box is enabled before TabControl6 is disabled, so the loops do not
        ' follow a strict tab-control-then-group-box order per point; keep each pairing in mind
        ' when adding points.
        For Each c As Control In Me.GBPto1UTM.Controls
            c.Enabled = True
        Next
        For Each c As Control In Me.TabControl5.Controls
            c.Enabled = False
        Next
        For Each c As Control In Me.GBPto2UTM.Controls
            c.Enabled = True
        Next
        For Each c As Control In Me.TabControl3.Controls
            c.Enabled = False
        Next
        For Each c As Control In Me.GBPto3UTM.Controls
            c.Enabled = True
        Next
        For Each c As Control In Me.TabControl4.Controls
            c.Enabled = False
        Next
        For Each c As Control In Me.GBPto4UTM.Controls
            c.Enabled = True
        Next
        For Each c As Control In Me.GBPto5UTM.Controls
            c.Enabled = True
        Next
        For Each c As Control In Me.TabControl6.Controls
            c.Enabled = False
        Next
        For Each c As Control In Me.GBPto6UTM.Controls
            c.Enabled = True
        Next
        For Each c As Control In Me.TabControl7.Controls
            c.Enabled = False
        Next
    End Sub

    ''' <summary>
    ''' Mirrors the UTM handler with every Enabled value inverted and no zone prompt. It has no
    ''' Checked test, so it also runs when this button is unchecked. Because the two handlers set
    ''' opposite states, the final enabled state depends on which of them runs last.
    ''' </summary>
    Private Sub RBMeteLatLon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBMeteLatLon.CheckedChanged
        'para habilitar los puntos recolocables
        For Each c As Control In Me.TabControl2.Controls
            ' Enabling a tab page does not re-enable child controls whose own Enabled was set to
            ' False individually, such as those disabled one by one in FrameGeorr_Load.
            c.Enabled = True
        Next
        For Each c As Control In Me.GBPto1UTM.Controls
            c.Enabled = False
        Next
        For Each c As Control In Me.TabControl5.Controls
            c.Enabled = True
        Next
        For Each c As Control In Me.GBPto2UTM.Controls
            c.Enabled = False
        Next
        For Each c As Control In Me.TabControl3.Controls
            c.Enabled = True
        Next
        For Each c As Control In Me.GBPto3UTM.Controls
            c.Enabled = False
        Next
        For Each c As Control In Me.TabControl4.Controls
            c.Enabled = True
        Next
        For Each c As Control In Me.GBPto4UTM.Controls
            c.Enabled = False
        Next
        For Each c As Control In Me.GBPto5UTM.Controls
            c.Enabled = False
        Next
        For Each c As Control In Me.TabControl6.Controls
            c.Enabled = True
        Next
        For Each c As Control In Me.GBPto6UTM.Controls
            c.Enabled = False
        Next
        For Each c As Control In Me.TabControl7.Controls
            c.Enabled = True
        Next
    End Sub

End Class
