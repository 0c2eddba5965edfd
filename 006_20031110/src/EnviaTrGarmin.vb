' Sends the tracks held in Tracks to a GPS receiver over the form's serial control, on a
' low-priority background thread. EnviaTrk opens the port and starts EnviaTr, which runs a fixed
' handshake of frames, each followed by a polling loop that waits for DLE ETX terminators in the
' reply, then hands over to SubirTr. For each track, SubirTr asks for a name through a modal
' dialog, sends a header frame, then one frame per point (converted to WGS 1984 when needed),
' waiting for a reply after each frame. It then sends a closing frame and shows a notifier. Any
' wait that times out shows a message, closes the port and ends the worker; CancelaEnvio stops it
' from outside.
Imports System.Globalization
Imports System.Threading
Imports System.Reflection

Imports vitacora
Imports namespaceGarmin

Public Class EnviaTrGarmin
    ''' <summary>
    ''' Form that owns the serial control (AxMSComm3) and the status bar this class writes to.
    ''' </summary>
    Dim fr As Form1
    ''' <summary>
    ''' Set by EnviaTr from the second reply when a 68 byte is followed by a little-endian value
    ''' between 300 and 304; otherwise it keeps 0.
    ''' </summary>
    Dim TipoTrackA As Integer = 0
    ''' <summary>
    ''' DLE ETX pair that ends every frame; buffered replies are split on it, and the piece count
    ''' tells each wait loop whether enough has arrived.
    ''' </summary>
    Dim str As String = New String(Chr(&H10) & Chr(3))

    ''' <summary>
    ''' One entry per track, each an ArrayList of Track points; it must be filled before EnviaTrk,
    ''' as SubirTr reads Count with no check.
    ''' </summary>
    Public Tracks As ArrayList
    ''' <summary>
    ''' Name written into each header frame; it is read right after VNombreTrack, which is given
    ''' this instance, closes.
    ''' </summary>
    Public NombreTr As String

    ''' <summary>
    ''' Used to run Saca_Notificador through taskbarNotifier1.Invoke from the worker thread.
    ''' </summary>
    Delegate Sub ChangeLabelDelegate()


    Public Sub New(ByVal f As Form1)
        MyBase.New
        fr = f
    End Sub

    ''' <summary>
    ''' Returns at once if the port is already open, which is how a send in progress blocks a second
    ''' one. The worker gets an es-ES culture with comma decimal and dot group separators, so
    ''' number-to-text conversions on that thread follow that format.
    ''' </summary>
    Public Sub EnviaTrk()
        If fr.AxMSComm3.PortOpen Then
            Exit Sub
        End If
        hilete = New System.Threading.Thread(AddressOf EnviaTr)
        Dim a As New System.Globalization.CultureInfo("es-ES", True)
        a.NumberFormat.CurrencyDecimalSeparator = ","
        a.NumberFormat.CurrencyGroupSeparator = "."
        a.NumberFormat.NumberDecimalSeparator = ","
        a.NumberFormat.NumberGroupSeparator = "."
        a.NumberFormat.PercentDecimalSeparator = ","
        a.NumberFormat.PercentGroupSeparator = "."
        hilete.CurrentCulture = a
        hilete.Priority = Threading.ThreadPriority.Lowest
        ' The port is opened here, before the worker starts, so a second call sees it as busy.
        fr.AxMSComm3.CommPort = ConfTotalSingleton.GetInstance.puerto
        fr.AxMSComm3.PortOpen = True
        hilete.Start()
    End Sub


    ''' <summary>
    ''' Closes the port first, then aborts the worker; it needs an earlier EnviaTrk, since hilete is
    ''' only assigned there.
    ''' </summary>
    Public Sub CancelaEnvio()
        fr.AxMSComm3.PortOpen = False
        hilete.Abort()
    End Sub


    ''' <summary>
    ''' Worker thread running EnviaTr; a new one is created on each EnviaTrk.
    ''' </summary>
    Dim hilete As System.Threading.Thread

    ''' <summary>
    ''' Runs on hilete with the port already open. Each of its three steps writes fixed frames and
    ''' then polls: each poll appends whatever Input returns, sleeps 70 ms and counts, and the step
    ''' gives up once the counter passes 10, roughly 0.8 s of sleeping.
    ''' </summary>
    Private Sub EnviaTr()
        Dim C As ConfTotalSingleton = ConfTotalSingleton.GetInstance


        Dim inp() As String
        Dim reci As Boolean
        Dim i As Integer = 0



        Dim sett As String
        ' MSComm settings string: configured speed, no parity, 8 data bits, 1 stop bit, e.g.
        ' "9600,n,8,1" for a speed of 9600.
        sett = C.Velocidad & ",n,8,1"
        fr.AxMSComm3.Settings = sett


        fr.AxMSComm3.RTSEnable = True
        fr.AxMSComm3.DTREnable = True
        ' InputLen 0 makes each read of Input return the whole receive buffer, so letra gathers
        ' every byte received.
        fr.AxMSComm3.InputLen = 0

        Dim letra As String
        letra = ""
        '------------------------------------inicializamos comunicaciones----------------------------------------
        fr.AxMSComm3.Output = Chr(&H10) & Chr(254) & Chr(0) & Chr(&H2) & Chr(&H10) & Chr(3)
        letra = letra + fr.AxMSComm3.Input
        reci = False
        i = 0

        While reci = False

            letra = letra + fr.AxMSComm3.Input

            Application.DoEvents()
            Threading.Thread.Sleep(70)
            inp = letra.Split(Me.str)
            ' This first step needs five or more pieces from the split; the later steps accept
            ' three.
            If inp.Length >= 5 Then
                reci = True
            End If

            i += 1
            If i > 10 Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", 64, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
        End While
        '--------------------------------se le piden los track al GPS en memoria flash--------------------------------------
        i = 0

        fr.AxMSComm3.Output = Chr(&H10) & Chr(&HFF) & Chr(0) & Chr(249) & Chr(&H10) & Chr(3)

        reci = False
        ' Cleared so the scan below looks only at this reply.
        letra = ""

        While reci = False

            letra = letra + fr.AxMSComm3.Input

            Application.DoEvents()
            Threading.Thread.Sleep(70)
            inp = letra.Split(Me.str)
            If inp.Length > 2 Then
                Dim j As Integer
                Dim k As Integer
                ' Scans every byte that has two bytes after it; on a 68 it reads the next two as a
                ' little-endian value, e.g. bytes 45 and 1 give 1*256+45 = 301, which lies in
                ' 300..304 and is kept. A later match overwrites an earlier one.
                For j = 0 To (letra.Length - 3)
                    If Asc(letra.Chars(j)) = 68 Then

                        k = (Asc(letra.Chars(j + 2))) * 256 + Asc(letra.Chars(j + 1))

                        If k > 299 And k < 305 Then
                            TipoTrackA = k
                        End If

                    End If
                Next

                reci = True
            End If

            i += 1
            If i > 10 Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", 64, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
        End While
        '----------------------------------------------------------------------------------------------------------------

        fr.AxMSComm3.Output = Chr(&H10) & Chr(253) & Chr(0) & Chr(251) & Chr(&H10) & Chr(3)


        ' Both frames go out before a single wait; that wait only needs three split pieces before
        ' SubirTr starts.
        fr.AxMSComm3.Output = "" & Chr(&H10) & Chr(198) & Chr(&H10) & Chr(&H3)

        reci = False
        letra = ""
        i = 0
        While reci = False
            letra = letra + fr.AxMSComm3.Input

            Application.DoEvents()
            Threading.Thread.Sleep(70)
            inp = letra.Split(Me.str)
            If inp.Length > 2 Then

                reci = True
            End If

            i += 1
            If i > 10 Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", 64, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
        End While
        ' Reached only when all three waits ended with reci set.
        SubirTr()
        Exit Sub
    End Sub

    Private Sub SubirTr()
        Dim b As Integer
        Dim j As Integer
        Dim c As Integer

        Dim recibido As String
        Dim letra As String

        Dim comando As New ArrayList
        Dim a As Integer = 0
        Dim lat As Integer() = New Integer(4) {}
        Dim lon As Integer() = New Integer(4) {}
        Dim alt As Integer() = New Integer(4) {}

        Dim lista As New ArrayList
        Dim inp() As String
        Dim reci As Boolean
        Dim i As Integer = 0
        Dim Terminada As Boolean = False



        ' Each track is sent whole (name header, then its points) before the next one starts.
        For j = 0 To Tracks.Count - 1

            Dim chseg As ArrayList
            Dim checsumA As Integer

            Dim trackpuntos As Track
            Dim lati, longi, altu As Double

            Dim casac As vitacora.cartesiana
            Dim casag As vitacora.geografica


            chseg = New ArrayList
            chseg = Tracks(j)

            ' Modal dialog owned by the form; the header below uses NombreTr as it stands when the
            ' dialog closes.
            Dim VNombre As New VNombreTrack(Me)
            VNombre.ShowDialog(fr)


            comando = New ArrayList
            comando.Add(16) ' DLE --> comenzamos la cadena
            comando.Add(&H63) 'fila de comando PidTrackHeadar

            comando.Add(&H0)  'Longitud del comando
            comando.Add(1)
            comando.Add(&HFF) ' fila de comando
            ' Each character goes in as its Asc code; an empty name leaves only the padding.
            For b = 0 To NombreTr.Length - 1 'metemos los bytes del nombre
                comando.Add(Asc(Me.NombreTr.Chars(b)))
            Next


            ' Zero padding up to ten entries gives short names a fixed minimum payload.
            Do While comando.Count < 10
                comando.Add(&H0)

            Loop

            ' The length leaves out the DLE, the id and the size byte itself: a name "RIO" gives
            ' 5+3 = 8 entries, padded to 10, so 7 goes into index 2; a six-letter name gives 11
            ' entries and a size of 8.
            a = comando.Count - 3 'longitud de los bytes del comando
            comando.Item(2) = a

            ' The checksum covers the list as built here, before any byte doubling and before the
            ' trailing DLE ETX.
            checsumA = CuentasGarmin.SacaChecksum(comando)

            comando.Add(checsumA)  'checksum       

            comando.Add(16) ' DLE
            comando.Add(3) ' ETX


            Dim Cada As Integer
            recibido = ""

            ' A 0x10 is sent doubled from the size byte (index 2) to the checksum.
            For b = 0 To comando.Count - 1
                ' Zeros are appended directly; other values go through Chr, and an exception there
                ' leaves that byte out of the frame.
                Cada = CType(comando(b), Integer)
                If Cada = 0 Then
                    recibido += Chr(0)
                Else
                    Try

                        If Cada = 16 And (b > 1) And (b < (comando.Count - 2)) Then
                            recibido += Chr(Cada)
                        End If
                        recibido += Chr(Cada)

                    Catch exc As Exception

                    End Try
                End If

            Next


            fr.AxMSComm3.Output = recibido

            ' Waits for the reply to the header before any point of this track is sent.
            reci = False
            letra = ""
            i = 0
            While reci = False
                letra = letra + fr.AxMSComm3.Input

                Application.DoEvents()
                Threading.Thread.Sleep(70)
                inp = letra.Split(Me.str)

                If inp.Length > 2 Then

                    reci = True

                End If

                i += 1
                If i > 10 Then
                    MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", 64, Application.ProductName)
                    fr.AxMSComm3.PortOpen = False
                    Exit Sub
                End If
            End While
            '-----------------------------------fin de envio de nombre de Track---------------------------------
            For b = 0 To chseg.Count - 1

                trackpuntos = chseg(b)

                lati = trackpuntos.Latitud
                longi = trackpuntos.Longitud

                altu = trackpuntos.Altura


                Dim l2 As New Lista_datum
                ' Points not already in WGS 1984 go to cartesian coordinates, change datum there
                ' and come back to geographic, so lati, longi and altu are in WGS 1984 whichever
                ' branch is taken.
                If Not trackpuntos.Datum.nombre_datum.Equals("WGS 1984(Global Definition)") _
                    Then

                    casag = New vitacora.geografica

                    casag.latitud = trackpuntos.Latitud
                    casag.longitud = trackpuntos.Longitud
                    casag.altura = trackpuntos.Altura
                    casag.Datum = trackpuntos.Datum
                    casac = New vitacora.cartesiana
                    casac = casag.dame_cartesiana()

                    casac.Datum = trackpuntos.Datum

                    casac.cambia_datum(New vitacora.datum("WGS 1984(Global Definition)", _
                        0, 0, 0, 21))

                    casac.Datum = New vitacora.datum("WGS 1984(Global Definition)", _
                        0, 0, 0, 21)

                    casag = casac.dame_geografica
                    casag.Datum = New vitacora.datum("WGS 1984(Global Definition)", _
                        0, 0, 0, 21)

                    lati = casag.latitud
                    longi = casag.longitud
                    altu = casag.altura


                End If
                ' Each value becomes a four-element array, whose elements are written from index 3
                ' down to 0.
                lon = CuentasGarmin.CambioLongitud(longi)
                lat = CuentasGarmin.CambioLatitud(lati)
                alt = CuentasGarmin.CambioAltura(altu)

                comando = New ArrayList
                comando.Add(16) ' DLE --> comenzamos la cadena
                comando.Add(&H22) 'fila de comando
                ' Payload: 4 latitude, 4 longitude, 4 zero, 4 altitude and 5 zero bytes, 21 in
                ' all, which matches 0x15.
                comando.Add(&H15)  'Longitud del comando es de 15hex/21decimales
                comando.Add(lat(3))
                comando.Add(lat(2))
                comando.Add(lat(1))
                comando.Add(lat(0))
                comando.Add(lon(3))
                comando.Add(lon(2))
                comando.Add(lon(1))
                comando.Add(lon(0))
                comando.Add(0)
                comando.Add(0)
                comando.Add(0)
                comando.Add(0)
                comando.Add(alt(3))
                comando.Add(alt(2))
                comando.Add(alt(1))
                comando.Add(alt(0))
                comando.Add(0)
                comando.Add(0)
                comando.Add(0)
                comando.Add(0)
                comando.Add(0)
                checsumA = CuentasGarmin.SacaChecksum(comando)
                comando.Add(checsumA)  'checksum       
                comando.Add(16) ' DLE
                comando.Add(3) ' ETX
                recibido = ""

                For c = 0 To comando.Count - 1
                    Cada = CType(comando(c), Integer)
                    If Cada = 0 Then
                        recibido += Chr(0)
                    Else
                        Try

                            ' Doubling here covers entries after the size byte up to the checksum;
                            ' the size is always 0x15, so it never equals 16.
                            If Cada = 16 And (c > 2) And (c < (comando.Count - 2)) Then
                                recibido += Chr(Cada)
                            End If

                            recibido += Chr(Cada)

                        Catch exc As Exception

                        End Try
                    End If
                Next
                fr.AxMSComm3.Output = recibido

                reci = False
                letra = ""
                i = 0
                While reci = False
                    letra = letra + fr.AxMSComm3.Input

                    Application.DoEvents()
                    Threading.Thread.Sleep(70)
                    inp = letra.Split(Me.str)
                    If inp.Length > 2 Then

                        reci = True
                        ' The index shown is the zero-based position of the point within its
                        ' track.
                        fr.StatusBarPanel1.Text = "Enviando punto de track " + CType(b, String) + " del track " + Me.NombreTr
                    End If

                    i += 1
                    If i > 10 Then
                        MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", 64, Application.ProductName)
                        fr.AxMSComm3.PortOpen = False
                        Exit Sub
                    End If
                End While

            Next b

        Next j


        ' After all tracks, a closing frame is sent and its reply awaited before the port is
        ' released.
        comando.Clear()
        fr.AxMSComm3.Output = "" & Chr(&HEB) & Chr(&H10) & Chr(&H3)
        letra = letra + fr.AxMSComm3.Input
        reci = False
        i = 0
        While reci = False
            letra = letra + fr.AxMSComm3.Input

            Application.DoEvents()
            Threading.Thread.Sleep(70)
            inp = letra.Split(Me.str)
            If inp.Length > 2 Then
                reci = True
            End If

            i += 1
            If i > 10 Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", 64, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
        End While

        fr.StatusBarPanel1.Text = "Envío terminado de los puntos de track"
        ' The notifier is shown through Invoke on its own control, since this code runs on the
        ' worker thread.
        taskbarNotifier1.Invoke(New ChangeLabelDelegate(AddressOf Me.Saca_Notificador))

        ' Closing the port here also lets EnviaTrk start a new send.
        fr.AxMSComm3.PortOpen = False

    End Sub


#Region "Aviso de envío de puntos de track acabados"

    ''' <summary>
    ''' Shown when a send finishes; its click events are handled below.
    ''' </summary>
    Dim WithEvents taskbarNotifier1 As New NotificacionMsn()

    ''' <summary>
    ''' handels the close event (clicking on the x in contextmenu).
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>

    Private Sub Notifier_CloseButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.CloseButtonClick
        Dim notifier As NotificacionMsn = CType(sender, NotificacionMsn)
        If notifier.Equals(Me.taskbarNotifier1) Then

        End If
    End Sub


    Private Sub Saca_Notificador()
        Dim assx As [Assembly] = [Assembly].GetExecutingAssembly

        ' The background comes from an embedded resource and the close button from a bitmap
        ' resource next to this type; magenta is passed as the key colour for both.
        taskbarNotifier1.SetBackgroundBitmap(New Bitmap(assx.GetManifestResourceStream("_20031110.zallalia_msn.gif")), Color.FromArgb(255, 0, 255))
        taskbarNotifier1.SetCloseBitmap(New Bitmap(Me.GetType(), "close.bmp"), Color.FromArgb(255, 0, 255), New Point(160, 8))
        ' Title and text areas are placed in pixels on the background image.
        taskbarNotifier1.TitleRectangle = New Rectangle(65, 20, 70, 25)
        taskbarNotifier1.TextRectangle = New Rectangle(25, 41, 133, 68)


        With taskbarNotifier1
            .CloseButtonClickEnabled = True
            .TitleClickEnabled = True
            .TextClickEnabled = True
            .DrawTextFocusRect = True
            .KeepVisibleOnMouseOver = True
            .ReShowOnMouseOver = False
            .Show(Application.ProductName, "Fin del envío de los Tracks", 400, 800, 400)


        End With
    End Sub
    ''' <summary>
    ''' A click on the title opens a web page through xdg-open, only when the sender is this class's
    ''' notifier.
    ''' </summary>
    Private Sub Notifier_TitleClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.TitleClick
        Dim notifier As NotificacionMsn = CType(sender, NotificacionMsn)
        If notifier.Equals(Me.taskbarNotifier1) Then

            Process.Start("xdg-open", "http://www.Zallalia.com")


        End If
    End Sub

    Private Sub Notifier_TextClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.TextClick

    End Sub

#End Region

End Class
