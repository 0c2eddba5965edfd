' Sends routes to a Magellan GPS receiver over the serial port of the Form1 passed in, as
' NMEA-style sentences. EnviaRt opens the port, unless it is already open, and starts EnviaRtas on
' a low-priority worker thread whose culture writes numbers with a decimal comma. EnviaRtas first
' uploads every waypoint of every route in LasRt as $PMGNWPL sentences. It then asks the user for
' a value for each route through a dialog and sends that route as $PMGNRTE sentences. Each
' sentence must be answered by a $PMGNCSM line carrying its checksum before the next one goes out,
' and a missing reply closes the port and stops the transfer.
Option Strict Off
Imports vitacora
Public Class EnviaRtMagellan
    ''' <summary>
    ''' Completion pop-up shown by Saca_Notificador; WithEvents lets the Notifier_ handlers below
    ''' receive its clicks.
    ''' </summary>
    Private WithEvents taskbarNotifier1 As New NotificacionMsn
    ''' <summary>
    ''' Owning form; it supplies the AxMSComm3 serial control used for all traffic and the status
    ''' bar that is updated at the end.
    ''' </summary>
    Private fr As Form1
    Private TipoWp As Integer = 0 ' 0 ->completo
    ' 1-> resumido
    Private str As String = Chr(16) + Chr(3) ' DLE + ETX
    ''' <summary>
    ''' Routes to send, as LasRutas objects whose ListaRutas holds Waypoint items; callers fill it
    ''' before EnviaRt, and the worker only reads it.
    ''' </summary>
    Public LasRt As New ArrayList
    ''' <summary>
    ''' Text placed in the fifth field of every $PMGNRTE sentence of a route. It is read after that
    ''' route's dialog closes, and the dialog is given this object, so it can set the field.
    ''' </summary>
    Public valordevuelto As String
    Public Sub New(ByVal f As Form1)
        MyBase.New()
        fr = f
    End Sub
    Public Sub EnviaRt()
        ' An already open port is taken as a transfer in progress, so the call returns after a
        ' message and no thread starts.
        If fr.AxMSComm3.PortOpen Then
            MsgBox("Puerto no disponible en estos momentos. ", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End If
        Dim ThreadRt As Threading.Thread = New Threading.Thread(AddressOf Me.EnviaRtas)
        ' The worker gets a Spanish culture with comma decimals, so doubles format as, say,
        ' "7,25". The Replace(",", ".") calls in EnviaRtas then give the point the sentences need,
        ' whatever the machine's own culture is.
        Dim cultureinforeverse As Globalization.CultureInfo
        cultureinforeverse = New Globalization.CultureInfo("es-ES", True)
        cultureinforeverse.NumberFormat.CurrencyDecimalSeparator = ","
        cultureinforeverse.NumberFormat.CurrencyGroupSeparator = "."
        cultureinforeverse.NumberFormat.NumberDecimalSeparator = ","
        cultureinforeverse.NumberFormat.NumberGroupSeparator = "."
        cultureinforeverse.NumberFormat.PercentDecimalSeparator = ","
        cultureinforeverse.NumberFormat.PercentGroupSeparator = "."
        ThreadRt.CurrentCulture = cultureinforeverse
        ThreadRt.Priority = System.Threading.ThreadPriority.Lowest
        ' The port is opened here, before the worker starts, so a second call sees it as busy.
        fr.AxMSComm3.CommPort = ConfTotalSingleton.GetInstance.puerto
        fr.AxMSComm3.PortOpen = True
        ThreadRt.Start()

    End Sub
    ''' <summary>
    ''' Worker body, polling fr.AxMSComm3 directly. Both the timeout exits and the normal end close
    ''' the port, so a later EnviaRt call can start again.
    ''' </summary>
    Private Sub EnviaRtas()
        Dim cnf As ConfTotalSingleton = ConfTotalSingleton.GetInstance

        Dim i As Integer
        Dim salida As String
        Dim estado As String
        Dim nparte As Integer
        Dim terminado As Boolean
        Dim timer As Integer = 0
        ' The configured speed, no parity, 8 data bits and 1 stop bit, for example "4800,n,8,1".
        estado = CStr(cnf.Velocidad) & ",n,8,1"
        fr.AxMSComm3.Settings = estado
        fr.AxMSComm3.RTSEnable = True
        fr.AxMSComm3.DTREnable = True
        ' InputLen 0 makes each Input read return everything buffered, which the wait loops append
        ' to salida.
        fr.AxMSComm3.InputLen = 0

        salida = ""
        nparte = 0
        For i = 0 To Me.LasRt.Count - 1
            Dim rt As LasRutas = CType(LasRt.Item(i), LasRutas)

            Dim listaw As ArrayList = rt.ListaRutas
            Dim j As Integer
            For j = 0 To listaw.Count - 1
                Dim str As String = ""
                Dim textowp As String
                ' HANDON goes out just before the first waypoint of each route, so it is repeated
                ' once per route; textowp is only assigned and sent when j is 0.
                If j = 0 Then
                    textowp = "$PMGNCMD,HANDON*70" + Chr(13) + Chr(10)
                End If
                Dim pwaypoint As Waypoint = CType(listaw.Item(j), Waypoint)
                Dim lat, lon, alt As Double
                Dim englon, enlat, Cadalt, checksum As String
                Dim estelote As Boolean
                Dim gr As Grados
                Dim gm As GM
                lat = pwaypoint.Latitud
                lon = pwaypoint.Longitud
                alt = pwaypoint.Altura

                Dim LDatum As Lista_datum = New vitacora.Lista_datum
                ' Coordinates in any other datum are converted to WGS 1984 by way of cartesian
                ' form: geographic to cartesian, cambia_datum to the WGS datum, then back to
                ' geographic. Points already in WGS 1984 pass unchanged.
                If Not pwaypoint.Datum.nombre_datum.Equals("WGS 1984(Global Definition)") Then
                    Dim geoex As New vitacora.geografica

                    geoex.latitud = pwaypoint.Latitud
                    geoex.longitud = pwaypoint.Longitud
                    geoex.altura = pwaypoint.Altura
                    geoex.Datum = pwaypoint.Datum
                    Dim cartex As New vitacora.cartesiana
                    cartex = geoex.dame_cartesiana

                    cartex.Datum = pwaypoint.Datum
                    cartex.cambia_datum(New datum("WGS 1984(Global Definition)", 0, 0, 0, 21))
                    cartex.Datum = New datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
                    geoex = cartex.dame_geografica
                    geoex.Datum = New datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
                    lat = geoex.latitud
                    lon = geoex.longitud
                    alt = geoex.altura
                End If

                ' The hemisphere is kept in estelote, and the absolute value goes through
                ' Grados.GetDM, whose grados and minutos fields are written out.
                gr = New Grados
                If lat >= 0 Then
                    gr.grados = lat
                    estelote = True
                Else
                    gr.grados = -lat
                    estelote = False
                End If
                gm = New GM
                gm = gr.GetDM
                str = str + "$PMGNWPL,"
                ' Two-digit latitude degrees: a latitude of 5.5 gets one leading 0, and 42.1 gets
                ' none.
                If lat < 10 And lat > -10 Then
                    str = str + "0"
                End If
                str = str + CStr(gm.grados)
                If gm.minutos = 0 Then
                    enlat = "00.000"
                Else
                    If gm.minutos < 10 Then

                        enlat = "0" + gm.minutos.ToString.Replace(",", ".")
                    Else

                        enlat = gm.minutos.ToString.ToString.Replace(",", ".")
                    End If
                End If
                ' Whole minutes get their point before the zeros: 30 gives "30.000".
                If enlat.IndexOf(".") < 0 Then enlat &= "."
                ' The minutes field is forced to six characters: 3.5 becomes "03.5" and then
                ' "03.500", and 45.12345 is cut to "45.123".
                If enlat.Length < 6 Then
                    While enlat.Length < 6
                        enlat = enlat + "0"
                    End While
                ElseIf enlat.Length > 6 Then
                    enlat = enlat.Substring(0, 6)
                End If
                str = str + enlat + ","
                If estelote Then
                    str = str + "N" + ","
                Else
                    str = str + "S" + ","
                End If
                If lon >= 0 Then
                    gr.grados = lon
                    estelote = True
                Else
                    gr.grados = -lon
                    estelote = False
                End If
                gm = gr.GetDM

                ' Three-digit longitude degrees: below 10 in absolute value gets "00", below 100
                ' gets "0", and 120 gets nothing.
                If lon < 10 And lon > -10 Then
                    str = str + "00"
                ElseIf lon < 100 And lon > -100 Then
                    str = str + "0"
                End If
                str = str + CStr(gm.grados)
                If gm.minutos = 0 Then
                    enlat = "00.000"
                Else
                    If gm.minutos < 10 Then

                        enlat = "0" + gm.minutos.ToString.Replace(",", ".")
                    Else

                        enlat = gm.minutos.ToString.ToString.Replace(",", ".")
                    End If
                End If
                ' Whole minutes get their point before the zeros: 30 gives "30.000".
                If enlat.IndexOf(".") < 0 Then enlat &= "."
                If enlat.Length < 6 Then
                    While enlat.Length < 6
                        enlat = enlat + "0"
                    End While
                ElseIf enlat.Length > 6 Then
                    enlat = enlat.Substring(0, 6)
                End If
                str = str + enlat + ","
                If estelote Then
                    str = str + "E" + ","
                Else
                    str = str + "W" + ","
                End If
                ' Altitude is forced to seven characters: 123.4 is left-padded to "00123.4", and
                ' 1234.5678 is cut to "1234.56".
                Cadalt = alt.ToString.Replace(",", ".")

                If Cadalt.Length > 7 Then
                    Cadalt = Cadalt.Substring(0, 7)
                ElseIf Cadalt.Length < 7 Then
                    While Cadalt.Length < 7
                        Cadalt = "0" + Cadalt
                    End While
                End If

                ' Name and description are copied in as they are, followed by a fixed "a" field.
                ' The checksum covers everything after the $ up to that point.
                str = str + Cadalt + ",M," + pwaypoint.Nombre + "," + pwaypoint.Descripcion + ",a"
                checksum = GetChecksum(str)
                str = str + "*" + checksum + Chr(13) + Chr(10)
                If j = 0 Then
                    fr.AxMSComm3.Output = textowp
                End If
                fr.AxMSComm3.Output = str
                salida = ""
                terminado = False
                ' auxi counts polls; after 11 polls of about 70 ms without a matching reply, the
                ' transfer is abandoned.
                Dim auxi As Integer = 0
                While terminado = False
                    salida = salida + fr.AxMSComm3.Input
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(70)

                    ' salida is cleared before each waypoint's wait, so these lines include only
                    ' replies received since this waypoint was sent.
                    Dim Mensajes() As String = salida.Split(Chr(10))

                    ' A reply counts only if it is longer than 10 characters, ends in a carriage
                    ' return (lines are split on line feed) and starts with "$PMGNCSM," plus this
                    ' sentence's checksum. For a checksum of "4A" the prefix is "$PMGNCSM,4A".
                    For nparte = 0 To Mensajes.Length - 1
                        If Mensajes(nparte).Length > 10 Then
                            If Mensajes(nparte)(Mensajes(nparte).Length - 1) = Chr(13) Then
                                Dim cadenaverdad As String = "$PMGNCSM," + checksum
                                If Mensajes(nparte).Substring(0, cadenaverdad.Length).Equals(cadenaverdad) Then

                                    terminado = True
                                End If
                            End If
                        End If
                    Next
                    auxi = auxi + 1
                    ' On timeout the worker ends without sending any route sentence, status text
                    ' or notification.
                    If auxi > 10 Then
                        fr.AxMSComm3.PortOpen = False
                        MsgBox("Error en el envio de información a su receptor GPS, compruebe los parámetros de conexión", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                End While

            Next
        Next


        For i = 0 To Me.LasRt.Count - 1
            Dim rt As LasRutas = CType(LasRt.Item(i), LasRutas)

            Dim listaw As ArrayList = rt.ListaRutas
            Dim num19 As Integer

            Dim pr As New VEscogeRtMagellan("Escoja posicion de envío de ruta " + rt.Nombre + " para su receptor Magellan ", Me)
            ' fr.Invoke runs MuestraDialogo on the UI thread and returns only when the modal
            ' dialog closes, so valordevuelto is read after the user's choice.
            fr.Invoke(New MuestraDialogoDelegate(AddressOf MuestraDialogo), New Object() {pr})
            ' Each sentence carries two waypoint names, so 5 waypoints give (5 + 1) \ 2 = 3
            ' sentences; an empty route gives 0 and sends nothing.
            num19 = (listaw.Count + 1) \ 2

            Dim num20 As Integer = 0
            While num20 < num19
                ' The fields are the sentence count, this sentence's number counting from 1, the
                ' letter c, valordevuelto, and then the names.
                Dim str As String = "$PMGNRTE," + CStr(num19) + "," + CStr(num20 + 1) + ",c," + valordevuelto + ","
                Dim what2 As Integer = num20 * 2
                Dim w As Waypoint = CType(listaw.Item(what2), Waypoint)
                str = str + w.Nombre
                ' For an odd count the last sentence reads past the end: with 5 waypoints,
                ' sentence 3 reads index 4, and index 5 throws. The empty Catch absorbs that, so
                ' the sentence goes out with one name.
                Try
                    Dim w2 As Waypoint = CType(listaw.Item(what2 + 1), Waypoint)
                    str = str + "," + w2.Nombre
                Catch exo As System.Exception

                End Try

                Dim checksum2 As String = GetChecksum(str)

                str = str + "*" + checksum2 + Chr(13) + Chr(10)

                fr.AxMSComm3.Output = str
                Dim terminadort As Boolean
                ' The same reply wait as for waypoints, with timer reset for each sentence.
                salida = ""
                timer = 0
                terminadort = False
                Dim nparte2 As Integer
                While terminadort = False
                    salida = salida + fr.AxMSComm3.Input
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(70)

                    Dim Mensajes() As String = salida.Split(Chr(10))

                    For nparte2 = 0 To Mensajes.Length - 1
                        If Mensajes(nparte2).Length > 10 Then
                            If Mensajes(nparte2)(Mensajes(nparte2).Length - 1) = Chr(13) Then
                                Dim cadenaverdad As String = "$PMGNCSM," + checksum2
                                If Mensajes(nparte2).Substring(0, cadenaverdad.Length).Equals(cadenaverdad) Then

                                    terminadort = True
                                End If
                            End If
                        End If
                    Next
                    timer = timer + 1
                    If timer > 10 Then
                        fr.AxMSComm3.PortOpen = False
                        MsgBox("Error en el envio de información a su receptor GPS, compruebe los parámetros de conexión", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Application.ProductName)
                        Exit Sub
                    End If
                End While
                num20 += 1
            End While

        Next
        ' Reached only after every sentence was acknowledged. The status bar and the notifier are
        ' updated through Invoke because this runs on the worker thread.
        fr.AxMSComm3.PortOpen = False
        fr.Invoke(New ChangeLabelDelegate(AddressOf PonFinEnvio))
        taskbarNotifier1.Invoke(New ChangeLabelDelegate(AddressOf Saca_Notificador))
    End Sub
    Public Delegate Sub ChangeLabelDelegate()
    Private Delegate Sub MuestraDialogoDelegate(ByVal pr As VEscogeRtMagellan)

    Private Sub MuestraDialogo(ByVal pr As VEscogeRtMagellan)
        pr.ShowDialog(fr)
    End Sub

    Private Sub PonFinEnvio()
        fr.StatusBarPanel1.Text = "Fin del envío de las Rutas"
    End Sub

    ''' <summary>
    ''' XOR of every character after an optional leading $, written as two upper-case hex digits.
    ''' For "$AB", 'A' (41h) XOR 'B' (42h) is 3, returned as "03". Callers always pass a sentence
    ''' starting "$PMGN", so there is at least one character to fold in.
    ''' </summary>
    Private Function GetChecksum(ByVal sInString As String) As String
        'Computes the checksum for a sentence of characters
        Dim i As Long
        Dim nCheckSum As Long
        Dim sHex As String
        'Standard NMEA 0183-1992 talker sentences start with $
        'Use the checksum only from the  talker characters
        If Mid$(sInString, 1, 1) = "$" Then
            sInString = Mid$(sInString, 2)
        End If
        nCheckSum = Asc(Mid$(sInString, 1, 1))
        For i = 2 To Len(sInString)
            nCheckSum = nCheckSum Xor Asc(Mid$(sInString, i, 1))
        Next i
        sHex = Hex$(nCheckSum)
        ' Character codes fit in a byte, so the XOR stays below 256 and this padding always yields
        ' two digits.
        If sHex.Length = 1 Then
            sHex = "0" + sHex
        End If
        GetChecksum = sHex
    End Function
    Private Sub Notifier_CloseButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles taskbarNotifier1.CloseButtonClick
        Dim tn1 As NotificacionMsn = CType(sender, NotificacionMsn)
        If tn1.Equals(taskbarNotifier1) Then
        End If

    End Sub

    Private Sub Saca_Notificador()
        ' Both bitmaps come from resources embedded in the assembly and are each passed with
        ' magenta. The two rectangles place the title and the text on the background.
        taskbarNotifier1.SetBackgroundBitmap(New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.zallalia_msn.gif")), Color.FromArgb(255, 0, 255))
        taskbarNotifier1.SetCloseBitmap(New Bitmap(Me.GetType(), "close.bmp"), Color.FromArgb(255, 0, 255), New Point(160, 8))
        taskbarNotifier1.TitleRectangle = New Rectangle(65, 20, 70, 25)
        taskbarNotifier1.TextRectangle = New Rectangle(25, 41, 133, 68)
        With taskbarNotifier1
            .CloseButtonClickEnabled = True
            .TitleClickEnabled = True
            .TextClickEnabled = True
            .DrawTextFocusRect = True
            .KeepVisibleOnMouseOver = True
            ' Re-show on mouse over
            .ReShowOnMouseOver = False
            .Show(Application.ProductName, "Fin del envío de las rutas", 400, 800, 400)
        End With
    End Sub

    Private Sub Notifier_TitleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles taskbarNotifier1.TitleClick
        Dim tn1 As NotificacionMsn = CType(sender, NotificacionMsn)
        If tn1.Equals(taskbarNotifier1) Then
            ' A title click hands a fixed web address to xdg-open, which opens it with the
            ' desktop's default handler.
            System.Diagnostics.Process.Start("xdg-open", "http://www.vendor.example")
        End If

    End Sub

    Private Sub Notifier_TextClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles taskbarNotifier1.TextClick

    End Sub
    Private Function pilla() As String

    End Function
End Class
