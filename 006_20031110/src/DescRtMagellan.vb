Imports EllaNex
Imports System.Threading
Imports System.Globalization
Imports System.Resources
Imports System.Reflection

Public Class DescRtMagellan

#Region "variables privadas"
    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive the notifier's click events.
    ''' </summary>
    Private WithEvents taskbarNotifier1 As New NotificacionMsn

#End Region

#Region "variables de clase"
    Private fr As Form1
    Private finends As Integer = 0
    Private nombreRutaActivo As String
    ''' <summary>
    ''' Holds Waypoint objects in arrival order. Route sentences look points up here by name.
    ''' </summary>
    Private loswp As New ArrayList

#End Region
#Region "Constructor"

    Public Sub New(ByVal f As Form1)
        fr = f
    End Sub

#End Region

#Region "Rutina que descarga las rutas"
    Public Sub DescarRutas()

        ' An open port means another transfer is using it, so a second download is refused
        ' rather than sharing the port.
        If (fr.AxMSComm3.PortOpen) = True Then
            MsgBox("Puerto no disponible en estos momentos. ", MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, Application.ProductName)
            Exit Sub
        End If
        ' A new Thread is a foreground thread by default, so the process stays alive until
        ' this loop exits.
        Dim thr As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf DescargRts))
        '' declara un objeto con la cultura para concretar que el separador de la coma decimal sera la ',
        '' y el de los miles el punto.
        '' para los numeros de punto flotante
        Dim instanciadeCultura As New CultureInfo("es-ES", True)
        instanciadeCultura.NumberFormat.CurrencyDecimalSeparator = ","
        instanciadeCultura.NumberFormat.CurrencyGroupSeparator = "."
        instanciadeCultura.NumberFormat.NumberDecimalSeparator = ","
        instanciadeCultura.NumberFormat.NumberGroupSeparator = "."
        instanciadeCultura.NumberFormat.PercentDecimalSeparator = ","
        instanciadeCultura.NumberFormat.PercentGroupSeparator = "."

        ' The worker thread parses with this culture, so CDbl reads a comma as the decimal
        ' separator; that is why the NMEA fields below swap "." for "," before converting.
        thr.CurrentCulture = instanciadeCultura
        thr.Priority = ThreadPriority.Lowest
        ' The port is opened here, before the worker starts, so a second call sees it as busy.
        fr.AxMSComm3.CommPort = ConfTotalSingleton.GetInstance.puerto
        fr.AxMSComm3.PortOpen = True
        thr.Start()
    End Sub
#End Region

#Region "funcion que descarga las rutas "
    Private Sub DescargRts()

        Dim Config As String                ' String - Necesaria para configuracion inicial
        Dim strInput As String              ' String - la cadena que contendrala informaciondel puerto
        Dim detenedor As Boolean
        Dim conector As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        Dim contadorDeIntentos As Integer = 0

        ' Velocidad supplies the baud rate. If it is 4800, the string is "4800,n,8,1": no
        ' parity, 8 data bits, 1 stop bit.
        Config = conector.Velocidad & ",n,8,1"
        fr.AxMSComm3.Settings = Config
        fr.AxMSComm3.RTSEnable = True
        fr.AxMSComm3.DTREnable = True
        fr.AxMSComm3.InputLen = 0

        strInput = ""



        ' Obtener el nombre de la ruta activa para el magellan(la ruta que esta
        ' guardada en la memoria de la unidad)
        ' En la recepcion de informacion hay que buscar a lo largo de la
        ' cadena que genera la salida de esa ruta hay que identificar 
        ' cuando encuentra la cadena del nombre del nombre que buscamos,
        ' y cuando entramos en recepcion de datos como $GPTBD-20931.33, 
        ' o cuando hay una nueva ruta activa,GPTBD-20931.33 o $GPRTE y 
        ' ahi entraria en la recepcin de datos
        fr.AxMSComm3.Output = "$PMGNCMD,HANDON*70" & vbCrLf
        ' HANDON is sent before the waypoint request. Routes are asked for only after the
        ' waypoint listing ends.
        fr.AxMSComm3.Output = "$PMGNCMD,WAYPOINT*71" & vbCrLf
        detenedor = False
        Dim themes As String
        Dim retornoC As String = vbCrLf
        Dim substrings As String()
        Dim msaskpositi As String
        Dim waypointmagellan As Waypoint
        Dim derGm As GM
        Dim temas As String()
        Dim cvs, cvsRt, cvsr As Integer
        Dim nombreRt As String
        Dim carp, carpconsult As CarpetasRt
        Dim rutasconsultas As LasRutas

        contadorDeIntentos = 0
        detenedor = False
        While (detenedor = False)

            ' With InputLen at 0, Input returns everything waiting in the receive buffer. The
            ' text accumulates, and it is cleared only after a sentence is acknowledged, so an
            ' incomplete line stays until its remainder arrives.
            strInput = strInput & CStr(fr.AxMSComm3.Input)
            Application.DoEvents()

            Thread.Sleep(70)

            ' A sentence that stops short of a field or of "*" raises
            ' IndexOutOfRangeException, and a bad number InvalidCastException; either ends this
            ' pass. Unless it was cleared, the buffer is kept and scanned again once more input
            ' arrives. Only lines already ended by their LF are read, so a line still arriving is
            ' not handled twice.
            Try
                For Each themes In strInput.Substring(0, strInput.LastIndexOf(vbLf) + 1).Split(vbLf)

                    ' Lines of 15 characters or fewer are skipped. This also guarantees the
                    ' Substring(1, 11) below has the 12 characters it needs.
                    If themes.Length <= 15 Then
                        ' debe de continuar esta sentencia esta vacia
                        '  en el raiz y es para que salga el bucle
                    Else
                        ' Index 1 skips the leading "$". A second END closes the whole
                        ' transfer; the first one only ends the waypoint listing.
                        If themes.Substring(1, 11).Equals("PMGNCMD,END") Then

                            temas = themes.Split("*")
                            ' The count lives in a field, so it is kept across calls on the
                            ' same instance.
                            finends = finends + 1

                            ' Routes are requested only after the waypoint listing ends, so
                            ' every waypoint is already in loswp when route sentences name it.
                            If finends = 1 Then
                                msaskpositi = "$PMGNCMD,ROUTE*2B"
                                strInput = ""
                                '' este la primera enviar para indicar el final de las rutas
                                ' cuando recibe esta segunda vez es que ya debe de dejar de recibir

                                fr.AxMSComm3.Output = msaskpositi & Chr(13) & Chr(10)
                                contadorDeIntentos = 0
                            Else
                                ' Every handled sentence is acknowledged with $PMGNCSM plus
                                ' the checksum text after its "*". Trim drops the trailing CR
                                ' left by splitting on LF.
                                msaskpositi = "$PMGNCSM," & temas(1).Trim
                                msaskpositi = msaskpositi & "*" & GetChecksum(msaskpositi)
                                strInput = ""
                                fr.AxMSComm3.Output = msaskpositi & Chr(13) & Chr(10)
                                ' envia el comando de que ha acabado.
                                fr.recalcula()
                                fr.MapaGrande.Refresh()
                                ' Closing the port here lets DescarRutas start a new transfer,
                                ' since it refuses while the port is open.
                                fr.AxMSComm3.PortOpen = False
                                ' This code runs on the worker thread, so the notifier is
                                ' shown through its Invoke rather than called directly.
                                taskbarNotifier1.Invoke(New ChangeLabelDelegate(AddressOf Saca_Notificador))
                                Exit Sub
                            End If

                        Else
                            '' se descarga el punto de referencia.
                            If themes.Substring(1, 7).Equals("PMGNWPL") Then
                                '' estas son las lineas que le corresponden al punto.

                                substrings = themes.Split(",")

                                ' Field 9 is read below, so fewer than 10 fields means the
                                ' line has not fully arrived yet.
                                If substrings.Length < 10 Then
                                    'debe de continuar qu es la sentencia donde se queda cuando solo existe
                                    ' un bit de GPWPL que no empieza a hacer las comprobciones
                                    ' caso de aparecer en cualquier momento que solo sea GPWPL y le sigan puntos
                                    ' que no tienen retorno de carro hay que descartarlos hasta que nos dejen de llegar

                                Else
                                    waypointmagellan = New Waypoint()
                                    waypointmagellan.HyperVinculo = ""
                                    '' hay que convertir la altura en numerico ya que viene de una
                                    ' conversion y se convierte a string aqui lo pasamos de string a numerico
                                    ' hay que cambiar el punto que tiene por coma sino no los descarga bien
                                    waypointmagellan.Altura = CDbl(substrings(5).Replace(".", ","))
                                    derGm = New GM()
                                    ' Fields 1 and 3 are ddmm.mmm. For "4807.038", CDbl gives
                                    ' 4807.038, /100 gives 48.07038, Int gives 48 degrees, and
                                    ' (48.07038 - 48) * 100 gives 7.038 minutes.
                                    derGm.grados = Int(CDbl(substrings(1).Replace(".", ",")) / 100)
                                    derGm.minutos = ((CDbl(substrings(1).Replace(".", ",")) / 100) - derGm.grados) * 100
                                    ''  la latitud esta negativa y positiva.
                                    waypointmagellan.Latitud = derGm.devuelvoGrados
                                    If substrings(2).Equals("S") Then
                                        waypointmagellan.Latitud = -waypointmagellan.Latitud
                                    End If
                                    derGm = New GM()
                                    derGm.grados = Int(CDbl(substrings(3).Replace(".", ",")) / 100)
                                    derGm.minutos = ((CDbl(substrings(3).Replace(".", ",")) / 100) - derGm.grados) * 100
                                    ''  la longitud esta negativa y positiva.
                                    waypointmagellan.Longitud = derGm.devuelvoGrados
                                    If substrings(4).Equals("W") Then
                                        waypointmagellan.Longitud = -waypointmagellan.Longitud
                                    End If
                                    waypointmagellan.Nombre = substrings(7)
                                    waypointmagellan.Descripcion = substrings(8)
                                    ' Every downloaded waypoint is given the WGS 1984 datum.
                                    waypointmagellan.Datum = New vitacora.datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
                                    fr.StatusBarPanel1.Text = "Descargando el waypoint " & waypointmagellan.Nombre
                                    loswp.Add(waypointmagellan)

                                    ' Field 9 ends with "*" and the checksum that the
                                    ' acknowledgement echoes.
                                    temas = substrings(9).Split("*")
                                    msaskpositi = "$PMGNCSM," & temas(1).Trim
                                    msaskpositi = msaskpositi & "*" & GetChecksum(msaskpositi)
                                    strInput = ""
                                    fr.AxMSComm3.Output = msaskpositi & Chr(13) & Chr(10)
                                    ' Only an acknowledged waypoint restarts the silence count.
                                    contadorDeIntentos = 0
                                End If
                            ElseIf themes.Substring(1, 7).Equals("PMGNRTE") Then
                                ' codigo que descarga las rutas sin hacerles ni caso a los puntos de referencia
                                substrings = themes.Split(",")
                                '' codigo que se ocupa de las rutas

                                If substrings.Length < 8 Then
                                    '' debe de continuar no ha entrado en el juego
                                    '' hay que buscar mas que solo aparece GPRTE y no mas.
                                Else
                                    contadorDeIntentos = 0
                                    ' Field 2 equal to "1" starts a new route, and later
                                    ' sentences add points to the route named in
                                    ' nombreRutaActivo. The name uses Date.Now in the thread's
                                    ' es-ES culture.
                                    If substrings(2).Equals("1") Then
                                        '' si esta es la ruta activa.
                                        nombreRt = "Ruta_Activa_" & Date.Now.ToString
                                        ' crear el objeto ruta con ese nombre y asi lo metemos en la
                                        ' rampa de lanzamiento
                                        For cvs = 0 To Form1.TodasCarpRt.Count - 1
                                            carp = Form1.TodasCarpRt(cvs)
                                            ' Routes are filed only under the folder named
                                            ' "Zallalia". If no folder has that name, no route is
                                            ' created and the points below find no route to
                                            ' join.
                                            If carp.Nombre.Equals("Zallalia") Then
                                                carp.lasRt.Add(New LasRutas(nombreRt))
                                                nombreRutaActivo = nombreRt
                                            End If
                                        Next
                                    End If
                                    For cvs = 0 To loswp.Count - 1

                                        ' Points are matched by name against waypoints
                                        ' downloaded in this session. A name not found in
                                        ' loswp is not added to any route.
                                        If CType(loswp(cvs), Waypoint).Nombre.Equals(substrings(5)) Then
                                            ' le corresponde a la ruta activa un punto de ruta
                                            ' entonces se lo metemos en la ruta activa posicion = presente

                                            For cvsRt = 0 To Form1.TodasCarpRt.Count - 1
                                                carpconsult = Form1.TodasCarpRt(cvsRt)
                                                If carpconsult.Nombre.Equals("Zallalia") Then
                                                    ' solo buscamos este grupo de rutas.
                                                    For cvsr = 0 To carpconsult.lasRt.Count - 1
                                                        rutasconsultas = carpconsult.lasRt(cvsr)
                                                        If rutasconsultas.Nombre.Equals(nombreRutaActivo) Then
                                                            ' ahora que ya tenemos localizada la ruta que se corresponde
                                                            ' le ingresamos los waypoint de ruta que le corresponden
                                                            rutasconsultas.ListaRutas.Add(loswp(cvs))
                                                            fr.StatusBarPanel1.Text = "Descargando punto de ruta " & CType(loswp(cvs), Waypoint).Nombre & _
                                                                                        " de la ruta " & nombreRutaActivo
                                                            ' This leaves only the loop over routes; the search
                                                            ' over folders and waypoints continues.
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                            Next

                                        End If
                                    Next
                                    ' An empty field 7 means the sentence carries one point,
                                    ' in field 5. The checksum is then in field 8.
                                    If substrings(7).Equals("") Then
                                        temas = substrings(8).Split("*")
                                        msaskpositi = "$PMGNCSM," & temas(1).Trim
                                        msaskpositi = msaskpositi & "*" & GetChecksum(msaskpositi)
                                        strInput = ""
                                        fr.AxMSComm3.Output = msaskpositi & Chr(13) & Chr(10)
                                        contadorDeIntentos = 0
                                    Else
                                        For cvs = 0 To loswp.Count - 1
                                            If CType(loswp(cvs), Waypoint).Nombre.Equals(substrings(7)) Then
                                                ' le corresponde a la ruta activa un punto de ruta
                                                ' entonces se lo metemos en la ruta activa posicion = presente

                                                For cvsRt = 0 To Form1.TodasCarpRt.Count - 1
                                                    carpconsult = Form1.TodasCarpRt(cvsRt)
                                                    If carpconsult.Nombre.Equals("Zallalia") Then
                                                        ' solo buscamos este grupo de rutas.
                                                        For cvsr = 0 To carpconsult.lasRt.Count - 1
                                                            rutasconsultas = carpconsult.lasRt(cvsr)
                                                            If rutasconsultas.Nombre.Equals(nombreRutaActivo) Then
                                                                ' ahora que ya tenemos localizada la ruta que se corresponde
                                                                ' le ingresamos los waypoint de ruta que le corresponden
                                                                rutasconsultas.ListaRutas.Add(loswp(cvs))
                                                                fr.StatusBarPanel1.Text = "Descargando punto de ruta " & CType(loswp(cvs), Waypoint).Nombre & _
                                                                                            " de la ruta " & nombreRutaActivo
                                                                Exit For
                                                            End If
                                                        Next
                                                    End If
                                                Next

                                            End If
                                        Next
                                        temas = substrings(8).Split("*")
                                        msaskpositi = "$PMGNCSM," & temas(1).Trim
                                        msaskpositi = msaskpositi & "*" & GetChecksum(msaskpositi)
                                        strInput = ""
                                        fr.AxMSComm3.Output = msaskpositi & Chr(13) & Chr(10)
                                        contadorDeIntentos = 0
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            Catch ex As IndexOutOfRangeException
            Catch ex As InvalidCastException
                ' An empty or non-numeric number field counts toward the timeout too.
            End Try

            ' The counter is reset whenever a sentence is handled. At 70 ms per pass, about
            ' 1.5 seconds without a handled sentence ends the download.
            contadorDeIntentos = contadorDeIntentos + 1
            If contadorDeIntentos > 20 Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
        End While

    End Sub
#End Region


#Region "para comprobar el checksum de GCP "
    Public Function calcChXum(ByVal l As String) As Integer
        Dim totaleschX As Integer = 0
        Dim cvs As Integer
        Dim j As Object
        For cvs = 0 To l.Length - 1
            j = Int(l(cvs))
            totaleschX = (totaleschX ^ j)
        Next

        Return totaleschX
    End Function
#End Region

#Region "codigo extraido de un articulo"
    ''' <summary>
    ''' Returns the NMEA checksum: the XOR of every character after a leading "$", as two hex
    ''' digits. For "AB", 0x41 Xor 0x42 = 0x03, giving "03". The input must not be empty,
    ''' because Asc of an empty string throws.
    ''' </summary>
    Private Function GetChecksum(ByVal sInString As String) As String
        Dim i As Long
        Dim n2 As Long, s As String
        If Mid(sInString, 1, 1) = "$" Then sInString = Mid(sInString, 2)
        n2 = Asc(Mid(sInString, 1, 1))
        For i = 2 To Len(sInString)
            n2 = n2 Xor Asc(Mid(sInString, i, 1))
        Next
        ' Hex gives uppercase digits and no leading zero, so one-digit results are padded
        ' below.
        s = Hex(n2)
        'Pad with leading Zeros
        If s.Length = 1 Then s = "0" + s
        Return s

    End Function

#End Region

#Region "declaracion de delegados"

    Public Delegate Sub ChangeLabelDelegate()
#End Region
#Region "NOTIFIER 1 EVENTO"
    Private Sub Notifier_CloseButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles taskbarNotifier1.CloseButtonClick
        Dim Notifier As NotificacionMsn = CType(sender, NotificacionMsn)

        ' we can check which notifier raised this event
        ' if we didn't need that functionaly, only one handler would be enough
        ' for as many notifier popups we use in our form/control

        If (Notifier.Equals(taskbarNotifier1)) Then
        End If
    End Sub

    Private Sub Notifier_TextClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles taskbarNotifier1.TextClick
        Dim Notifier As NotificacionMsn = CType(sender, NotificacionMsn)

        If (Notifier.Equals(taskbarNotifier1)) Then
            ' Clicking the notification text opens the route data viewer for the same form.
            Dim visor As New VisorDatosRt(fr)
            visor.Show()
        End If
    End Sub

#End Region
#Region "codigo para presentar el notificador de fin de descarga "
    Private Sub Saca_Notificador()

        ' The manifest name must include the "_20031110" prefix exactly, or no stream is
        ' found.
        Me.taskbarNotifier1.SetBackgroundBitmap(New Bitmap([Assembly].GetExecutingAssembly().GetManifestResourceStream("_20031110.zallalia_msn.gif")), Color.FromArgb(255, 0, 255))
        ' This Bitmap constructor loads "close.bmp" as a resource scoped to this type's
        ' namespace.
        Me.taskbarNotifier1.SetCloseBitmap(New Bitmap(Me.GetType(), "close.bmp"), Color.FromArgb(255, 0, 255), New Point(160, 8))
        Me.taskbarNotifier1.TitleRectangle = New Rectangle(65, 20, 70, 25)
        Me.taskbarNotifier1.TextRectangle = New Rectangle(25, 41, 133, 68)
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
#End Region
End Class
