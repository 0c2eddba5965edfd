Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports _20031110

' What the receiver tests share: the main window behind the splash with a map, the protocol set on
' a COM port of their own (restored afterwards), and the receiver stand-in (stubs/gps_standin.py)
' on a pseudo-terminal that the port is pointed at.
Public MustInherit Class ReceptorTests
    Implements IDisposable

    Protected ReadOnly Puerto As Short
    Protected ReadOnly enlace As String
    Protected ReadOnly fichRecibido As String
    Protected standin As Process
    Protected fr As Form1
    Protected mensajes As New List(Of String)
    Protected ReadOnly conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
    Private ReadOnly antes As Object()

    ' In place of what Form1 read from Propiedades.xml (configuracion Protocolo, Puerto, Velocidad).
    Protected Sub New(ByVal puertoCom As Short, ByVal protocolo As Integer, ByVal velocidad As Integer)
        Puerto = puertoCom
        ' The link path joins the port and this process's id, so a port of 3 in process 1234 gives
        ' gps_3_1234 in the temp folder, and parallel runs on one port don't share files.
        enlace = Path.Combine(Path.GetTempPath(), "gps_" & Puerto & "_" & Process.GetCurrentProcess().Id)
        fichRecibido = enlace & ".jsonl"
        ArranqueTests.DetrasDelSplash()
        fr = New Form1
        fr.Show()
        ' The three settings are saved in this order before being overwritten; Dispose restores
        ' them by the same indexes.
        antes = {conf.TipoProtocolo, conf.puerto, conf.Velocidad}
        conf.TipoProtocolo = protocolo
        conf.puerto = Puerto
        conf.Velocidad = velocidad
        Dim mapa As String = Path.Combine(Path.GetTempPath(), "indice_" & Puerto & ".gps")
        ' The embedded map is copied to a temp file named by port, because Abre_mapa takes a path.
        Using s As Stream = GetType(Form1).Assembly.GetManifestResourceStream("_20031110.Indice.gps"), f As FileStream = File.Create(mapa)
            s.CopyTo(f)
        End Using
        fr.Abre_mapa(mapa)
    End Sub

    Protected Sub ArrancaStandin(ByVal modo As String)
        Dim raiz As String = AppDomain.CurrentDomain.BaseDirectory
        ' Climbs from the base directory one folder at a time until stubs/gps_standin.py exists;
        ' the trailing slash is trimmed first so GetDirectoryName really goes up a level.
        While Not File.Exists(Path.Combine(raiz, "stubs", "gps_standin.py"))
            raiz = Path.GetDirectoryName(raiz.TrimEnd("/"c))
        End While
        ' Placeholders: {0} the script, {1} the link, {2} the received file, {3} the mode; the log
        ' sits beside the link with ".log" added.
        standin = Process.Start(New ProcessStartInfo("python3", String.Format("""{0}"" --mode {3} --link ""{1}"" --recibido ""{2}"" --log ""{1}.log""",
            Path.Combine(raiz, "stubs", "gps_standin.py"), enlace, fichRecibido, modo)) With {.UseShellExecute = False})
        Dim t As Integer = 0
        While Not File.Exists(enlace) AndAlso t < 100
            Thread.Sleep(100) : t += 1
        End While
        Environment.SetEnvironmentVariable("AXMSCOMM_PORT" & Puerto, enlace)
    End Sub

    ' Pumps the UI thread until hecho holds, the port is closed and the end popup or a message shows, or 30 s pass; message boxes are noted and closed.
    Protected Sub Espera(ByVal hecho As Func(Of Boolean))
        Dim reloj As Stopwatch = Stopwatch.StartNew()
        ' The loop ends early only when all three hold at once: hecho is true, the port is closed,
        ' and a popup or a noted message is present; at 30 s it just returns, without failing.
        Do
            Application.DoEvents()
            CierraMensajes()
            Thread.Sleep(20)
        Loop Until (hecho() AndAlso Not PuertoAbierto() AndAlso (Notificadores().Any() OrElse mensajes.Any())) OrElse reloj.Elapsed.TotalSeconds > 30
    End Sub

    ' The popup that ends a transfer (shown through Invoke from the worker thread).
    Protected Shared Function Notificadores() As IEnumerable(Of Form)
        Return Application.OpenForms.OfType(Of NotificacionMsn)().Where(Function(n) n.Visible).ToArray()
    End Function

    Protected Sub CierraMensajes()
        ' The close is posted with BeginInvoke, so it runs at the next DoEvents, before
        ' CierraMensajes looks again; each box is recorded once.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If f.GetType().Name.Contains("MessageBox") Then
                mensajes.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
            End If
        Next
    End Sub

    Protected Function PuertoAbierto() As Boolean
        ' AxMSComm3 is a non-public property of Form1, read by reflection on the window this class
        ' owns.
        Dim p = GetType(Form1).GetProperty("AxMSComm3", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return CType(p.GetValue(fr), AxMSCommLib.AxMSComm).PortOpen
    End Function

    ' A WGS84 waypoint to send.
    Protected Shared Function Punto(ByVal nombre As String, ByVal lat As Double, ByVal lon As Double, ByVal alt As Double) As Waypoint
        Dim w As New Waypoint
        w.Nombre = nombre : w.Descripcion = "" : w.HyperVinculo = ""
        w.Latitud = lat : w.Longitud = lon : w.Altura = alt
        w.Datum = New vitacora.datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
        Return w
    End Function

    ''' <summary>
    ''' Late-bound lookup of the first entry whose Nombre is "Zallalia"; Nothing when no entry
    ''' matches.
    ''' </summary>
    Protected Shared Function Zallalia(ByVal carpetas As ArrayList) As Object
        For Each c As Object In carpetas
            If CStr(CallByName(c, "Nombre", CallType.Get)) = "Zallalia" Then Return c
        Next
        Return Nothing
    End Function

    Protected Function Recibido() As String
        ' An empty string stands for a received file that doesn't exist yet.
        Return If(File.Exists(fichRecibido), File.ReadAllText(fichRecibido), "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If standin IsNot Nothing AndAlso Not standin.HasExited Then standin.Kill() : standin.WaitForExit()
        Environment.SetEnvironmentVariable("AXMSCOMM_PORT" & Puerto, Nothing)
        conf.TipoProtocolo = CInt(antes(0)) : conf.puerto = CInt(antes(1)) : conf.Velocidad = CInt(antes(2))
        For Each f As String In {enlace, enlace & ".log", fichRecibido}
            If File.Exists(f) Then File.Delete(f)
        Next
        ' Only visible popups are listed, so hidden ones are left as they are.
        For Each n As Form In Notificadores()
            n.Close() : n.Dispose()
        Next
        fr.Hide()
        fr.Dispose()
    End Sub
End Class
