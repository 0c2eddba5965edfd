Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports _20031110

' J25-J30: the Garmin transfers, through the program's Desc*/Envia* classes and the AxMSComm
' replacement, against the receiver stand-in (stubs/gps_standin.py) on a pseudo-terminal.
Public Class GarminTests
    Implements IDisposable

    Private Const Puerto As Short = 7
    Private ReadOnly enlace As String = Path.Combine(Path.GetTempPath(), "gps_i11_" & Process.GetCurrentProcess().Id)
    Private ReadOnly fichRecibido As String = enlace & ".jsonl"
    Private standin As Process
    Private fr As Form1
    Private mensajes As New List(Of String)

    Public Sub New()
        ArranqueTests.DetrasDelSplash()
        SplashScreen.tiempo = Environment.TickCount ' the trial session starts, as in the splash's Load
        fr = New Form1
        fr.Show()
        ' in place of what Form1 read from Propiedades.xml (configuracion Protocolo, Puerto, Velocidad): GARMIN on COM 7
        Dim conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        conf.TipoProtocolo = 1
        conf.puerto = Puerto
        conf.Velocidad = 9600
        Dim mapa As String = Path.Combine(Path.GetTempPath(), "indice_i11.gps")
        Using s As Stream = GetType(Form1).Assembly.GetManifestResourceStream("_20031110.Indice.gps"), f As FileStream = File.Create(mapa)
            s.CopyTo(f)
        End Using
        fr.Abre_mapa(mapa)
    End Sub

    Private Sub ArrancaStandin()
        Dim raiz As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(raiz, "stubs", "gps_standin.py"))
            raiz = Path.GetDirectoryName(raiz.TrimEnd("/"c))
        End While
        standin = Process.Start(New ProcessStartInfo("python3", String.Format("""{0}"" --mode garmin --link ""{1}"" --recibido ""{2}"" --log ""{1}.log""",
            Path.Combine(raiz, "stubs", "gps_standin.py"), enlace, fichRecibido)) With {.UseShellExecute = False})
        Dim t As Integer = 0
        While Not File.Exists(enlace) AndAlso t < 100
            Thread.Sleep(100) : t += 1
        End While
        Environment.SetEnvironmentVariable("AXMSCOMM_PORT" & Puerto, enlace)
    End Sub

    ' Pumps the UI thread until hecho holds or 30 s pass; message boxes are noted and closed.
    Private Sub Espera(ByVal hecho As Func(Of Boolean))
        Dim reloj As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                If f.GetType().Name.Contains("MessageBox") Then
                    mensajes.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                    f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                End If
            Next
            Thread.Sleep(20)
        Loop Until (hecho() AndAlso Not PuertoAbierto() AndAlso (Application.OpenForms.OfType(Of NotificacionMsn)().Any(Function(n) n.Visible) OrElse mensajes.Any())) OrElse reloj.Elapsed.TotalSeconds > 30
    End Sub

    Private Function PuertoAbierto() As Boolean
        Dim p = GetType(Form1).GetProperty("AxMSComm3", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return CType(p.GetValue(fr), AxMSCommLib.AxMSComm).PortOpen
    End Function

    Private Shared Function Zallalia(ByVal carpetas As ArrayList) As Object
        For Each c As Object In carpetas
            If CStr(CallByName(c, "Nombre", CallType.Get)) = "Zallalia" Then Return c
        Next
        Return Nothing
    End Function

    Private Function Recibido() As String
        Return If(File.Exists(fichRecibido), File.ReadAllText(fichRecibido), "")
    End Function

    <Fact>
    Public Sub DescargaWaypoints()
        ArrancaStandin()
        Dim c As CarpetasWp = CType(Zallalia(Form1.TodasCarpetas), CarpetasWp)
        Call New DescWpGarmin(fr).DescarWaypoints()
        Espera(Function() c.loswp.Cast(Of Waypoint)().Any(Function(w) w.Nombre = "SEGOVIA"))
        Dim w1 As Waypoint = c.loswp.Cast(Of Waypoint)().First(Function(w) w.Nombre = "TOLEDO")
        Assert.Equal(39.857, w1.Latitud, 3)
        Assert.Equal(-4.024, w1.Longitud, 3)
        Assert.Equal(529.0, w1.Altura, 0)
        Assert.Empty(mensajes)
    End Sub

    <Fact>
    Public Sub DescargaRutas()
        ArrancaStandin()
        Dim c As CarpetasRt = CType(Zallalia(Form1.TodasCarpRt), CarpetasRt)
        Call New DescRtGarmin(fr).DescarRutas()
        Espera(Function() c.lasRt.Cast(Of LasRutas)().Any(Function(r) r.Nombre = "RUTA CENTRO" AndAlso r.ListaRutas.Count = 2))
        Dim rt As LasRutas = c.lasRt.Cast(Of LasRutas)().Last(Function(r) r.Nombre = "RUTA CENTRO")
        Assert.Equal("ARANJUEZ", CType(rt.ListaRutas(1), Waypoint).Nombre)
        Assert.Equal(40.033, CType(rt.ListaRutas(1), Waypoint).Latitud, 3)
        Assert.Empty(mensajes)
    End Sub

    <Fact>
    Public Sub DescargaTracks()
        ArrancaStandin()
        Dim c As CarpetasTr = CType(Zallalia(Form1.TodasCarpTr), CarpetasTr)
        Call New DescTrGarmin(fr).DescarTracks()
        Espera(Function() c.lostr.Cast(Of LosTracks)().Any(Function(t) t.Nombre = "PASEO" AndAlso t.ListaTrack.Count = 3))
        Dim tr As LosTracks = c.lostr.Cast(Of LosTracks)().Last(Function(t) t.Nombre = "PASEO")
        Assert.Equal(-3.69, CType(tr.ListaTrack(2), Track).Longitud, 3)
        Assert.Equal(661.0, CType(tr.ListaTrack(2), Track).Altura, 0)
        Assert.Empty(mensajes)
    End Sub

    Private Shared Function Punto(ByVal nombre As String, ByVal lat As Double, ByVal lon As Double, ByVal alt As Double) As Waypoint
        Dim w As New Waypoint
        w.Nombre = nombre : w.Descripcion = "" : w.HyperVinculo = ""
        w.Latitud = lat : w.Longitud = lon : w.Altura = alt
        w.Datum = New vitacora.datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
        Return w
    End Function

    <Fact>
    Public Sub EnviaWaypoints()
        ArrancaStandin()
        Dim e As New EnviaWpGarmin(fr)
        e.LosWp.Add(Punto("CUENCA", 40.07, -2.134, 946))
        e.EnviaWp()
        Espera(Function() Recibido().Contains("CUENCA"))
        Assert.Contains("""lat"": 40.07", Recibido())
        Assert.Contains("""alt"": 946.0", Recibido())
        Assert.Empty(mensajes)
    End Sub

    <Fact>
    Public Sub EnviaRutas()
        ArrancaStandin()
        Dim e As New EnviaRtGarmin(fr)
        e.Rutas.Add(New ArrayList From {Punto("SORIA", 41.764, -2.468, 1063), Punto("ALMAZAN", 41.486, -2.531, 945)})
        e.NombrsPaRutas.Add("DUERO")
        e.EnviaRtas()
        Espera(Function() Recibido().Contains("ALMAZAN"))
        Assert.Contains("""nombre"": ""DUERO""", Recibido())
        Assert.Contains("""nombre"": ""SORIA""", Recibido())
        Assert.Empty(mensajes)
    End Sub

    <Fact>
    Public Sub EnviaTracks()
        ArrancaStandin()
        Dim pts As New ArrayList
        For i As Integer = 0 To 1
            Dim t As New Track
            t.Latitud = 42.1 + i / 100 : t.Longitud = -1.5 : t.Altura = 300 + i
            t.Datum = New vitacora.datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
            pts.Add(t)
        Next
        Dim e As New EnviaTrGarmin(fr)
        e.Tracks = New ArrayList From {pts}
        ' VNombreTrack asks the track's name: type it and accept.
        Dim nombre As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler nombre.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        If TypeOf f Is VNombreTrack Then
                                            nombre.Stop()
                                            f.Invoke(New MethodInvoker(Sub()
                                                                           f.Controls.OfType(Of TextBox)().First().Text = "RIBERA"
                                                                           CType(f.AcceptButton, Button).PerformClick()
                                                                       End Sub))
                                        End If
                                    Next
                                End Sub
        nombre.Start()
        e.EnviaTrk()
        Espera(Function() Recibido().Contains("""alt"": 301.0"))
        nombre.Stop()
        Assert.Contains("""nombre"": ""RIBERA""", Recibido())
        Assert.Contains("""lat"": 42.11", Recibido())
        Assert.Empty(mensajes)
    End Sub

    ' No receiver answers on the port: the program says so and closes the port.
    <Fact>
    Public Sub SinReceptorLoDice()
        Environment.SetEnvironmentVariable("AXMSCOMM_PORT" & Puerto, "/dev/null")
        Call New DescWpGarmin(fr).DescarWaypoints()
        Espera(Function() mensajes.Count > 0)
        Assert.Contains(mensajes, Function(m) m.StartsWith("Existen problemas entre la comunicación del GPS"))
        Assert.False(PuertoAbierto())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If standin IsNot Nothing AndAlso Not standin.HasExited Then standin.Kill() : standin.WaitForExit()
        For Each f As String In {enlace, enlace & ".log", fichRecibido}
            If File.Exists(f) Then File.Delete(f)
        Next
        For Each n As Form In Application.OpenForms.OfType(Of NotificacionMsn)().Where(Function(x) x.Visible).ToArray()
            n.Close() : n.Dispose() ' the popup that ends a transfer
        Next
        fr.Hide()
        fr.Dispose()
    End Sub
End Class
