' Sends a list of track points to a Magellan GPS receiver over the Form1's serial port, one
' $PMGNTRK sentence per point. EnviaTr opens the port and starts EnviaTrk on a low-priority worker
' thread whose culture writes numbers with a decimal comma. EnviaTrk sends a HANDON command before
' the first point and then each point, waiting for a $PMGNCSM reply with that point's checksum
' before sending the next. It finishes with an END command, which needs its own acknowledgement. A
' missing reply closes the port and ends the transfer, while success updates the status bar and
' shows a taskbar notification.
Option Strict Off
Imports vitacora
Public Class EnviaTrMagellan
    ''' <summary>
    ''' Completion pop-up; WithEvents wires the Notifier_ handlers to it.
    ''' </summary>
    Private WithEvents taskbarNotifier1 As New NotificacionMsn
    Private fr As Form1
    Private str As String = Chr(16) + Chr(3) ' DLE + ETX
    ''' <summary>
    ''' Track points to send, as Track objects carrying Latitud, Longitud, Altura and Datum; the
    ''' caller fills this before EnviaTr.
    ''' </summary>
    Public LosTr As New ArrayList
    Public Sub New(ByVal f As Form1)
        MyBase.New()
        fr = f
    End Sub
    Public Sub EnviaTr()
        ' An open port means another transfer is using it. Refusing here keeps two workers from
        ' sharing AxMSComm3.
        If fr.AxMSComm3.PortOpen Then
            MsgBox("Puerto no disponible en estos momentos. ", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End If
        ' The Spanish culture makes doubles format with a comma, for example "7,25". The
        ' Replace(",", ".") calls in EnviaTrk then give the point the sentences use, regardless of
        ' the machine's culture.
        Dim ThreadRt As Threading.Thread = New Threading.Thread(AddressOf Me.EnviaTrk)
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
    ''' Worker body. It writes to fr.AxMSComm3 and sets fr.StatusBarPanel1.Text from this thread,
    ''' and both the timeout exits and the normal end close the port.
    ''' </summary>
    Private Sub EnviaTrk()
        Dim cnf As ConfTotalSingleton = ConfTotalSingleton.GetInstance

        Dim i As Integer
        Dim salida As String
        Dim estado As String
        Dim terminado As Boolean
        Dim timer As Integer = 0
        ' The configured speed, no parity, 8 data bits and 1 stop bit. InputLen 0 makes each Input
        ' read return everything buffered.
        estado = CStr(cnf.Velocidad) & ",n,8,1"
        fr.AxMSComm3.Settings = estado
        fr.AxMSComm3.RTSEnable = True
        fr.AxMSComm3.DTREnable = True
        fr.AxMSComm3.InputLen = 0

        salida = ""
        Dim j As Integer
        For i = 0 To Me.LosTr.Count - 1
            Dim str As String = ""
            Dim postrack As String
            ' HANDON is sent only once, before the first track point, not once per group.
            If i = 0 Then
                postrack = "$PMGNCMD,HANDON*70" + Chr(13) + Chr(10)
            End If
            Dim trackrecibido As Track = CType(Me.LosTr.Item(i), Track)
            Dim lat, lon, alt As Double
            Dim englon, enlat, Cadalt, checksum As String
            Dim estelote As Boolean
            Dim gr As Grados
            Dim gm As GM
            lat = trackrecibido.Latitud
            lon = trackrecibido.Longitud
            alt = trackrecibido.Altura

            Dim LDatum As Lista_datum = New vitacora.Lista_datum
            ' Points in another datum are converted to WGS 1984 through cartesian coordinates:
            ' geographic to cartesian, cambia_datum, then back to geographic. WGS 1984 points pass
            ' unchanged.
            If Not trackrecibido.Datum.nombre_datum.Equals("WGS 1984(Global Definition)") Then
                Dim geoex As New vitacora.geografica

                geoex.latitud = trackrecibido.Latitud
                geoex.longitud = trackrecibido.Longitud
                geoex.altura = trackrecibido.Altura
                geoex.Datum = trackrecibido.Datum
                Dim cartex As New vitacora.cartesiana
                cartex = geoex.dame_cartesiana

                cartex.Datum = trackrecibido.Datum
                cartex.cambia_datum(New datum("WGS 1984(Global Definition)", 0, 0, 0, 21))
                cartex.Datum = New datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
                geoex = cartex.dame_geografica
                geoex.Datum = New datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
                lat = geoex.latitud
                lon = geoex.longitud
                alt = geoex.altura
            End If

            gr = New Grados
            ' The hemisphere goes to estelote, and the absolute latitude goes through
            ' Grados.GetDM, whose grados and minutos fields are written out.
            If lat >= 0 Then
                gr.grados = lat
                estelote = True
            Else
                gr.grados = -lat
                estelote = False
            End If
            gm = New GM
            gm = gr.GetDM
            str = str + "$PMGNTRK,"
            ' Two-digit latitude degrees: a latitude of 8.2 gets one leading 0, and 42.1 gets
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
            ' The minutes field is forced to six characters. For example, 7.25 becomes "07.25" and
            ' then "07.250", and 12.3456 is cut to "12.345". Zero minutes is written as "00.000".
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

            ' Three-digit longitude degrees: 3 gets "00", 77 gets "0", and 150 gets nothing.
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
            ' Altitude is forced to seven characters: 56.75 is left-padded to "0056.75", and
            ' 2345.6789 is cut to "2345.67".
            Cadalt = alt.ToString.Replace(",", ".")

            If Cadalt.Length > 7 Then
                Cadalt = Cadalt.Substring(0, 7)
            ElseIf Cadalt.Length < 7 Then
                While Cadalt.Length < 7
                    Cadalt = "0" + Cadalt
                End While
            End If
            ' The point ends with the unit M, an empty field and "A". The checksum covers
            ' everything after the $ up to here.
            str = str + Cadalt + ",M,,A"
            checksum = GetChecksum(str)
            str = str + "*" + checksum + Chr(13) + Chr(10)
            If i = 0 Then
                fr.AxMSComm3.Output = postrack
            End If
            fr.AxMSComm3.Output = str
            salida = ""
            ' The status text shows the original coordinates, before any datum conversion.
            fr.StatusBarPanel1.Text = "Envío de punto de track con latitud :" + CStr(trackrecibido.Latitud) + " y longitud: " + CStr(trackrecibido.Longitud)
            terminado = False
            ' auxi counts polls; after 11 without a match the worker ends without sending END.
            Dim auxi As Integer = 0
            While terminado = False
                ' Replies since this point was sent build up in salida and are split on line feeds.
                ' A point counts as delivered once a line starts with "$PMGNCSM," followed by that
                ' point's checksum.
                salida = salida + fr.AxMSComm3.Input
                Application.DoEvents()
                System.Threading.Thread.Sleep(70)

                Dim recibiendo() As String = salida.Split(Chr(10))

                For j = 0 To recibiendo.Length - 1
                    ' Only lines longer than 10 characters are compared, which is the length of
                    ' the prefix built from a two-digit checksum. Unlike the route upload, no
                    ' trailing carriage return is required.
                    If recibiendo(j).Length > 10 Then
                        Dim cadenaverdad As String = "$PMGNCSM," + checksum
                        If recibiendo(j).Substring(0, cadenaverdad.Length).Equals(cadenaverdad) Then
                            terminado = True
                        End If
                    End If
                Next
                auxi = auxi + 1
                If auxi > 10 Then
                    fr.AxMSComm3.PortOpen = False
                    MsgBox("Error en el envio de información a su receptor GPS, compruebe los parámetros de conexión", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Application.ProductName)
                    Exit Sub
                End If
            End While

        Next

        ' END carries the fixed checksum 3D, so its acknowledgement starts "$PMGNCSM,3D", just as
        ' point replies embed each point's checksum. The whole fixed reply below is matched, so a
        ' line must exceed 13 characters.
        fr.AxMSComm3.Output = "$PMGNCMD,END*3D" + Chr(13) + Chr(10)
        terminado = False
        timer = 0
        salida = ""
        ' This wait gives up after 11 polls, like the wait for each point.
        While terminado = False
            salida = salida + fr.AxMSComm3.Input
            Application.DoEvents()
            System.Threading.Thread.Sleep(70)

            Dim recibiendo() As String = salida.Split(Chr(10))

            For j = 0 To recibiendo.Length - 1
                If recibiendo(j).Length > 13 Then
                    Dim cadenaverdad As String = "$PMGNCSM,3D*12"
                    If recibiendo(j).Substring(0, cadenaverdad.Length).Equals(cadenaverdad) Then
                        terminado = True
                    End If
                End If
            Next
            timer = timer + 1
            If terminado = False And timer > 10 Then
                fr.AxMSComm3.PortOpen = False
                MsgBox("Error en el envio de información a su receptor GPS, compruebe los parámetros de conexión", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Application.ProductName)
                Exit Sub
            End If
        End While
        ' The second status text below replaces this one straight away, once the port is closed.
        fr.StatusBarPanel1.Text = "Envío terminado de los puntos de track"


        fr.AxMSComm3.PortOpen = False
        fr.StatusBarPanel1.Text = "Fin del envio de los Tracks"
        ' Reached only after END is acknowledged; Invoke runs Saca_Notificador on the notifier's
        ' thread.
        taskbarNotifier1.Invoke(New ChangeLabelDelegate(AddressOf Saca_Notificador))
    End Sub
    Public Delegate Sub ChangeLabelDelegate()
    ''' <summary>
    ''' XOR of every character after a leading $, written as two upper-case hex digits. For "$AC",
    ''' 41h XOR 43h is 2, returned as "02". Character codes fit in a byte, so the result never
    ''' exceeds two digits.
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
        ' Both bitmaps are loaded from embedded resources and each is passed with magenta. The
        ' rectangles place the title and the text on the background.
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
            .Show(Application.ProductName, "Fin del envío de los Tracks", 400, 800, 400)
        End With
    End Sub

    Private Sub Notifier_TitleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles taskbarNotifier1.TitleClick
        Dim tn1 As NotificacionMsn = CType(sender, NotificacionMsn)
        If tn1.Equals(taskbarNotifier1) Then
            ' A title click hands a fixed web address to xdg-open.
            System.Diagnostics.Process.Start("xdg-open", "http://www.vendor.example")
        End If

    End Sub

    Private Sub Notifier_TextClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles taskbarNotifier1.TextClick

    End Sub


End Class
