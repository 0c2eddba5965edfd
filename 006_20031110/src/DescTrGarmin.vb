' Downloads track logs from a GPS receiver through the serial control on Form1 and files them
' under every track folder named "Zallalia". DescarTracks opens the port and starts a low-priority
' worker running DescargTr. The worker runs a fixed series of exchanges: send a packet, poll the
' input every 70 ms and split the buffer on byte 16. If no answer completes within eleven polls,
' it shows a message box and closes the port. Header packets create a LosTracks named by trataNb
' and make it the active track, and point packets are decoded by trataTr and appended to that
' track. A packet starting with byte 12 ends the download and shows a taskbar notifier whose text
' click opens VisorDatosTr. TipoTrackA, found early in the exchange, decides whether trataTr reads
' an altitude, and nombreTrackActivo ties each point to its track.
Imports System.Threading
Imports System.Threading.Thread
Public Class DescTrGarmin
    ''' <summary>
    ''' The owning form; its serial control, status bar and desgeoTRACKS are all used from the
    ''' worker thread.
    ''' </summary>
    Dim fr As Form1
    ''' <summary>
    ''' Stays 0 unless the second exchange finds a value from 300 to 304; only the value 300 makes
    ''' trataTr skip the altitude.
    ''' </summary>
    Dim TipoTrackA As Integer=0
    ''' <summary>
    ''' Name of the latest track header; trataTr appends points only to tracks whose name equals
    ''' this exactly.
    ''' </summary>
    Dim nombreTrackActivo As String
    Sub New(ByVal f As Form1)
        fr = f

    End Sub
    ''' <summary>
    ''' Returns at once while the port is open, which is how a download already running blocks a new
    ''' one; the worker closes the port when it gives up or finishes.
    ''' </summary>
    Public Sub DescarTracks()

        If fr.AxMSComm3.PortOpen = True Then
            Exit Sub
        End If

        ' The worker thread gets a Spanish culture with comma as decimal separator and dot as
        ' group separator, so culture-sensitive number formatting and parsing during the download
        ' follows that convention whatever the machine settings are.
        Dim ReglonalSettings As New Globalization.CultureInfo("es-ES", True)

        ReglonalSettings.NumberFormat.CurrencyDecimalSeparator = ","
        ReglonalSettings.NumberFormat.CurrencyGroupSeparator = "."
        ReglonalSettings.NumberFormat.NumberDecimalSeparator = ","
        ReglonalSettings.NumberFormat.NumberGroupSeparator = "."
        ReglonalSettings.NumberFormat.PercentDecimalSeparator = ","
        ReglonalSettings.NumberFormat.PercentGroupSeparator = "."


        Dim lt As New Thread(New ThreadStart(AddressOf DescargTr))

        lt.CurrentCulture = ReglonalSettings
        lt.Priority = System.Threading.ThreadPriority.Lowest
        ' The port is opened here, before the worker starts, so a second call sees it as busy.
        fr.AxMSComm3.CommPort = ConfTotalSingleton.GetInstance.puerto
        fr.AxMSComm3.PortOpen = True
        lt.Start()


    End Sub
    ''' <summary>
    ''' Runs on the worker thread. Each stage sends bytes through Output, then loops: append
    ''' everything in the input buffer, pump messages, sleep 70 ms, split on byte 16 and test how
    ''' many pieces have arrived. When contaF passes 10, the download ends with a message and a
    ''' closed port.
    ''' </summary>
    Private Sub DescargTr()
        Dim trm As ConfTotalSingleton = Conftotalsingleton.GetInstance()
        Dim strParam As String
        Dim fin As Boolean
        ' MSComm settings string: configured baud rate, no parity, 8 data bits, 1 stop bit.
        strParam = trm.Velocidad & ",n,8,1"
        fr.AxMSComm3.Settings = strParam

        fr.AxMSComm3.RTSEnable = True
        fr.AxMSComm3.DTREnable = True
        ' InputLen 0 makes each read of Input return the whole receive buffer, so strbF
        ' accumulates every byte received.
        fr.AxMSComm3.InputLen = 0
        Dim strbF As String = ""
        'mandamos el comando a3f encabezado 10,0,249,15,1,10,10,242,10,2,20,62,10,3
        fr.AxMSComm3.Output = "" & Chr((16)) & Chr(&HFE) & Chr(0) & Chr(2) & Chr(16) & Chr(3)

        strbF = strbF & fr.AxMSComm3.Input

        'esperamos a tener toda la informacio


        'esperamos a tener toda la informacio
        fin = False

        Dim c1 As String = Chr(16) & Chr(3)
        Dim contaF As Integer = 0

        While fin = False
            strbF = strbF & fr.AxMSComm3.Input
            Application.DoEvents()
            Sleep(70)


            ' CChar keeps only the first character of c1, so the split is on every byte 16, not on
            ' the 16-3 pair; five pieces means at least four such bytes have arrived.
            Dim arrF() As String = strbF.Split(CChar(c1))

            If arrF.Length >= 5 Then
                fin = True
            End If
            contaF += 1
            If (contaF > 10) Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)

                fr.AxMSComm3.PortOpen = False

                Exit Sub
            End If
        End While
        'leemos el a3f 5
        contaF = 0
        fr.AxMSComm3.Output = "" & Chr(255) & Chr(0) & Chr(249) & Chr(16) & Chr(3)
        fin = False

        ' The buffer is cleared so the scan below only sees the reply to the packet just sent.
        strbF = ""
        Dim i As Integer
        Dim j As Integer

        While fin = False
            strbF = strbF & fr.AxMSComm3.Input
            Application.DoEvents()
            Sleep(70)
            Dim arrF() As String = strbF.Split(CChar(c1))

            If arrF.Length > 2 Then
                ' Scans for byte 68 and reads the next two bytes as a little-endian number;
                ' stopping at Length-3 keeps i+2 inside the string. For example, 68, 45, 1 gives
                ' 1*256+45 = 301, which is kept. Later matches overwrite earlier ones.
                For i = 0 To strbF.Length - 3

                    If Asc(strbF.Chars(i)) = 68 Then

                        j = Asc(strbF.Chars(i + 2)) * 256 + Asc(strbF.Chars(i + 1))

                        If j > 299 And j < 305 Then
                            TipoTrackA = j
                        End If

                    End If

                Next
                fin = True
            End If
            contaF += 1
            If (contaF > 10) Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)

                fr.AxMSComm3.PortOpen = False

                Exit Sub
            End If

        End While

        'mandamos el a402
        fr.AxMSComm3.Output = "" & Chr((&HFD)) & Chr(0) & Chr(&HFB) & Chr(16) & Chr(3)
        fr.AxMSComm3.Output = "" & Chr(238) & Chr(16) & Chr(3)
        fin = False
        strbF = ""

        contaF = 0
        'esperamos a tener toda la informacion
        While fin = False
            strbF = strbF & fr.AxMSComm3.Input
            Application.DoEvents()
            Sleep(70)
            Dim arrF() As String = strbF.Split(CChar(c1))

            ' This stage needs four pieces before moving on.
            If arrF.Length > 3 Then

                fin = True

            End If
            contaF += 1
            If (contaF > 10) Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)

                fr.AxMSComm3.PortOpen = False

                Exit Sub
            End If


        End While

        fr.AxMSComm3.Output = "" & Chr(221) & Chr(16) & Chr(3)
        fin = False
        strbF = ""


        While fin = False
            strbF = strbF & fr.AxMSComm3.Input
            Application.DoEvents()
            Sleep(70)
            Dim arrF() As String = strbF.Split(CChar(c1))

            ' arrF(0) holds whatever preceded the first byte 16, so arrF(1) starts with the first
            ' byte after it; 99 marks a track header.
            If arrF.Length > 2 Then


                If Asc(arrF(1).Chars(0)) = 99 Then
                    'si metemos vuelta directamente

                    Try

                        Dim vbj As Integer = 0
                        Dim cbv As Boolean = True
                        ' Rejoins a payload that contained a doubled byte 16. Splitting
                        ' 16,99,a,16,16,b,16,3 gives "", 99a, "", b, 3. The empty piece is not one
                        ' character long, so b is appended back after two 16s, and the
                        ' one-character piece 3 then ends the loop.
                        While cbv = True
                            If arrF(vbj + 2).Length = 1 Then
                                cbv = False
                            Else
                                arrF(1) &= Chr(&H10) & Chr(&H10) & arrF(vbj + 3)
                                vbj += 2
                            End If
                        End While
                        For i = 0 To Form1.TodasCarpTr.Count - 1
                            Dim car As CarpetasTr = CType(Form1.TodasCarpTr.Item(i), CarpetasTr)

                            If (car.Nombre.Equals("Zallalia")) Then

                                car.lostr.Add(New LosTracks(trataNb(arrF(1))))
                                nombreTrackActivo = trataNb(arrF(1))

                            End If
                        Next
                        strbF = ""
                    Catch ex As IndexOutOfRangeException

                        For i = 0 To Form1.TodasCarpTr.Count - 1
                            Dim car As CarpetasTr = CType(Form1.TodasCarpTr.Item(i), CarpetasTr)

                            If (car.Nombre.Equals("Zallalia")) Then

                                car.lostr.Add(New LosTracks(trataNb(arrF(1))))
                                nombreTrackActivo = trataNb(arrF(1))

                            End If
                        Next
                        strbF = ""

                    End Try

                End If
                fin = True
            End If
            contaF += 1
            If (contaF > 10) Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)

                fr.AxMSComm3.PortOpen = False

                Exit Sub
            End If
        End While
        'mandamos el a210 para los tracks
        contaF = 0
        ' Requests the track data; this loop handles headers, points and the end packet until byte
        ' 12 arrives.
        fr.AxMSComm3.Output = "" & Chr(213) & Chr(16) & Chr(3)
        fin = False
        strbF = ""


        While fin = False
            strbF = strbF & fr.AxMSComm3.Input
            Application.DoEvents()
            Sleep(70)
            Dim arrF() As String = strbF.Split(CChar(c1))

            If arrF.Length > 2 Then
                ' Any poll showing three pieces resets the counter, so the limit counts only the
                ' polls since the last one that held at least three pieces.
                contaF = 0

                ' Byte 12 ends the download: a final reply is sent and the notifier is shown, and
                ' the port is closed after the loop.
                If Asc(arrF(1).Chars(0)) = 12 Then
                    fr.StatusBarPanel1.Text = "Fin de la descarga los tracks "
                    fin = True

                    fr.AxMSComm3.Output = "" & Chr(&HEC) & Chr(16) & Chr(3)

                    ' The notifier is set up through its own Invoke rather than directly from this
                    ' worker thread.
                    taskbarNotifier1.Invoke(New ChangeLabelDelegate(AddressOf Saca_Notificador))
                ElseIf Asc(arrF(1).Chars(0)) = 99 Then

                    ' Another track header: it is recorded as in the stage above, then answered
                    ' with 0x95 and the buffer cleared.
                    Try
                        Dim vbj As Integer = 0
                        Dim cbv As Boolean = True
                        While cbv = True
                            If arrF(vbj + 2).Length = 1 Then
                                cbv = False
                            Else
                                arrF(1) &= Chr(&H10) & Chr(&H10) & arrF(vbj + 3)
                                vbj += 2
                            End If
                        End While


                        For i = 0 To Form1.TodasCarpTr.Count - 1
                            Dim car As CarpetasTr = CType(Form1.TodasCarpTr.Item(i), CarpetasTr)
                            If (car.Nombre.Equals("Zallalia")) Then

                                car.lostr.Add(New LosTracks(trataNb(arrF(1))))
                                nombreTrackActivo = trataNb(arrF(1))

                            End If
                        Next
                        strbF = ""
                        fr.AxMSComm3.Output = "" & Chr(&H95) & Chr(16) & Chr(3)

                    Catch ex As IndexOutOfRangeException
                        For i = 0 To Form1.TodasCarpTr.Count - 1
                            Dim car As CarpetasTr = CType(Form1.TodasCarpTr.Item(i), CarpetasTr)
                            If (car.Nombre.Equals("Zallalia")) Then

                                car.lostr.Add(New LosTracks(trataNb(arrF(1))))
                                nombreTrackActivo = trataNb(arrF(1))


                            End If
                        Next
                        strbF = ""
                        fr.AxMSComm3.Output = "" & Chr(&H95) & Chr(16) & Chr(3)
                    End Try

                ElseIf Asc(arrF(1).Chars(0)) = 34 Then

                    ' Byte 34 marks a track point; it is rejoined the same way, decoded by trataTr
                    ' into the active track, then answered with 0x95.
                    Try

                        Dim vbj As Integer = 0
                        Dim cbv As Boolean = True
                        While cbv = True
                            If arrF(vbj + 2).Length = 1 Then
                                cbv = False
                            Else
                                arrF(1) &= Chr(&H10) & Chr(&H10) & arrF(vbj + 3)
                                vbj += 2
                            End If
                        End While
                        trataTr(arrF(1))
                        fr.AxMSComm3.Output = "" & Chr(&H95) & Chr(16) & Chr(3)
                        strbF = ""
                    Catch ex As IndexOutOfRangeException
                        ' If rejoining ran out of pieces, the point is still decoded from what was
                        ' joined. Continue While skips the counter increment and keeps strbF, so
                        ' polling goes on for the rest of the packet.
                        Try
                            trataTr(arrF(1))
                        Catch corto As IndexOutOfRangeException
                            ' A packet still arriving waits for its end; one that has ended
                            ' short is skipped.
                            If Not strbF.EndsWith(Chr(16) & Chr(3)) Then Continue While
                        End Try
                        fr.AxMSComm3.Output = "" & Chr(&H95) & Chr(16) & Chr(3)
                        strbF = ""
                    End Try

                End If

            End If
            contaF += 1
            If (contaF > 10) Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)

                fr.AxMSComm3.PortOpen = False

                Exit Sub
            End If
        End While
        fr.AxMSComm3.PortOpen = False
    End Sub

    ''' <summary>
    ''' Drops the first four and the last two characters; for a 10-character packet the result is
    ''' characters 4 to 7. A string shorter than 7 characters gives no characters, and re stays
    ''' Nothing.
    ''' </summary>
    Private Function trataNb(ByVal frase As String) As String
        Dim re As String
        Dim suma As Integer = 0
        For i As Integer = 4 To frase.Length - 3
            re += CStr(frase.Chars(i))

        Next


        Return re
    End Function

    ''' <summary>
    ''' frase is a rejoined point packet whose payload starts at index 2: four latitude bytes, four
    ''' longitude bytes, four time bytes and four altitude bytes. Each 0x10 byte is followed by a
    ''' second 0x10 in frase, so suma counts them and shifts every later offset by one. For example,
    ''' if the second latitude byte is 0x10, it is read at index 3, suma becomes 1 and the third
    ''' byte is read at index 5 instead of 4.
    ''' </summary>
    Private Sub trataTr(ByVal frase As String)

        Dim suma As Integer = 0
        Dim snbr(4), suma2(4) As Integer
        Dim alti As Double

        snbr(0) = Asc(frase.Chars(2))
        If snbr(0) = &H10 Then
            suma += 1
        End If
        snbr(1) = Asc(frase.Chars(3 + suma))
        If snbr(1) = &H10 Then
            suma += 1
        End If
        snbr(2) = Asc(frase.Chars(4 + suma))
        If snbr(2) = &H10 Then
            suma += 1
        End If
        snbr(3) = Asc(frase.Chars(5 + suma))
        If snbr(3) = &H10 Then
            suma += 1
        End If
        Dim latitud As Double = CuentasGarmin.SacaLatitud(snbr)

        'longitud
        suma2(0) = Asc(frase.Chars(6 + suma))
        If suma2(0) = &H10 Then
            suma += 1
        End If
        suma2(1) = Asc(frase.Chars(7 + suma))
        If suma2(1) = &H10 Then
            suma += 1
        End If
        suma2(2) = Asc(frase.Chars(8 + suma))
        If suma2(2) = &H10 Then
            suma += 1
        End If
        suma2(3) = Asc(frase.Chars(9 + suma))
        If suma2(3) = &H10 Then
            suma += 1
        End If
        Dim longitud As Double = CuentasGarmin.SacaLongitud(suma2)
        ' The time (bytes 10 to 13) is not read, but an escaped 0x10 in it moves the altitude too.
        For t As Integer = 10 To 13
            If Asc(frase.Chars(t + suma)) = &H10 Then suma += 1
        Next

        'altura
        Dim sbit(4) As Integer
        ' With TipoTrackA equal to 300 the altitude bytes are not read and alti keeps its default
        ' of 0; a failing SacaAltura also gives 0.
        If TipoTrackA <> 300 Then


            sbit(0) = Asc(frase.Chars(14 + suma))
            If sbit(0) = &H10 Then
                suma += 1
            End If
            sbit(1) = Asc(frase.Chars(15 + suma))
            If sbit(1) = &H10 Then
                suma += 1
            End If
            sbit(2) = Asc(frase.Chars(16 + suma))
            If sbit(2) = &H10 Then
                suma += 1
            End If
            sbit(3) = Asc(frase.Chars(17 + suma))
            If sbit(3) = &H10 Then
                suma += 1
            End If
            Try

                alti = CuentasGarmin.SacaAltura(sbit)
            Catch ex As Exception
                alti = 0
            End Try

        End If

        Dim trkp As New Track()
        trkp.Altura = alti
        trkp.Latitud = latitud
        trkp.Longitud = longitud
        ' Each point is tagged with the datum named here before going to desgeoTRACKS, and the
        ' track it returns is the one stored.
        trkp.Datum = New vitacora.datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
        trkp = fr.desgeoTRACKS(trkp, False)
        ' The point goes to every track named nombreTrackActivo in every "Zallalia" folder, and
        ' the status bar shows that track's new point count.
        For i As Integer = 0 To Form1.TodasCarpTr.Count - 1
            Dim car As CarpetasTr = CType(Form1.TodasCarpTr.Item(i), CarpetasTr)
            If (car.Nombre.Equals("Zallalia")) Then
                For j As Integer = 0 To car.lostr.Count - 1
                    Dim tr As LosTracks = CType(car.lostr.Item(j), LosTracks)
                    If tr.Nombre.Equals(nombreTrackActivo) Then
                        tr.ListaTrack.Add(trkp)
                        fr.StatusBarPanel1.Text = "Descargando punto de track numero " & CStr(tr.ListaTrack.Count) & " del track " & nombreTrackActivo

                    End If
                Next
            End If
        Next

    End Sub
    ''' <summary>
    ''' Signature used to call Saca_Notificador through taskbarNotifier1.Invoke from the worker.
    ''' </summary>
    Public Delegate Sub ChangeLabelDelegate()


    ''' <summary>
    ''' Declared WithEvents so the notifier's close and text clicks reach the two handlers below.
    ''' </summary>
    Private WithEvents taskbarNotifier1 As New NotificacionMsn()

    ''' <summary>
    ''' Casts the sender and compares it with the field; nothing is done in either case.
    ''' </summary>
    Private Sub Notifier_CloseButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles taskbarNotifier1.CloseButtonClick
        ' Close clicked
        Dim notifier As NotificacionMsn = CType(sender, NotificacionMsn)

        If notifier.Equals(taskbarNotifier1) Then
        End If
    End Sub
    Private Sub Saca_Notificador()
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' The background image is an embedded resource. The close image uses the Bitmap(Type,
        ' String) constructor, which looks up "close.bmp" among resources scoped to this class's
        ' namespace. The color 255,0,255 is passed with both images.
        taskbarNotifier1.SetBackgroundBitmap(New Bitmap(assembly.GetManifestResourceStream("_20031110.zallalia_msn.gif")), Color.FromArgb(255, 0, 255))
        taskbarNotifier1.SetCloseBitmap((New Bitmap(Me.GetType, "close.bmp")), Color.FromArgb(255, 0, 255), New Point(160, 8))
        taskbarNotifier1.TitleRectangle = New Rectangle(65, 20, 70, 25)
        taskbarNotifier1.TextRectangle = New Rectangle(25, 41, 133, 68)

        With taskbarNotifier1
            .CloseButtonClickEnabled = True
            .TitleClickEnabled = False
            ' Text clicks are enabled so that clicking the message raises TextClick, which opens
            ' the data viewer.
            .TextClickEnabled = True
            .DrawTextFocusRect = True
            .KeepVisibleOnMouseOver = True
            .ReShowOnMouseOver = False
            .Show(Application.ProductName, "Fin de la descarga de los tracks", 400, 800, 400)
        End With
    End Sub
    ''' <summary>
    ''' Opens a new VisorDatosTr on the owning form each time the notifier's text is clicked.
    ''' </summary>
    Private Sub Notifier_TextClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles taskbarNotifier1.TextClick
        Dim notifier As NotificacionMsn = CType(sender, NotificacionMsn)

        If notifier.Equals(taskbarNotifier1) Then
            Dim vist As New VisorDatosTr(fr)

            vist.Show()
        End If

    End Sub
End Class
