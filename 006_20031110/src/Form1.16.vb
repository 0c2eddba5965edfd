' Decodes NMEA sentences into the form's readouts, satellite table and status panels, and draws a
' sky view of the satellites. It also starts the area tool and computes the area of a rectangle
' drawn on the map. tratar_linea takes one sentence per call. GPRMC sets position, speed and
' distance to a waypoint. GPGSV fills the form-level satellite array over several sentences, using
' the shared counter index. GPGGA colours the panels by satellites in use. When the last GPGSV
' sentence of a cycle arrives, drawsat paints the rings on the form's Graphics g and then plotsat
' places each satellite on them. empiezaArea readies the map and the CalculoArea window, and
' Calcula_Area converts a rectangle's corners to UTM before summing their area.
Imports actualizacion.Formularios
Imports actualizacion
Imports Seabeck


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Substring(1, 5) skips the first character, so the talker and type such as GPRMC are
    ''' compared. Sentences of other types pass through untouched. The whole body sits in a Try
    ''' whose Catch is empty. A line shorter than six characters, a missing field or a number that
    ''' fails to parse therefore drops the rest of that sentence. Labels already set earlier in it
    ''' keep their new text.
    ''' </summary>
    Private Sub tratar_linea(ByVal g As String)
        Try
            If g.Substring(1, 5).Equals("GPRMC") Then
                ' After the split on commas, fields are counted with the sentence type at 0.
                ' Fields 3 and 4 are latitude and hemisphere, 5 and 6 longitude and hemisphere,
                ' and 7 speed over ground in knots.
                Dim masPorMenos As Integer

                'GPRMC
                Dim linea_tn As String() = g.Split(","c)
                Dim velocidad As String
                Dim latgrados, latfrac, latitud, longigrados, longifrac As Double
                Dim dummy As String

                Dim coordN, coordE As String
                Dim numerito As Double


                Dim velocidad_dounited As Double


                'latitud N-S
                dummy = linea_tn(3)
                ' The point becomes a comma because CDbl, and the later Double-to-String
                ' conversions, go by the current culture. Both the parsing and the label
                ' formatting rely on a culture whose decimal separator is the comma.
                dummy = dummy.Replace(".", ",")


                ' Latitude comes as ddmm.mmmm: the first two characters are whole degrees and the
                ' rest are minutes. So 4023.5000 gives 40 + 23.5 / 60 = 40.391667.
                latfrac = CDbl(dummy.Substring(2))
                latfrac = latfrac / 60
                latgrados = CDbl(dummy.Substring(0, 2))

                latgrados = latgrados + latfrac
                ' South makes the value negative, so latitud and the waypoint sum below use signed
                ' degrees.
                If (linea_tn(4).Equals("S")) Then

                    latgrados = latgrados * -1
                    Me.LBLat.Text = "S"
                Else
                    Me.LBLat.Text = "N"
                End If
                latitud = latgrados
                ' latitud keeps the signed Double for desgeoNMEA and the distance step. coordN
                ' receives it as text formatted by the current culture, hence the later
                ' comma-to-point swap before it reaches the label.
                coordN = latgrados

                'longitud E-O
                dummy = linea_tn(5)
                dummy = dummy.Replace(".", ",")

                ' Longitude has three degree digits, dddmm.mmmm, so 00342.1200 gives 3 + 42.12 /
                ' 60 = 3.702. West then makes it negative.
                longifrac = CDbl(dummy.Substring(3))


                longifrac = longifrac / 60
                longigrados = CDbl(dummy.Substring(0, 3))
                longigrados = longigrados + longifrac
                If (linea_tn(6).Equals("W")) Then

                    longigrados = longigrados * -1
                    Me.LBLon.Text = "W"
                Else
                    Me.LBLon.Text = "E"
                End If


                coordE = longigrados

                velocidad = linea_tn(7)
                ' An empty speed field shows 0. Otherwise knots are multiplied by 1.852 to give
                ' km/h, so 10 knots shows 18.52, and the label's comma is then turned back into a
                ' point.
                If velocidad.Length = 0 Then
                    Me.LBVel.Text = "0"
                Else
                    velocidad = velocidad.Replace(".", ",")

                    velocidad_dounited = Double.Parse(velocidad) * 1.852
                    Me.LBVel.Text = velocidad_dounited
                    Me.LBVel.Text = Me.LBVel.Text.Replace(",", ".")
                End If

                coordE = coordE.Replace(",", ".")
                ' Longer text is cut to its first 10 characters, with sign and point included, so
                ' -3.702345678 shows as -3.7023456.
                If coordE.Length > 10 Then
                    Me.LbLongi.Text = coordE.Substring(0, 10)
                Else
                    Me.LbLongi.Text = coordE

                End If


                coordN = coordN.Replace(",", ".")
                If coordN.Length > 10 Then
                    Me.LbLati.Text = coordN.Substring(0, 10)
                Else
                    Me.LbLati.Text = coordN
                End If

                desgeoNMEA(latitud, longigrados)

                'ahora que ya se donde estamos si tenemos activado 
                'el navegatico a waypoint calculamos la distancia


                If NavegaAWp Then
                    ' Runs only while NavegaAWp is set, and fills LBWpDest with the great-circle
                    ' distance from this fix to WpElegido. segundoRad holds the fix's latitude and
                    ' primerRad its longitude, both in radians.
                    Dim segundoRad, primerRad, longi1, latit1 As Double

                    segundoRad = latitud * Math.PI / 180
                    primerRad = longigrados * Math.PI / 180
                    latit1 = WpElegido.Latitud * Math.PI / 180
                    longi1 = WpElegido.Longitud * Math.PI / 180
                    ' Spherical law of cosines. The value is kept within -1 and 1, since rounding can
                    ' push it past 1 at the waypoint itself and Acos would return NaN.
                    numerito = Math.Sin(segundoRad) * Math.Sin(latit1) + Math.Cos(segundoRad) * Math.Cos(latit1) * Math.Cos(longi1 - primerRad)
                    numerito = Math.Acos(Math.Max(-1.0, Math.Min(1.0, numerito)))
                    ' The central angle is turned into degrees and then into arc minutes. One arc
                    ' minute of a great circle is one nautical mile, so a separation of 1 degree
                    ' shows as 60, rounded to 2 decimals.
                    numerito = numerito * 180 / Math.PI
                    numerito = numerito * 60
                    Me.LBWpDest.Text = Math.Round(numerito, 2)
                End If

                Me.LBVel.Text = Me.LBVel.Text.Replace(",", ".")
                masPorMenos = 0
            ElseIf g.Substring(1, 5).Equals("GPRMB") Then
            ElseIf g.Substring(1, 5).Equals("GPGSV") Then



                Dim info() As String
                Dim msgNumber, msgCurrent As Integer

                ' The checksum after * is cut off first so the last SNR field converts cleanly. In
                ' GSV, field 1 is the number of sentences in the cycle, 2 is this sentence's
                ' number and 3 is the satellites in view. Each satellite then takes four fields:
                ' number, elevation, azimuth and SNR.
                info = g.Split("*"c)(0).Split(","c)

                statview = Convert.ToInt16(info(3)) 'numero de satellites visibles
                msgCurrent = Convert.ToInt16(info(2)) 'numero actual de sentencias
                msgNumber = Convert.ToInt16(info(1)) 'numero de sentencias



                ' Each sentence adds up to four entries. A sentence with fewer satellites has
                ' fewer fields and throws partway through, after index has moved past the ones it
                ' carries; the Catch lets the last sentence of a cycle still rewind index.
                Try
                    ' index lives on the form between calls. After the first sentence of a cycle
                    ' fills entries 0 to 3, the second starts writing at entry 4.
                    satellite(index).number = info(4)
                    satellite(index).elevation = info(5)
                    satellite(index).azimuth = info(6)
                    satellite(index).SNR = info(7)

                    index = index + 1

                    satellite(index).number = info(8)
                    satellite(index).elevation = info(9)
                    satellite(index).azimuth = info(10)
                    satellite(index).SNR = info(11)

                    index = index + 1

                    satellite(index).number = info(12)
                    satellite(index).elevation = info(13)
                    satellite(index).azimuth = info(14)
                    satellite(index).SNR = info(15)

                    index = index + 1

                    satellite(index).number = info(16)
                    satellite(index).elevation = info(17)
                    satellite(index).azimuth = info(18)
                    satellite(index).SNR = info(19)


                    index = index + 1
                Catch ex As Exception
                End Try

                ' Only the last sentence of a cycle, such as 3 of 3, rewinds index and redraws.
                ' With 10 satellites the cycle writes 4, 4 and 2 entries. Entries beyond those
                ' written keep what an earlier cycle left in them, and plotsat draws the whole
                ' array.
                If msgCurrent = msgNumber Then
                    index = 0

                    drawsat()
                End If

                'aqui haremos un drwa del estado de los satellites
            ElseIf (g.Substring(1, 5).Equals("GPGGA")) Then
                Dim linea_texto As String
                Dim linea_textos() As String
                Dim numSat As Int16
                Dim i As Int16

                linea_texto = g
                linea_textos = linea_texto.Split(","c)

                ' Field 7 of GGA is the number of satellites used in the fix. CInt throws on an
                ' empty field, and the outer Catch then leaves the panels as they were.
                numSat = CInt(linea_textos(7))
                ' The local numSat hides the form field of the same name, so Me. is needed to
                ' store the count on the form.
                Me.numSat = numSat


                i = 0
                ' Panels above the count go back to their first colour, so a count that drops
                ' lights fewer panels. Panels 1 and 2 turn red, and panels 3 and up turn green.
                ' Counts above 12 match no case.
                Dim paneles() As Panel = {PanelEstado1, PanelEstado2, PanelEstado3, PanelEstado4, PanelEstado5, PanelEstado6, PanelEstado7, PanelEstado8, PanelEstado9, PanelEstado10, PanelEstado11, PanelEstado12}
                ' For example, a count of 4 resets panels 5 to 12 (array entries 4 to 11). Case 4
                ' then colours panels 1 and 2 red and panels 3 and 4 green.
                For i = numSat To 11
                    paneles(i).BackColor = SystemColors.InactiveBorder
                Next
                Select Case numSat
                    Case 0
                    Case 1
                        Me.PanelEstado1.BackColor = Color.Red
                    Case 2
                        Me.PanelEstado1.BackColor = Color.Red
                        Me.PanelEstado2.BackColor = Color.Red

                    Case 3
                        Me.PanelEstado1.BackColor = Color.Red
                        Me.PanelEstado2.BackColor = Color.Red
                        Me.PanelEstado3.BackColor = Color.Green

                    Case 4
                        Me.PanelEstado1.BackColor = Color.Red
                        Me.PanelEstado2.BackColor = Color.Red
                        Me.PanelEstado3.BackColor = Color.Green
                        Me.PanelEstado4.BackColor = Color.Green

                    Case 5

                        Me.PanelEstado5.BackColor = Color.Green
                        Me.PanelEstado4.BackColor = Color.Green
                        Me.PanelEstado3.BackColor = Color.Green
                        Me.PanelEstado1.BackColor = Color.Red
                        Me.PanelEstado2.BackColor = Color.Red

                    Case 6

                        Me.PanelEstado6.BackColor = Color.Green
                        Me.PanelEstado5.BackColor = Color.Green
                        Me.PanelEstado4.BackColor = Color.Green
                        Me.PanelEstado3.BackColor = Color.Green
                        Me.PanelEstado2.BackColor = Color.Red
                        Me.PanelEstado1.BackColor = Color.Red
                    Case 7

                        Me.PanelEstado7.BackColor = Color.Green
                        Me.PanelEstado6.BackColor = Color.Green
                        Me.PanelEstado5.BackColor = Color.Green
                        Me.PanelEstado4.BackColor = Color.Green
                        Me.PanelEstado3.BackColor = Color.Green
                        Me.PanelEstado2.BackColor = Color.Red
                        Me.PanelEstado1.BackColor = Color.Red

                    Case 8

                        Me.PanelEstado8.BackColor = Color.Green
                        Me.PanelEstado7.BackColor = Color.Green
                        Me.PanelEstado6.BackColor = Color.Green
                        Me.PanelEstado5.BackColor = Color.Green
                        Me.PanelEstado4.BackColor = Color.Green
                        Me.PanelEstado3.BackColor = Color.Green
                        Me.PanelEstado2.BackColor = Color.Red
                        Me.PanelEstado1.BackColor = Color.Red

                    Case 9


                        Me.PanelEstado9.BackColor = Color.Green
                        Me.PanelEstado8.BackColor = Color.Green
                        Me.PanelEstado7.BackColor = Color.Green
                        Me.PanelEstado6.BackColor = Color.Green
                        Me.PanelEstado5.BackColor = Color.Green
                        Me.PanelEstado4.BackColor = Color.Green
                        Me.PanelEstado3.BackColor = Color.Green
                        Me.PanelEstado2.BackColor = Color.Red
                        Me.PanelEstado1.BackColor = Color.Red

                    Case 10


                        Me.PanelEstado10.BackColor = Color.Green
                        Me.PanelEstado9.BackColor = Color.Green
                        Me.PanelEstado8.BackColor = Color.Green
                        Me.PanelEstado7.BackColor = Color.Green
                        Me.PanelEstado6.BackColor = Color.Green
                        Me.PanelEstado5.BackColor = Color.Green
                        Me.PanelEstado4.BackColor = Color.Green
                        Me.PanelEstado3.BackColor = Color.Green
                        Me.PanelEstado2.BackColor = Color.Red
                        Me.PanelEstado1.BackColor = Color.Red

                    Case 11


                        Me.PanelEstado11.BackColor = Color.Green
                        Me.PanelEstado10.BackColor = Color.Green
                        Me.PanelEstado9.BackColor = Color.Green
                        Me.PanelEstado8.BackColor = Color.Green
                        Me.PanelEstado7.BackColor = Color.Green
                        Me.PanelEstado6.BackColor = Color.Green
                        Me.PanelEstado5.BackColor = Color.Green
                        Me.PanelEstado4.BackColor = Color.Green
                        Me.PanelEstado3.BackColor = Color.Green
                        Me.PanelEstado2.BackColor = Color.Red
                        Me.PanelEstado1.BackColor = Color.Red
                        Me.PanelEstado3.BackColor = Color.Green

                    Case 12


                        Me.PanelEstado12.BackColor = Color.Green
                        Me.PanelEstado11.BackColor = Color.Green
                        Me.PanelEstado10.BackColor = Color.Green
                        Me.PanelEstado9.BackColor = Color.Green
                        Me.PanelEstado8.BackColor = Color.Green
                        Me.PanelEstado7.BackColor = Color.Green
                        Me.PanelEstado6.BackColor = Color.Green
                        Me.PanelEstado5.BackColor = Color.Green
                        Me.PanelEstado4.BackColor = Color.Green
                        Me.PanelEstado3.BackColor = Color.Green
                        Me.PanelEstado1.BackColor = Color.Red
                        Me.PanelEstado2.BackColor = Color.Red




                End Select

            End If
        Catch ex As Exception
        End Try
    End Sub



    ''' <summary>
    ''' Paints the sky view on the form's Graphics g with its font f. The outer circle has centre
    ''' 50,50 and radius 46, matching plotsat's scale, and filling it white first covers boxes of
    ''' the previous plot drawn inside it. The inner ring has radius 20, which is about elevation 51
    ''' on that scale.
    ''' </summary>
    Public Sub drawsat()
        Dim linea As Pen
        Dim fondo As SolidBrush
        Dim color_letra As SolidBrush

        linea = New Pen(Color.Black)

        fondo = New SolidBrush(Color.White)


        g.FillEllipse(fondo, 4, 4, 92, 92)

        g.DrawEllipse(linea, 4, 4, 92, 92)
        g.DrawEllipse(linea, 30, 30, 40, 40)


        color_letra = New SolidBrush(Color.Black)
        ' Small white squares at the four edges clear room over the outer ring for the compass
        ' letters.
        g.FillRectangle(fondo, 46, 1, 10, 10)
        g.FillRectangle(fondo, 46, 91, 10, 10)
        g.FillRectangle(fondo, 91, 46, 10, 10)
        g.FillRectangle(fondo, -1, 46, 10, 10)

        g.DrawString("N", f, color_letra, 48, -1)
        g.DrawString("S", f, color_letra, 48, 89)
        g.DrawString("E", f, color_letra, 93, 44)
        g.DrawString("W", f, color_letra, 1, 44)

        ' Plotting follows the rings so the boxes are drawn on top of them.
        Call plotsat()
    End Sub

    ''' <summary>
    ''' Draws one 12 by 10 box per entry of satellite, labelled with its number. An empty SNR gives
    ''' a grey fill, an SNR of 3 or more gives red, and 0 to 2 gives no fill of its own. There is no
    ''' Try here. Called through drawsat from tratar_linea, a field that fails to convert ends the
    ''' plot at that entry, and that method's Catch swallows the error.
    ''' </summary>
    Public Sub plotsat()



        Dim labpath As Pen
        Dim gray, red, black As SolidBrush

        Dim corr_x, corr_y As Double

        Dim elev, azim As Integer
        Dim sats As Integer

        gray = New SolidBrush(Color.Gray)
        red = New SolidBrush(Color.Red)
        black = New SolidBrush(Color.Black)

        Dim j As Integer
        For j = 0 To satellite.Length - 1
            sats = Convert.ToInt32(satellite(j).number)
            elev = Convert.ToInt32(satellite(j).elevation)
            ' The radius around the rings' centre 50,50 goes from 46 at elevation 0 to 0 at elevation
            ' 90, and subtracting 90 puts azimuth 0 (north) up; 44,45 is that centre less half the
            ' 12x10 box. For example, elevation 45 and azimuth 90 give x = 67 and y = 45.
            elev = (90 - elev) * 46 / 90
            azim = Convert.ToInt32(satellite(j).azimuth) - 90

            'coordinate conversion

            corr_x = 44 + elev * Math.Cos(azim * Math.PI / 180)
            corr_y = 45 + elev * Math.Sin(azim * Math.PI / 180)


            labpath = New Pen(Color.Black)

            If satellite(j).SNR = "" Then
                g.FillRectangle(gray, CSng(corr_x), CSng(corr_y), 12, 10)
            End If

            If satellite(j).SNR <> "" Then


                If Convert.ToInt16(satellite(j).SNR) >= 3 Then

                    g.FillRectangle(red, CSng(corr_x), CSng(corr_y), 12, 10)
                End If
            End If


            g.DrawRectangle(labpath, CSng(corr_x), CSng(corr_y), 12, 10)
            ' The number is written 1 unit right and 1 unit up from the box corner, so it sits
            ' inside the outline.
            g.DrawString(satellite(j).number, f, black, CSng(corr_x + 1), CSng(corr_y - 1))

        Next


    End Sub


    ''' <summary>
    ''' Closes the MSComm port only when it is open. It then blanks the readouts filled from NMEA
    ''' and shrinks Panel2 to width 1 while keeping its height.
    ''' </summary>
    Private Sub BtDesconectaNMEA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDesconectaNMEA.Click
        ok = True


        If Me.AxMSComm3.PortOpen Then

            Me.AxMSComm3.PortOpen = False
        End If


        Me.LBWpDest.Text = ""


        Me.LbAltura.Text = ""

        Me.LBVel.Text = ""


        Me.Label5.Text = ""

        Me.Label6.Text = ""


        Me.LbLongi.Text = ""

        Me.LBLon.Text = ""
        Me.LbLati.Text = ""
        Me.LBLat.Text = ""
        Me.Panel2.Size = New Size(1, Me.Panel2.Size.Height)

    End Sub

    Private Sub MItemArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MItemArea.Click

        ' The menu item and any other caller share empiezaArea, so area mode is always entered the
        ' same way.
        empiezaArea()

    End Sub
    ''' <summary>
    ''' Puts the map in area mode: TipoMovimiento is set to 5 and the drag, waypoint, route and
    ''' track tools are unchecked. LbZona.Text must hold an integer. Integer.Parse throws otherwise,
    ''' nothing here catches it, and the steps before it stay applied.
    ''' </summary>
    Public Sub empiezaArea()

        Me.MapaGrande.TipoMovimiento = 5
        Me.BItemDrag.Checked = False
        Me.BItemCreaWp.Checked = False
        Me.BItemCreaRts.Checked = False
        Me.BItemCreaTrk.Checked = False
        Me.MapaGrande.Cursor = Cursors.NoMove2D
        zonaArea = Integer.Parse(Me.LbZona.Text)
        Me.MapaGrande.calculaArea = True


        ' Points from an earlier area are cleared before Refresh, so the repaint shows none of
        ' them.
        PtosArea.Clear()
        Me.MapaGrande.Refresh()

        CalculArea = CalculoArea.GetInstance(Me)
        ' The combos are emptied before refilling, so opening the tool again does not stack a
        ' second copy of the lists.
        CalculArea.ComboRutas.Items.Clear()
        CalculArea.ComboTracks.Items.Clear()
        Dim Utr As CarpetasRt
        Dim unTr As CarpetasTr
        Dim nomRut As String
        Dim nomTr As String
        Dim numTr, numRt As Integer

        Dim k As Integer
        ' Walks every route folder in TodasCarpRt and adds each route's Nombre. The track loop
        ' below does the same for TodasCarpTr. Items are cast to LasRutas and LosTracks, so any
        ' other object in those lists throws InvalidCastException.
        For k = 0 To TodasCarpRt.Count - 1
            Utr = TodasCarpRt.Item(k)

            For numRt = 0 To Utr.lasRt.Count - 1
                nomRut = CType(Utr.lasRt.Item(numRt), LasRutas).Nombre
                CalculArea.ComboRutas.Items.Add(nomRut)

            Next
        Next

        For k = 0 To TodasCarpTr.Count - 1
            unTr = TodasCarpTr.Item(k)


            For numTr = 0 To unTr.lostr.Count - 1
                nomTr = CType(unTr.lostr.Item(numTr), LosTracks).Nombre
                CalculArea.ComboTracks.Items.Add(nomTr)
            Next

        Next
        ' The window is shown on top with its area reset to 0. TextBox1 receives the number 0
        ' converted to text.
        CalculArea.Visible = True
        CalculArea.TopMost = True
        CalculArea.TextBox1.Text = 0
        CalculArea.Area = 0

    End Sub


    ''' <summary>
    ''' Despite their names, width and height are the x and y of the opposite corner, not sizes. The
    ''' four corners are built from the two points in the order (pos1x,pos1y), (width,pos1y),
    ''' (width,height), (pos1x,height), going round the rectangle.
    ''' </summary>
    Public Sub Calcula_Area(ByVal pos1x As Integer, ByVal pos1y As Integer, ByVal width As Integer, ByVal height As Integer)

        Dim area As Double
        Dim i As Integer
        Dim lospuntos As ArrayList
        Dim Datumsel As vitacora.datum
        Dim losDatums As vitacora.Lista_datum

        Dim zonasel As Integer
        Dim coordelegidas As PtoArea
        lospuntos = New ArrayList

        Dim x11, y11, x12, y12, x21, y21, x22, y22 As Integer

        ' zonasel is used only by the Lat/Lon branch, as the UTM zone to project into.
        zonasel = zona
        'ya tenemos los valores iniciales de las coordenadas 
        'ahora vamos a convertirlas a UTM


        x11 = pos1x
        ' Reading x11,y12 and then x12,y11 looks crossed, but both y values equal pos1y, and y21
        ' and y22 both equal height. The order round the rectangle therefore holds. A crossing
        ' order would make a bow-tie whose halves cancel in the sum.
        y12 = pos1y
        x12 = width
        y11 = pos1y
        x22 = width
        y21 = height
        x21 = pos1x
        y22 = height


        'el 1 por eso
        coordelegidas = New PtoArea
        ' Each corner goes through the affine terms of FixGPS: UTMx = A*x + B*y + C and UTMy = D*x
        ' + E*y + F. With A = 2, B = 0 and C = 100, a corner at x = 10 gives UTMx = 120. At this
        ' point the fields hold coordinates in FixGPS.proyc, not yet UTM.
        coordelegidas.posx = x11
        coordelegidas.posy = y12
        coordelegidas.UTMx = (coordelegidas.posx * FixGPS.A) + (FixGPS.B * coordelegidas.posy) + FixGPS.C
        coordelegidas.UTMy = (coordelegidas.posx * FixGPS.D) + (coordelegidas.posy * FixGPS.E) + FixGPS.F
        lospuntos.Add(coordelegidas)

        'el 2 por eso
        coordelegidas = New PtoArea
        coordelegidas.posx = x12
        coordelegidas.posy = y11
        coordelegidas.UTMx = (coordelegidas.posx * FixGPS.A) + (FixGPS.B * coordelegidas.posy) + FixGPS.C
        coordelegidas.UTMy = (coordelegidas.posx * FixGPS.D) + (coordelegidas.posy * FixGPS.E) + FixGPS.F
        lospuntos.Add(coordelegidas)

        'el 3 por eso
        coordelegidas = New PtoArea
        coordelegidas.posx = x22
        coordelegidas.posy = y21
        coordelegidas.UTMx = (coordelegidas.posx * FixGPS.A) + (FixGPS.B * coordelegidas.posy) + FixGPS.C
        coordelegidas.UTMy = (coordelegidas.posx * FixGPS.D) + (coordelegidas.posy * FixGPS.E) + FixGPS.F
        lospuntos.Add(coordelegidas)

        'el 4
        coordelegidas = New PtoArea
        coordelegidas.posx = x21
        coordelegidas.posy = y22
        coordelegidas.UTMx = (coordelegidas.posx * FixGPS.A) + (FixGPS.B * coordelegidas.posy) + FixGPS.C
        coordelegidas.UTMy = (coordelegidas.posx * FixGPS.D) + (coordelegidas.posy * FixGPS.E) + FixGPS.F
        lospuntos.Add(coordelegidas)

        Datumsel = dame_datum()

        losDatums = New vitacora.Lista_datum

        ' Each branch rewrites UTMx and UTMy of every corner from the projection named in
        ' FixGPS.proyc into UTM, using the datum from dame_datum. UTM needs no conversion. Any
        ' other name leaves the values as the affine step made them, so the area is then in those
        ' units.
        If FixGPS.proyc.Equals("Lat/Lon") Then
            'lon_lat
            Dim geo1 As vitacora.geografica
            Dim elutm As vitacora.utm


            For i = 0 To lospuntos.Count - 1
                coordelegidas = lospuntos.Item(i)
                geo1 = New vitacora.geografica


                geo1.Datum = Datumsel


                geo1.latitud = coordelegidas.UTMx
                geo1.longitud = coordelegidas.UTMy

                elutm = New vitacora.utm
                elutm = geo1.dame_utm(zonasel)

                coordelegidas.UTMx = elutm.x
                coordelegidas.UTMy = elutm.y
            Next

        ElseIf FixGPS.proyc.Equals("UTM") Then


        ElseIf FixGPS.proyc.Equals("Mercator") Then

            Dim elmerc As vitacora.mercator
            Dim elutm As vitacora.utm

            For i = 0 To lospuntos.Count - 1
                coordelegidas = lospuntos.Item(i)
                elmerc = New vitacora.mercator


                elmerc.x = coordelegidas.UTMx
                elmerc.y = coordelegidas.UTMy
                elmerc.Datum = Datumsel

                elutm = elmerc.dame_utm()
                coordelegidas.UTMx = elutm.x
                coordelegidas.UTMy = elutm.y
                elutm.Datum = Datumsel
            Next


        ElseIf FixGPS.proyc.Equals("Lambert") Then
            Dim coor_lambert As vitacora.lambert
            Dim elutm As vitacora.utm

            For i = 0 To lospuntos.Count - 1
                coordelegidas = lospuntos.Item(i)


                coor_lambert = New vitacora.lambert


                ' The Lambert origin, the two standard parallels and the false offsets all come
                ' from FixGPS, so they must describe the current map before this runs.
                coor_lambert.lon_origen = FixGPS.longitud_origen
                coor_lambert.lat_origen = FixGPS.latitud_origen
                coor_lambert.latitud1 = FixGPS.paralelo1
                coor_lambert.latitud2 = FixGPS.paralelo2
                coor_lambert.falso_norte = FixGPS.falso_norte
                coor_lambert.falso_este = FixGPS.falso_este
                coor_lambert.x = coordelegidas.UTMx
                coor_lambert.y = coordelegidas.UTMy
                coor_lambert.Datum = Datumsel

                elutm = coor_lambert.dame_utm
                elutm.Datum = Datumsel
                coordelegidas.UTMx = elutm.x
                coordelegidas.UTMy = elutm.y
            Next

        ElseIf FixGPS.proyc.Equals("OSGB") Then
            Dim coor_osgb As vitacora.osgb
            Dim elutm As vitacora.utm

            For i = 0 To lospuntos.Count - 1
                coordelegidas = lospuntos.Item(i)


                coor_osgb = New vitacora.osgb
                coor_osgb.Datum = Datumsel
                ' OSGB takes its origin, scale factor and false offsets from FixGPS in the same
                ' way.
                coor_osgb.lon_origen = FixGPS.longitud_origen
                coor_osgb.lat_origen = FixGPS.latitud_origen
                coor_osgb.factor_escala = FixGPS.factor_escala
                coor_osgb.falso_norte = FixGPS.falso_norte
                coor_osgb.falso_este = FixGPS.falso_este
                coor_osgb.x = coordelegidas.UTMx
                coor_osgb.y = coordelegidas.UTMy
                coor_osgb.Datum = Datumsel

                elutm = coor_osgb.dame_utm
                elutm.Datum = Datumsel
                coordelegidas.UTMx = elutm.x
                coordelegidas.UTMy = elutm.y
            Next

        End If


        Dim anterior, actual As PtoArea


        ' Sums the trapezoids between consecutive corners, with the last corner joined back to the
        ' first, as Calcula_Area() does; the total is made positive at the end.
        For i = 0 To lospuntos.Count - 1
            actual = lospuntos.Item(i)
            ' (i + Count - 1) Mod Count gives the previous corner, wrapping 0 to 3 for four
            ' corners. For corners (0,0), (10,0), (10,5) and (0,5), only the last pair adds
            ' anything: (0 - 10) * (5 + 5) / 2 = -50. That is made positive as 50, the 10 by 5
            ' area.
            anterior = lospuntos.Item((i + lospuntos.Count - 1) Mod lospuntos.Count)

            area = area + (((actual.UTMx - anterior.UTMx) * (actual.UTMy + anterior.UTMy)) / 2)
        Next
        ' The sign depends on which way round the corners run, and taking the absolute value
        ' removes it.
        If area < 0 Then
            area = area * -1
        End If
        ' The result is only shown in a message box. It is neither returned nor stored.
        MsgBox("la area " & area)

    End Sub

End Class
