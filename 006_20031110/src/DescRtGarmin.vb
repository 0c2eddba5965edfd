' Downloads the routes stored on a serial GPS receiver into the in-memory route folders, then
' shows a notification when the download ends. DescarRutas opens the port on the caller's thread
' and starts DescargRt on a low-priority worker thread. DescargRt sends a fixed series of
' requests, polls the port every 70 ms and splits what arrives on Chr(16). Each packet starting
' with 29 becomes a new LasRutas in the folder with the fixed name, and its name is kept in
' nombreRutaActivo so that trataRt can append the following points to it. TipoWp, taken from an
' earlier reply, decides whether trataRt decodes any point at all.
Imports System
Imports System.Threading
Imports System.Globalization

Public Class DescRtGarmin

    ''' <summary>
    ''' Form that owns the serial control AxMSComm3 and the status bar; every port read and write
    ''' goes through it.
    ''' </summary>
    Dim fr As Form1
    ''' <summary>
    ''' Set from the second reply in DescargRt; trataRt decodes points only when it is 108 or 109,
    ''' so with the default 0 no point is ever added.
    ''' </summary>
    Dim TipoWp As Integer = 0
    ''' <summary>
    ''' Name of the route most recently added from a packet starting with 29; trataRt appends each
    ''' later point to the routes with this name.
    ''' </summary>
    Dim nombreRutaActivo As String
    ''' <summary>
    ''' Shown at the end of a download through Saca_Notificador; its click events open the route
    ''' viewer.
    ''' </summary>
    Private WithEvents taskbarNotifier1 As New NotificacionMsn()


    Public Sub New(ByVal f As Form1)

        Me.fr = f

    End Sub

    ''' <summary>
    ''' Starts a download unless the port is already open, so a running download or any other use of
    ''' the port blocks a second one.
    ''' </summary>
    Public Sub DescarRutas()

        If fr.AxMSComm3.PortOpen = True Then
            Exit Sub
        End If

        ' The worker thread gets a Spanish culture with comma decimals and dot grouping, so any
        ' number formatting or parsing it does uses those separators.
        Dim cimp As CultureInfo = New CultureInfo("es-ES", True)
        cimp.NumberFormat.CurrencyDecimalSeparator = ","
        cimp.NumberFormat.CurrencyGroupSeparator = "."
        cimp.NumberFormat.NumberDecimalSeparator = ","
        cimp.NumberFormat.NumberGroupSeparator = "."
        cimp.NumberFormat.PercentDecimalSeparator = ","
        cimp.NumberFormat.PercentGroupSeparator = "."

        Dim th As New System.Threading.Thread(AddressOf DescargRt)
        th.CurrentCulture = cimp
        th.Priority = Threading.ThreadPriority.Lowest
        ' The port is opened here, before the worker starts, so a second call sees it as busy.
        fr.AxMSComm3.CommPort = ConfTotalSingleton.GetInstance.puerto
        fr.AxMSComm3.PortOpen = True
        th.Start()

    End Sub


    ''' <summary>
    ''' Runs the whole exchange on the worker thread. Each wait loop appends Input, sleeps 70 ms and
    ''' counts its passes in elem; once elem passes 10 the user is warned, the port is closed and
    ''' the download stops.
    ''' </summary>
    Private Sub DescargRt()

        Dim RTras As String
        Dim conftot As ConfTotalSingleton

        conftot = ConfTotalSingleton.GetInstance

        Dim wp() As String
        Dim p, i As Integer
        Dim acabo As Boolean
        Dim ParamC As String
        Dim nulos As Boolean
        Dim carp As CarpetasRt
        Dim elem As Integer = 0

        ' MSComm settings string: the configured speed, no parity, 8 data bits and 1 stop bit.
        ParamC = conftot.Velocidad & ",n,8,1"
        fr.AxMSComm3.Settings = ParamC
        fr.AxMSComm3.RTSEnable = True
        fr.AxMSComm3.DTREnable = True
        ' With InputLen 0, each read of Input takes everything that is buffered.
        fr.AxMSComm3.InputLen = 0
        RTras = ""

        'pedimos los datos generales del equipo
        fr.AxMSComm3.Output = Chr(16) & Chr(&HFE) & Chr(0) & Chr(2) & Chr(16) & Chr(3)
        RTras = RTras & fr.AxMSComm3.Input
        'Esperamos a que nos contesten
        acabo = False
        ' CChar keeps only the first character, so every Split below cuts on Chr(16) alone and
        ' each Chr(3) stays at the start of the next piece.
        ParamC = Chr(16) & Chr(3)
        elem = 0
        While acabo = False
            RTras = RTras & fr.AxMSComm3.Input
            Application.DoEvents()
            Thread.Sleep(70)
            wp = RTras.Split(CChar(ParamC))
            ' Five pieces means at least four Chr(16) characters have arrived; the content of this
            ' reply is not used.
            If wp.Length >= 5 Then
                acabo = True
            End If
            elem = elem + 1
            If elem > 10 Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", 64, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If

        End While

        elem = 0
        'queremos los datos grandes del equipo
        fr.AxMSComm3.Output = "" & Chr(&HFF) & Chr(0) & Chr(&HF9) & Chr(16) & Chr(3)
        acabo = False
        RTras = ""
        'pasamos los datos de gran tamaño
        While acabo = False
            RTras = RTras & fr.AxMSComm3.Input
            Application.DoEvents()
            Thread.Sleep(70)
            wp = RTras.Split(CChar(ParamC))
            If wp.Length > 2 Then

                ' Scans every position for a byte 68 and reads the next two bytes as a low-high
                ' number, e.g. 68, 109, 0 gives 0*256+109 = 109. The last value between 100 and
                ' 159 wins and stays in TipoWp.
                For i = 0 To RTras.Length - 3
                    If Asc(RTras.Chars(i)) = 68 Then
                        p = Asc(RTras.Chars(i + 2)) * 256 + Asc(RTras.Chars(i + 1))
                        If p > 99 And p < 160 Then
                            TipoWp = p
                        End If
                    End If
                Next

                acabo = True
            End If
            elem = elem + 1
            If elem > 10 Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", 64, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
        End While
        'queremos el número de rutas
        fr.AxMSComm3.Output = "" & Chr(&HFD) & Chr(0) & Chr(&HFB) & Chr(16) & Chr(3)

        fr.AxMSComm3.Output = "" & Chr(&HF0) & Chr(16) & Chr(3)
        'trabajamos con las rutas
        acabo = False
        RTras = ""
        elem = 0
        While acabo = False
            RTras = RTras & fr.AxMSComm3.Input
            Application.DoEvents()
            Thread.Sleep(70)
            wp = RTras.Split(CChar(ParamC))
            ' This loop only waits for enough data; RTras is cleared before the next loop, so the
            ' reply itself is discarded.
            If wp.Length > 3 Then

                acabo = True
            End If
            elem = elem + 1
            If elem > 10 Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", 64, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
        End While

        fr.AxMSComm3.Output = "" & Chr(&HDD) & Chr(16) & Chr(3)
        'trabajamos con las rutas
        acabo = False
        RTras = ""
        ' Handles only the first packet of the list, because acabo is set after any packet of
        ' three or more pieces; later packets go to the next loop.
        While acabo = False
            RTras = RTras & fr.AxMSComm3.Input
            Application.DoEvents()
            Thread.Sleep(70)
            wp = RTras.Split(CChar(ParamC))
            'comprobamos que hay información
            If wp.Length > 2 Then
                ' wp(0) holds what precedes the first Chr(16), so wp(1) starts with the packet's
                ' first byte, and that byte's value picks the case.
                If Asc(wp(1).Chars(0)) = 29 Then

                    Try

                        p = 0
                        nulos = True
                        ' A doubled Chr(16) inside the data leaves an empty piece. The loop glues
                        ' the following piece back onto wp(1), keeping both Chr(16) characters,
                        ' and stops at the first one-character piece, such as the Chr(3) after the
                        ' closing Chr(16). For x, empty, y, Chr(3) in wp(1) to wp(4), wp(1)
                        ' becomes x, Chr(16), Chr(16), y.
                        While nulos = True
                            If wp(p + 2).Length = 1 Then
                                nulos = False
                            Else
                                wp(1) = wp(1) & Chr(16) & Chr(16) & wp(p + 3)
                                p = p + 2
                            End If
                        End While

                        'comprobamos si existen rutas

                        For i = 0 To Form1.TodasCarpRt.Count - 1
                            ' Every folder with the fixed name gets the route, and
                            ' nombreRutaActivo is set to its name for the points that follow.
                            carp = CType(Form1.TodasCarpRt.Item(i), CarpetasRt)
                            If carp.Nombre.Equals("Zallalia") = True Then
                                carp.lasRt.Add(New LasRutas(trataNb(wp(1))))
                                nombreRutaActivo = trataNb(wp(1))
                            End If
                        Next

                        ' Clearing RTras makes the next split begin with the next packet only.
                        RTras = ""

                        fr.AxMSComm3.Output = "" & Chr(&HDB) & Chr(16) & Chr(3)

                    Catch ex As IndexOutOfRangeException

                        For i = 0 To Form1.TodasCarpRt.Count - 1
                            carp = CType(Form1.TodasCarpRt.Item(i), CarpetasRt)
                            If carp.Nombre.Equals("Zallalia") = True Then
                                carp.lasRt.Add(New LasRutas(trataNb(wp(1))))
                                nombreRutaActivo = trataNb(wp(1))
                            End If
                        Next

                        RTras = ""

                        fr.AxMSComm3.Output = "" & Chr(&HDB) & Chr(16) & Chr(3)

                    End Try

                ElseIf Asc(wp(1).Chars(0)) = 12 Then
                    ' A packet starting with 12 ends the list at once: the status bar is updated,
                    ' the final reply is sent, the port is closed and the notification is shown
                    ' through the notifier's Invoke.
                    fr.StatusBarPanel1.Text = "Fin de la descarga de las rutas "
                    acabo = True
                    fr.AxMSComm3.Output = "" & Chr(&HEC) & Chr(16) & Chr(3)
                    RTras = ""
                    fr.AxMSComm3.PortOpen = False
                    taskbarNotifier1.Invoke(New ChangeLabelDelegate(AddressOf Saca_Notificador))
                    Exit Sub
                End If
                ' A packet of any other kind also ends this loop, and since the next loop clears
                ' RTras first, that packet is dropped.
                acabo = True
            End If
            elem = elem + 1
            If elem > 10 Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", 64, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
        End While
        elem = 0
        acabo = False
        RTras = ""
        ' Main loop, which repeats until a packet starting with 12 arrives: 29 starts a new route,
        ' 30 adds a point to the active route, and 0x62 gets a fixed reply.
        While acabo = False
            RTras = RTras & fr.AxMSComm3.Input
            Application.DoEvents()
            Thread.Sleep(70)
            wp = RTras.Split(CChar(ParamC))

            If wp.Length > 2 Then

                ' elem restarts whenever three or more pieces arrive, so the ten-pass limit counts
                ' only passes that bring no packet.
                elem = 0
                If Asc(wp(1).Chars(0)) = 29 Then

                    Try

                        p = 0
                        nulos = True
                        While nulos = True
                            If wp(p + 2).Length = 1 Then
                                nulos = False
                            Else
                                wp(1) = wp(1) & Chr(16) & Chr(16) & wp(p + 3)
                                p = p + 2
                            End If
                        End While

                        'comprobamos si existen rutas

                        For i = 0 To Form1.TodasCarpRt.Count - 1
                            carp = CType(Form1.TodasCarpRt.Item(i), CarpetasRt)
                            If carp.Nombre.Equals("Zallalia") = True Then
                                carp.lasRt.Add(New LasRutas(trataNb(wp(1))))
                                nombreRutaActivo = trataNb(wp(1))
                            End If
                        Next

                        RTras = ""

                        fr.AxMSComm3.Output = "" & Chr(&HDB) & Chr(16) & Chr(3)

                    Catch ex As IndexOutOfRangeException

                        For i = 0 To Form1.TodasCarpRt.Count - 1
                            carp = CType(Form1.TodasCarpRt.Item(i), CarpetasRt)
                            If carp.Nombre.Equals("Zallalia") = True Then
                                carp.lasRt.Add(New LasRutas(trataNb(wp(1))))
                                nombreRutaActivo = trataNb(wp(1))
                            End If
                        Next

                        RTras = ""

                        fr.AxMSComm3.Output = "" & Chr(&HDB) & Chr(16) & Chr(3)

                    End Try

                ElseIf Asc(wp(1).Chars(0)) = 12 Then
                    ' Unlike the end case in the previous loop, this one leaves the port open; it
                    ' is closed after the loop, before the notification is shown.
                    fr.StatusBarPanel1.Text = "Fin de la descarga de las rutas "
                    acabo = True
                    fr.AxMSComm3.Output = "" & Chr(&HEC) & Chr(16) & Chr(3)
                    RTras = ""

                    'programamos el tipo de salida del protocolo original
                ElseIf Asc(wp(1).Chars(0)) = &H62 Then
                    ' The packet is answered and then dropped by clearing RTras.
                    fr.AxMSComm3.Output = "" & Chr(&H96) & Chr(16) & Chr(3)
                    RTras = ""
                ElseIf Asc(wp(1).Chars(0)) = 30 Then 'comprobamos que son puntos de ruta

                    Try

                        p = 0
                        nulos = True
                        ' Same rejoining as for route packets, so trataRt receives the point with
                        ' its doubled Chr(16) bytes intact.
                        While nulos = True
                            If wp(p + 2).Length = 1 Then
                                nulos = False
                            Else
                                wp(1) = wp(1) & Chr(16) & Chr(16) & wp(p + 3)
                                p = p + 2
                            End If
                        End While
                        'enviamos el punto de ruta  a la función para analizar la información
                        trataRt(wp(1))

                        ' The reply is sent only after the point has been stored.
                        fr.AxMSComm3.Output = "" & Chr(&HDA) & Chr(16) & Chr(3)

                        RTras = ""
                    Catch ex As IndexOutOfRangeException

                        ' When the closing piece is missing, trataRt is still tried on what has
                        ' arrived; only a point too short to decode reaches the check below.
                        Try
                            trataRt(wp(1))
                        Catch corto As IndexOutOfRangeException
                            ' A packet still arriving waits for its end; one that has ended
                            ' short is skipped.
                            If Not RTras.EndsWith(Chr(16) & Chr(3)) Then Continue While
                        End Try
                        ' Reached when trataRt succeeded or the packet had already ended. Continue
                        ' While above jumps past this and the elem count, so waiting for the rest
                        ' of a packet does not count toward the limit.
                        fr.AxMSComm3.Output = "" & Chr(&HDA) & Chr(16) & Chr(3)
                        RTras = ""

                    End Try
                End If
            End If


            elem = elem + 1
            If elem > 10 Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", 64, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
        End While

        ' Reached only after the end packet in the main loop.
        fr.AxMSComm3.PortOpen = False
        fr.StatusBarPanel1.Text = "Envío terminado de los puntos de ruta"
        taskbarNotifier1.Invoke(New ChangeLabelDelegate(AddressOf Saca_Notificador))

    End Sub

    ''' <summary>
    ''' Drops the first two and the last two characters; e.g. a 10-character wp(1) yields characters
    ''' 2 to 7, six in all. For input shorter than five characters the loop never runs and Nothing
    ''' is returned.
    ''' </summary>
    Private Function trataNb(ByVal frase As String) As String


        Dim nombre As String
        Dim i, p As Integer
        p = 0
        For i = 2 To frase.Length - 3
            nombre = nombre & frase.Chars(i)
        Next

        Return nombre

    End Function

    ''' <summary>
    ''' Decodes one route point from the rejoined packet and appends it to the active route.
    ''' Latitude, longitude and altitude are four bytes each, read from fixed offsets starting at
    ''' 26, 30 and 34.
    ''' </summary>
    Private Sub trataRt(ByVal frase As String)

        Dim i, j, k As Integer
        Dim altura, latitud, longitud As Double
        Dim descrip, nombre As String
        Dim bytes() As Integer
        Dim bytes1() As Integer
        Dim bytes2() As Integer
        ' quititos counts the doubled Chr(16) bytes passed so far and shifts every later offset by
        ' that many. If the byte at 26 is 16, the character at 27 is its duplicate, so the next
        ' byte is read from 28.
        Dim quititos As Integer = 0

        Dim RStc() As Char
        Dim punt As Waypoint
        Dim ListRt As LasRutas
        Dim Carp As CarpetasRt


        If TipoWp = 108 Or TipoWp = 109 Then

            ' ReDim (4) gives five slots; only the first four are filled before each array is
            ' passed on.
            ReDim bytes(4)
            ReDim bytes1(4)
            ReDim bytes2(4)

            'vamos a sacar la latitud
            bytes1(0) = Asc(frase.Chars(26))
            If bytes1(0) = 16 Then
                quititos = quititos + 1
            End If
            bytes1(1) = Asc(frase.Chars(27 + quititos))
            If bytes1(1) = 16 Then
                quititos = quititos + 1
            End If
            bytes1(2) = Asc(frase.Chars(28 + quititos))
            If bytes1(2) = 16 Then
                quititos = quititos + 1
            End If
            bytes1(3) = Asc(frase.Chars(29 + quititos))
            If bytes1(3) = 16 Then
                quititos = quititos + 1
            End If
            latitud = CuentasGarmin.SacaLatitud(bytes1)

            'vamos con la longitud
            bytes2(0) = Asc(frase.Chars(30 + quititos))
            If bytes2(0) = 16 Then
                quititos = quititos + 1
            End If
            bytes2(1) = Asc(frase.Chars(31 + quititos))
            If bytes2(1) = 16 Then
                quititos = quititos + 1
            End If
            bytes2(2) = Asc(frase.Chars(32 + quititos))
            If bytes2(2) = 16 Then
                quititos = quititos + 1
            End If
            bytes2(3) = Asc(frase.Chars(33 + quititos))
            If bytes2(3) = 16 Then
                quititos = quititos + 1
            End If
            longitud = CuentasGarmin.SacaLongitud(bytes2)

            'vamos con la altura
            bytes(0) = Asc(frase.Chars(34 + quititos))
            If bytes(0) = 16 Then
                quititos = quititos + 1
            End If
            bytes(1) = Asc(frase.Chars(35 + quititos))
            If bytes(1) = 16 Then
                quititos = quititos + 1
            End If
            bytes(2) = Asc(frase.Chars(36 + quititos))
            If bytes(2) = 16 Then
                quititos = quititos + 1
            End If
            bytes(3) = Asc(frase.Chars(37 + quititos))
            If bytes(3) = 16 Then
                quititos = quititos + 1
            End If

            altura = CuentasGarmin.SacaAltura(bytes)

            'sacamos el nombre del punto de ruta, empieza en la posición 50 pero no se sabe 
            'donde finaliza
            j = 0
            For i = 50 + quititos To 66 + quititos
                If Asc(frase.Chars(i)) = 0 Then
                    j = j + 1
                    Exit For
                End If
                j = j + 1
            Next
            k = 0
            ReDim RStc(j)
            ' Copies only characters with codes 41 to 176, so spaces and a doubled Chr(16) are
            ' dropped; unused slots stay Chr(0) and are trimmed next. For R, I, O, 0: j is 4,
            ' three characters are copied and the name is RIO.
            For i = 50 + quititos To 50 + j + quititos
                If Asc(frase.Chars(i)) = 0 Then Exit For
                If Asc(frase.Chars(i)) >= 41 And Asc(frase.Chars(i)) <= 176 Then
                    RStc(k) = frase.Chars(i)
                    k = k + 1
                End If
            Next
            nombre = New String(RStc)
            'le quitamos los espacios no deseados
            nombre = nombre.Trim(Chr(0))
            descrip = New String("SIN DESCRIPCION")


            'estamos listos para rellenar el punto de ruta
            punt = New Waypoint
            punt.HyperVinculo = ""
            punt.Altura = altura
            punt.Latitud = latitud
            punt.Longitud = longitud
            punt.Nombre = nombre
            punt.HyperVinculo = ""
            punt.Descripcion = descrip
            punt = fr.desgeoRUTS(punt, False)
            punt.Datum = New vitacora.datum("WGS 1984(Global Definition)", 0, 0, 0, 21)

            ' The point is added to every route named nombreRutaActivo in the folders with the
            ' fixed name; if none matches, the point is not stored.
            For i = 0 To Form1.TodasCarpRt.Count - 1
                Carp = CType(Form1.TodasCarpRt.Item(i), CarpetasRt)
                If Carp.Nombre.Equals("Zallalia") = True Then
                    For j = 0 To Carp.lasRt.Count - 1
                        ListRt = CType(Carp.lasRt.Item(j), LasRutas)
                        If ListRt.Nombre.Equals(nombreRutaActivo) Then
                            ListRt.ListaRutas.Add(punt)
                            fr.StatusBarPanel1.Text = "Descargando punto de ruta " & nombre & " de la ruta " & nombreRutaActivo
                        End If
                    Next
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Parameterless delegate used to run Saca_Notificador through the notifier's Invoke.
    ''' </summary>
    Public Delegate Sub ChangeLabelDelegate()

    ''' <summary>
    ''' Checks that the sender is this notifier but takes no action.
    ''' </summary>
    Private Sub Notifier_CloseButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.CloseButtonClick

        Dim notifier As NotificacionMsn = CType(sender, NotificacionMsn)

        If notifier.Equals(Me.taskbarNotifier1) Then

        End If

    End Sub

    ''' <summary>
    ''' Loads the notifier's images from embedded resources, lays out its title and text areas and
    ''' shows the end-of-download message.
    ''' </summary>
    Private Sub Saca_Notificador()

        taskbarNotifier1.SetBackgroundBitmap(New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("_20031110.zallalia_msn.gif")), Color.FromArgb(255, 0, 255))

        taskbarNotifier1.SetCloseBitmap(New Bitmap(Me.GetType(), "close.bmp"), Color.FromArgb(255, 0, 255), New Point(160, 8))

        taskbarNotifier1.TitleRectangle = New System.Drawing.Rectangle(65, 20, 70, 25)

        taskbarNotifier1.TextRectangle = New System.Drawing.Rectangle(25, 41, 133, 68)

        With taskbarNotifier1
            .CloseButtonClickEnabled = True
            .TitleClickEnabled = False
            .TextClickEnabled = True
            .DrawTextFocusRect = True
            .KeepVisibleOnMouseOver = True
            .ReShowOnMouseOver = False

            .Show(Application.ProductName, "Fin de la descarga de las rutas", 400, 800, 400)

        End With

    End Sub

    ''' <summary>
    ''' A click on the notifier's text opens the route viewer for the form.
    ''' </summary>
    Private Sub Notifier_TextClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.TextClick

        Dim notifier As NotificacionMsn = CType(sender, NotificacionMsn)

        If notifier.Equals(Me.taskbarNotifier1) Then
            Dim vetr As New VisorDatosRt(fr)
            vetr.Show()
        End If

    End Sub

End Class
