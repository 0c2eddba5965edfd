' Uploads the routes in Rutas, named by the parallel NombrsPaRutas list, to a GPS receiver over
' the form's AxMSComm3 serial control, then shows a taskbar notification. EnviaRtas opens the port
' and starts a low-priority worker thread with a comma-decimal culture. On that thread EnviaRts
' sets up the line and runs three request and reply exchanges; the second scans the reply for a
' code, stored in TipoWp, that selects the waypoint frame layout, and then SubirRutas is called.
' SubirRutas sends a header frame for each route, then a fixed frame and a data frame for each
' waypoint, waiting for a reply after every frame. Each reply wait polls every 70 ms, and after
' more than ten polls it shows a message, closes the port and abandons the whole upload.
Option Strict Off
Option Explicit On
Imports system.Data.OleDb
Imports System.Globalization
Imports System.Reflection


''' <summary>
''' Holds the routes to upload and drives one Form1, whose serial control and status bar are used
''' from the worker thread.
''' </summary>
Public Class EnviaRtGarmin

    ''' <summary>
    ''' The form gives every method its AxMSComm3 and StatusBarPanel1; Rutas and NombrsPaRutas must
    ''' be filled before EnviaRtas is called.
    ''' </summary>
    Public Sub New(ByVal f As Form1)
        fr = f
    End Sub
    Private fr As _20031110.Form1
    ''' <summary>
    ''' Set by the second exchange in EnviaRts and stays 0 if no code from 100 to 159 is found, in
    ''' which case no layout branch in SubirRutas matches and a waypoint frame carries only its
    ''' three header bytes, checksum and trailer.
    ''' </summary>
    Dim TipoWp As Integer = 0
    ''' <summary>
    ''' Separator for splitting accumulated replies: a 16 followed by a 3, the two bytes that end
    ''' every frame this class sends.
    ''' </summary>
    Dim str As New String(ChrW(16) & ChrW(3))
    ''' <summary>
    ''' Each item is an ArrayList of Waypoint objects for one route; item i is sent under the name
    ''' at NombrsPaRutas(i), so the two lists must stay index-aligned and NombrsPaRutas must be at
    ''' least as long.
    ''' </summary>
    Public Rutas As New Collections.ArrayList
    Public NombrsPaRutas As New Collections.ArrayList

    ''' <summary>
    ''' Returns at once if the port is already open, so a second upload is refused rather than
    ''' queued. The worker gets a culture with comma decimal and dot group separators, so
    ''' culture-sensitive number formatting on that thread writes 1.5 as 1,5.
    ''' </summary>
    Public Sub EnviaRtas()
        If fr.AxMSComm3.PortOpen = True Then Exit Sub
        Dim us As New CultureInfo("es-ES", True)
        us.NumberFormat.CurrencyDecimalSeparator = ","
        us.NumberFormat.CurrencyGroupSeparator = "."
        us.NumberFormat.NumberDecimalSeparator = ","
        us.NumberFormat.NumberGroupSeparator = "."
        us.NumberFormat.PercentDecimalSeparator = ","
        us.NumberFormat.PercentGroupSeparator = "."
        Dim rt As New Threading.Thread(AddressOf EnviaRts)
        rt.CurrentCulture = us
        rt.Priority = Threading.ThreadPriority.Lowest
        ' The port is opened here, before the worker starts, so a second call sees it as busy.
        fr.AxMSComm3.CommPort = ConfTotalSingleton.GetInstance.puerto
        fr.AxMSComm3.PortOpen = True
        rt.Start()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Each exchange gathers Input into Tit and gives up after more than
    ''' ten 70 ms polls, roughly 0.8 s; a timeout returns without calling SubirRutas.
    ''' </summary>
    Private Sub EnviaRts()
        Dim DatCom As String
        Dim confi As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        Dim sdff As Boolean
        Dim t As Integer = 0

        ' The baud rate comes from the configuration, followed by no parity, 8 data bits and 1
        ' stop bit, e.g. 9600,n,8,1.
        DatCom = confi.Velocidad & ",n,8,1"
        fr.AxMSComm3.Settings = DatCom


        fr.AxMSComm3.RTSEnable = True
        fr.AxMSComm3.DTREnable = True
        ' InputLen 0 makes each Input read return everything buffered, which is why replies are
        ' built up in Tit across polls.
        fr.AxMSComm3.InputLen = 0
        Dim Tit As String
        Tit = ""
        ' First request; anything that has already arrived is added to Tit before polling starts.
        fr.AxMSComm3.Output = ChrW(16) & Chr(254) & ChrW(0) & ChrW(2) & ChrW(16) & ChrW(3)
        Tit = Tit & fr.AxMSComm3.Input
        sdff = False
        t = 0
        While sdff = False
            Tit = Tit & fr.AxMSComm3.Input
            Application.DoEvents()
            System.Threading.Thread.Sleep(70)
            Dim aa() As String = Tit.Split(str)
            ' This first exchange needs at least five pieces, which means four separators in the
            ' accumulated text.
            If aa.Length >= 5 Then sdff = True
            t += 1
            ' Closing the port on timeout lets a later EnviaRtas call pass its PortOpen check
            ' again.
            If t > 10 Then MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName) : fr.AxMSComm3.PortOpen = False : Exit Sub
        End While

        t = 0
        fr.AxMSComm3.Output = ChrW(0) & Chr(255) & ChrW(0) & Chr(249) & ChrW(16) & ChrW(3)
        sdff = False

        Tit = ""
        While sdff = False
            Tit = Tit & fr.AxMSComm3.Input
            Application.DoEvents()
            System.Threading.Thread.Sleep(70)
            Dim aa() As String = Tit.Split(str)
            ' Once more than two pieces have arrived, the whole reply is scanned once and the loop
            ' ends whether or not a code was found.
            If aa.Length > 2 Then
                Dim t1, t2 As Integer
                t1 = 0
                Dim t7 As Integer = 0
                ' Stopping at Length - 3 keeps the two characters after a match inside the string.
                For t1 = t7 To Tit.Length - 3
                    Select Case Asc(Tit(t1))
                        Case 68
                            ' The two characters after a 68 are read as a little-endian 16-bit
                            ' value: 68, 108, 0 gives 0 * 256 + 108 = 108. Only 100 to 159 is
                            ' kept, and a later match overwrites an earlier one.
                            t2 = Asc(Tit(t1 + 2)) * 256 + Asc(Tit(t1 + 1))
                            If t2 > 99 And t2 < 160 Then
                                TipoWp = t2
                            End If
                    End Select
                Next
                sdff = True
            End If
            t += 1
            If t > 10 Then MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName) : fr.AxMSComm3.PortOpen = False : Exit Sub
        End While

        ' Two frames go out back to back, and a single reply wait covers both.
        fr.AxMSComm3.Output = ChrW(0) & Chr(253) & ChrW(0) & Chr(251) & ChrW(16) & ChrW(3)
        fr.AxMSComm3.Output = Chr(225) & ChrW(16) & ChrW(3)
        sdff = False
        Tit = ""
        t = 0
        While sdff = False
            Tit = Tit & fr.AxMSComm3.Input
            Application.DoEvents()
            System.Threading.Thread.Sleep(70)
            Dim aa() As String = Tit.Split(str)
            If aa.Length > 2 Then
                sdff = True
            End If
            t += 1
            If t > 10 Then MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName) : fr.AxMSComm3.PortOpen = False : Exit Sub
        End While

        ' Reached only when all three exchanges got their replies in time.
        SubirRutas()
    End Sub

    ''' <summary>
    ''' NumPtosR is the buffer for every frame: index 0 is 16, index 1 the frame id, index 2 a size
    ''' placeholder later overwritten with Count - 3, then the payload, a checksum, and 16, 3. An
    ''' empty Rutas goes straight to the closing frame.
    ''' </summary>
    Private Sub SubirRutas()
        Dim Tit As String
        Dim t1, alt(4), lat(4), lon(4) As Integer
        Dim trozo() As String
        Dim NumPtosR As New Collections.ArrayList
        Dim trt As New Collections.ArrayList
        Dim comando As New Collections.ArrayList
        Dim tipo As Integer = 3
        Dim s As Integer
        Dim y As Integer
        Dim error1 As Boolean = False
        Dim tres As Integer = 0
        Dim SdD As Integer = 0
        Dim apun As Waypoint
        ' SdD is 0, so every route is sent, in list order.
        For s = SdD To Rutas.Count - 1
            Dim Pts As New Collections.ArrayList
            ' Option Strict Off lets ArrayList items be assigned to ArrayList, String, Integer and
            ' Waypoint variables without casts; an item of another type fails only at run time.
            Pts = Rutas.Item(s)
            Dim Ncar As String = NombrsPaRutas(s)
            NumPtosR = New Collections.ArrayList
            NumPtosR.Add(16)
            NumPtosR.Add(29)
            NumPtosR.Add(6)
            ' Route name bytes follow the id; short names are zero-padded until the list has 10
            ' items, while names longer than seven characters are kept whole.
            For t1 = 0 To Ncar.Length - 1
                NumPtosR.Add(Asc(Ncar(t1)))
            Next
            While NumPtosR.Count < 10
                NumPtosR.Add(0)
            End While
            NumPtosR.Add(50)
            NumPtosR.Add(0)
            ' Size counts everything after the first three items. For the name R1 the list is 16,
            ' 29, 6, 82, 49, five zeros, 50, 0, which is 12 items, so the size byte becomes 9.
            Dim chk1 As Integer = NumPtosR.Count - 3
            NumPtosR.Item(2) = chk1
            ' The checksum is taken over the list as it stands, with the size already in place and
            ' before the trailer is added.
            Dim Chks As Integer = CuentasGarmin.SacaChecksum(NumPtosR)
            NumPtosR.Add(Chks)
            NumPtosR.Add(16)
            NumPtosR.Add(3)
            Dim Cdna As String = ""
            ' A 0x10 is sent doubled from the size byte (index 2) to the checksum.
            For t1 = 0 To NumPtosR.Count - 1
                ' Zero is written with ChrW; for other values, an exception from Chr is swallowed
                ' by the empty Catch and that byte is left out of the frame.
                Dim valor As Integer = NumPtosR.Item(t1)
                If valor = 0 Then
                    Cdna = Cdna & ChrW(0)
                Else
                    Try
                        If valor = 16 And t1 > 1 And t1 < NumPtosR.Count - 2 Then Cdna = Cdna & Chr(valor)
                        Cdna = Cdna & Chr(valor)
                    Catch ex As Exception
                    End Try
                End If
            Next
            ' After each frame the same wait follows: more than two pieces means a reply arrived,
            ' while a timeout closes the port and ends the upload, leaving later routes and points
            ' unsent.
            fr.AxMSComm3.Output = Cdna
            error1 = False
            Tit = ""
            tres = 0
            While error1 = False
                Tit = Tit & fr.AxMSComm3.Input
                Application.DoEvents()
                System.Threading.Thread.Sleep(70)
                trozo = Tit.Split(str)
                If trozo.Length > 2 Then error1 = True
                tres += 1
                If tres > 10 Then MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName) : fr.AxMSComm3.PortOpen = False : Exit Sub
            End While
            ' Each waypoint costs two frames, the fixed one below and then its data frame, each
            ' followed by its own reply wait.
            For y = 0 To Pts.Count - 1
                NumPtosR.Clear()
                ' This frame is sent unchanged before every waypoint. The byte at its checksum
                ' position, 151, is written directly instead of coming from SacaChecksum, and none
                ' of its inner bytes is 16, so nothing is doubled.
                NumPtosR.Add(16)
                NumPtosR.Add(98)
                NumPtosR.Add(4)
                NumPtosR.Add(3)
                NumPtosR.Add(0)
                NumPtosR.Add(0)
                NumPtosR.Add(0)
                NumPtosR.Add(151)
                NumPtosR.Add(16)
                NumPtosR.Add(3)

                Tit = ""
                tres = 0
                Cdna = ""
                For t1 = 0 To NumPtosR.Count - 1
                    Dim valor As Integer = NumPtosR.Item(t1)
                    If valor = 0 Then
                        Cdna = Cdna & ChrW(0)
                    Else
                        Try
                            If valor = 16 And t1 > 2 And t1 < NumPtosR.Count - 2 Then Cdna = Cdna & Chr(valor)
                            Cdna = Cdna & Chr(valor)
                        Catch ex As Exception
                        End Try
                    End If
                Next
                fr.AxMSComm3.Output = Cdna
                error1 = False
                Tit = ""
                tres = 0
                While error1 = False
                    Tit = Tit & fr.AxMSComm3.Input
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(70)
                    trozo = Tit.Split(str)
                    If trozo.Length > 2 Then error1 = True
                    tres += 1
                    If tres > 10 Then MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName) : fr.AxMSComm3.PortOpen = False : Exit Sub
                End While

                NumPtosR.Clear()
                apun = Pts.Item(y)
                ' The arrays returned by CuentasGarmin replace the declared ones, so their lengths
                ' are whatever those functions return.
                lon = CuentasGarmin.CambioLongitud(apun.Longitud)
                lat = CuentasGarmin.CambioLatitud(apun.Latitud)
                alt = CuentasGarmin.CambioAltura(apun.Altura)
                comando.Clear()
                trt.Clear()
                ' Name and description become character codes. For layouts 100 to 104 and 107 they
                ' are then forced to 6 and 40 entries, space-padded or cut from the end, so an
                ' 8-character name loses its last 2.
                For t1 = 0 To apun.Nombre.Length - 1
                    comando.Add(Asc(apun.Nombre(t1)))
                Next
                For t1 = 0 To apun.Descripcion.Length - 1
                    trt.Add(Asc(apun.Descripcion(t1)))
                Next
                NumPtosR.Add(16)
                NumPtosR.Add(30)
                ' This third item is only a size placeholder, overwritten with Count - 3 once the
                ' payload is built.
                NumPtosR.Add(16)
                If TipoWp = 104 Or TipoWp = 100 Or TipoWp = 101 Or TipoWp = 102 Or TipoWp = 107 Or TipoWp = 103 Then
                    If comando.Count < 6 Then
                        While comando.Count < 6
                            comando.Add(32)
                        End While
                    Else
                        For t1 = comando.Count - 1 To 6 Step -1
                            comando.RemoveAt(t1)
                        Next
                    End If
                    If trt.Count < 40 Then
                        While trt.Count < 40
                            trt.Add(32)
                        End While
                    Else
                        For t1 = trt.Count - 1 To 40 Step -1
                            trt.RemoveAt(t1)
                        Next
                    End If
                End If
                ' Layouts 108 and 109 write latitude, longitude and altitude elements 3 down to 0,
                ' then the untrimmed name followed by five zeros; 109 differs from 108 in its
                ' leading bytes and in four extra zeros before the name.
                If TipoWp = 108 Or TipoWp = 109 Then
                    If TipoWp = 109 Then
                        NumPtosR.Add(1) : NumPtosR.Add(0) : NumPtosR.Add(31) : NumPtosR.Add(112)
                        NumPtosR.Add(7) : NumPtosR.Add(0) : NumPtosR.Add(0) : NumPtosR.Add(0)
                        NumPtosR.Add(0) : NumPtosR.Add(0) : NumPtosR.Add(0) : NumPtosR.Add(0)
                    ElseIf TipoWp = 108 Then
                        NumPtosR.Add(0) : NumPtosR.Add(255) : NumPtosR.Add(0) : NumPtosR.Add(96) : NumPtosR.Add(178)
                        NumPtosR.Add(0) : NumPtosR.Add(0) : NumPtosR.Add(0)
                        NumPtosR.Add(0) : NumPtosR.Add(0) : NumPtosR.Add(0) : NumPtosR.Add(0)
                    End If

                    NumPtosR.Add(255) : NumPtosR.Add(255) : NumPtosR.Add(255) : NumPtosR.Add(255)
                    NumPtosR.Add(255) : NumPtosR.Add(255) : NumPtosR.Add(255) : NumPtosR.Add(255)
                    NumPtosR.Add(255) : NumPtosR.Add(255) : NumPtosR.Add(255) : NumPtosR.Add(255)

                    NumPtosR.Add(lat(3)) : NumPtosR.Add(lat(2)) : NumPtosR.Add(lat(1)) : NumPtosR.Add(lat(0))
                    NumPtosR.Add(lon(3)) : NumPtosR.Add(lon(2)) : NumPtosR.Add(lon(1)) : NumPtosR.Add(lon(0))
                    NumPtosR.Add(alt(3)) : NumPtosR.Add(alt(2)) : NumPtosR.Add(alt(1)) : NumPtosR.Add(alt(0))

                    NumPtosR.Add(81) : NumPtosR.Add(89) : NumPtosR.Add(4) : NumPtosR.Add(105)
                    NumPtosR.Add(81) : NumPtosR.Add(89) : NumPtosR.Add(4) : NumPtosR.Add(105)

                    NumPtosR.Add(32) : NumPtosR.Add(32) : NumPtosR.Add(32) : NumPtosR.Add(32)
                    If TipoWp = 109 Then
                        For t1 = 0 To 3
                            NumPtosR.Add(0)
                        Next
                    End If
                    For t1 = 0 To comando.Count - 1
                        NumPtosR.Add(comando(t1))
                    Next
                    For t1 = 0 To 4
                        NumPtosR.Add(0)
                    Next
                ElseIf TipoWp = 104 Then
                    For t1 = 0 To comando.Count - 1
                        NumPtosR.Add(comando(t1))
                    Next
                    For t1 = 0 To lat.Length - 1
                        NumPtosR.Add(lat(t1))
                    Next
                    For t1 = 0 To lon.Length - 1
                        NumPtosR.Add(lon(t1))
                    Next
                    For t1 = 0 To 3
                        NumPtosR.Add(0)
                    Next
                    For t1 = 0 To trt.Count - 1
                        NumPtosR.Add(trt(t1))
                    Next
                    NumPtosR.Add(0)
                    NumPtosR.Add(0)
                    NumPtosR.Add(0)
                    NumPtosR.Add(0)
                    NumPtosR.Add(5)
                    NumPtosR.Add(0)
                    ' tipo stays 3 for every waypoint.
                    NumPtosR.Add(tipo)
                ElseIf TipoWp = 100 Then
                    For t1 = 0 To comando.Count - 1
                        NumPtosR.Add(comando(t1))
                    Next
                    For t1 = 0 To lat.Length - 1
                        NumPtosR.Add(lat(t1))
                    Next
                    For t1 = 0 To lon.Length - 1
                        NumPtosR.Add(lon(t1))
                    Next
                    For t1 = 0 To 3
                        NumPtosR.Add(0)
                    Next
                    For t1 = 0 To trt.Count - 1
                        NumPtosR.Add(trt(t1))
                    Next
                ElseIf TipoWp = 101 Then
                    For t1 = 0 To comando.Count - 1
                        NumPtosR.Add(comando(t1))
                    Next
                    For t1 = 0 To lat.Length - 1
                        NumPtosR.Add(lat(t1))
                    Next
                    For t1 = 0 To lon.Length - 1
                        NumPtosR.Add(lon(t1))
                    Next
                    For t1 = 0 To 3
                        NumPtosR.Add(0)
                    Next
                    For t1 = 0 To trt.Count - 1
                        NumPtosR.Add(trt(t1))
                    Next
                    For t1 = 0 To 4
                        NumPtosR.Add(0)
                    Next
                ElseIf TipoWp = 102 Then
                    For t1 = 0 To comando.Count - 1
                        NumPtosR.Add(comando(t1))
                    Next
                    For t1 = 0 To lat.Length - 1
                        NumPtosR.Add(lat(t1))
                    Next
                    For t1 = 0 To lon.Length - 1
                        NumPtosR.Add(lon(t1))
                    Next
                    For t1 = 0 To 3
                        NumPtosR.Add(0)
                    Next
                    For t1 = 0 To trt.Count - 1
                        NumPtosR.Add(trt(t1))
                    Next
                    NumPtosR.Add(0)
                    NumPtosR.Add(0)
                    NumPtosR.Add(0)
                    NumPtosR.Add(0)
                    NumPtosR.Add(5)
                    NumPtosR.Add(0)
                ElseIf TipoWp = 103 Then
                    For t1 = 0 To comando.Count - 1
                        NumPtosR.Add(comando(t1))
                    Next
                    For t1 = 0 To lat.Length - 1
                        NumPtosR.Add(lat(t1))
                    Next
                    For t1 = 0 To lon.Length - 1
                        NumPtosR.Add(lon(t1))
                    Next
                    For t1 = 0 To 3
                        NumPtosR.Add(0)
                    Next
                    For t1 = 0 To trt.Count - 1
                        NumPtosR.Add(trt(t1))
                    Next
                    NumPtosR.Add(0)
                    NumPtosR.Add(0)
                    NumPtosR.Add(0)
                    NumPtosR.Add(0)
                    NumPtosR.Add(0)
                    NumPtosR.Add(0)
                    NumPtosR.Add(tipo)
                ElseIf TipoWp = 105 Then
                    For t1 = 0 To lat.Length - 1
                        NumPtosR.Add(lat(t1))
                    Next
                    For t1 = 0 To lon.Length - 1
                        NumPtosR.Add(lon(t1))
                    Next
                    NumPtosR.Add(5)
                    NumPtosR.Add(0)
                ElseIf TipoWp = 106 Then
                    For t1 = 0 To 13
                        NumPtosR.Add(0)
                    Next
                    For t1 = 0 To lat.Length - 1
                        NumPtosR.Add(lat(t1))
                    Next
                    For t1 = 0 To lon.Length - 1
                        NumPtosR.Add(lon(t1))
                    Next
                    NumPtosR.Add(5)
                    NumPtosR.Add(0)
                ElseIf TipoWp = 107 Then
                    For t1 = 0 To comando.Count - 1
                        NumPtosR.Add(comando(t1))
                    Next
                    For t1 = 0 To lat.Length - 1
                        NumPtosR.Add(lat(t1))
                    Next
                    For t1 = 0 To lon.Length - 1
                        NumPtosR.Add(lon(t1))
                    Next
                    For t1 = 0 To 3
                        NumPtosR.Add(0)
                    Next
                    For t1 = 0 To trt.Count - 1
                        NumPtosR.Add(trt(t1))
                    Next
                    NumPtosR.Add(5)
                    NumPtosR.Add(0)
                    NumPtosR.Add(tipo)
                    For t1 = 0 To 5
                        NumPtosR.Add(0)
                    Next
                End If
                ' For layout 100 with 4-element lat and lon arrays, 3 header items + 6 name + 4 +
                ' 4 + 4 zeros + 40 description make 61 items, so the size byte is 58.
                chk1 = NumPtosR.Count - 3
                NumPtosR.Item(2) = chk1
                Chks = CuentasGarmin.SacaChecksum(NumPtosR)
                NumPtosR.Add(Chks)
                NumPtosR.Add(16)
                NumPtosR.Add(3)
                Cdna = ""
                For t1 = 0 To NumPtosR.Count - 1
                    Dim valor As Integer = NumPtosR.Item(t1)
                    If valor = 0 Then
                        Cdna = Cdna & ChrW(0)
                    Else
                        Try
                            ' Doubling here starts at index 3, so unlike the route header the size
                            ' byte at index 2 is never doubled.
                            If valor = 16 And t1 > 2 And t1 < NumPtosR.Count - 2 Then Cdna = Cdna & Chr(valor)
                            Cdna = Cdna & Chr(valor)
                        Catch ex As Exception
                        End Try
                    End If
                Next

                fr.AxMSComm3.Output = Cdna
                NumPtosR.Clear()
                error1 = False
                Tit = ""
                tres = 0
                While error1 = False
                    Tit = Tit & fr.AxMSComm3.Input
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(70)
                    trozo = Tit.Split(str)
                    If trozo.Length > 2 Then
                        error1 = True
                        ' The status text changes only after the reply arrives, and y is
                        ' zero-based, so the first point is reported as 0.
                        fr.StatusBarPanel1.Text = "Enviando punto de ruta " & y & " de la ruta " & Ncar
                    End If
                    tres += 1
                    If tres > 10 Then MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName) : fr.AxMSComm3.PortOpen = False : Exit Sub
                End While
                error1 = False
            Next
        Next
        NumPtosR.Clear()
        ' Closing frame after all routes; its reply wait is the last one before the port is
        ' closed.
        fr.AxMSComm3.Output = ChrW(0) & Chr(235) & ChrW(16) & ChrW(3)
        Tit = Tit & fr.AxMSComm3.Input
        error1 = False

        tres = 0
        While error1 = False
            Tit = Tit & fr.AxMSComm3.Input
            Application.DoEvents()
            System.Threading.Thread.Sleep(70)
            trozo = Tit.Split(str)
            If trozo.Length > 2 Then error1 = True
            tres += 1
            If tres > 10 Then MsgBox("Existen problemas entre la comunicación del GPS y su PC, compruebe que el receptor GPS está encendido y sus parámetros de conexión", MsgBoxStyle.Information, Application.ProductName) : fr.AxMSComm3.PortOpen = False : Exit Sub
        End While

        ' Closing the port lets the next EnviaRtas call pass its PortOpen check.
        fr.AxMSComm3.PortOpen = False
        fr.StatusBarPanel1.Text = "Envío terminado de los puntos de ruta"

        ' Saca_Notificador is run through the notifier's Invoke with the parameterless
        ' ChangeLabelDelegate. Every timeout above returns before this point, so the notification
        ' appears only after a complete upload.
        Me.taskbarNotifier1.Invoke(New ChangeLabelDelegate(AddressOf Saca_Notificador))
    End Sub


    ''' <summary>
    ''' WithEvents connects this notifier to the three click handlers in this class.
    ''' </summary>
    Private WithEvents taskbarNotifier1 As New NotificacionMsn
    ''' <summary>
    ''' The sender check has an empty body, so this handler has no effect.
    ''' </summary>
    Private Sub Notifier_CloseButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.CloseButtonClick
        Dim notifier As NotificacionMsn = CType(sender, NotificacionMsn)
        If notifier.Equals(taskbarNotifier1) Then
        End If
    End Sub

    ''' <summary>
    ''' Loads the background image from the named embedded resource and the close image from
    ''' close.bmp tied to this class's type. The same magenta 255, 0, 255 is passed with both, and
    ''' the close image is placed at 160, 8.
    ''' </summary>
    Private Sub Saca_Notificador()

        Me.taskbarNotifier1.SetBackgroundBitmap(New Bitmap([Assembly].GetExecutingAssembly().GetManifestResourceStream("_20031110.zallalia_msn.gif")), Color.FromArgb(255, 0, 255))
        Me.taskbarNotifier1.SetCloseBitmap(New Bitmap(MyBase.GetType(), "close.bmp"), Color.FromArgb(255, 0, 255), New Point(160, 8))
        Me.taskbarNotifier1.TitleRectangle = New Rectangle(65, 20, 70, 25)
        Me.taskbarNotifier1.TextRectangle = New Rectangle(25, 41, 133, 68)
        With taskbarNotifier1
            .CloseButtonClickEnabled = True
            .TitleClickEnabled = True
            .TextClickEnabled = True
            .DrawTextFocusRect = True
            .KeepVisibleOnMouseOver = True
            .ReShowOnMouseOver = False
            .Show(Application.ProductName, "Fin del envío de las Rutas", 400, 800, 400)
        End With


    End Sub

    ''' <summary>
    ''' Opening the site needs an xdg-open program on the machine, which Process.Start is given
    ''' together with the address.
    ''' </summary>
    Private Sub Notifier_TitleClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.TitleClick
        Dim notificator As NotificacionMsn = CType(sender, NotificacionMsn)
        If notificator.Equals(taskbarNotifier1) Then
            System.Diagnostics.Process.Start("xdg-open", "http://www.Zallalia.example")
        End If
    End Sub

    ''' <summary>
    ''' Text clicks are enabled on the notifier, but this handler takes no action.
    ''' </summary>
    Private Sub Notifier_TextClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskbarNotifier1.TextClick
    End Sub

    ''' <summary>
    ''' Signature used with Invoke to run Saca_Notificador; it takes and returns nothing.
    ''' </summary>
    Public Delegate Sub ChangeLabelDelegate()
End Class
