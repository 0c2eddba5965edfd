' Converts up to four points between UTM coordinates and latitude/longitude, writing the results
' into the other set of text boxes, and fills six combo boxes with every waypoint name when the
' form loads. The save button uses two pairs of radio buttons to choose the direction. It runs
' CambideUTM (UTM to lat/lon) or CambiadeLATLON (lat/lon to UTM), then always calls guardatodo.
' Both converters set the numptos field from which X/Y boxes are filled. Both use the datum chosen
' in Combo_Datum, found by index in lista.Lista. The two CheckedChanged handlers switch which
' groups of boxes can be edited.
Option Strict Off
Option Explicit On 
Imports EllaNex
Partial Public Class FGeorrDelOzi
    Inherits System.Windows.Forms.Form
#Region " Código generado por el Diseñador de Windows Forms "


#End Region

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A conversion runs only when a matching pair of radio buttons is checked. RBLatLon with
    ''' RBMeteUTM fills lat/lon from the UTM input, and RBUTM with RBMeteLatLon fills UTM from the
    ''' lat/lon input. Any other combination goes straight to saving.
    ''' </summary>
    Private Sub BtGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtGuardar.Click
        If RBLatLon.Checked And RBMeteUTM.Checked Then
            CambideUTM()

        ElseIf RBUTM.Checked And RBMeteLatLon.Checked Then
            CambiadeLATLON()
        End If

        ' This runs even when no conversion happened, or when a converter left early because X/Y
        ' boxes were empty. An exception thrown by a parse inside a converter leaves this handler
        ' before this call.
        guardatodo()
    End Sub
    ''' <summary>
    ''' Reads each point's UTM boxes, converts them with vitacora.utm.dame_geografica, and writes
    ''' the hemisphere selections and degree/minute text into the lat/lon boxes. Points 1 and 2 are
    ''' always converted; points 3 and 4 are converted only when numptos allows.
    ''' </summary>
    Private Sub CambideUTM()

        ' si no están todos los campos de x e y rellenos, no hacemos nada
        If TBX1.Text.Equals("") Or TBX2.Text.Equals("") Or TBY1.Text.Equals("") Or TBY2.Text.Equals("") Then
            ' Leaving here keeps numptos and every lat/lon box unchanged.
            Exit Sub
        End If

        ' The first X/Y pair with an empty box sets the point count. For example, TBX3 filled but
        ' TBY3 empty gives 2, even when every box of point 4 is filled.
        If TBX3.Text.Equals("") Or TBY3.Text.Equals("") Then
            numptos = 2
        ElseIf TBX4.Text.Equals("") Or TBY4.Text.Equals("") Then
            numptos = 3
        Else
            numptos = 4
        End If


        Dim auxgeo As vitacora.geografica
        Dim pepe As GM
        ' One utm instance is reused for every point. norte, Datum, x, y and zona are all set
        ' again before each dame_geografica call, so no value carries over from the previous
        ' point.
        Dim auxutm As New vitacora.utm

        ' punto 1
        If Me.CBUtm1.SelectedIndex = 0 Then
            auxutm.norte = True
        Else
            auxutm.norte = False
        End If
        ' corrección para que salga en cualquier datum elegido por el usuario
        auxutm.Datum = lista.Lista(Combo_Datum.SelectedIndex)
        ' Double.Parse and Integer.Parse throw on empty or non-numeric text and use the current
        ' culture's decimal separator. All three UTM boxes of points 1 and 2 must therefore be
        ' filled.
        auxutm.x = Double.Parse(Me.TBUTMX1.Text)
        auxutm.y = Double.Parse(Me.TBUTMY1.Text)
        auxutm.zona = Integer.Parse(Me.TBZona1.Text)
        auxgeo = auxutm.dame_geografica
        pepe = New GM

        ' The sign moves into the combo: index 1 marks a negative value, which is then made
        ' positive so metoGrados only receives magnitudes. For example, a latitude of -40.5
        ' selects index 1 in CBLat1 and passes 40.5 on.
        If auxgeo.latitud < 0 Then
            Me.CBLat1.SelectedIndex = 1
            auxgeo.latitud = -auxgeo.latitud
        Else
            Me.CBLat1.SelectedIndex = 0
        End If

        If auxgeo.longitud < 0 Then
            Me.CBLon1.SelectedIndex = 1
            auxgeo.longitud = -auxgeo.longitud
        Else
            Me.CBLon1.SelectedIndex = 0
        End If


        ' metoGrados fills pepe.grados and pepe.minutos. The same GM instance is reused for
        ' longitude, so the latitude results must be copied into the boxes before the next call.
        pepe.metoGrados(auxgeo.latitud)
        Me.TBLatGr1.Text = pepe.grados
        Me.TBLatMin1.Text = pepe.minutos
        pepe.metoGrados(auxgeo.longitud)
        Me.TBLonGr1.Text = pepe.grados
        Me.TBLonMin1.Text = pepe.minutos

        ' punto 2
        If Me.CBUtm2.SelectedIndex = 0 Then
            auxutm.norte = True
        Else
            auxutm.norte = False
        End If
        auxutm.Datum = lista.Lista(Combo_Datum.SelectedIndex)
        auxutm.x = Double.Parse(Me.TBUTMX2.Text)
        auxutm.y = Double.Parse(Me.TBUTMY2.Text)
        auxutm.zona = Integer.Parse(Me.TBZona2.Text)
        auxgeo = auxutm.dame_geografica


        If auxgeo.latitud < 0 Then
            Me.CBLat2.SelectedIndex = 1
            auxgeo.latitud = -auxgeo.latitud
        Else
            Me.CBLat2.SelectedIndex = 0
        End If

        If auxgeo.longitud < 0 Then
            Me.CBLon2.SelectedIndex = 1
            auxgeo.longitud = -auxgeo.longitud
        Else
            Me.CBLon2.SelectedIndex = 0
        End If


        pepe.metoGrados(auxgeo.latitud)
        Me.TBLatGr2.Text = pepe.grados
        Me.TBLatMin2.Text = pepe.minutos

        pepe.metoGrados(auxgeo.longitud)
        Me.TBLonGr2.Text = pepe.grados
        Me.TBLonMin2.Text = pepe.minutos

        ' punto 3
        If numptos > 2 Then

            If Me.CBUtm3.SelectedIndex = 0 Then
                auxutm.norte = True
            Else
                auxutm.norte = False
            End If
            auxutm.Datum = lista.Lista(Combo_Datum.SelectedIndex)
            auxutm.x = Double.Parse(Me.TBUTMX3.Text)
            auxutm.y = Double.Parse(Me.TBUTMY3.Text)
            auxutm.zona = Integer.Parse(Me.TBZona3.Text)
            auxgeo = auxutm.dame_geografica


            If auxgeo.latitud < 0 Then
                Me.CBLat3.SelectedIndex = 1
                auxgeo.latitud = -auxgeo.latitud
            Else
                Me.CBLat3.SelectedIndex = 0
            End If

            If auxgeo.longitud < 0 Then
                Me.CBLon3.SelectedIndex = 1
                auxgeo.longitud = -auxgeo.longitud
            Else
                Me.CBLon3.SelectedIndex = 0
            End If


            pepe.metoGrados(auxgeo.latitud)
            Me.TBLatGr3.Text = pepe.grados
            Me.TBLatMin3.Text = pepe.minutos

            pepe.metoGrados(auxgeo.longitud)
            Me.TBLonGr3.Text = pepe.grados
            Me.TBLonMin3.Text = pepe.minutos

        End If

        ' punto 4
        If numptos > 3 Then
            If Me.CBUtm4.SelectedIndex = 0 Then
                auxutm.norte = True
            Else
                auxutm.norte = False
            End If
            auxutm.Datum = lista.Lista(Combo_Datum.SelectedIndex)
            auxutm.x = Double.Parse(Me.TBUTMX4.Text)
            auxutm.y = Double.Parse(Me.TBUTMY4.Text)
            auxutm.zona = Integer.Parse(Me.TBZona4.Text)
            auxgeo = auxutm.dame_geografica


            If auxgeo.latitud < 0 Then
                Me.CBLat4.SelectedIndex = 1
                auxgeo.latitud = -auxgeo.latitud
            Else
                Me.CBLat4.SelectedIndex = 0
            End If

            If auxgeo.longitud < 0 Then
                Me.CBLon4.SelectedIndex = 1
                auxgeo.longitud = -auxgeo.longitud
            Else
                Me.CBLon4.SelectedIndex = 0
            End If


            pepe.metoGrados(auxgeo.latitud)
            Me.TBLatGr4.Text = pepe.grados
            Me.TBLatMin4.Text = pepe.minutos

            pepe.metoGrados(auxgeo.longitud)
            Me.TBLonGr4.Text = pepe.grados
            Me.TBLonMin4.Text = pepe.minutos

        End If

    End Sub
    ''' <summary>
    ''' Works in the opposite direction to CambideUTM, with the same early exit and numptos rules.
    ''' It builds a value from the degree and minute boxes through GM.devuelvoGrados and applies the
    ''' sign from the hemisphere combos. It then converts with vitacora.geografica.dame_utm and
    ''' writes the zone, hemisphere, x and y into the UTM boxes.
    ''' </summary>
    Public Sub CambiadeLATLON()

        ' si no están todos los datos rellenos, no hacemos nada
        If TBX1.Text.Equals("") Or TBX2.Text.Equals("") Or TBY1.Text.Equals("") Or TBY2.Text.Equals("") Then
            Exit Sub
        End If

        If Me.TBX3.Text.Equals("") Or Me.TBY3.Text.Equals("") Then
            numptos = 2
        ElseIf Me.TBX4.Text.Equals("") Or Me.TBY4.Text.Equals("") Then
            numptos = 3
        Else
            numptos = 4
        End If

        ' hacemos los cálculos
        Dim auxgeo As New vitacora.geografica
        Dim auxutm As vitacora.utm
        Dim pepe As New GM

        ' punto 1
        pepe.grados = Integer.Parse(Me.TBLatGr1.Text)
        pepe.minutos = Double.Parse(Me.TBLatMin1.Text)

        auxgeo.latitud = pepe.devuelvoGrados

        ' Index 1 in CBLat negates the value from devuelvoGrados, matching the way CambideUTM sets
        ' index 1 for negative latitudes.
        If Me.CBLat1.SelectedIndex = 1 Then

            auxgeo.latitud = -auxgeo.latitud


        End If


        pepe.grados = Integer.Parse(Me.TBLonGr1.Text)
        pepe.minutos = Double.Parse(Me.TBLonMin1.Text)

        auxgeo.longitud = pepe.devuelvoGrados

        If Me.CBLon1.SelectedIndex = 1 Then

            auxgeo.longitud = -auxgeo.longitud


        End If

        ' The datum is set before dame_utm so that the result uses the chosen datum. It is set
        ' again for each point, even though the same auxgeo is reused.
        auxgeo.Datum = Me.lista.Lista(Me.Combo_Datum.SelectedIndex)


        auxutm = auxgeo.dame_utm

        ' norte = False maps to index 1 of CBUtm, the reverse of the index-0-means-north rule that
        ' CambideUTM reads.
        If auxutm.norte = False Then

            Me.CBUtm1.SelectedIndex = 1

        Else

            Me.CBUtm1.SelectedIndex = 0

        End If


        Me.TBZona1.Text = auxutm.zona
        Me.TBUTMX1.Text = auxutm.x
        Me.TBUTMY1.Text = auxutm.y


        ' punto 2
        pepe.grados = Integer.Parse(Me.TBLatGr2.Text)
        pepe.minutos = Double.Parse(Me.TBLatMin2.Text)

        auxgeo.latitud = pepe.devuelvoGrados

        If Me.CBLat2.SelectedIndex = 1 Then

            auxgeo.latitud = -auxgeo.latitud
        End If


        pepe.grados = Integer.Parse(Me.TBLonGr2.Text)
        pepe.minutos = Double.Parse(Me.TBLonMin2.Text)

        auxgeo.longitud = pepe.devuelvoGrados

        If Me.CBLon2.SelectedIndex = 1 Then

            auxgeo.longitud = -auxgeo.longitud
        End If


        auxgeo.Datum = Me.lista.Lista(Me.Combo_Datum.SelectedIndex)


        auxutm = auxgeo.dame_utm

        If auxutm.norte = False Then

            Me.CBUtm2.SelectedIndex = 1

        Else

            Me.CBUtm2.SelectedIndex = 0

        End If


        Me.TBZona2.Text = auxutm.zona
        Me.TBUTMX2.Text = auxutm.x
        Me.TBUTMY2.Text = auxutm.y

        ' punto 3
        If numptos > 2 Then
            pepe.grados = Integer.Parse(Me.TBLatGr3.Text)
            pepe.minutos = Double.Parse(Me.TBLatMin3.Text)

            auxgeo.latitud = pepe.devuelvoGrados

            If Me.CBLat3.SelectedIndex = 1 Then

                auxgeo.latitud = -auxgeo.latitud
            End If


            pepe.grados = Integer.Parse(Me.TBLonGr3.Text)
            pepe.minutos = Double.Parse(Me.TBLonMin3.Text)

            auxgeo.longitud = pepe.devuelvoGrados

            If Me.CBLon3.SelectedIndex = 1 Then

                auxgeo.longitud = -auxgeo.longitud
            End If


            auxgeo.Datum = Me.lista.Lista(Me.Combo_Datum.SelectedIndex)


            auxutm = auxgeo.dame_utm

            If auxutm.norte = False Then

                Me.CBUtm3.SelectedIndex = 1

            Else

                Me.CBUtm3.SelectedIndex = 0

            End If


            Me.TBZona3.Text = auxutm.zona
            Me.TBUTMX3.Text = auxutm.x
            Me.TBUTMY3.Text = auxutm.y

        End If
        ' punto 4
        If numptos > 3 Then
            pepe.grados = Integer.Parse(Me.TBLatGr4.Text)
            pepe.minutos = Double.Parse(Me.TBLatMin4.Text)

            auxgeo.latitud = pepe.devuelvoGrados

            If Me.CBLat4.SelectedIndex = 1 Then

                auxgeo.latitud = -auxgeo.latitud
            End If


            pepe.grados = Integer.Parse(Me.TBLonGr4.Text)
            pepe.minutos = Double.Parse(Me.TBLonMin4.Text)

            auxgeo.longitud = pepe.devuelvoGrados

            If Me.CBLon4.SelectedIndex = 1 Then

                auxgeo.longitud = -auxgeo.longitud
            End If


            auxgeo.Datum = Me.lista.Lista(Me.Combo_Datum.SelectedIndex)


            auxutm = auxgeo.dame_utm

            If auxutm.norte = False Then

                Me.CBUtm4.SelectedIndex = 1

            Else

                Me.CBUtm4.SelectedIndex = 0

            End If


            Me.TBZona4.Text = auxutm.zona
            Me.TBUTMX4.Text = auxutm.x
            Me.TBUTMY4.Text = auxutm.y

        End If

    End Sub

    ''' <summary>
    ''' Adds every waypoint name from every folder in Form1.TodasCarpetas to six combo boxes, in the
    ''' same order in each, so one index means the same waypoint in all six. Names are added as they
    ''' are, so a repeated name appears more than once. Existing items are not cleared first.
    ''' </summary>
    Private Sub FrameGeorr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i, j As Integer
        Dim aux As String
        Dim wp As Waypoint

        For i = 0 To Form1.TodasCarpetas.Count - 1

            For j = 0 To CType(Form1.TodasCarpetas(i), CarpetasWp).loswp.Count - 1

                ' Each item of a folder's loswp list is cast to Waypoint; an item of any other
                ' type would throw InvalidCastException.
                wp = CType(CType(Form1.TodasCarpetas(i), CarpetasWp).loswp(j), Waypoint)
                aux = wp.Nombre
                Me.ComboBox1.Items.Add(aux)
                Me.ComboBox2.Items.Add(aux)
                Me.ComboBox3.Items.Add(aux)
                Me.ComboBox4.Items.Add(aux)
                Me.ComboBox5.Items.Add(aux)
                Me.ComboBox6.Items.Add(aux)

            Next j

        Next i

    End Sub

    ''' <summary>
    ''' Makes the six UTM groups editable and the six lat/lon groups read-only. The handler does not
    ''' read RBMeteUTM.Checked. CheckedChanged is raised both when the button becomes checked and
    ''' when it becomes unchecked, so this layout is applied in both cases.
    ''' </summary>
    Private Sub RBMeteUTM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBMeteUTM.CheckedChanged
        Dim c As Control
        ' Only the child controls are disabled; the group box itself stays enabled.
        For Each c In Me.GBPto1.Controls
            c.Enabled = False
        Next
        For Each c In Me.GBPto1UTM.Controls
            c.Enabled = True
        Next

        For Each c In Me.GBPto4.Controls
            c.Enabled = False
        Next
        For Each c In Me.GBPto2UTM.Controls
            c.Enabled = True
        Next

        For Each c In Me.GBPto2.Controls
            c.Enabled = False
        Next
        For Each c In Me.GBPto3UTM.Controls
            c.Enabled = True
        Next

        For Each c In Me.GBPto3.Controls
            c.Enabled = False
        Next
        For Each c In Me.GBPto4UTM.Controls
            c.Enabled = True
        Next

        For Each c In Me.GBPto5UTM.Controls
            c.Enabled = True
        Next
        For Each c In Me.GBPto5.Controls
            c.Enabled = False
        Next

        For Each c In Me.GBPto6UTM.Controls
            c.Enabled = True
        Next
        For Each c In Me.GBPto6.Controls
            c.Enabled = False
        Next

    End Sub

    ''' <summary>
    ''' Sets the opposite layout to RBMeteUTM_CheckedChanged: lat/lon groups are enabled and UTM
    ''' groups disabled. Again, Checked is not read.
    ''' </summary>
    Private Sub RBMeteLatLon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBMeteLatLon.CheckedChanged

        Dim c As Control
        For Each c In Me.GBPto1.Controls
            c.Enabled = True
        Next
        For Each c In Me.GBPto1UTM.Controls
            c.Enabled = False
        Next

        For Each c In Me.GBPto4.Controls
            c.Enabled = True
        Next
        For Each c In Me.GBPto2UTM.Controls
            c.Enabled = False
        Next

        For Each c In Me.GBPto2.Controls
            c.Enabled = True
        Next
        For Each c In Me.GBPto3UTM.Controls
            c.Enabled = False
        Next

        For Each c In Me.GBPto3.Controls
            c.Enabled = True
        Next
        For Each c In Me.GBPto4UTM.Controls
            c.Enabled = False
        Next

        For Each c In Me.GBPto5UTM.Controls
            c.Enabled = False
        Next
        For Each c In Me.GBPto5.Controls
            c.Enabled = True
        Next

        For Each c In Me.GBPto6UTM.Controls
            c.Enabled = False
        Next
        For Each c In Me.GBPto6.Controls
            c.Enabled = True
        Next
    End Sub
End Class
