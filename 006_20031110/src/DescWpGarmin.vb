Imports vitacora
Imports System.Globalization
Imports System.Threading


Public Class DescWpGarmin
    Public Delegate Sub ChangeLabelDelegate()
    Private WithEvents taskbarNotifier1 As NotificacionMsn
    Private fr As Form1
    Private TipoWp As Integer = 0
    Public Sub New(ByVal f As Form1)
        Me.taskbarNotifier1 = New NotificacionMsn
        fr = f
    End Sub

    Public Sub DescarWaypoints()
        If fr.AxMSComm3.PortOpen Then Exit Sub
        Dim MyInfo As New CultureInfo("es-ES", True)
        MyInfo.NumberFormat.CurrencyDecimalSeparator = ","
        MyInfo.NumberFormat.CurrencyGroupSeparator = "."
        MyInfo.NumberFormat.NumberDecimalSeparator = ","
        MyInfo.NumberFormat.NumberGroupSeparator = "."
        MyInfo.NumberFormat.PercentDecimalSeparator = ","
        MyInfo.NumberFormat.PercentGroupSeparator = "."


        Dim Thread1 As New Thread(AddressOf DescargWp)
        Thread1.CurrentCulture = MyInfo
        Thread1.Priority = ThreadPriority.Lowest
        ' The port is opened here, before the worker starts, so a second call sees it as busy.
        fr.AxMSComm3.CommPort = ConfTotalSingleton.GetInstance.puerto
        fr.AxMSComm3.PortOpen = True
        Thread1.Start()

    End Sub

    Private Sub DescargWp()
        Dim conf As ConfTotalSingleton
        conf = ConfTotalSingleton.GetInstance

        Dim configuracion As String, salida As String, FinOk As Boolean, i As Integer, waypoint As String
        Dim tramas() As String, waypoints As String, x As Integer, k As Integer, Posicio As Integer

        i = 0
        configuracion = CStr(conf.Velocidad) + ",n,8,1"
        fr.AxMSComm3.Settings = configuracion
        fr.AxMSComm3.RTSEnable = True
        fr.AxMSComm3.DTREnable = True
        fr.AxMSComm3.InputLen = 0

        salida = ""

        ' ENVIAMOS UNA PRIMERA ORDEN PARA INIFICARIZAR
        ' Al desconectar el GPS el puerta quedaría colgado. Hay que enviar comandos hasta que conteste.
        With fr.AxMSComm3
            .Output = Chr(16) & Chr(254) & Chr(0) & Chr(2) & Chr(16) & Chr(3)
        End With
        salida = salida & fr.AxMSComm3.Input

        ' LEEMOS LO PRIMERO QUE DEVUELVE
        FinOk = False
        waypoint = Chr(16) & Chr(3)
        i = 0
        In_Desc_a_Wp1:
        If FinOk = False Then
            salida = salida & fr.AxMSComm3.Input
            Application.DoEvents()
            Thread.Sleep(70)

            ' QUITA LO PARÁSITO, sólo se lee lo útil
            tramas = (salida).Split(waypoint)

            If UBound(tramas) >= 4 Then 'Si llega PVT5 continuamos
                FinOk = True
            End If
            i = i + 1
            If i > 10 Then 'si llega a 10 vueltas es que el GPS es posible que, o no esté conectado, o no tenga alimentación y probamos con el otro puerto.
                'en el caso de que dé problemas hay que poner el GPS a que funcione a 9600
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
            GoTo In_Desc_a_Wp1
        End If

        'BUSCAMOS EL COMANDO A10
        FinOk = False
        salida = ""
        i = 0
        With fr.AxMSComm3
            .Output = Chr(255) & Chr(0) & Chr(249) & Chr(16) & Chr(3)
        End With
        In_Desc_a_Wp210:
        If FinOk = False Then
            salida = salida & fr.AxMSComm3.Input

            Application.DoEvents()
            Thread.Sleep(70)
            ' QUITA LO PARÁSITO, sólo se lee lo útil
            tramas = (salida).Split(waypoint)
            If UBound(tramas) > 1 Then
                For k = 0 To salida.Length - 3
                    If Asc(salida.Chars(k)) = 68 Then
                        Posicio = Asc(salida.Chars(k + 2)) * 256 + Asc(salida.Chars(k + 1))
                        If Posicio > 99 And Posicio < 160 Then
                            Me.TipoWp = Posicio
                        End If
                    End If
                Next
                FinOk = True
            End If
            i = i + 1
            If i > 10 Then 'si llega a 10 vueltas es que el GPS ha dejado de responder y se desconecta
                'hay que pasarlo a 9600 y reconectar. Antes se desconecta con el interruptor.
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
            GoTo In_Desc_a_Wp210
        End If

        ' TIPO GPS
        'LEEMOS EL TIPO DE GPS
        FinOk = False
        salida = ""
        With fr.AxMSComm3
            .Output = Chr(253) & Chr(0) & Chr(251) & Chr(16) & Chr(3)
        End With
        fr.AxMSComm3.Output = Chr(237) & Chr(16) & Chr(3)
        i = 0
        In_Desc_aWp15:
        If FinOk = False Then

            salida = salida & fr.AxMSComm3.Input
            Application.DoEvents()
            Thread.Sleep(70)
            tramas = salida.Split(waypoint)
            If UBound(tramas) > 2 Then
                FinOk = True
            End If
            i = i + 1
            If i > 10 Then
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
            GoTo In_Desc_aWp15
        End If

        ' LEEMOS EL SOFTWARE
        fr.AxMSComm3.Output = Chr(221) & Chr(16) & Chr(3)
        'cargamos la respuesta
        FinOk = False
        salida = ""


        In_Desc_aWp20:
        ' 1º) LEEMOS LA FRASE CON LOS WAYPOINTS
        If FinOk = False Then

            salida = salida & fr.AxMSComm3.Input

            Application.DoEvents()
            Thread.Sleep(70)

            ' QUITA LO PARÁSITO, sólo se lee lo útil
            tramas = salida.Split(Chr(3))
            If UBound(tramas) > 0 Then
                ' An empty piece (two 0x03 bytes in a row) does not end in DLE either.
                If tramas(UBound(tramas) - 1).EndsWith(Chr(16)) Then
                    For x = 0 To UBound(tramas) - 1
                        If x > 0 Then
                            waypoints = waypoints & Chr(3) & tramas(x)
                        Else
                            waypoints = tramas(x)
                        End If
                    Next
                    Select Case tramas(0).Chars(1)
                        Case Chr(12)
                            FinOk = True
                            ' CONFIRMA PARA QUE DEJE DE ENVIAR
                            fr.AxMSComm3.Output = Chr(236) & Chr(16) & Chr(3)
                            fr.AxMSComm3.PortOpen = False
                            fr.StatusBarPanel1.Text = "Fin de la descarga de los Waypoints"
                            taskbarNotifier1.Invoke(New ChangeLabelDelegate(AddressOf Saca_Notificador))
                            Exit Sub

                        Case Else
                            trataWp(waypoints)

                    End Select
                    waypoints = ""
                    salida = ""
                    ' CONFIRMA PARA QUE ENVÍE OTROS
                    fr.AxMSComm3.Output = Chr(213) & Chr(16) & Chr(3)
                    i = 0
                    salida = ""
                End If
            End If
            i = i + 1
            If i > 10 Then 'si llega a 10 vueltas es que el GPS ha dejado de responder y se desconecta
                'hay que pasarlo a 9600 y reconectar. Antes se desconecta con el interruptor.
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
            GoTo In_Desc_aWp20
        End If

        ' 2. BUSCAMOS MAS WAYPOINTS
        i = 0
        fr.AxMSComm3.Output = Chr(213) & Chr(16) & Chr(3)

        'cargamos la respuesta
        FinOk = False
        salida = ""

        In_Desc_aWp201:
        If FinOk = False Then

            salida = salida & fr.AxMSComm3.Input

            Application.DoEvents()
            Thread.Sleep(70)

            ' QUITA LO PARÁSITO, sólo se lee lo útil
            tramas = salida.Split(Chr(3))
            If UBound(tramas) > 0 Then
                ' An empty piece (two 0x03 bytes in a row) does not end in DLE either.
                If tramas(UBound(tramas) - 1).EndsWith(Chr(16)) Then
                    waypoint = String.Empty
                    For x = 0 To UBound(tramas) - 1
                        waypoint = tramas(x) & Chr(3) & waypoint
                    Next
                    If tramas(0).Chars(1) = Chr(12) Then
                        MsgBox("Fin de la descarga de los Waypoints", MsgBoxStyle.Information, Application.ProductName)
                        fr.AxMSComm3.PortOpen = False
                    End If
                    trataWp(waypoint)
                    waypoint = ""
                    salida = ""
                    ' CONFIRMA PARA QUE ENVÍE OTROS
                    fr.AxMSComm3.Output = Chr(213) & Chr(16) & Chr(3)
                    i = 0
                    salida = ""
                End If
            End If

            i = i + 1
            If i > 10 Then 'si llega a 10 vueltas es que el GPS ha dejado de responder y se desconecta
                'hay que pasarlo a 9600 y reconectar. Antes se desconecta con el interruptor.
                MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName)
                fr.AxMSComm3.PortOpen = False
                Exit Sub
            End If
            GoTo In_Desc_aWp201
        End If

        MsgBox("Fin de la descarga de los Waypoints", MsgBoxStyle.Information, Application.ProductName)
        fr.AxMSComm3.PortOpen = False

    End Sub

    Private Sub trataWp(ByVal frase As String)
        frase = frase.Substring(1)

        Dim Latitud As Double, Longitud As Double, Alturaa As Double
        Dim NombreWp As String, DescripcionWp As String, j As Short
        Dim k As Integer = 0
        If Me.TipoWp = 108 Or Me.TipoWp = 109 Then
            Dim vectorAlt(4) As Integer
            Dim vectorWp(4) As Integer
            Dim vectorDirLong(4) As Integer
            'tratamos la 1er coordenada
            vectorWp(0) = Asc(frase.Chars(26)) ' 3 bytes de tipo not_used
            If vectorWp(0) = 16 Then k = k + 1
            vectorWp(1) = Asc(frase.Chars(27 + k))
            If vectorWp(1) = 16 Then k = k + 1
            vectorWp(2) = Asc(frase.Chars(28 + k))
            If vectorWp(2) = 16 Then k = k + 1
            vectorWp(3) = Asc(frase.Chars(29 + k))
            If vectorWp(3) = 16 Then k = k + 1
            Latitud = CuentasGarmin.SacaLatitud(vectorWp)

            'extraemos la 2º coordenada
            vectorDirLong(0) = Asc(frase.Chars(30 + k))
            If vectorDirLong(0) = 16 Then k = k + 1
            vectorDirLong(1) = Asc(frase.Chars(31 + k))
            If vectorDirLong(1) = 16 Then k = k + 1
            vectorDirLong(2) = Asc(frase.Chars(32 + k))
            If vectorDirLong(2) = 16 Then k = k + 1
            vectorDirLong(3) = Asc(frase.Chars(33 + k))
            If vectorDirLong(3) = 16 Then k = k + 1
            Longitud = CuentasGarmin.SacaLongitud(vectorDirLong)

            vectorAlt(0) = Asc(frase.Chars(34 + k))
            If vectorAlt(0) = 16 Then k = k + 1
            vectorAlt(1) = Asc(frase.Chars(35 + k))
            If vectorAlt(1) = 16 Then k = k + 1
            vectorAlt(2) = Asc(frase.Chars(36 + k))
            If vectorAlt(2) = 16 Then k = k + 1
            vectorAlt(3) = Asc(frase.Chars(37 + k))
            If vectorAlt(3) = 16 Then k = k + 1
            Alturaa = CuentasGarmin.SacaAltura(vectorAlt)


            'tratamos la parte del nombre y descripcion

            Dim numletras As Integer = 0
            Dim cadenado As String
            Dim vectornombre() As Char, posvectornombre As Integer
            Dim w As Waypoint

            For j = 50 + k To 66 + k
                If Asc(frase.Chars(j)) = 0 Then
                    numletras = numletras + 1
                    Exit For
                Else
                    numletras = numletras + 1
                End If
            Next
            posvectornombre = 0
            ReDim vectornombre(numletras)

            For j = 50 + k To 50 + numletras + k
                If Asc(frase.Chars(j)) = 0 Then
                    Exit For
                Else
                    If (Asc(frase.Chars(j)) >= 41 And Asc(frase.Chars(j)) <= 176) Then
                        vectornombre(posvectornombre) = frase.Chars(j)
                        posvectornombre = posvectornombre + 1
                    End If
                End If
            Next
            cadenado = New String(vectornombre)
            NombreWp = cadenado.Trim(CType("", Char))

            DescripcionWp = New String("SIN DESCRIPCION".ToCharArray)
            w = New Waypoint
            w.HyperVinculo = ""
            w.Altura = Alturaa
            w.Latitud = Latitud
            w.Longitud = Longitud
            w.Nombre = NombreWp
            w.Descripcion = DescripcionWp
            w.Datum = New datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
            fr.StatusBarPanel1.Text = "Descargando el waypoint " & w.Nombre
            fr.desgeoWAYS(w, -1, -1)

        End If
    End Sub

    Private Sub Notifier_CloseButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.CloseButtonClick

        Dim notifier As NotificacionMsn = CType(sender, NotificacionMsn)

        If notifier.Equals(Me.taskbarNotifier1) Then
        End If

    End Sub

    Private Sub Saca_Notificador()
        taskbarNotifier1.SetBackgroundBitmap(New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.zallalia_msn.gif")), Color.FromArgb(255, 0, 255))
        taskbarNotifier1.SetCloseBitmap(New Bitmap(Me.GetType(), "close.bmp"), Color.FromArgb(255, 0, 255), New Point(160, 8))
        taskbarNotifier1.TitleRectangle = New Rectangle(65, 20, 70, 25)
        taskbarNotifier1.TextRectangle = New Rectangle(25, 41, 133, 68)
        With taskbarNotifier1
            ' activate or desactivate mouse click on controls.
            .CloseButtonClickEnabled = True
            .TitleClickEnabled = True
            .TextClickEnabled = True

            ' a standard Window Forms control-like focus rectangle
            .DrawTextFocusRect = True

            ' avoid the fadeout animation if the mouse is over the popup
            .KeepVisibleOnMouseOver = True

            ' re-show the popup when it's already visible and the mouse moves over it
            .ReShowOnMouseOver = False

            .Show(Application.ProductName, "Fin de la descarga de los Waypoints", 400, 800, 400)
        End With

    End Sub

    Private Sub Notifier_TitleClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.TitleClick

        Dim notifier As NotificacionMsn = CType(sender, NotificacionMsn)

        If notifier.Equals(Me.taskbarNotifier1) Then
            Process.Start("xdg-open", "http://www.mapas-gps.example")
        End If
    End Sub

    Private Sub Notifier_TextClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.TextClick

        Dim notifier As NotificacionMsn = CType(sender, NotificacionMsn)

        If notifier.Equals(Me.taskbarNotifier1) Then
            Dim vd As New VisorDatosWp(fr)
            vd.Show()
        End If
    End Sub
End Class
