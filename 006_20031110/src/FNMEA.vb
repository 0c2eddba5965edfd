' Reads NMEA 0183 sentences from a serial GPS receiver through the AxMSComm2 control and shows
' position, speed, waypoint data, satellite counts and a satellite sky plot. Characters arrive
' either from the polling loop in NMEA or from the OnComm event. In both cases they build up in
' frase1 until a line feed, and each complete sentence goes to tratar_linea, which chooses a
' branch by sentence type and updates labels and panels. GSV sentences fill the shared satellite
' array across several messages, and the last message of a cycle triggers drawsat and plotsat on
' the Graphics taken from pictureBox1. GetInstance hands out one shared instance, and the ok flag,
' set by Button2 or by closing the form, is what ends the polling loop.
Option Explicit On 

Imports System.Math
Imports Microsoft.win32


Public Class FNMEA
    ''' <summary>
    ''' Owning main form; RMC positions are passed to its desgeoNMEA and Button3 recentres its
    ''' MapaGrande.
    ''' </summary>
    Private fr As Form1
    ''' <summary>
    ''' Shared by every caller so that GetInstance's check and creation run as one step.
    ''' </summary>
    Private Shared mMutex As New System.Threading.Mutex
    Private Shared mInstance As FNMEA

    ''' <summary>
    ''' Private so instances come only through GetInstance. The Graphics is created after
    ''' InitializeComponent because pictureBox1 exists only then, and that one Graphics is reused
    ''' for every sky plot.
    ''' </summary>
    Private Sub New(ByVal f As Form1)
        fr = f
        InitializeComponent()
        g = pictureBox1.CreateGraphics
    End Sub

    ''' <summary>
    ''' Creates the form on the first call only. Later calls return the existing instance and ignore
    ''' f, so the first caller's Form1 stays the owner.
    ''' </summary>
    Public Shared Function GetInstance(ByVal f As Form1) As FNMEA
        mMutex.WaitOne()
        If mInstance Is Nothing Then
            mInstance = New FNMEA(f)
        End If
        mMutex.ReleaseMutex()
        Return mInstance
    End Function
    ''' <summary>
    ''' Raw text read from the port; both the polling loop and the OnComm handler write it.
    ''' </summary>
    Private ScreenBuffer As String
    Private numSat As Integer

    ''' <summary>
    ''' Polls the port on the calling thread until ok becomes True or the receiver goes quiet. Each
    ''' pass appends the port input, splits it at line feeds into frase1 and hands each finished
    ''' sentence to tratar_linea.
    ''' </summary>
    Public Sub NMEA()
        Dim conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        If (AxMSComm2.PortOpen) Then
            MsgBox("El puerto ya se encuentra abierto", 64, Application.ProductName)
            Exit Sub
        End If
        ' Establecer los parámetros de comunicación.
        AxMSComm2.CommPort = CType(conf.puerto, Short)
        Dim Ndatos As Integer
        ' MSComm settings text of baud, parity, data bits and stop bits; Velocidad 4800 gives
        ' "4800,n,8,1".
        Dim parametros As String = CStr(conf.Velocidad) + ",n,8,1"
        AxMSComm2.Settings = parametros
        ' Abrir el puerto.
        AxMSComm2.PortOpen = True
        ' Cleared so that a stop from an earlier session does not end this loop at once.
        ok = False
        Dim conta As Integer = 0
        ' Not False is -1, and 1 And -1 is 1, so the loop runs while ok is False and stops once ok
        ' is True.
        While 1 And Not ok
            ' Leer todos los caracteres que llegan al puerto COM.
            ScreenBuffer = ScreenBuffer & AxMSComm2.Input
            ' Lets Button2 and the Closed handler run inside this loop. They set ok and close the
            ' port here, and because the While test comes after this pass's buffer is handled,
            ' Input is not read again afterwards.
            Application.DoEvents()
            System.Threading.Thread.Sleep(30)
            Dim caracter As Char
            For Ndatos = 0 To ScreenBuffer.Length - 1
                caracter = ScreenBuffer.Chars(Ndatos)
                If (caracter = vbLf) Then
                    ' A line feed restarts the silence count, so only consecutive passes without a
                    ' complete sentence count toward the timeout.
                    conta = 0
                    frase1 = frase1 + caracter
                    tratar_linea(frase1)
                    frase1 = ""
                Else
                    frase1 = frase1 + caracter
                End If
            Next

            ' Emptied because its characters now sit in frase1 or have already been dispatched.
            ScreenBuffer = ""
            conta = conta + 1
            ' Gives up after 41 passes in a row with no line feed, which is about 1.2 s of 30 ms
            ' sleeps plus DoEvents time. It then closes the port itself.
            If (conta > 40) Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", 64, Application.ProductName)
                AxMSComm2.PortOpen = False
                Exit Sub
            End If
        End While
    End Sub
    ''' <summary>
    ''' Runs NMEA on a lowest-priority thread whose culture uses a comma decimal separator. That
    ''' matches tratar_linea, which turns "." into "," before calling CDbl.
    ''' </summary>
    Private Sub SacaNMEA()
        Dim Hilo As New System.Threading.Thread(AddressOf NMEA)
        Dim cultura As New System.Globalization.CultureInfo("es-ES", True)
        cultura.NumberFormat.CurrencyDecimalSeparator = ","
        cultura.NumberFormat.CurrencyGroupSeparator = "."
        cultura.NumberFormat.NumberDecimalSeparator = ","
        cultura.NumberFormat.NumberGroupSeparator = "."
        cultura.NumberFormat.PercentDecimalSeparator = ","
        cultura.NumberFormat.PercentGroupSeparator = "."
        Hilo.CurrentCulture = cultura
        Hilo.Priority = System.Threading.ThreadPriority.Lowest
        Hilo.Start()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        NMEA()
    End Sub

    ''' <summary>
    ''' Event-driven path: the text just received replaces ScreenBuffer and goes through the same
    ''' line assembly as the polling loop.
    ''' </summary>
    Private Sub axmscomm2_OnComm(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxMSComm2.OnComm
        ScreenBuffer = CStr(AxMSComm2.Input)
        trata_fr(ScreenBuffer)
    End Sub

    ''' <summary>
    ''' Has an event-handler signature and runs the current ScreenBuffer through trata_fr.
    ''' </summary>
    Private Sub DisplayData(ByVal sender As Object, ByVal e As System.EventArgs)
        trata_fr(ScreenBuffer)
    End Sub
    ''' <summary>
    ''' Partial sentence carried between calls, so a sentence split across two reads is joined
    ''' before dispatch. The NMEA loop and trata_fr both add to it.
    ''' </summary>
    Dim frase1 As String
    ''' <summary>
    ''' Vamos concatenando carácter por carácter, y cuando llegemos al \n, llamamos a tratar_linea
    ''' </summary>
    Private Sub trata_fr(ByVal frase As String)
        Dim Ndatos, q As Short
        q = 0
        Dim caracter As Char
        ' q is 0, so every character of the chunk is scanned.
        For Ndatos = q To frase.Length - 1
            caracter = frase.Chars(Ndatos)
            ' The line feed is appended before dispatch, so tratar_linea receives the sentence
            ' with its line ending. Only the GSV branch cuts at "*"; RMC, RMB and GGA read earlier
            ' fields only.
            If (caracter = vbLf) Then
                frase1 = frase1 + caracter
                tratar_linea(frase1)
                frase1 = ""
            Else
                frase1 = frase1 + caracter
            End If
        Next
    End Sub
    ''' <summary>
    ''' Stop flag for the NMEA loop, set by Button2 and by closing the form.
    ''' </summary>
    Dim ok As Boolean = False
    ''' <summary>
    ''' Upper bound 20 gives 21 slots, room for five full GSV sentences of four satellites plus one.
    ''' </summary>
    Dim satellite() As statu = New statu(20) {}
    Private statview As Short 'Número de satélites en vista
    ''' <summary>
    ''' Next free slot in satellite. It advances once per satellite parsed and returns to 0 after
    ''' the last GSV message of a cycle.
    ''' </summary>
    Dim index As Integer
    ''' <summary>
    ''' The Graphics is taken once from pictureBox1 in the constructor and shared by drawsat and
    ''' plotsat.
    ''' </summary>
    Dim f As New System.Drawing.Font("Arial", 8, FontStyle.Regular), g As System.Drawing.Graphics
    ''' <summary>
    ''' Repaints the sky disk, centre 50,50 and radius 46, in white, which wipes the earlier boxes
    ''' inside it. It then adds the compass letters and redraws the satellites.
    ''' </summary>
    Public Sub drawsat()
        Dim pen As New System.Drawing.Pen(Color.Black), brush As New System.Drawing.SolidBrush(System.Drawing.Color.White)
        g.FillEllipse(brush, 4, 4, 92, 92)
        g.DrawEllipse(pen, 4, 4, 92, 92)
        ' Radius 20 ring; under plotsat's scale of 46 pixels per 90 degrees, this marks about 51
        ' degrees of elevation.
        g.DrawEllipse(pen, 30, 30, 40, 40)
        Dim brush2 As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        ' White squares cover the outer circle at the four compass points so the letters drawn
        ' next stay readable.
        g.FillRectangle(brush, New Rectangle(46, 1, 10, 10))
        g.FillRectangle(brush, New Rectangle(46, 91, 10, 10))
        g.FillRectangle(brush, New Rectangle(91, 46, 10, 10))
        g.FillRectangle(brush, New Rectangle(-1, 46, 10, 10))
        g.DrawString("N", f, brush2, 48, -1)
        g.DrawString("S", f, brush2, 48, 89)
        g.DrawString("E", f, brush2, 93, 44)
        g.DrawString("W", f, brush2, 1, 44)
        plotsat()

    End Sub
    Public Sub plotsat()
        Dim i As Integer
        Dim x1, y1, alpha As Double
        Dim sbrush1 As New System.Drawing.SolidBrush(System.Drawing.Color.Gray), sbrush2 As New System.Drawing.SolidBrush(System.Drawing.Color.Red), sbrush3 As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        ' Draws every slot, including ones not filled in the current GSV cycle; those keep earlier
        ' values or stay empty.
        For i = 0 To satellite.Length - 1
            ' Subtracting 90 turns azimuth 0 (north) into screen angle -90, which points up
            ' because screen y grows downward. The radius around the centre 50,50 goes from 46 at
            ' elevation 0 to 0 at elevation 90; 44,45 is that centre less half the 12x10 box.
            alpha = (System.Convert.ToInt32(satellite(i).azimuth) - 90) Mod 360

            ' Example: azimuth 90 and elevation 45 give alpha 0, x1 = 44 + 45*46/90 = 67 and y1 =
            ' 45, so the box centre lands 23 pixels east of the centre.
            x1 = 44 + (90 - System.Convert.ToInt32(satellite(i).elevation)) * 46 / 90 * Cos(alpha * PI / 180)
            y1 = 45 + (90 - System.Convert.ToInt32(satellite(i).elevation)) * 46 / 90 * Sin(alpha * PI / 180)

            Dim pen As New System.Drawing.Pen(Color.Black)
            ' VB treats Nothing as equal to "", and Convert.ToInt32 of a Nothing string gives 0. A
            ' never-filled slot is therefore drawn gray at azimuth 0 and elevation 0, at x 44, y
            ' -1.
            If satellite(i).SNR = "" Then
                g.FillRectangle(sbrush1, CSng(x1), CSng(y1), 12, 10)
            Else
                ' An SNR of 3 or more fills the box red. Values 0 to 2 leave it unfilled, so the
                ' white disk shows through.
                If System.Convert.ToInt16(satellite(i).SNR) >= 3 Then g.FillRectangle(sbrush2, CSng(x1), CSng(y1), 12, 10)
            End If

            g.DrawRectangle(pen, CSng(x1), CSng(y1), 12, 10)
            g.DrawString(satellite(i).number, f, sbrush3, CSng(x1 + 1), CSng(y1 - 1))
        Next
    End Sub
    Structure statu
        Dim number As String
        Dim elevation As String
        Dim azimuth As String
        Dim SNR As String
    End Structure

    '$GPGGA,052417.650,3638.5850,N,00505.6476,W,1,12,0.9,3536.0,M,-25.1,M,,0000*59
    '$GPRMC, 052416.650,L,3638.5852,N,00505.6472,W,000.0,312.9,190903,001.0,E*77
    Private Sub tratar_linea(ByVal g As String)
        ' Any parse or conversion error in a sentence lands in the empty outer Catch, so a
        ' malformed sentence is dropped and later ones are still handled.
        Try

            Dim segundo As Integer = 0
            Dim longitud, longitud2 As Double
            ' Here g is the sentence text, hiding the Graphics field. Substring(1, 5) skips the
            ' "$", and a line shorter than six characters throws and is dropped.
            If (g.Substring(1, 5).Equals("GPRMC")) Then
                'fix információn, latitude, longitude, speed, time, and date
                Dim pal() As String = g.Split(CType(",", Char))
                'Formamos la longitud y la latitud en coordenadas decimales
                Dim s As String
                ' Latitude ddmm.mmmm: "3638.5852" gives 36 + 38.5852/60 = 36.6430867. The "."
                ' becomes "," so CDbl can read it under a comma-decimal culture.
                s = pal(3)
                s = s.Replace(".", ",")
                longitud2 = CDbl(s.Substring(2))
                longitud2 = longitud2 / 60
                longitud = CDbl(s.Substring(0, 2))
                longitud = longitud + longitud2
                ' Southern latitudes become negative, giving signed decimal degrees.
                If (pal(4).Equals("S")) Then
                    longitud = -longitud
                    LBLat.Text = "S"
                Else
                    LBLat.Text = "N"
                End If
                ' long2 keeps the signed latitude, because longitud is reused for the longitude
                ' next.
                Dim long2 As Double = longitud
                Dim long1 As String = CStr(longitud)
                s = pal(5)
                s = s.Replace(".", ",")
                ' Longitude dddmm.mmmm uses three degree digits: "00505.6472" gives 5 + 5.6472/60
                ' = 5.09412, and W makes it -5.09412.
                longitud2 = CDbl(s.Substring(3))
                longitud2 = longitud2 / 60
                longitud = CDbl(s.Substring(0, 3))
                longitud = longitud + longitud2
                If (pal(6).Equals("W")) Then
                    longitud = -longitud
                    LBLon.Text = "W"
                Else
                    LBLon.Text = "E"
                End If
                Dim a As String = CStr(longitud)
                ' Field 7 is speed over ground in knots; an empty field shows 0.
                Dim b As String = pal(7)
                'Formamos la velocidad
                If (b.Length = 0) Then
                    LBVel.Text = "0"
                Else
                    b = b.Replace(".", ",")
                    Dim velocidad1 As Double = Double.Parse(b)
                    ' Knots to km/h: 10 knots gives 18.52. The comma from CStr is turned back into
                    ' "." for display.
                    velocidad1 = velocidad1 * 1.852
                    LBVel.Text = CStr(velocidad1)
                    LBVel.Text = LBVel.Text.Replace(",", ".")
                End If

                a = a.Replace(",", ".")
                ' Labels show at most 10 characters of the decimal text; CStr of -5.09412 is 8
                ' characters and is kept whole.
                If (a.Length > 10) Then
                    LbLongitud.Text = a.Substring(0, 10)
                Else
                    LbLongitud.Text = a
                End If

                long1 = long1.Replace(",", ".")
                If (long1.Length > 10) Then
                    LbLatitud.Text = long1.Substring(0, 10)
                Else
                    LbLatitud.Text = long1
                End If
                'Llamamos a desgeoNMEA que vuelve a transformar las coordenadas decimales en pixeles
                fr.desgeoNMEA(long2, longitud)
                LBVel.Text = LBVel.Text.Replace(",", ".")
                segundo = 0
            ElseIf (g.Substring(1, 5).Equals("GPRMB")) Then
                'Navigation information, distance and bearing to two waypoints
                Dim pal() As String = g.Split(CType(",", Char))
                ' By the NMEA 0183 RMB layout, fields 4 and 5 are the origin and destination
                ' waypoint IDs, 11 is the bearing to destination and 12 the closing velocity. Here
                ' "." is shown as ",".
                LBWpOrigen.Text = pal(4)
                LBWpDest.Text = pal(5)
                LBRumbo.Text = pal(11).Replace(".", ",") + "º"
                LBVelFinal.Text = pal(12).Replace(".", ",")

            ElseIf (g.Substring(1, 5).Equals("GPGSV")) Then
                'Vector de satélites disponibles
                Dim pal() As String = g.Split(CType("*", Char))(0).Split(CType(",", Char))
                statview = System.Convert.ToInt16(pal(3))
                ' Field 1 is the total number of GSV messages in the cycle and field 2 this
                ' message's number; for example, message 3 of 3 ends the cycle.
                Dim num As Short = System.Convert.ToInt16(pal(2)), corr As Short = System.Convert.ToInt16(pal(1))
                ' Each GSV sentence carries up to four satellites in fields 4 to 19, and index
                ' advances by one per satellite present. A shorter sentence fills only the slots
                ' it carries.
                Try
                    satellite(index).number = pal(4)
                    satellite(index).elevation = pal(5)
                    satellite(index).azimuth = pal(6)
                    satellite(index).SNR = pal(7)
                    index = index + 1
                    satellite(index).number = pal(8)
                    satellite(index).elevation = pal(9)
                    satellite(index).azimuth = pal(10)
                    satellite(index).SNR = pal(11)
                    index = index + 1
                    satellite(index).number = pal(12)
                    satellite(index).elevation = pal(13)
                    satellite(index).azimuth = pal(14)
                    satellite(index).SNR = pal(15)
                    index = index + 1
                    satellite(index).number = pal(16)
                    satellite(index).elevation = pal(17)
                    satellite(index).azimuth = pal(18)
                    satellite(index).SNR = pal(19)
                    index = index + 1
                Catch ex As Exception
                End Try
                ' Only the last message of a cycle resets the slot index and redraws, so the plot
                ' shows the whole cycle at once.
                If (num = corr) Then
                    index = 0
                    drawsat()
                End If
            ElseIf (g.Substring(1, 5).Equals("GPGGA")) Then
                'Global positioning system fix data
                Dim pal() As String = g.Split(CType(",", Char))
                ' GGA field 7 is the number of satellites used in the fix.
                Dim satelites As Short = CShort(CInt(pal(7)))
                numSat = satelites
                Dim i As Short = 0
                ' Panels 1 and 2 turn red and panels 3 up to the count turn green. For 5: panels 1
                ' and 2 red, 3 to 5 green. Nothing here resets a panel, so panels above a lower
                ' count keep their earlier colour, and a count of 0 or above 12 changes nothing.
                Select Case satelites
                    Case 0
                    Case 1
                        PanelEstado1.BackColor = Color.Red
                    Case 2
                        PanelEstado1.BackColor = Color.Red
                        PanelEstado2.BackColor = Color.Red
                    Case 3
                        PanelEstado1.BackColor = Color.Red
                        PanelEstado2.BackColor = Color.Red
                        PanelEstado3.BackColor = Color.Green
                    Case 4
                        PanelEstado1.BackColor = Color.Red
                        PanelEstado2.BackColor = Color.Red
                        PanelEstado3.BackColor = Color.Green
                        PanelEstado4.BackColor = Color.Green
                    Case 5
                        PanelEstado5.BackColor = Color.Green
                        PanelEstado4.BackColor = Color.Green
                        PanelEstado3.BackColor = Color.Green
                        PanelEstado1.BackColor = Color.Red
                        PanelEstado2.BackColor = Color.Red
                    Case 6
                        PanelEstado6.BackColor = Color.Green
                        PanelEstado5.BackColor = Color.Green
                        PanelEstado4.BackColor = Color.Green
                        PanelEstado3.BackColor = Color.Green
                        PanelEstado2.BackColor = Color.Red
                        PanelEstado1.BackColor = Color.Red
                    Case 7
                        PanelEstado7.BackColor = Color.Green
                        PanelEstado6.BackColor = Color.Green
                        PanelEstado5.BackColor = Color.Green
                        PanelEstado4.BackColor = Color.Green
                        PanelEstado3.BackColor = Color.Green
                        PanelEstado2.BackColor = Color.Red
                        PanelEstado1.BackColor = Color.Red
                    Case 8
                        PanelEstado8.BackColor = Color.Green
                        PanelEstado7.BackColor = Color.Green
                        PanelEstado6.BackColor = Color.Green
                        PanelEstado5.BackColor = Color.Green
                        PanelEstado4.BackColor = Color.Green
                        PanelEstado3.BackColor = Color.Green

                        PanelEstado2.BackColor = Color.Red
                        PanelEstado1.BackColor = Color.Red
                    Case 9
                        PanelEstado9.BackColor = Color.Green
                        PanelEstado8.BackColor = Color.Green
                        PanelEstado7.BackColor = Color.Green
                        PanelEstado6.BackColor = Color.Green
                        PanelEstado5.BackColor = Color.Green
                        PanelEstado4.BackColor = Color.Green
                        PanelEstado3.BackColor = Color.Green

                        PanelEstado2.BackColor = Color.Red
                        PanelEstado1.BackColor = Color.Red
                    Case 10
                        PanelEstado10.BackColor = Color.Green
                        PanelEstado9.BackColor = Color.Green
                        PanelEstado8.BackColor = Color.Green
                        PanelEstado7.BackColor = Color.Green
                        PanelEstado6.BackColor = Color.Green
                        PanelEstado5.BackColor = Color.Green
                        PanelEstado4.BackColor = Color.Green
                        PanelEstado3.BackColor = Color.Green

                        PanelEstado2.BackColor = Color.Red
                        PanelEstado1.BackColor = Color.Red
                    Case 11
                        PanelEstado11.BackColor = Color.Green
                        PanelEstado10.BackColor = Color.Green
                        PanelEstado9.BackColor = Color.Green
                        PanelEstado8.BackColor = Color.Green
                        PanelEstado7.BackColor = Color.Green
                        PanelEstado6.BackColor = Color.Green
                        PanelEstado5.BackColor = Color.Green
                        PanelEstado4.BackColor = Color.Green
                        PanelEstado3.BackColor = Color.Green

                        PanelEstado2.BackColor = Color.Red
                        PanelEstado1.BackColor = Color.Red

                        PanelEstado3.BackColor = Color.Green
                    Case 12
                        PanelEstado12.BackColor = Color.Green
                        PanelEstado11.BackColor = Color.Green
                        PanelEstado10.BackColor = Color.Green
                        PanelEstado9.BackColor = Color.Green
                        PanelEstado8.BackColor = Color.Green
                        PanelEstado7.BackColor = Color.Green
                        PanelEstado6.BackColor = Color.Green
                        PanelEstado5.BackColor = Color.Green
                        PanelEstado4.BackColor = Color.Green
                        PanelEstado3.BackColor = Color.Green
                        PanelEstado1.BackColor = Color.Red
                        PanelEstado2.BackColor = Color.Red

                End Select
            End If
        Catch e As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Setting ok lets the NMEA loop end after its current pass. ModoNMEA is cleared on Form1, and
    ''' the port is closed.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ok = True
        Form1.ModoNMEA = False
        AxMSComm2.PortOpen = False
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Stops the polling loop and closes the port if it is still open, so the receiver is released
    ''' whenever the window closes.
    ''' </summary>
    Private Sub FNMEA_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ok = True
        If (AxMSComm2.PortOpen) Then
            AxMSComm2.PortOpen = False
        End If
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Centres MapaGrande on the last NMEA pixel. With Width 400 and Zoom 2 the view spans 200
    ''' source pixels, so srcx = x0 - 100. Errors here, such as no position yet, are swallowed.
    ''' </summary>
    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            Dim p As Pixel_Valor = Form1.UltimoNMEA
            Dim x0 As Integer = p.pixeles.X
            Dim y0 As Integer = p.pixeles.Y

            fr.MapaGrande.srcx = CInt(x0 - fr.MapaGrande.Width / fr.MapaGrande.Zoom / 2)
            fr.MapaGrande.srcy = CInt(y0 - fr.MapaGrande.Height / fr.MapaGrande.Zoom / 2)
            fr.MapaGrande.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the waypoint list as a modal dialog owned by this form.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim w As New WaypointsDisponibles()
        w.ShowDialog(Me)
    End Sub

    Private Sub FNMEA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub


End Class
