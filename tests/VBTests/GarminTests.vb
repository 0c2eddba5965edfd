Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports _20031110

' J25-J30: the Garmin transfers, through the program's Desc*/Envia* classes and the AxMSComm
' replacement, against the receiver stand-in (stubs/gps_standin.py) on a pseudo-terminal.
Public Class GarminTests
    Inherits ReceptorTests

    Public Sub New()
        MyBase.New(7, 1, 9600) ' GARMIN on COM 7
    End Sub

    <Fact>
    Public Sub DescargaWaypoints()
        ArrancaStandin("garmin")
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
        ArrancaStandin("garmin")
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
        ArrancaStandin("garmin")
        Dim c As CarpetasTr = CType(Zallalia(Form1.TodasCarpTr), CarpetasTr)
        Call New DescTrGarmin(fr).DescarTracks()
        Espera(Function() c.lostr.Cast(Of LosTracks)().Any(Function(t) t.Nombre = "PASEO" AndAlso t.ListaTrack.Count = 3))
        Dim tr As LosTracks = c.lostr.Cast(Of LosTracks)().Last(Function(t) t.Nombre = "PASEO")
        Assert.Equal(-3.69, CType(tr.ListaTrack(2), Track).Longitud, 3)
        ' Its time holds a 0x10 byte, sent doubled.
        Assert.Equal(661.0, CType(tr.ListaTrack(2), Track).Altura, 0)
        Assert.Empty(mensajes)
    End Sub

    <Fact>
    Public Sub EnviaWaypoints()
        ArrancaStandin("garmin")
        Dim e As New EnviaWpGarmin(fr)
        e.LosWp.Add(Punto("CUENCA", 40.07, -2.134, 946))
        ' Below sea level.
        e.LosWp.Add(Punto("HUELVA", 37.26, -6.95, -12))
        e.EnviaWp()
        Espera(Function() Recibido().Contains("HUELVA"))
        Assert.Contains("""lat"": 40.07", Recibido())
        Assert.Contains("""alt"": 946.0", Recibido())
        Assert.Contains("""alt"": -12.0", Recibido())
        Assert.Empty(mensajes)
    End Sub

    <Fact>
    Public Sub EnviaRutas()
        ArrancaStandin("garmin")
        Dim e As New EnviaRtGarmin(fr)
        e.Rutas.Add(New ArrayList From {Punto("SORIA", 41.764, -2.468, 1063), Punto("ALMAZAN", 41.486, -2.531, 945)})
        e.NombrsPaRutas.Add("DUERO")
        ' Fourteen letters make the header's size byte 0x10, sent doubled.
        e.Rutas.Add(New ArrayList From {Punto("CORIA", 39.985, -6.536, 263), Punto("PLASENCIA", 40.03, -6.09, 355)})
        e.NombrsPaRutas.Add("SIERRA DE GATA")
        e.EnviaRtas()
        Espera(Function() Recibido().Contains("PLASENCIA"))
        Assert.Contains("""nombre"": ""DUERO""", Recibido())
        Assert.Contains("""nombre"": ""SIERRA DE GATA", Recibido())
        Assert.Contains("""nombre"": ""SORIA""", Recibido())
        Assert.Empty(mensajes)
    End Sub

    ' J28 from the waypoint table ("Enviar Waypoints" on a folder): a waypoint with no link (as a
    ' file without <enlace> loads it) is sent.
    <Fact>
    Public Sub EnviaWaypointsDeLaTablaSinEnlace()
        ArrancaStandin("garmin")
        Dim carpeta As New CarpetasWp("GarminWpSinEnlace")
        carpeta.loswp.Add(Punto("SORIA", 41.764, -2.468, 1063))
        CType(carpeta.loswp(0), Waypoint).HyperVinculo = Nothing
        Form1.TodasCarpetas.Add(carpeta)
        Dim v As New VisorDatosWp(fr)
        v.Show()
        Dim tv As TreeView = CType(v.Controls.Find("TreeView1", True)(0), TreeView)
        tv.SelectedNode = tv.Nodes(0).Nodes(tv.Nodes(0).Nodes.Count - 1)
        GetType(VisorDatosWp).GetMethod("ButtonItem5_Activate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(v, Nothing)
        Espera(Function() Recibido().Contains("SORIA"))
        Form1.TodasCarpetas.RemoveAt(Form1.TodasCarpetas.Count - 1)
        v.Dispose()
        Assert.Contains("""nombre"": ""SORIA""", Recibido())
        Assert.Empty(mensajes)
    End Sub

    ' J29 from the route table ("Envia Rutas Seleccionadas" on the root): a route with no points is
    ' left out, and the route after it goes under its own name.
    <Fact>
    Public Sub EnviaRutasDeLaTablaConUnaRutaVacia()
        ArrancaStandin("garmin")
        Dim carpeta As New CarpetasRt("GarminRtVacia")
        carpeta.lasRt.Add(New LasRutas("VACIA"))
        carpeta.lasRt.Add(New LasRutas("LLENA"))
        CType(carpeta.lasRt(1), LasRutas).ListaRutas.Add(Punto("TERUEL", 40.345, -1.106, 915))
        Form1.TodasCarpRt.Add(carpeta)
        Dim v As New VisorDatosRt(fr)
        v.Show()
        Dim tv As TreeView = CType(v.Controls.Find("TreeView1", True)(0), TreeView)
        tv.SelectedNode = tv.Nodes(0)
        GetType(VisorDatosRt).GetMethod("BItemEnviaRt_Activate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(v, Nothing)
        Espera(Function() Recibido().Contains("TERUEL"))
        Form1.TodasCarpRt.Remove(carpeta)
        v.Dispose()
        Assert.Contains("""nombre"": ""LLENA""", Recibido())
        Assert.DoesNotContain("VACIA", Recibido())
        Assert.Empty(mensajes)
    End Sub

    <Fact>
    Public Sub EnviaTracks()
        ArrancaStandin("garmin")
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
                                                                           f.Controls.OfType(Of TextBox)().First().Text = "SIERRA DE GATA"
                                                                           CType(f.AcceptButton, Button).PerformClick()
                                                                       End Sub))
                                        End If
                                    Next
                                End Sub
        nombre.Start()
        e.EnviaTrk()
        Espera(Function() Recibido().Contains("""alt"": 301.0"))
        nombre.Stop()
        ' Fourteen letters make the header's size byte 0x10, sent doubled.
        Assert.Contains("""nombre"": ""SIERRA DE GATA""", Recibido())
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
End Class
