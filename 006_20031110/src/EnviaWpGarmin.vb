' Uploads a list of waypoints to a GPS receiver over the form's serial control on a low-priority
' background thread. EnviaWp starts EnviaWpt, which opens the port and runs three request-and-wait
' exchanges with the receiver; the second of these sets TipoWp from the reply. SubirWp then
' converts each waypoint to WGS 1984, builds one packet whose layout depends on TipoWp, and waits
' for a reply before the next. After a closing exchange it shows a notification window and closes
' the port. Every wait gives up after eleven polls, tells the user and closes the port.
Imports EncryptionExtension


Public Class EnviaWpGarmin
    Private fr As Form1
    ''' <summary>
    ''' Record format reported by the receiver during the handshake. It is only set when a detected
    ''' value lies in 100..159, so otherwise it keeps its previous value: 0 on the first run, or the
    ''' value from an earlier transfer on this instance.
    ''' </summary>
    Private TipoWp As Integer = 0

    ''' <summary>
    ''' Two-character separator used to split incoming data; every packet this class sends ends with
    ''' the same two characters.
    ''' </summary>
    Private str As New String(Chr(16) & Chr(3))


    ''' <summary>
    ''' The caller fills this before calling EnviaWp. Each element is read back as a Waypoint, so
    ''' any other element type fails inside SubirWp.
    ''' </summary>
    Public LosWp As New ArrayList ' es el array de waypoints
    Private WithEvents taskbarNotifier1 As NotificacionMsn = New NotificacionMsn ' vamos a usar unas ventanas de notificación


    ''' <summary>
    ''' Keeps the form so the worker thread can use its serial control and status bar.
    ''' </summary>
    Sub New(ByVal f As Form1)
        Me.fr = f
    End Sub

    Public Sub EnviaWp()
        ' An open port is taken to mean a transfer is already running, so a second call returns
        ' without starting another thread.
        If fr.AxMSComm3.PortOpen() Then Exit Sub
        Dim t As Threading.Thread = New Threading.Thread(AddressOf EnviaWpt)
        ' The worker thread gets a Spanish culture with a comma for decimals and a dot for
        ' grouping. Any culture-dependent formatting done on that thread, such as building the
        ' port settings string, uses these separators.
        Dim ci As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("es-ES", True)
        ci.NumberFormat.CurrencyDecimalSeparator = System.Char.ConvertFromUtf32(44)
        ci.NumberFormat.CurrencyGroupSeparator = System.Char.ConvertFromUtf32(46)
        ci.NumberFormat.NumberDecimalSeparator = System.Char.ConvertFromUtf32(44)
        ci.NumberFormat.NumberGroupSeparator = System.Char.ConvertFromUtf32(46)
        ci.NumberFormat.PercentDecimalSeparator = System.Char.ConvertFromUtf32(44)
        ci.NumberFormat.PercentGroupSeparator = System.Char.ConvertFromUtf32(46)
        t.CurrentCulture = ci
        ' Lowest priority keeps the polling loops from competing with the user interface.
        t.Priority = Threading.ThreadPriority.Lowest
        t.Start()
    End Sub

    Private Sub EnviaWpt()
        Dim nmea As String
        ' puerto con los datos
        Dim Conflayer As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        fr.AxMSComm3.CommPort = Conflayer.puerto
        ' Builds an MSComm settings string from the configured speed, for example 9600 gives
        ' "9600,n,8,1" (no parity, 8 data bits, 1 stop bit).
        Dim strConf As String = Conflayer.Velocidad.ToString & ",n,8,1"
        fr.AxMSComm3.Settings = strConf
        fr.AxMSComm3.PortOpen = True
        fr.AxMSComm3.RTSEnable = True
        fr.AxMSComm3.DTREnable = True
        ' InputLen 0 makes each read of Input return the whole receive buffer, so each poll
        ' appends everything that has arrived since the previous read.
        fr.AxMSComm3.InputLen = 0
        Dim datos() As String
        Dim fin As Boolean
        Dim faux As Integer = 0
        nmea = ""
        fr.AxMSComm3.Output = Chr(16) & Chr(254) & Chr(0) & Chr(2) & Chr(16) & Chr(3)

        ' Collects any bytes already buffered before polling starts, so the first poll of the loop
        ' does not miss them.
        nmea = nmea & fr.AxMSComm3.Input
        fin = False
        faux = 0

        ' Polls about every 70 ms. The loop ends once splitting on str gives at least five pieces.
        ' After eleven polls (about 770 ms plus DoEvents time) it gives up, warns the user, closes
        ' the port and abandons the whole upload.
        While (Not fin)
            nmea = nmea & fr.AxMSComm3.Input
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(70)
            datos = nmea.Split(str)
            If datos.Length >= 5 Then
                fin = True
            End If
            faux = faux + 1
            If faux > 10 Then 'then...captura timeout
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
        End While
        faux = 0
        ' Second exchange; its reply is scanned for the record format used later by SubirWp.
        fr.AxMSComm3.Output = "" & Chr(255) & Chr(0) & Chr(249) & Chr(16) & Chr(3)
        fin = False
        Dim j, i As Integer
        nmea = ""
        While (Not fin)
            nmea = nmea & fr.AxMSComm3.Input
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(70)
            datos = nmea.Split(str)
            ' Once the reply splits into more than two pieces, every character with code 68 is
            ' treated as a marker followed by a two-byte little-endian value. Bytes 68, 108, 0
            ' give 0*256 + 108 = 108, which is in range and becomes TipoWp. If several markers
            ' match, the last one wins. The loop stops at Length-3 so that j+2 stays inside the
            ' string.
            If datos.Length > 2 Then
                i = 0
                For j = 0 To nmea.Length - 3
                    If Asc(nmea(j)) = 68 Then
                        Dim prom As Integer = Asc(nmea(j + 2)) * 256 + Asc(nmea(j + 1))
                        If prom > 99 And prom < 160 Then
                            TipoWp = prom
                        End If
                    End If
                Next
                fin = True
            End If
            faux = faux + 1
            If faux > 10 Then 'then...captura timeout
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
        End While

        ' Third exchange: two requests are written back to back and a single reply is awaited
        ' before the upload begins.
        fr.AxMSComm3.Output = "" & Chr(253) & Chr(0) & Chr(251) & Chr(16) & Chr(3)
        fr.AxMSComm3.Output = "" & Chr(225) & Chr(16) & Chr(3)
        fin = False
        nmea = ""
        faux = 0
        While (Not fin)
            nmea = nmea & fr.AxMSComm3.Input
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(70)
            datos = nmea.Split(str)
            If datos.Length > 2 Then
                fin = True
            End If
            faux = faux + 1
            If faux > 10 Then 'then...captura timeout
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
        End While
        ' inicializamos para la transferencia
        SubirWp(Me.LosWp)


    End Sub

    ''' <summary>
    ''' Builds and sends one packet per waypoint in arrayaux, in list order, and waits after each
    ''' packet for a reply that splits into more than two pieces. Ack collects the packet as integer
    ''' byte values. RN holds the name characters and primero the description characters, and both
    ''' are rebuilt for every waypoint. A timeout on any waypoint abandons the rest, including the
    ''' closing exchange and the notification.
    ''' </summary>
    Private Sub SubirWp(ByVal arrayaux As ArrayList)
        Dim Ack As ArrayList = New ArrayList
        Dim j As Integer = 0
        Dim altura(4) As Integer
        Dim latitud(4) As Integer
        Dim longitud(4) As Integer
        Dim primero As New ArrayList
        Dim RN As New ArrayList
        Dim sym As Integer = 3 ' moneda
        Dim nmea As String
        Dim datos() As String
        Dim fin As Boolean = False
        Dim auxaux As Integer
        Dim faux As Integer = 0
        For auxaux = 0 To arrayaux.Count - 1
            ' para cada waypoint grabamos
            Dim wpaux As Waypoint = arrayaux(auxaux)
            Dim alturaaux As Double = wpaux.Altura
            Dim latitudaux As Double = wpaux.Latitud
            Dim longitudaux As Double = wpaux.Longitud
            Dim datum As Vitacora.Lista_datum = New Vitacora.Lista_datum
            ' Si es distinto de datum WGS84, pasamos a geocentricas
            If Not wpaux.Datum.nombre_datum.Equals("WGS 1984(Global Definition)") Then
                Dim geod As New Vitacora.geografica
                geod.latitud = wpaux.Latitud
                geod.longitud = wpaux.Longitud
                geod.altura = wpaux.Altura
                geod.Datum = wpaux.Datum
                Dim geoct As New Vitacora.cartesiana
                geoct = geod.dame_cartesiana()
                geoct.Datum = wpaux.Datum
                geoct.cambia_datum(New Vitacora.datum("WGS 1984(Global Definition)", 0, 0, 0, 21))
                geoct.Datum = New Vitacora.datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
                geod = geoct.dame_geografica
                geod.Datum = New Vitacora.datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
                latitudaux = geod.latitud
                longitudaux = geod.longitud
                alturaaux = geod.altura
            End If

            ' CuentasGarmin converts each value to the byte array that is copied into the packet.
            ' The arrays declared above are replaced by whatever these calls return.
            longitud = CuentasGarmin.CambioLongitud(longitudaux)
            latitud = CuentasGarmin.CambioLatitud(latitudaux)
            altura = CuentasGarmin.CambioAltura(alturaaux)

            ' y ahora escribimos
            RN.Clear()
            ' Asc gives one code per character; the name and description are sent as these codes,
            ' not as text.
            For j = 0 To wpaux.Nombre.Length - 1
                RN.Add(Asc(wpaux.Nombre.Chars(j)))
            Next
            primero.Clear()
            For j = 0 To wpaux.Descripcion.Length - 1
                primero.Add(Asc(wpaux.Descripcion.Chars(j)))
            Next
            ' Packet header: 16, then 35, then a slot for the length. Index 2 is first filled with
            ' 16 and overwritten once the body is complete.
            Ack.Add(16)
            Ack.Add(35)
            ' inicializamos


            Ack.Add(16)
            ' These formats use a fixed-width name and description. The name is padded with spaces
            ' or cut to 6 codes ("CASA" becomes C A S A and two spaces), and the description is
            ' padded or cut to 40. Formats 108 and 109 send the name at its own length, and 105
            ' and 106 send neither.
            If TipoWp = 104 Or TipoWp = 100 Or TipoWp = 101 Or TipoWp = 102 Or TipoWp = 107 Or TipoWp = 103 Then
                ' hay que meterle espacios hasta 6 bytes y 40 espacios, sino le cortamos
                If RN.Count < 6 Then
                    While RN.Count < 6
                        RN.Add(32)
                    End While
                Else
                    For j = RN.Count - 1 To 6 Step -1
                        RN.RemoveAt(j)
                    Next
                End If
                If primero.Count < 40 Then
                    While primero.Count < 40
                        primero.Add(32)
                    End While
                Else
                    For j = primero.Count - 1 To 40 Step -1
                        primero.RemoveAt(j)
                    Next
                End If
            End If

            ' Formats 108 and 109 start with a 12-byte block whose fixed values differ by format,
            ' then twelve 255s. Unlike the other formats, they write each coordinate and the
            ' height with array index 3 first and index 0 last.
            If TipoWp = 108 Or TipoWp = 109 Then
                ' escribimos la debilidad de envío
                If TipoWp = 109 Then
                    Ack.Add(1)
                    Ack.Add(0)
                    Ack.Add(31)
                    Ack.Add(112)
                    Ack.Add(7)
                    Ack.Add(0)
                    Ack.Add(0)
                    Ack.Add(0)
                    Ack.Add(0)
                    Ack.Add(0)
                    Ack.Add(0)
                    Ack.Add(0)
                ElseIf TipoWp = 108 Then
                    Ack.Add(0)
                    Ack.Add(255)
                    Ack.Add(0)
                    Ack.Add(96)
                    Ack.Add(178)
                    Ack.Add(0)
                    Ack.Add(0)
                    Ack.Add(0)
                    Ack.Add(0)
                    Ack.Add(0)
                    Ack.Add(0)
                    Ack.Add(0)
                End If
                Ack.Add(255)
                Ack.Add(255)
                Ack.Add(255)
                Ack.Add(255)
                Ack.Add(255)
                Ack.Add(255)
                Ack.Add(255)
                Ack.Add(255)
                Ack.Add(255)
                Ack.Add(255)
                Ack.Add(255)
                Ack.Add(255)
                Ack.Add(latitud(3))
                Ack.Add(latitud(2))
                Ack.Add(latitud(1))
                Ack.Add(latitud(0))
                Ack.Add(longitud(3))
                Ack.Add(longitud(2))
                Ack.Add(longitud(1))
                Ack.Add(longitud(0))
                Ack.Add(altura(3))
                Ack.Add(altura(2))
                Ack.Add(altura(1))
                Ack.Add(altura(0))
                Ack.Add(81) ' date62 =  81,89,4,105 todos los registros tiene esto
                Ack.Add(89)
                Ack.Add(4)
                Ack.Add(105)
                Ack.Add(81) ' deleted56 = 81,89,4,105
                Ack.Add(89)
                Ack.Add(4)
                Ack.Add(105)
                Ack.Add(32) ' profundidad
                Ack.Add(32) ' proximidad
                Ack.Add(32) ' temperatura
                Ack.Add(32) ' tiempo
                ' Format 109 adds four zero bytes here that 108 does not have.
                If TipoWp = 109 Then
                    For j = 0 To 3
                        Ack.Add(0)
                    Next
                End If
                ' metemos el nombre y la descripcion
                ' si se excede el nombre y descripcion lo cortamos
                For j = 0 To RN.Count - 1
                    Ack.Add(RN(j))
                Next
                ' Five zeros follow the name for both 108 and 109.
                For j = 0 To 4
                    Ack.Add(0)
                Next

            ElseIf TipoWp = 104 Then ' aventura
                For j = 0 To RN.Count - 1
                    Ack.Add(RN(j))
                Next
                ' nombre obtenido
                ' escribimos latitud
                For j = 0 To latitud.Length - 1
                    Ack.Add(latitud(j))
                Next
                ' ahora escribimos la longitud
                For j = 0 To longitud.Length - 1
                    Ack.Add(longitud(j))
                Next
                ' escribimos la proximidad
                For j = 0 To 3
                    Ack.Add(0)
                Next
                ' ahora la descripcion
                For j = 0 To primero.Count - 1
                    Ack.Add(primero(j))
                Next
                Ack.Add(0) ' termino la descripción
                Ack.Add(0) ' Altura
                Ack.Add(0) ' mareas
                Ack.Add(0)
                Ack.Add(5) ' Display option
                Ack.Add(0) ' Color
                Ack.Add(sym) ' simbolo
            ElseIf TipoWp = 100 Then ' explorador
                ' para el explorador 205 no tiene proximidad
                ' meter el decimal
                For j = 0 To RN.Count - 1
                    Ack.Add(RN(j))
                Next
                ' ahora la latitud y la profundidad
                For j = 0 To latitud.Length - 1
                    Ack.Add(latitud(j))
                Next
                For j = 0 To longitud.Length - 1
                    Ack.Add(longitud(j))
                Next
                For j = 0 To 3
                    Ack.Add(0)
                Next
                For j = 0 To primero.Count - 1
                    Ack.Add(primero(j))
                Next
            ElseIf TipoWp = 101 Then ' explorist
                ' para el explorador 205 no tiene proximidad
                ' meter el decimal
                For j = 0 To RN.Count - 1
                    Ack.Add(RN(j))
                Next
                For j = 0 To latitud.Length - 1
                    Ack.Add(latitud(j))
                Next
                For j = 0 To longitud.Length - 1
                    Ack.Add(longitud(j))
                Next
                For j = 0 To 3
                    Ack.Add(0)
                Next
                For j = 0 To primero.Count - 1
                    Ack.Add(primero(j))
                Next
                For j = 0 To 4
                    Ack.Add(0)
                Next
            ElseIf TipoWp = 102 Then ' comunicando
                For j = 0 To RN.Count - 1
                    Ack.Add(RN(j))
                Next
                For j = 0 To latitud.Length - 1
                    Ack.Add(latitud(j))
                Next
                For j = 0 To longitud.Length - 1
                    Ack.Add(longitud(j))
                Next
                For j = 0 To 3
                    Ack.Add(0)
                Next
                For j = 0 To primero.Count - 1
                    Ack.Add(primero(j))
                Next
                Ack.Add(0) ' termino la descripción
                Ack.Add(0) ' vacio
                Ack.Add(0) ' mareas
                Ack.Add(0)
                Ack.Add(5) ' Display option
                Ack.Add(0) ' Color

            ElseIf TipoWp = 103 Then ' camino(BasecampCorAcentos)
                For j = 0 To RN.Count - 1
                    Ack.Add(RN(j))
                Next
                For j = 0 To latitud.Length - 1
                    Ack.Add(latitud(j))
                Next
                For j = 0 To longitud.Length - 1
                    Ack.Add(longitud(j))
                Next
                For j = 0 To 3
                    Ack.Add(0)
                Next
                For j = 0 To primero.Count - 1
                    Ack.Add(primero(j))
                Next
                Ack.Add(0)
                Ack.Add(0)
                Ack.Add(0)
                Ack.Add(0)
                Ack.Add(0)
                Ack.Add(0)
                Ack.Add(sym)
            ElseIf TipoWp = 105 Then
                For j = 0 To latitud.Length - 1
                    Ack.Add(latitud(j))
                Next
                For j = 0 To longitud.Length - 1
                    Ack.Add(longitud(j))
                Next
                Ack.Add(5) ' Display option
                Ack.Add(0) ' Color
            ElseIf TipoWp = 106 Then
                ' 14 bytes
                For j = 0 To 13
                    Ack.Add(0)
                Next
                For j = 0 To latitud.Length - 1
                    Ack.Add(latitud(j))
                Next
                For j = 0 To longitud.Length - 1
                    Ack.Add(longitud(j))
                Next

                Ack.Add(5) ' Display option
                Ack.Add(0) ' Color
            ElseIf TipoWp = 107 Then ' legend
                For j = 0 To RN.Count - 1
                    Ack.Add(RN(j))
                Next
                For j = 0 To latitud.Length - 1
                    Ack.Add(latitud(j))
                Next
                For j = 0 To longitud.Length - 1
                    Ack.Add(longitud(j))
                Next
                For j = 0 To 3
                    Ack.Add(0)
                Next
                For j = 0 To primero.Count - 1
                    Ack.Add(primero(j))
                Next
                Ack.Add(5) ' Display option
                Ack.Add(0) ' Color
                Ack.Add(sym) ' simbolo
                For j = 0 To 5
                    Ack.Add(0)
                Next
            End If
            ' acabamos escribiendo el checksum
            Dim len2 As Integer = Ack.Count - 3
            Ack(2) = len2
            Dim checksum As Integer = CuentasGarmin.SacaChecksum(Ack)
            Ack.Add(checksum)
            Dim cadena As String = ""
            ' y escribimos
            Ack.Add(16)
            Ack.Add(3)
            cadena = ""
            ' Converts the packet to a string for the serial control. Zero is added directly as
            ' Chr(0). Any value whose Chr call throws is dropped silently and the packet is still
            ' sent.
            For j = 0 To Ack.Count - 1
                Dim cadenaux As Integer = CType(Ack(j), Integer)


                If cadenaux = 0 Then
                    cadena = cadena & Chr(0)
                Else
                    Try
                        ' A 16 written after the length byte and before the trailer is sent twice.
                        ' The 16 at index 0, a length of 16 at index 2, and the trailer's own 16
                        ' are sent once each. The checksum byte, at Count-3, is doubled if it
                        ' equals 16.
                        If cadenaux = 16 And j > 2 And j < Ack.Count - 2 Then
                            cadena = cadena & Chr(cadenaux)
                        End If

                        cadena = cadena & Chr(cadenaux)
                    Catch ex As Exception

                    End Try
                End If
            Next j
            fr.AxMSComm3.Output = cadena
            ' Ack is cleared so the next waypoint starts from an empty packet; Ack.Add(16) at the
            ' top of the loop rebuilds the header.
            Ack.Clear()
            ' y esperamos la respuesta

            nmea = ""
            faux = 0
            ' fin is False here for the first waypoint from its declaration, and for later ones
            ' from the reset at the end of each pass.
            While (Not fin)
                nmea = nmea & fr.AxMSComm3.Input
                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(70)
                datos = nmea.Split(str)
                If datos.Length > 2 Then
                    fin = True
                End If
                faux = faux + 1
                If faux > 10 Then 'then...captura timeout
                    MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)
                    fr.AxMSComm3.PortOpen = False
                    Exit Sub
                End If
            End While
            fin = False
        Next auxaux
        ' Closing request after the last waypoint. Unlike the earlier exchanges, nmea still holds
        ' the previous reply here, and the new input is appended to it.
        fr.AxMSComm3.Output = "" & Chr(235) & Chr(16) & Chr(3)
        nmea = nmea & fr.AxMSComm3.Input
        fin = False
        faux = 0
        While (Not fin)
            nmea = nmea & fr.AxMSComm3.Input
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(70)
            datos = nmea.Split(str)
            If datos.Length > 2 Then
                fin = True
            End If
            faux = faux + 1
            If faux > 10 Then 'then...captura timeout
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
        End While
        fr.StatusBarPanel1.Text = "Envío terminado de los waypoints"
        ' The notification is shown through Invoke on the notifier, so the window is set up and
        ' shown on the thread that owns that control and not on this worker thread.
        taskbarNotifier1.Invoke(New ChangeLabelDelegate(AddressOf Saca_Notificador))
        ' Closing the port also lets a later EnviaWp call pass its open-port check.
        fr.AxMSComm3.PortOpen = False
    End Sub

    ''' <summary>
    ''' Parameterless delegate used to pass Saca_Notificador to Invoke.
    ''' </summary>
    Public Delegate Sub ChangeLabelDelegate()

#Region "ventanas de notificação Msn: Gestores de eventos"

    Private Sub Notifier_CloseButtonClick(ByVal sender As Object, _
       ByVal e As System.EventArgs) Handles taskbarNotifier1.CloseButtonClick
        ' Compares the sender with this instance's notifier; nothing else happens on a close
        ' click.
        Dim notifier As NotificacionMsn = CType(sender, NotificacionMsn)
        If notifier.Equals(taskbarNotifier1) Then
        End If
    End Sub

    ''' <summary>
    ''' Sets up and shows the end-of-transfer notification. The background comes from an embedded
    ''' resource and the close button from a bitmap resource next to this type; both are given RGB
    ''' 255,0,255 as the color argument. The title and text rectangles place the caption and message
    ''' on that background.
    ''' </summary>
    Private Sub Saca_Notificador()
        taskbarNotifier1.SetBackgroundBitmap(New Bitmap(Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("_20031110.zallalia_msn.gif")), Color.FromArgb(255, 0, 255))
        taskbarNotifier1.SetCloseBitmap(New Bitmap(Me.GetType(), "close.bmp"), Color.FromArgb(255, 0, 255), New Point(160, 8))
        taskbarNotifier1.TitleRectangle = New Rectangle(65, 20, 70, 25)
        taskbarNotifier1.TextRectangle = New Rectangle(25, 41, 133, 68)
        With taskbarNotifier1
            .CloseButtonClickEnabled = True
            .TitleClickEnabled = True
            .TextClickEnabled = True
            .DrawTextFocusRect = True
            ' The window stays visible while the mouse is over it, and hovering does not show it
            ' again once it has gone.
            .KeepVisibleOnMouseOver = True
            .ReShowOnMouseOver = False
            .Show(Application.ProductName, "Fin del envío de los Waypoints", 400, 800, 400)
        End With
    End Sub

    Private Sub Notifier_TitleClick(ByVal sender As Object, _
         ByVal e As System.EventArgs) Handles taskbarNotifier1.TitleClick
        Dim notifier As NotificacionMsn = CType(sender, NotificacionMsn)
        If notifier.Equals(taskbarNotifier1) Then
            ' A title click on this instance's notifier passes the site's address to xdg-open,
            ' which opens it outside the program.
            System.Diagnostics.Process.Start("xdg-open", "http://www.zallalia.example")
        End If
    End Sub

    ''' <summary>
    ''' Text clicks are enabled in Saca_Notificador but this handler does nothing.
    ''' </summary>
    Private Sub Notifier_TextClick(ByVal sender As Object, _
         ByVal e As System.EventArgs) Handles taskbarNotifier1.TextClick
    End Sub

#End Region

End Class
