' Connects a coordinate-entry form to the shared waypoint folders, and packs and unpacks positions
' and altitudes as groups of byte-sized integers. On the form, choosing tabs 1 to 6 scrolls the
' map panel so the point typed on that tab is centred. Each of six waypoint combos copies the
' chosen waypoint into one numbered set of fields, as UTM or as degrees and minutes depending on
' RBMeteUTM and the datum in Combo_Datum. CuentasGarmin's shared helpers scale coordinates so that
' 2^31 units equal 180 degrees, store altitudes in the 32-bit single-precision bit layout built
' from hex and binary digit strings, and compute a checksum that negates the low byte of a sum.
' The Saca functions read the most significant byte from element 3, and the Cambio functions write
' it to element 0.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Collections
Imports vitacora


Partial Public Class FGeorrDelOzi
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each tab from 1 to 6 has its own pair of X and Y text boxes. Tab 0 and any other index leave
    ''' the panel where it is. Subtracting half the panel size puts the typed point in the middle of
    ''' the view. For example, with X 500 and a panel 300 wide, the scroll X is 350. The halves are
    ''' Double, so each result is rounded to a whole number when the Point is built.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        If Not TabControl1.SelectedIndex = 0 Then
            If TabControl1.SelectedIndex = 1 Then
                ' Only empty text is skipped here and on the other tabs. Any other text that is
                ' not a whole number makes Int32.Parse throw.
                If Not (TBX1.Text.Equals("") Or TBY1.Text.Equals("")) Then
                    PanelScrlls.AutoScrollPosition = New Point(Int32.Parse(TBX1.Text) - PanelScrlls.Width / 2, Int32.Parse(TBY1.Text) - PanelScrlls.Height / 2)
                End If
            ElseIf TabControl1.SelectedIndex = 2 Then
                If Not (TBX2.Text.Equals("") Or TBY2.Text.Equals("")) Then

                    PanelScrlls.AutoScrollPosition = New Point(Int32.Parse(TBX2.Text) - PanelScrlls.Width / 2, Int32.Parse(TBY2.Text) - PanelScrlls.Height / 2)
                End If
            ElseIf TabControl1.SelectedIndex = 3 Then
                If Not (TBX3.Text.Equals("") Or TBY3.Text.Equals("")) Then

                    PanelScrlls.AutoScrollPosition = New Point(Int32.Parse(TBX3.Text) - PanelScrlls.Width / 2, Int32.Parse(TBY3.Text) - PanelScrlls.Height / 2)
                End If
            ElseIf TabControl1.SelectedIndex = 4 Then
                If Not (TBX4.Text.Equals("") Or TBY4.Text.Equals("")) Then

                    PanelScrlls.AutoScrollPosition = New Point(Int32.Parse(TBX4.Text) - PanelScrlls.Width / 2, Int32.Parse(TBY4.Text) - PanelScrlls.Height / 2)
                End If
            ElseIf TabControl1.SelectedIndex = 5 Then
                If Not (TBX5.Text.Equals("") Or TBY5.Text.Equals("")) Then

                    PanelScrlls.AutoScrollPosition = New Point(Int32.Parse(TBX5.Text) - PanelScrlls.Width / 2, Int32.Parse(TBY5.Text) - PanelScrlls.Height / 2)
                End If
            ElseIf TabControl1.SelectedIndex = 6 Then
                If Not (TBX6.Text.Equals("") Or TBY6.Text.Equals("")) Then

                    PanelScrlls.AutoScrollPosition = New Point(Int32.Parse(TBX6.Text) - PanelScrlls.Width / 2, Int32.Parse(TBY6.Text) - PanelScrlls.Height / 2)
                End If


            End If
        End If


    End Sub


    ''' <summary>
    ''' Opens the converter window without blocking this form and passes it the datum text selected
    ''' at this moment. TopMost is set after Show, so the window stays above other windows once it
    ''' is visible.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim gg As FrmConversor = New FrmConversor(CStr(Me.Combo_Datum.SelectedItem))
        gg.Show()
        gg.TopMost = True
    End Sub

    ''' <summary>
    ''' Finds the waypoint at ComboBox4's index by counting through each folder's loswp in folder
    ''' order, then waypoint order. The combo's items must therefore follow that same flattened
    ''' order. With folders of 3 and 2 waypoints, index 4 lands on folder 1, waypoint 1. This
    ''' handler fills field set 1. An index of -1, or one past the last waypoint, matches nothing
    ''' and leaves the fields unchanged.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        Dim i, j, l As Integer
        Dim EstepWp As Waypoint
        Dim geog As geografica
        Dim utm1 As utm
        Dim miGrado As Grados
        Dim miGM As GM

        ' l is the running position across all folders. It advances once for every waypoint that
        ' does not match.
        l = 0
        For j = 0 To Form1.TodasCarpetas.Count - 1
            For i = 0 To CType(Form1.TodasCarpetas.Item(j), CarpetasWp).loswp.Count - 1

                If l = Me.ComboBox4.SelectedIndex Then
                    EstepWp = CType(Form1.TodasCarpetas.Item(j), CarpetasWp).loswp.Item(i)

                    ' When RBMeteUTM is checked, the waypoint goes into the UTM fields. Otherwise
                    ' it goes into hemisphere, degrees and minutes fields, and the other group is
                    ' left as it was.
                    If Me.RBMeteUTM.Checked Then
                        geog = New geografica(EstepWp.Latitud, EstepWp.Longitud, EstepWp.Altura)
                        ' lista.Lista is indexed with Combo_Datum's index, so both must list the
                        ' datums in the same order.
                        geog.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                        utm1 = geog.dame_utm

                        ' Hemisphere item 0 means the UTM result is northern, and item 1 means it
                        ' is not.
                        If utm1.norte Then
                            Me.CBUtm1.SelectedIndex = 0
                        Else
                            Me.CBUtm1.SelectedIndex = 1
                        End If
                        Me.TBUTMX1.Text = utm1.x
                        Me.TBUTMY1.Text = utm1.y
                        Me.TBZona1.Text = utm1.zona

                    Else
                        miGrado = New Grados
                        ' A negative latitude sets hemisphere item 1, and its magnitude is what
                        ' GetDM splits. The sign lives only in the combo, never in the degree and
                        ' minute boxes.
                        If EstepWp.Latitud < 0 Then
                            Me.CBLat1.SelectedIndex = 1
                            miGrado.grados = -EstepWp.Latitud
                        Else
                            Me.CBLat1.SelectedIndex = 0
                            miGrado.grados = EstepWp.Latitud
                        End If
                        miGM = New GM()
                        miGM = miGrado.GetDM()

                        Me.TBLatGr1.Text = miGM.grados.ToString()
                        Me.TBLatMin1.Text = miGM.minutos.ToString()

                        ' The same Grados object is reused for longitude once the latitude's
                        ' degrees and minutes have been written out.
                        If EstepWp.Longitud < 0 Then
                            Me.CBLon1.SelectedIndex = 1
                            miGrado.grados = -EstepWp.Longitud
                        Else
                            Me.CBLon1.SelectedIndex = 0
                            miGrado.grados = EstepWp.Longitud
                        End If
                        miGM = miGrado.GetDM()
                        Me.TBLonGr1.Text = miGM.grados.ToString()
                        Me.TBLonMin1.Text = miGM.minutos.ToString()
                    End If

                    ' Leaves at the first match, so no later waypoint is counted or copied.
                    Exit Sub
                End If
                l = l + 1
            Next
        Next

    End Sub

    ''' <summary>
    ''' Uses the same flattened folder-then-waypoint lookup as ComboBox4's handler, but writes to
    ''' field set 5 (CBUtm5, TBUTMX5, CBLat5, TBLonMin5 and the rest).
    ''' </summary>
    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged

        Dim i, j, l As Integer
        Dim EstepWp As Waypoint
        Dim geog As geografica
        Dim utm1 As utm
        Dim miGrado As Grados
        Dim miGM As GM

        l = 0
        For j = 0 To Form1.TodasCarpetas.Count - 1
            For i = 0 To CType(Form1.TodasCarpetas.Item(j), CarpetasWp).loswp.Count - 1

                If l = Me.ComboBox6.SelectedIndex Then
                    EstepWp = CType(Form1.TodasCarpetas.Item(j), CarpetasWp).loswp.Item(i)

                    ' The same UTM-or-degrees choice applies, with the datum again taken by
                    ' Combo_Datum's index.
                    If Me.RBMeteUTM.Checked Then
                        geog = New geografica(EstepWp.Latitud, EstepWp.Longitud, EstepWp.Altura)
                        geog.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                        utm1 = geog.dame_utm

                        If utm1.norte Then
                            Me.CBUtm5.SelectedIndex = 0
                        Else
                            Me.CBUtm5.SelectedIndex = 1
                        End If
                        Me.TBUTMX5.Text = utm1.x
                        Me.TBUTMY5.Text = utm1.y
                        Me.TBZona5.Text = utm1.zona

                    Else
                        miGrado = New Grados
                        ' As for set 1, hemisphere item 1 means negative, and only the magnitude
                        ' goes to GetDM.
                        If EstepWp.Latitud < 0 Then
                            Me.CBLat5.SelectedIndex = 1
                            miGrado.grados = -EstepWp.Latitud
                        Else
                            Me.CBLat5.SelectedIndex = 0
                            miGrado.grados = EstepWp.Latitud
                        End If
                        miGM = New GM()
                        miGM = miGrado.GetDM()

                        Me.TBLatGr5.Text = miGM.grados.ToString()
                        Me.TBLatMin5.Text = miGM.minutos.ToString()

                        If EstepWp.Longitud < 0 Then
                            Me.CBLon5.SelectedIndex = 1
                            miGrado.grados = -EstepWp.Longitud
                        Else
                            Me.CBLon5.SelectedIndex = 0
                            miGrado.grados = EstepWp.Longitud
                        End If
                        miGM = miGrado.GetDM()
                        Me.TBLonGr5.Text = miGM.grados.ToString()
                        Me.TBLonMin5.Text = miGM.minutos.ToString()
                    End If
                    ' Exits after the first match so the remaining waypoints are not walked.
                    Exit Sub
                End If

                l = l + 1
            Next

        Next
    End Sub

    ''' <summary>
    ''' Same lookup as the other waypoint combos. ComboBox2 fills field set 4.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged

        Dim i, j, l As Integer
        Dim EstepWp As Waypoint
        Dim geog As geografica
        Dim utm1 As utm
        Dim miGrado As Grados
        Dim miGM As GM

        l = 0
        For j = 0 To Form1.TodasCarpetas.Count - 1
            For i = 0 To CType(Form1.TodasCarpetas.Item(j), CarpetasWp).loswp.Count - 1

                If l = Me.ComboBox2.SelectedIndex Then
                    EstepWp = CType(Form1.TodasCarpetas.Item(j), CarpetasWp).loswp.Item(i)

                    ' UTM when RBMeteUTM is checked, otherwise degrees and minutes with a
                    ' hemisphere item.
                    If Me.RBMeteUTM.Checked Then
                        geog = New geografica(EstepWp.Latitud, EstepWp.Longitud, EstepWp.Altura)
                        geog.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                        utm1 = geog.dame_utm

                        If utm1.norte Then
                            Me.CBUtm4.SelectedIndex = 0
                        Else
                            Me.CBUtm4.SelectedIndex = 1
                        End If
                        Me.TBUTMX4.Text = utm1.x
                        Me.TBUTMY4.Text = utm1.y
                        Me.TBZona4.Text = utm1.zona

                    Else
                        miGrado = New Grados
                        ' A negative latitude is shown as hemisphere item 1 with positive degrees
                        ' and minutes.
                        If EstepWp.Latitud < 0 Then
                            Me.CBLat4.SelectedIndex = 1
                            miGrado.grados = -EstepWp.Latitud
                        Else
                            Me.CBLat4.SelectedIndex = 0
                            miGrado.grados = EstepWp.Latitud
                        End If
                        miGM = New GM()
                        miGM = miGrado.GetDM()

                        Me.TBLatGr4.Text = miGM.grados.ToString()
                        Me.TBLatMin4.Text = miGM.minutos.ToString()

                        If EstepWp.Longitud < 0 Then
                            Me.CBLon4.SelectedIndex = 1
                            miGrado.grados = -EstepWp.Longitud
                        Else
                            Me.CBLon4.SelectedIndex = 0
                            miGrado.grados = EstepWp.Longitud
                        End If
                        miGM = miGrado.GetDM()
                        Me.TBLonGr4.Text = miGM.grados.ToString()
                        Me.TBLonMin4.Text = miGM.minutos.ToString()
                    End If
                    Exit Sub
                End If

                l = l + 1
            Next

        Next
    End Sub

    ''' <summary>
    ''' Same lookup as the other waypoint combos. ComboBox5 fills field set 2.
    ''' </summary>
    Private Sub ComboBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged
        Dim i, j, l As Integer
        Dim EstepWp As Waypoint
        Dim geog As geografica
        Dim utm1 As utm
        Dim miGrado As Grados
        Dim miGM As GM

        l = 0
        For j = 0 To Form1.TodasCarpetas.Count - 1
            For i = 0 To CType(Form1.TodasCarpetas.Item(j), CarpetasWp).loswp.Count - 1

                If l = Me.ComboBox5.SelectedIndex Then
                    EstepWp = CType(Form1.TodasCarpetas.Item(j), CarpetasWp).loswp.Item(i)

                    ' Output form and datum are chosen exactly as in the ComboBox4 handler.
                    If Me.RBMeteUTM.Checked Then
                        geog = New geografica(EstepWp.Latitud, EstepWp.Longitud, EstepWp.Altura)
                        geog.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                        utm1 = geog.dame_utm

                        If utm1.norte Then
                            Me.CBUtm2.SelectedIndex = 0
                        Else
                            Me.CBUtm2.SelectedIndex = 1
                        End If
                        Me.TBUTMX2.Text = utm1.x
                        Me.TBUTMY2.Text = utm1.y
                        Me.TBZona2.Text = utm1.zona

                    Else
                        miGrado = New Grados
                        If EstepWp.Latitud < 0 Then
                            Me.CBLat2.SelectedIndex = 1
                            miGrado.grados = -EstepWp.Latitud
                        Else
                            Me.CBLat2.SelectedIndex = 0
                            miGrado.grados = EstepWp.Latitud
                        End If
                        miGM = New GM()
                        miGM = miGrado.GetDM()

                        Me.TBLatGr2.Text = miGM.grados.ToString()
                        Me.TBLatMin2.Text = miGM.minutos.ToString()

                        ' A negative longitude is shown as hemisphere item 1 with its magnitude
                        ' split by GetDM.
                        If EstepWp.Longitud < 0 Then
                            Me.CBLon2.SelectedIndex = 1
                            miGrado.grados = -EstepWp.Longitud
                        Else
                            Me.CBLon2.SelectedIndex = 0
                            miGrado.grados = EstepWp.Longitud
                        End If
                        miGM = miGrado.GetDM()
                        Me.TBLonGr2.Text = miGM.grados.ToString()
                        Me.TBLonMin2.Text = miGM.minutos.ToString()
                    End If
                    Exit Sub
                End If

                l = l + 1
            Next

        Next
    End Sub

    ''' <summary>
    ''' Same lookup as the other waypoint combos. ComboBox3 fills field set 3.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        Dim i, j, l As Integer
        Dim EstepWp As Waypoint
        Dim geog As geografica
        Dim utm1 As utm
        Dim miGrado As Grados
        Dim miGM As GM

        l = 0
        For j = 0 To Form1.TodasCarpetas.Count - 1
            For i = 0 To CType(Form1.TodasCarpetas.Item(j), CarpetasWp).loswp.Count - 1

                If l = Me.ComboBox3.SelectedIndex Then
                    EstepWp = CType(Form1.TodasCarpetas.Item(j), CarpetasWp).loswp.Item(i)

                    ' Output form and datum are chosen exactly as in the ComboBox4 handler.
                    If Me.RBMeteUTM.Checked Then
                        geog = New geografica(EstepWp.Latitud, EstepWp.Longitud, EstepWp.Altura)
                        geog.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                        utm1 = geog.dame_utm

                        If utm1.norte Then
                            Me.CBUtm3.SelectedIndex = 0
                        Else
                            Me.CBUtm3.SelectedIndex = 1
                        End If
                        Me.TBUTMX3.Text = utm1.x
                        Me.TBUTMY3.Text = utm1.y
                        Me.TBZona3.Text = utm1.zona

                    Else
                        miGrado = New Grados
                        If EstepWp.Latitud < 0 Then
                            Me.CBLat3.SelectedIndex = 1
                            miGrado.grados = -EstepWp.Latitud
                        Else
                            Me.CBLat3.SelectedIndex = 0
                            miGrado.grados = EstepWp.Latitud
                        End If
                        miGM = New GM()
                        miGM = miGrado.GetDM()

                        Me.TBLatGr3.Text = miGM.grados.ToString()
                        Me.TBLatMin3.Text = miGM.minutos.ToString()

                        ' A negative longitude becomes hemisphere item 1, and the degree and
                        ' minute boxes get its magnitude.
                        If EstepWp.Longitud < 0 Then
                            Me.CBLon3.SelectedIndex = 1
                            miGrado.grados = -EstepWp.Longitud
                        Else
                            Me.CBLon3.SelectedIndex = 0
                            miGrado.grados = EstepWp.Longitud
                        End If
                        miGM = miGrado.GetDM()
                        Me.TBLonGr3.Text = miGM.grados.ToString()
                        Me.TBLonMin3.Text = miGM.minutos.ToString()
                    End If
                    Exit Sub
                End If

                l = l + 1
            Next

        Next
    End Sub

    ''' <summary>
    ''' Same lookup as the other waypoint combos. ComboBox1 fills field set 6.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim i, j, l As Integer
        Dim EstepWp As Waypoint
        Dim geog As geografica
        Dim utm1 As utm
        Dim miGrado As Grados
        Dim miGM As GM

        l = 0
        For j = 0 To Form1.TodasCarpetas.Count - 1
            For i = 0 To CType(Form1.TodasCarpetas.Item(j), CarpetasWp).loswp.Count - 1

                If l = Me.ComboBox1.SelectedIndex Then
                    EstepWp = CType(Form1.TodasCarpetas.Item(j), CarpetasWp).loswp.Item(i)

                    ' Output form and datum are chosen exactly as in the ComboBox4 handler.
                    If Me.RBMeteUTM.Checked Then
                        geog = New geografica(EstepWp.Latitud, EstepWp.Longitud, EstepWp.Altura)
                        geog.Datum = lista.Lista(Me.Combo_Datum.SelectedIndex)
                        utm1 = geog.dame_utm

                        If utm1.norte Then
                            Me.CBUtm6.SelectedIndex = 0
                        Else
                            Me.CBUtm6.SelectedIndex = 1
                        End If
                        Me.TBUTMX6.Text = utm1.x
                        Me.TBUTMY6.Text = utm1.y
                        Me.TBZona6.Text = utm1.zona

                    Else
                        miGrado = New Grados
                        If EstepWp.Latitud < 0 Then
                            Me.CBLat6.SelectedIndex = 1
                            miGrado.grados = -EstepWp.Latitud
                        Else
                            Me.CBLat6.SelectedIndex = 0
                            miGrado.grados = EstepWp.Latitud
                        End If
                        miGM = New GM()
                        miGM = miGrado.GetDM()

                        Me.TBLatGr6.Text = miGM.grados.ToString()
                        Me.TBLatMin6.Text = miGM.minutos.ToString()

                        If EstepWp.Longitud < 0 Then
                            Me.CBLon6.SelectedIndex = 1
                            miGrado.grados = -EstepWp.Longitud
                        Else
                            Me.CBLon6.SelectedIndex = 0
                            miGrado.grados = EstepWp.Longitud
                        End If
                        miGM = miGrado.GetDM()
                        Me.TBLonGr6.Text = miGM.grados.ToString()
                        Me.TBLonMin6.Text = miGM.minutos.ToString()
                    End If
                    ' Exits at the first match, so an index past the last waypoint changes
                    ' nothing.
                    Exit Sub
                End If

                l = l + 1
            Next

        Next
    End Sub


End Class


''' <summary>
''' Apart from the designer plumbing, every member is Shared, so callers use the conversion helpers
''' without creating an instance.
''' </summary>
Public Class CuentasGarmin
    Inherits System.ComponentModel.Component

    ''' <summary>
    ''' Adding itself to the container lets that container dispose it along with its other
    ''' components.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer container is released only on an explicit Dispose, not on the finalizer
        ' path.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub


    ''' <summary>
    ''' den must stay declared above numerito. Shared fields initialise in declaration order, and
    ''' otherwise numerito would divide by 0 and become infinity.
    ''' </summary>
    Private Shared den As Double = 2 ^ 31
    ''' <summary>
    ''' numerito is degrees per unit. A raw value of 2^31 reads as 180 degrees, and 2^30 reads as
    ''' 90.
    ''' </summary>
    Private Shared numerito As Double = 180 / den
    '' Saca la altura de una serie de ints, (4)
    '' Recibe un vector de 4 elementos 
    ' la primera cifra es la muy a la izquierda (de mas peso en notacion habitual)

    Shared Function SacaAltura(ByVal ss() As Int32) As Double
        ' Reads an altitude stored as a single-precision bit pattern whose top byte is ss(3) and
        ' lowest is ss(0), and returns only its whole part. The pattern is rebuilt as text, first
        ' as eight hex digits, then as 32 binary digits. The exponent and leading mantissa bits
        ' are then cut out by position.
        Dim binario As String
        Dim cifras1 As Long
        Dim antiguo As String
        Dim cifras2 As Long
        Dim res3 As String
        Dim res As String
        Dim mis3 As String

        '' el signo
        '' cogemos cada una de las disgregaciones y las vamos cargando en una cadena 
        '' y recordando el punto del yta
        Dim homomorfo As New String("".ToCharArray())

        ' Each element must lie in 0 to 255 so it gives one or two hex digits. Each padding loop
        ' puts a 0 before a lone digit, so every byte fills exactly two places.
        homomorfo = Convert.ToString(ss(3), 16)
        While (homomorfo.Length < 2)
            homomorfo = "0" + homomorfo
        End While

        antiguo = Convert.ToString(ss(2), 16)
        homomorfo += antiguo
        While (homomorfo.Length < 4)
            homomorfo = homomorfo.Substring(0, 2) + "0" + homomorfo.Substring(2, 1)
        End While

        antiguo = Convert.ToString(ss(1), 16)
        homomorfo += antiguo
        While (homomorfo.Length < 6)
            homomorfo = homomorfo.Substring(0, 4) + "0" + homomorfo.Substring(4, 1)
        End While

        antiguo = Convert.ToString(ss(0), 16)
        homomorfo += antiguo
        While (homomorfo.Length < 8)
            homomorfo = homomorfo.Substring(0, 6) + "0" + homomorfo.Substring(6, 1)
        End While

        '' la exponencial
        Dim encoded As String = "&H" + homomorfo.Substring(4, 4)


        ' The low and high 16 bits are converted separately. The low half is padded to 16 binary
        ' digits, then the high half is prefixed and the whole is padded to 32.
        cifras1 = CInt(encoded)
        binario = Convert.ToString(cifras1, 2) '' Va a resultar una cadena de 1's y 0's (son 16 bits)
        While (binario.Length <> 16)
            binario = "0" + binario
        End While

        cifras1 = CInt("&H" + homomorfo.Substring(0, 4))

        antiguo = Convert.ToString(cifras1, 2) + binario '' Va a resultar una cadena de 1's y 0's (son 32 bits)
        While (antiguo.Length <> 32)
            antiguo = "0" + antiguo
        End While

        ' The 8 bits after the sign bit are the biased exponent. Subtracting 127 gives nuevo, the
        ' power of two of the leading 1.
        res3 = antiguo.Substring(1, 8)
        cifras2 = BintoDec(res3)

        Dim nuevo As Int32
        nuevo = Int32.Parse(CStr(cifras2))
        nuevo -= 127

        mis3 = antiguo.Substring(9, 23)
        ' Prefixing the implicit leading 1 gives 24 bits. Taking their first nuevo + 1 keeps the
        ' integer part and drops the fraction. For &H42C80000 the exponent is 133, nuevo is 6, and
        ' the first 7 bits, 1100100, give 100.
        mis3 = "1" + mis3 '' obtenido el resto del mantisa (23 bits)
        Dim resul As Double = 0
        Dim mantisa As Long
        res = New String("".ToCharArray())
        ' For a value below 1, nuevo is negative, the loop does not run, and BintoDec of the empty
        ' string gives 0. Exponents above 150 (magnitudes of 2^24 and more) index past the 24 bits
        ' and throw. The sign bit is never read, so the result is the magnitude.
        For i As Integer = 0 To nuevo
            res += mis3.Chars(i)
        Next

        mantisa = BintoDec(res)
        Return mantisa


    End Function

    ''' Convierte de binario a decimal
    Public Shared Function BintoDec(ByVal binario As String) As Long

        ' Walks the digits from the right and adds each one times 2 to the power of its position.
        ' For example, '1100100' gives 4 + 32 + 64 = 100. An empty string gives 0.
        Dim Increment As Long
        Dim valor As Long = 0

        For Increment = 1 To Len(binario)

            valor = valor + CDbl(Mid(binario, Len(binario) + 1 - Increment, 1)) * (2 ^ (Increment - 1))

        Next

        BintoDec = valor

    End Function

    Public Shared Function SacaLatitud(ByVal ss() As Int32) As Double
        '' Saca la latitud d euna serie de ints, (5)
        Dim encoded As String
        Dim antiguo As String
        Dim coordenada As Double

        '' el signo
        '' cogemos cada una de las disgregaciones y las vamos cargando en una cadena 
        '' y recordando el punto del yta
        Dim homomorfo As New String("".ToCharArray())

        ' Builds the same eight hex digits as SacaAltura, with ss(3) highest, and each element
        ' again limited to 0 to 255.
        homomorfo = Convert.ToString(ss(3), 16)

        While (homomorfo.Length < 2)
            homomorfo = "0" + homomorfo
        End While

        antiguo = Convert.ToString(ss(2), 16)
        homomorfo += antiguo
        While (homomorfo.Length < 4)
            homomorfo = homomorfo.Substring(0, 2) + "0" + homomorfo.Substring(2, 1)
        End While

        antiguo = Convert.ToString(ss(1), 16)
        homomorfo += antiguo
        While (homomorfo.Length < 6)
            homomorfo = homomorfo.Substring(0, 4) + "0" + homomorfo.Substring(4, 1)
        End While

        antiguo = Convert.ToString(ss(0), 16)
        homomorfo += antiguo
        While (homomorfo.Length < 8)
            homomorfo = homomorfo.Substring(0, 6) + "0" + homomorfo.Substring(6, 1)
        End While

        encoded = "&H" + homomorfo.ToString()

        ' An eight-digit &H string converts to a non-negative number from 0 to 2^32 - 1. Once
        ' scaled, the angle runs from 0 up to just under 360 degrees.
        coordenada = CDbl(encoded)

        coordenada *= CuentasGarmin.numerito
        ' Any value above 90 is a negative latitude stored as its 360-degree complement, so 315
        ' becomes -45.
        If (coordenada > 90) Then
            coordenada -= 360
        End If
        Return coordenada

    End Function
    ''' <summary>
    ''' Assembles and scales the value just as SacaLatitud does. Only the wrap point differs: values
    ''' above 180 are brought back into -180 to 0.
    ''' </summary>
    Public Shared Function SacaLongitud(ByVal ss() As Int32) As Double

        '' Saca la longitud d euna serie de ints, (5)
        Dim encoded As String
        Dim antiguo As String
        Dim coordenada As Double

        '' el signo
        '' cogemos cada una de las disgregaciones y las vamos cargando en una cadena 
        '' y recordando el punto del yta
        Dim homomorfo As New String("".ToCharArray())

        homomorfo = Convert.ToString(ss(3), 16)

        While (homomorfo.Length < 2)
            homomorfo = "0" + homomorfo
        End While

        antiguo = Convert.ToString(ss(2), 16)
        homomorfo += antiguo
        While (homomorfo.Length < 4)
            homomorfo = homomorfo.Substring(0, 2) + "0" + homomorfo.Substring(2, 1)
        End While

        antiguo = Convert.ToString(ss(1), 16)
        homomorfo += antiguo
        While (homomorfo.Length < 6)
            homomorfo = homomorfo.Substring(0, 4) + "0" + homomorfo.Substring(4, 1)
        End While

        antiguo = Convert.ToString(ss(0), 16)
        homomorfo += antiguo
        While (homomorfo.Length < 8)
            homomorfo = homomorfo.Substring(0, 6) + "0" + homomorfo.Substring(6, 1)
        End While

        encoded = "&H" + homomorfo.ToString()

        coordenada = CDbl(encoded)

        coordenada *= CuentasGarmin.numerito
        ' Raw &HC0000000 is 3 × 2^30 units, or 270 degrees, and comes back as -90.
        If (coordenada > 180) Then
            coordenada -= 360
        End If
        Return coordenada


    End Function
    ''' <summary>
    ''' Inverse of SacaLongitud. A negative angle is shifted up by 360, divided into units, rounded
    ''' to a whole Long and written as four bytes, most significant in element 0. For -90, 270
    ''' degrees is &amp;HC0000000, giving C0, 00, 00, 00.
    ''' </summary>
    Public Shared Function CambioLongitud(ByVal ss As Double) As Int32()
        Dim encoded As String

        If (ss < 0) Then
            ss = 360 + ss
        End If
        ss /= CuentasGarmin.numerito
        Dim segundo As Long
        segundo = CType(ss, Long)
        ' Padding to eight digits keeps the byte slices aligned. Only the first eight digits are
        ' read, which covers every adjusted angle below 360.
        encoded = Convert.ToString(segundo, 16)

        '' las rellenamos de ceros
        While (encoded.Length < 8)
            encoded = "0" + encoded
        End While


        Dim resul() As Int32
        ' ReDim with upper bound 4 makes five elements. Index 4 is never set and stays 0.
        ReDim resul(4)
        resul(0) = CInt("&H" + encoded.Substring(0, 2))
        resul(1) = CInt("&H" + encoded.Substring(2, 2))
        resul(2) = CInt("&H" + encoded.Substring(4, 2))
        resul(3) = CInt("&H" + encoded.Substring(6, 2))

        Return resul
    End Function
    ''' <summary>
    ''' Same conversion as CambioLongitud. A negative latitude becomes its 360-degree complement,
    ''' which SacaLatitud turns back by subtracting 360 from anything over 90. For example, -45
    ''' becomes 315 degrees, stored as &amp;HE0000000.
    ''' </summary>
    Public Shared Function CambioLatitud(ByVal ss As Double) As Int32()

        Dim encoded As String
        If (ss < 0) Then
            ss = 360 + ss
        End If
        ss /= CuentasGarmin.numerito
        Dim segundo As Long
        segundo = CType(ss, Long)
        encoded = Convert.ToString(segundo, 16)

        '' las rellenamos de ceros
        While (encoded.Length < 8)
            encoded = "0" + encoded
        End While


        Dim resul() As Int32
        ReDim resul(4)
        resul(0) = CInt("&H" + encoded.Substring(0, 2))
        resul(1) = CInt("&H" + encoded.Substring(2, 2))
        resul(2) = CInt("&H" + encoded.Substring(4, 2))
        resul(3) = CInt("&H" + encoded.Substring(6, 2))

        Return resul

    End Function
    ''' <summary>
    ''' Packs a whole altitude into the 32-bit single-precision layout: sign bit 1 when negative, exponent 127
    ''' plus the count of bits after the leading 1, then those bits left-aligned in the 23-bit
    ''' mantissa. For 100 (binary 1100100) the exponent is 127 + 6 = 133 and the pattern is
    ''' &amp;H42C80000, returned as 42, C8, 00, 00.
    ''' </summary>
    Public Shared Function CambioAltura(ByVal ss As Double) As Int32()
        Dim binario As Long
        Dim exponencial As Int32
        Dim antiguo As String
        Dim ajuste As String
        Dim mantisa As String
        Dim segundo As Long

        ' The Long conversion rounds away any fraction. The layout only holds magnitudes from 1 to
        ' 2^24 - 1, where the bits after the leading 1 fit 23 mantissa bits; 0 yields the pattern
        ' of 1.0.
        segundo = CType(ss, Long)
        ajuste = Convert.ToString(Math.Abs(segundo), 2)
        ajuste = ajuste.Substring(1, ajuste.Length - 1)
        exponencial = ajuste.Length
        exponencial += 127
        antiguo = Convert.ToString(exponencial, 2)
        While (antiguo.Length <> 8)
            '' vamos cargando de derecha a izquierda
            antiguo = "0" + antiguo
        End While
        ' Sign, 8 exponent bits and the remaining bits make 9 plus n characters. The following
        ' loop pads zeros on the right up to 32.
        mantisa = CStr(IIf(segundo < 0, "1", "0")) + antiguo + ajuste
        While (mantisa.Length <> 32)
            mantisa = mantisa + "0"
        End While
        ' BintoDec turns the 32-character pattern into its unsigned value, for example 1120403456
        ' for an altitude of 100. A set sign bit stays in range because the result is a Long.
        binario = CuentasGarmin.BintoDec(mantisa)

        Dim encoded As String
        ' With an exponent of at least 127 the top hex digit is never 0 whatever the sign, so
        ' this always has eight digits and needs no padding before the Substring calls.
        encoded = Convert.ToString(binario, 16)
        Dim resul() As Int32
        ReDim resul(4)
        ' resul(0) takes the top byte, the same order the coordinate Cambio functions use, and
        ' index 4 again stays 0. SacaAltura reads its top byte from ss(3).
        resul(0) = CInt("&H" + encoded.Substring(0, 2))
        resul(1) = CInt("&H" + encoded.Substring(2, 2))
        resul(2) = CInt("&H" + encoded.Substring(4, 2))
        resul(3) = CInt("&H" + encoded.Substring(6, 2))

        Return resul


    End Function
    ''' <summary>
    ''' Adds every element except index 0, keeps the low 8 bits, inverts them and adds 1, so the sum
    ''' plus the result is a multiple of 256. For elements 1, 2 and 3 after index 0, the sum is 6,
    ''' the inverted byte is 249 and the result is 250. When the sum's low byte is 0, including an
    ''' empty or one-element list, the result is 256 rather than 0.
    ''' </summary>
    Public Shared Function SacaChecksum(ByVal ss As ArrayList) As Int32

        Dim res As Int32 = 0
        Dim encoded2 As String
        For i1 As Int32 = 1 To ss.Count - 1
            ' The elements are Objects added through late binding, so each must convert to a
            ' number.
            res = CInt(res + ss(i1))
        Next
        encoded2 = Convert.ToString(res, 2)
        ' Sums shorter than eight binary digits are padded. Longer ones, including negative sums
        ' whose binary form has 32 digits, keep only their last eight.
        If (encoded2.Length < 8) Then
            While (encoded2.Length < 8)
                encoded2 = "0" + encoded2
            End While
        Else
            encoded2 = encoded2.Substring(encoded2.Length - 8, 8)
        End If
        Dim inverso As String
        For i2 As Int32 = 0 To encoded2.Length - 1
            If (encoded2.Chars(i2) = "1"c) Then
                ' inverso starts as Nothing, which string concatenation treats as empty.
                inverso += "0"
            Else
                inverso += "1"
            End If
        Next
        ' BintoDec of the inverted byte is 255 minus the low byte, so adding 1 gives 256 minus it.
        res = BintoDec(inverso)
        res += 1
        Return res

    End Function

End Class
