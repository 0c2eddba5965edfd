' Sends a list of waypoints to a GPS receiver over the main form's serial comm control, one
' checksummed NMEA-style sentence at a time, on a low-priority background thread. EnviaWp refuses
' to start if the port is already open, then runs EnviaWpt. EnviaWpt opens the port from the
' shared configuration and converts each Waypoint in LosWp to the WGS 1984 datum. It then formats
' a $PMGNWPL sentence for each one and waits for a matching $PMGNCSM reply before sending the
' next. After the last waypoint it sends an END command, waits for its reply, closes the port and,
' through Invoke, updates the status bar and shows a taskbar notification. LosWp must be filled
' before EnviaWp is called.
Imports vitacora
Public Class EnviaWpMagellan
    ''' <summary>
    ''' Notification window shown when a transfer finishes; declared WithEvents so the Handles
    ''' clauses further down receive its click events.
    ''' </summary>
    Private WithEvents taskbarNotifier1 As NotificacionMsn = New NotificacionMsn
    Private fr As Form1
    Public Sub New(ByVal f As Form1)
        fr = f
    End Sub

    Private TipoWp As Integer = 0
    Private str As String = Char.ConvertFromUtf32(16) & Char.ConvertFromUtf32(3)
    ''' <summary>
    ''' Waypoint objects to send, in list order; the worker thread reads it while the transfer runs,
    ''' so it should not change during that time.
    ''' </summary>
    Public LosWp As New ArrayList
    Public Sub EnviaWp()

        ' An open port is taken to mean another transfer is using it, so nothing is started.
        If fr.AxMSComm3.PortOpen = True Then
            MsgBox("Puerto no disponible en estos momentos. ", MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End If
        Dim thread As Threading.Thread
        thread = New Threading.Thread(AddressOf EnviaWpt)
        ' The worker thread formats numbers with a comma decimal separator and a point group
        ' separator. The formatting code later swaps commas for points, so this fixed culture
        ' keeps the output independent of the user's regional settings.
        Dim theNewCulture As New Globalization.CultureInfo("es-ES", True)
        theNewCulture.NumberFormat.CurrencyDecimalSeparator = ","
        theNewCulture.NumberFormat.CurrencyGroupSeparator = "."
        theNewCulture.NumberFormat.NumberDecimalSeparator = ","
        theNewCulture.NumberFormat.NumberGroupSeparator = "."
        theNewCulture.NumberFormat.PercentDecimalSeparator = ","
        theNewCulture.NumberFormat.PercentGroupSeparator = "."
        thread.CurrentCulture = theNewCulture
        thread.Priority = Threading.ThreadPriority.Lowest
        thread.Start()
    End Sub
    ''' <summary>
    ''' Used with Invoke so the status bar and notifier are updated on their own thread rather than
    ''' on the worker thread.
    ''' </summary>
    Public Delegate Sub ChangeLabelDelegate()
    Private Sub EnviaWpt()
        Dim confServer As ConfTotalSingleton
        confServer = ConfTotalSingleton.GetInstance()
        Try
            ' Port number and baud rate come from the shared configuration; the settings string is
            ' baud, no parity, 8 data bits, 1 stop bit, e.g. a rate of 4800 gives "4800,n,8,1".
            fr.AxMSComm3.CommPort = confServer.puerto
            Dim tope As String
            tope = confServer.Velocidad & ",n,8,1"
            fr.AxMSComm3.Settings = tope
            fr.AxMSComm3.PortOpen = True
            fr.AxMSComm3.RTSEnable = True
            fr.AxMSComm3.DTREnable = True
        Catch ex As Exception
            ' If a later step fails after the port has opened, the port is closed again so that
            ' EnviaWp does not refuse the next attempt.
            If fr.AxMSComm3.PortOpen = True Then
                fr.AxMSComm3.PortOpen = False
            End If
            MsgBox("Puerto no disponible en estos momentos. ", MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End Try
        ' InputLen 0 makes each read of Input return everything currently buffered.
        fr.AxMSComm3.InputLen = 0
        Dim P_Answer As Integer = 0
        Dim paque As Boolean
        Dim i As Integer
        Dim Rp As String = ""
        Dim recep As String = ""
        Dim c As Integer = 0
        Dim Wps() As String
        For c = 0 To LosWp.Count - 1
            Rp = ""
            Dim enco As String
            Dim actual As Waypoint
            actual = LosWp(c)
            Dim lat, lon, h As Double
            lat = actual.Latitud
            lon = actual.Longitud
            h = actual.Altura
            Dim cambiaDat As New Lista_datum
            ' Waypoints in any other datum go geographic to cartesian, are shifted to WGS 1984 and
            ' come back to geographic; the name must match this text exactly, or the conversion
            ' runs anyway.
            If (actual.Datum.nombre_datum.Equals("WGS 1984(Global Definition)") = False) Then
                Dim puntogeo As New geografica
                puntogeo.latitud = actual.Latitud
                puntogeo.longitud = actual.Longitud
                puntogeo.altura = actual.Altura
                puntogeo.Datum = actual.Datum
                Dim puntocart As New cartesiana
                puntocart = puntogeo.dame_cartesiana
                puntocart.Datum = actual.Datum
                puntocart.cambia_datum(New datum("WGS 1984(Global Definition)", 0, 0, 0, 21))
                puntocart.Datum = New datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
                puntogeo = puntocart.dame_geografica
                puntogeo.Datum = New datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
                lat = puntogeo.latitud
                lon = puntogeo.longitud
                h = puntogeo.altura
            End If

            Dim gr As New Grados
            Dim [decimal] As Boolean
            ' [decimal] records the hemisphere (True for north here, for east later), while the
            ' degrees are formatted from the absolute value.
            If lat >= 0 Then
                gr.grados = lat
                [decimal] = True
            Else
                gr.grados = -lat
                [decimal] = False
            End If
            Dim gradMin As New GM
            gradMin = gr.GetDM
            Rp = Rp & "$PMGNWPL,"
            ' Latitude degrees below 10 get one leading zero so they take two digits, and the
            ' minutes follow with no separator: if GetDM yields 5 degrees and 7.5 minutes, the
            ' field is "0507.500".
            If lat < 10 And lat > -10 Then
                Rp = Rp & "0"
            End If
            Rp = Rp & gradMin.grados
            Dim minu As String
            If gradMin.minutos = 0 Then
                minu = "00.000"
            ElseIf gradMin.minutos < 10 Then
                minu = "0" & (gradMin.minutos).ToString.Replace(",", ".")
            Else
                minu = (gradMin.minutos).ToString.ToString.Replace(",", ".")
            End If
            ' Minutes end up exactly six characters, cut and never rounded: 7.5 gives "07.500",
            ' 12.34567 gives "12.345".
            ' Whole minutes get their point before the zeros: 30 gives "30.000".
            If minu.IndexOf(".") < 0 Then minu &= "."
            If minu.Length < 6 Then
                Do Until minu.Length = 6
                    minu &= "0"
                Loop
            ElseIf minu.Length > 6 Then

                minu = minu.Substring(0, 6)
            End If

            Rp = Rp & minu & ","
            If [decimal] = True Then
                Rp = Rp & "N,"
            Else
                Rp = Rp & "S,"
            End If
            If lon >= 0 Then
                gr.grados = lon
                [decimal] = True

            Else
                gr.grados = -lon
                [decimal] = False

            End If
            gradMin = gr.GetDM

            ' Longitude degrees are padded to three digits: 5 becomes "005", 45 becomes "045", and
            ' 120 stays "120".
            If lon < 10 And lon > -10 Then
                Rp = Rp & "00"
            ElseIf lon < 100 And lon > -100 Then
                Rp = Rp & "0"
            End If
            Rp = Rp & gradMin.grados
            If gradMin.minutos = 0 Then

                minu = "00.000"
            ElseIf gradMin.minutos < 10 Then
                minu = "0" & (gradMin.minutos).ToString.Replace(",", ".")
            Else
                minu = (gradMin.minutos).ToString.ToString.Replace(",", ".")
            End If

            ' Whole minutes get their point before the zeros: 30 gives "30.000".
            If minu.IndexOf(".") < 0 Then minu &= "."
            If minu.Length < 6 Then
                Do Until minu.Length = 6
                    minu &= "0"
                Loop
            ElseIf minu.Length > 6 Then
                minu = minu.Substring(0, 6)
            End If
            Rp = Rp & minu & ","
            If [decimal] = True Then
                Rp = Rp & "E,"
            Else
                Rp = Rp & "W,"
            End If
            Dim altu As String
            ' Altitude keeps its decimals, with a point, and is fixed at seven characters: 12.5
            ' becomes "00012.5" and 1234.5678 is cut to "1234.56".
            altu = h.ToString.Replace(",", ".")
            If altu.Length > 7 Then
                altu = altu.Substring(0, 7)
            ElseIf altu.Length < 7 Then
                Do Until altu.Length = 7
                    altu = "0" & altu
                Loop
            End If
            ' Name and description are inserted unchanged, so a comma inside either would split it
            ' into extra fields.
            Rp = Rp & altu & ",M," & actual.Nombre & "," & actual.Descripcion & ",a"
            ' The checksum covers everything after the $ up to the last field; it is also the key
            ' used below to recognise this sentence's reply.
            enco = GetChecksum(Rp)
            Rp = Rp & "*" & enco & Chr(13) & Chr(10)
            ' HANDON is sent only once, just before the first waypoint; with an empty LosWp only
            ' the END command goes out.
            If c = 0 Then
                fr.AxMSComm3.Output = "$PMGNCMD,HANDON*70" & Chr(13) & Chr(10)
            End If
            fr.AxMSComm3.Output = Rp
            paque = False
            P_Answer = 0
            recep = ""

            ' Waits for a $PMGNCSM line carrying this sentence's checksum, polling every 70 ms;
            ' after 11 polls it closes the port and stops. recep is cleared before each wait, so
            ' only replies read after this sentence are searched.
            Do While 1 And paque = False
                recep = recep & fr.AxMSComm3.Input
                System.Windows.Forms.Application.DoEvents()
                ' Ceder el tiempo de CPU hasta que los datos lleguen 
                System.Threading.Thread.Sleep(70)
                Wps = recep.Split(Chr(10))
                For i = LBound(Wps) To UBound(Wps)
                    ' Lines of 10 characters or fewer are skipped, which also keeps the
                    ' 11-character prefix comparison ("$PMGNCSM," plus two hex digits) from
                    ' reading past the end of a line.
                    If Wps(i).Length > 10 Then
                        Dim limCaden As String = "$PMGNCSM," & enco
                        If Wps(i).Substring(0, limCaden.Length).Equals(limCaden) Then
                            paque = True
                        End If
                    End If
                Next
                P_Answer = P_Answer + 1
                If P_Answer > 10 Then

                    ' A timeout abandons the remaining waypoints and the END command; the port is
                    ' closed so a new transfer can start.
                    fr.AxMSComm3.PortOpen = False
                    MsgBox("Error en el envio de información a su receptor GPS, compruebe los parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)
                    Exit Sub
                End If
            Loop
        Next
        ' END is sent only after every waypoint has been acknowledged; its reply is matched by
        ' fixed text rather than a computed checksum.
        fr.AxMSComm3.Output = "$PMGNCMD,END*3D" & Chr(13) & Chr(10)
        paque = False

        P_Answer = 0
        recep = ""

        Do While 1 And paque = False
            recep = recep & fr.AxMSComm3.Input
            System.Windows.Forms.Application.DoEvents()
            ' Ceder el tiempo de CPU hasta que los datos lleguen 
            System.Threading.Thread.Sleep(70)
            Wps = recep.Split(Chr(10))
            For i = LBound(Wps) To UBound(Wps)
                ' "$PMGNCSM,3D*12" is 14 characters. This wait gives up after 11 polls, like the
                ' waypoint wait.
                If Wps(i).Length > 13 Then
                    Dim limCaden As String = "$PMGNCSM,3D*12"
                    If Wps(i).Substring(0, limCaden.Length).Equals(limCaden) Then
                        paque = True
                    End If
                End If
            Next
            P_Answer = P_Answer + 1
            If paque = False And P_Answer > 10 Then
                fr.AxMSComm3.PortOpen = False
                MsgBox("Error en el envio de información a su receptor GPS, compruebe los parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)
                Exit Sub
            End If
        Loop

        fr.AxMSComm3.PortOpen = False



        ' Both UI updates go through Invoke because this method runs on the worker thread; the
        ' status text is set first, then the notification is shown.
        fr.Invoke(New ChangeLabelDelegate(AddressOf Pon_Estado))
        taskbarNotifier1.Invoke(New ChangeLabelDelegate(AddressOf Saca_Notificador))

    End Sub
    Private Sub Pon_Estado()
        fr.StatusBarPanel1.Text = "Fin del envío de los Waypoints"
    End Sub
    ''' <summary>
    ''' XORs the character codes of the string, skipping a leading $, and returns the result as at
    ''' least two uppercase hex digits: for "$AB", 65 Xor 66 = 3, returned as "03".
    ''' </summary>
    Private Function GetChecksum(ByVal sInString As String) As String
        'Calcula el checksum de un Nmea-string'''''''

        Dim lChecksum As Long
        Dim lCtr As Long

        If Mid(sInString, 1, 1) = "$" Then
            sInString = Mid(sInString, 2)
        End If

        lChecksum = Asc(Mid(sInString, 1, 1))
        For lCtr = 2 To Len(sInString)
            lChecksum = lChecksum Xor Asc(Mid(sInString, lCtr, 1))
        Next lCtr
        Dim re As String
        re = Hex(lChecksum)
        If re.Length = 1 Then
            re = "0" & re
        End If
        GetChecksum = re


    End Function
    Private Sub Notifier_CloseButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.CloseButtonClick

        Dim notifier As NotificacionMsn = CType(sender, NotificacionMsn)

        If notifier.Equals(taskbarNotifier1) Then
        End If

    End Sub
    Private Sub Saca_Notificador()

        ' Background and close images are loaded from resources embedded in the assembly, with the
        ' same magenta colour passed to both; the rectangles place the title and text on the
        ' background image.
        taskbarNotifier1.SetBackgroundBitmap(New System.Drawing.Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("_20031110.zallalia_msn.gif")), Color.FromArgb(&HFF, &H0, &HFF))
        taskbarNotifier1.SetCloseBitmap(New Bitmap(Me.GetType(), "close.bmp"), Color.FromArgb(&HFF, &H0, &HFF), New Point(160, 8))
        taskbarNotifier1.TitleRectangle = New Rectangle(65, 20, 70, 25)
        taskbarNotifier1.TextRectangle = New Rectangle(25, 41, 133, 68)


        With taskbarNotifier1
            .CloseButtonClickEnabled = True
            .TitleClickEnabled = True
            .TextClickEnabled = True
            .DrawTextFocusRect = True
            .KeepVisibleOnMouseOver = True
            .ReShowOnMouseOver = False
            .Show(Application.ProductName, "Fin del envío de los Waypoints", 400, 800, 400)
        End With
    End Sub
    ''' <summary>
    ''' Opens a fixed web address through an external program when this notifier's title is clicked.
    ''' </summary>
    Private Sub Notifier_TitleClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.TitleClick

        Dim notifier As NotificacionMsn = CType(sender, NotificacionMsn)

        If notifier.Equals(taskbarNotifier1) Then

            Process.Start("xdg-open", "http://www.mapasoft.example")

        End If

    End Sub

    Private Sub Notifier_TextClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.TextClick
    End Sub
End Class
