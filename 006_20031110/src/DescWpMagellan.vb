''' <summary>
''' Downloads the stored waypoints through the form's AxMSComm3 port. Each waypoint line is
''' acknowledged, and the download ends when the receiver sends its END line or stays silent too
''' long.
''' </summary>
Public Class DescWpMagellan
    Private WithEvents taskbarNotifier1 As New NotificacionMsn
    Dim fr As Form1
    Sub New(ByVal f As Form1)
        MyBase.New()
        fr = f
    End Sub

    'Esta funcion realiza el comando de descarga de Waypoints
    Public Sub DescarWaypoints()
        'Se comprueba que el puerto esta libre para transmitir y no colgar el programa
        'De no ser asi no hacemos nada
        If fr.AxMSComm3.PortOpen = True Then
            ' The track download uses the same AxMSComm3 port, so an open port means a transfer is
            ' already running and nothing new is started.
            MsgBox("Puerto no disponible en estos momentos. ", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Application.ProductName())
            Exit Sub
        End If
        ' The port is opened here, before the worker starts, so a second call sees it as busy.
        fr.AxMSComm3.CommPort = ConfTotalSingleton.GetInstance.puerto
        fr.AxMSComm3.PortOpen = True
        'Instanciamo el thread y lo configuramos
        Dim thr As New Threading.Thread(AddressOf Me.DescargWp)
        'Utilizamos esta cultura para evitar problemas con los decimales.
        Dim cultureUs As New System.Globalization.CultureInfo("es-ES", True)
        ' The worker parses numbers with a comma decimal separator. The parser turns the
        ' receiver's dots into commas before CDbl, so these settings and those Replace calls must
        ' change together.
        cultureUs.NumberFormat.CurrencyDecimalSeparator = ","
        cultureUs.NumberFormat.CurrencyGroupSeparator = "."
        cultureUs.NumberFormat.NumberDecimalSeparator = ","
        cultureUs.NumberFormat.NumberGroupSeparator = "."
        cultureUs.NumberFormat.PercentDecimalSeparator = ","
        cultureUs.NumberFormat.PercentGroupSeparator = "."
        thr.CurrentCulture = cultureUs
        'Le damos la menor prioridad para que no se congele el programa
        thr.Priority = System.Threading.ThreadPriority.Lowest
        ' DescargWp blocks in a polling loop until END or timeout, so it runs on its own thread
        ' and this method returns at once.
        thr.Start()
    End Sub

    ' Descargamos los waypoint desde el GPS declarado en la aplicacion
    Private Sub DescargWp()
        ' Inicializa las variables
        Dim Respuesta As String
        Dim confSing As ConfTotalSingleton = ConfTotalSingleton.GetInstance
        ' El puerto ya lo abre DescarWaypoints con la configuracion guardada en ConfSing
        'Aqui seleccionamos la velocidad configurada
        Dim config As String
        ' For example, a configured speed of 4800 gives "4800,n,8,1": no parity, 8 data bits, 1
        ' stop bit.
        config = CStr(confSing.Velocidad) & ",n,8,1"

        fr.AxMSComm3.Settings = config
        fr.AxMSComm3.RTSEnable = True
        fr.AxMSComm3.DTREnable = True
        ' With InputLen 0 each Input read takes the whole receive buffer. A line can arrive split
        ' across reads, so it is rebuilt in Respuesta.
        fr.AxMSComm3.InputLen = 0

        ' Inicializa las variables
        Respuesta = ""

        'Mandamos el comando para activar la comunicación
        fr.AxMSComm3.Output() = "$PMGNCMD,HANDON*70" & vbCrLf
        ' Every line received after these two commands is answered below with a $PMGNCSM
        ' acknowledgement.
        fr.AxMSComm3.Output() = "$PMGNCMD,WAYPOINT*71" & vbCrLf
        Dim m_Fin As Boolean

        'Variable para controlar el exceso de tiempo en el que se queda enganchado el proceso
        Dim Tiempo As New Integer
        Tiempo = 0
        Dim wpactivo As String
        'creamos el array
        Dim arr As String()
        Dim cosillas_decimales As String = vbCrLf
        'inicializamos
        Tiempo = 0
        m_Fin = False
        'Introducimos el codigo para saber cuando se ha gastado tiempo 
        While (1 And Not m_Fin)
            'Esperamos hasta tener todos los datos
            Respuesta = Respuesta & fr.AxMSComm3.Input

            Application.DoEvents()
            'Esperamos un poco para liberar recursos
            Threading.Thread.Sleep(70)

            ' Each complete piece keeps its trailing CR. The last piece may be a line still
            ' arriving.
            arr = Respuesta.Split(CChar(vbLf))
            Try
                If arr.Length > 0 Then
                    Dim campos_extremos As String()
                    Dim campos_punto As String()
                    Dim palabras_ul As String
                    Dim palabras_pl As String
                    Dim ultimos_campos As String()
                    Dim posx As Integer
                    Dim gmx As GM
                    Dim puntoWp As Waypoint
                    'Ahora leemos tantos puntos interesados tenga el track
                    For posx = 0 To arr.Length - 1
                        ' Index 0 is the "$". A length over 15 also guarantees that Substring(1,
                        ' 11) below has enough characters.
                        If arr(posx).Length > 15 Then
                            'Nos volvemos a asegurar que no nos ha entrado por otro sitio
                            'Convertimos en una cadena de caracteres que tenga sentido
                            'Si Hemos entrado en ella la marcamos hasta el final
                            'Esto comprobara que hemos llegado a al final de la busqueda
                            If arr(posx).Substring(1, 11).Equals("PMGNCMD,END") Then
                                ' The acknowledgement echoes the checksum received after "*",
                                ' prefixed with "$PMGNCSM," and followed by its own checksum.
                                campos_extremos = arr(posx).Split(CChar("*"))
                                wpactivo = "$PMGNCSM," & campos_extremos(1).Trim
                                wpactivo = wpactivo & "*" & GetChecksum(wpactivo)
                                Respuesta = ""
                                fr.AxMSComm3.Output() = wpactivo & vbCr & vbLf
                                'inicializamos
                                Tiempo = 0
                                ' The port is closed only after the END acknowledgement is
                                ' written. That frees the check in DescarWaypoints for the next
                                ' download.
                                fr.AxMSComm3.PortOpen = False

                                fr.StatusBarPanel1.Text = "Fin de la descarga de los Waypoints"
                                ' This runs on the worker thread, so the notifier is shown through
                                ' Invoke on the thread that owns taskbarNotifier1.
                                taskbarNotifier1.Invoke(New ChangeLabelDelegate(AddressOf Me.Saca_Notificador))
                                Exit Sub
                            ElseIf arr(posx).Substring(1, 7).Equals("PMGNWPL") Then
                                'Si entra en un punto distinto al final es que es un punto waypoint
                                palabras_pl = arr(posx)
                                ultimos_campos = palabras_pl.Split(CChar(","))
                                ' A line with fewer than ten comma fields, or not yet ended by its
                                ' LF, is not acknowledged. It stays in Respuesta and is parsed
                                ' again once more data is appended.
                                If ultimos_campos.Length >= 10 AndAlso posx < arr.Length - 1 Then
                                    'Aqui viene el wp
                                    puntoWp = New Waypoint
                                    puntoWp.HyperVinculo = ""
                                    puntoWp.Altura = CDbl(ultimos_campos(5).Replace(".", ","))
                                    gmx = New GM
                                    ' Convierto a grados sexagesimales
                                    gmx.grados = Int(CDbl(ultimos_campos(1).Replace(".", ",")) / 100)
                                    gmx.minutos = ((CDbl(ultimos_campos(1).Replace(".", ",")) / 100) - gmx.grados) * 100
                                    puntoWp.Latitud = gmx.devuelvoGrados
                                    ' Southern latitudes are stored as negative values.
                                    If ultimos_campos(2).Equals("S") Then
                                        puntoWp.Latitud = -(puntoWp.Latitud)
                                    End If
                                    gmx = New GM
                                    ' Convierto a grados sexagesimales
                                    gmx.grados = Int(CDbl(ultimos_campos(3).Replace(".", ",")) / 100)
                                    gmx.minutos = ((CDbl(ultimos_campos(3).Replace(".", ",")) / 100) - gmx.grados) * 100
                                    puntoWp.Longitud = gmx.devuelvoGrados
                                    puntoWp.HyperVinculo = ""
                                    ' Para hallar si es negativo la longitud
                                    If ultimos_campos(4).Equals("W") Then
                                        puntoWp.Longitud = -(puntoWp.Longitud)
                                    End If
                                    ' Field 7 is the name, field 8 the description, and field 9
                                    ' ends with "*" and the line's checksum.
                                    puntoWp.Nombre = ultimos_campos(7)
                                    puntoWp.Descripcion = ultimos_campos(8)
                                    ' Every downloaded waypoint is given the WGS 1984 datum.
                                    puntoWp.Datum = New vitacora.datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
                                    fr.StatusBarPanel1.Text = "Descargando el waypoint " & puntoWp.Nombre
                                    'Desgeolocalizamos el punto pasado como parametro
                                    fr.desgeoWAYS(puntoWp, -1, -1)
                                    palabras_ul = ultimos_campos(9)
                                    campos_punto = palabras_ul.Split(CChar("*"))
                                    wpactivo = "$PMGNCSM," & campos_punto(1).Trim
                                    wpactivo = wpactivo & "*" & GetChecksum(wpactivo)
                                    ' Emptying Respuesta means later passes parse only data read
                                    ' after this acknowledgement. Resetting Tiempo restarts the
                                    ' silence count.
                                    Respuesta = ""
                                    fr.AxMSComm3.Output() = wpactivo & vbCr & vbLf
                                    'inicializamos
                                    Tiempo = 0
                                End If
                            End If
                        End If
                    Next
                End If
            Catch e As System.IndexOutOfRangeException
                'Tratamos el error que nos salta 
            Catch e As System.InvalidCastException
                'Un campo numerico vacio o no valido cuenta igual para el tiempo de espera
            End Try
            ' A pass that ends in IndexOutOfRangeException, for example a line with no "*", still
            ' counts toward the timeout.
            Tiempo = Tiempo + 1
            ' Tiempo resets on every acknowledged line. This fires after 11 passes in a row with
            ' none, which at 70 ms each is at least 770 ms.
            If Tiempo > 10 Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, Application.ProductName())
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
        End While
    End Sub

    Function calcChXum(ByVal l As String) As Integer
        Dim res As Integer = 0
        Dim i As Integer
        For i = 0 To l.Length - 1
            Dim sum As Integer = Asc(l.Chars(i))
            Dim indice As Integer
            indice = res Xor sum
            res = indice
        Next
        Return res
    End Function


    ' Calcula el checksum
    Private Function GetChecksum(ByVal sInString As String) As String
        ' si lleva el caracter inicial $ se lo quitamos para hacer el CRC
        If Mid(sInString, 1, 1) = "$" Then
            ' The checksum covers the characters after "$". Callers pass the text before "*", so
            ' the separator is never included.
            sInString = Mid(sInString, 2)
        End If

        ' Realiza el calculo
        Dim bytXOR As Long = Asc(Mid(sInString, 1, 1))
        Dim l As Long
        ' This takes the XOR of every character code. Asc on the first character needs a non-empty
        ' string, which both callers supply.
        For l = 2 To Len(sInString)
            bytXOR = bytXOR Xor Asc(Mid(sInString, l, 1))
        Next l
        Dim myChk As String
        myChk = Hex$(bytXOR)
        ' Hex$ drops leading zeros, so an XOR of 10 gives "A", which is padded to "0A".
        If myChk.Length = 1 Then
            myChk = "0" & myChk
        End If
        GetChecksum = myChk
    End Function

    Private Sub Notifier_CloseButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.CloseButtonClick
        Dim clickedNotifier As NotificacionMsn = CType(sender, NotificacionMsn)
        ' Here, if you had more than one clickable NotificationTest object for this form, you could id the one that was clicked by testing equality
        If clickedNotifier.Equals(taskbarNotifier1) Then
        End If
    End Sub
    Delegate Sub ChangeLabelDelegate()

    ' Mostramos el notificador de fin de descarga
    Private Sub Saca_Notificador()
        ' Inicializamos el componente para utilizar el Notifier
        Me.taskbarNotifier1.SetBackgroundBitmap( _
         New Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.zallalia_msn.gif")), _
        Color.FromArgb(255, 0, 255))
        Me.taskbarNotifier1.SetCloseBitmap( _
         New Bitmap(Me.GetType, "close.bmp"), _
         Color.FromArgb(255, 0, 255), _
         New Point(160, 8))
        Me.taskbarNotifier1.TitleRectangle = New Rectangle(65, 20, 70, 25)
        Me.taskbarNotifier1.TextRectangle = New Rectangle(25, 41, 133, 68)
        With Me.taskbarNotifier1
            .CloseButtonClickEnabled = True
            .TitleClickEnabled = True
            .TextClickEnabled = True
            .DrawTextFocusRect = True
            .KeepVisibleOnMouseOver = True
            .ReShowOnMouseOver = False
            .Show(Application.ProductName, "Fin de la descarga de los Waypoints", 400, 800, 400)
        End With
    End Sub
    Private Sub Notifier_TitleClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.TitleClick
        Dim clickedNotifier As NotificacionMsn = CType(sender, NotificacionMsn)
        ' Here, if you had more than one clickable NotificationTest object for this form, you could id the one that was clicked by testing equality
        If clickedNotifier.Equals(taskbarNotifier1) Then
            ' Clicking the notifier title opens the website in the default browser.
            System.Diagnostics.Process.Start("xdg-open", "http://www.mapas-gps.example")
        End If
    End Sub

    Private Sub Notifier_TextClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.TextClick
        Dim clickedNotifier As NotificacionMsn = CType(sender, NotificacionMsn)
        If clickedNotifier.Equals(taskbarNotifier1) Then
            ' Clicking the notifier text opens the waypoint viewer for the same form.
            Dim vistaDatos As New VisorDatosWp(fr)
            vistaDatos.Show()
        End If
    End Sub


End Class
