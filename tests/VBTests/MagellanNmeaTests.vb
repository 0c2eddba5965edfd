Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports _20031110

' J31-J36: the Magellan transfers through the program's Desc*/Envia*Magellan classes, and J37: the
' navigation panel (Form1.NMEA2), against the receiver stand-in (stubs/gps_standin.py) on a pty.
Public Class MagellanNmeaTests
    Inherits ReceptorTests

    Public Sub New()
        MyBase.New(8, 2, 4800) ' MAGELLAN on COM 8
    End Sub

    ''' <summary>
    ''' Find searches nested controls too, and indexing (0) throws when no control has that name, so
    ''' a renamed label fails the test here instead of yielding an empty string.
    ''' </summary>
    Private Function Texto(ByVal control As String) As String
        Return fr.Controls.Find(control, True)(0).Text
    End Function

    <Fact>
    Public Sub DescargaWaypoints()
        ArrancaStandin("magellan")
        Dim c As CarpetasWp = CType(Zallalia(Form1.TodasCarpetas), CarpetasWp)
        Call New DescWpMagellan(fr).DescarWaypoints()
        ' The download completes on its own timing, so the test waits until ARANJUEZ is in the
        ' folder before reading TOLEDO; First would throw if TOLEDO had not arrived.
        Espera(Function() c.loswp.Cast(Of Waypoint)().Any(Function(w) w.Nombre = "ARANJUEZ"))
        Dim w1 As Waypoint = c.loswp.Cast(Of Waypoint)().First(Function(w) w.Nombre = "TOLEDO")
        ' The third argument is a decimal precision, so 39.857 is compared after rounding both
        ' values to three places (altitude below to whole units).
        Assert.Equal(39.857, w1.Latitud, 3)
        Assert.Equal(-4.024, w1.Longitud, 3)
        Assert.Equal(529.0, w1.Altura, 0)
        ' No message box may have been recorded during the whole transfer, so any error reported
        ' by the program fails the test even when the data arrived.
        Assert.Empty(mensajes)
    End Sub

    <Fact>
    Public Sub EnviaWaypoints()
        ArrancaStandin("magellan")
        Dim e As New EnviaWpMagellan(fr)
        e.LosWp.Add(Punto("CUENCA", 40.07, -2.134, 946.5))
        e.EnviaWp()
        Espera(Function() Recibido().Contains("CUENCA"))
        ' The received text must keep the altitude with its decimal, 946.5, next to the
        ' coordinates in this order.
        Assert.Contains("""lat"": 40.07, ""lon"": -2.134, ""alt"": 946.5", Recibido())
        Assert.Empty(mensajes)
    End Sub

    <Fact>
    Public Sub DescargaRutas()
        ArrancaStandin("magellan")
        Dim c As CarpetasRt = CType(Zallalia(Form1.TodasCarpRt), CarpetasRt)
        ' The route count is taken before the download so the new route can be read at index n;
        ' this relies on it being appended at the end.
        Dim n As Integer = c.lasRt.Count
        Call New DescRtMagellan(fr).DescarRutas()
        Espera(Function() c.lasRt.Count > n)
        Dim rt As LasRutas = CType(c.lasRt(n), LasRutas)
        ' Only the prefix is fixed; whatever follows Ruta_Activa_ is not checked.
        Assert.StartsWith("Ruta_Activa_", rt.Nombre)
        Assert.Equal({"MADRID", "ARANJUEZ"}, rt.ListaRutas.Cast(Of Waypoint)().Select(Function(w) w.Nombre))
        Assert.Equal(40.033, CType(rt.ListaRutas(1), Waypoint).Latitud, 3)
        Assert.Empty(mensajes)
    End Sub

    <Fact>
    Public Sub EnviaRutas()
        ArrancaStandin("magellan")
        Dim rt As New LasRutas("DUERO")
        rt.ListaRutas.AddRange({Punto("SORIA", 41.764, -2.468, 1063), Punto("ALMAZAN", 41.486, -2.531, 945.2), Punto("BURGO", 41.587, -3.067, 895)})
        Dim e As New EnviaRtMagellan(fr)
        e.LasRt.Add(rt)
        ' VEscogeRtMagellan asks the route number: pick 03 and accept.
        Dim numero As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler numero.Tick, Sub()
                                    ' OpenForms is copied with ToArray before the loop, so a form
                                    ' opening or closing during the walk cannot change the
                                    ' collection being enumerated.
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        If TypeOf f Is VEscogeRtMagellan Then
                                            ' The timer stops before answering so a later tick
                                            ' cannot pick and click again on the same dialog.
                                            numero.Stop()
                                            f.Invoke(New MethodInvoker(Sub()
                                                                           ' "03" has to be one of the combo's items; the first
                                                                           ' Button is taken as the accept button.
                                                                           f.Controls.OfType(Of ComboBox)().First().SelectedItem = "03"
                                                                           f.Controls.OfType(Of Button)().First().PerformClick()
                                                                       End Sub))
                                        End If
                                    Next
                                End Sub
        numero.Start()
        e.EnviaRt()
        ' Waiting for BURGO alone is not enough: the route record with "tipo": "ruta" comes as
        ' well, and both must be in before the asserts.
        Espera(Function() Recibido().Contains("BURGO") AndAlso Recibido().Contains("""tipo"": ""ruta"""))
        numero.Stop()
        Assert.Contains("""nombre"": ""ALMAZAN"", ""lat"": 41.486, ""lon"": -2.531, ""alt"": 945.2", Recibido())
        Assert.Contains("""numero"": ""03"", ""linea"": ""1/2"", ""puntos"": [""SORIA"", ""ALMAZAN""]", Recibido())
        Assert.Contains("""numero"": ""03"", ""linea"": ""2/2"", ""puntos"": [""BURGO""]", Recibido())
        Assert.Empty(mensajes)
    End Sub

    <Fact>
    Public Sub DescargaTracks()
        ArrancaStandin("magellan")
        Dim c As CarpetasTr = CType(Zallalia(Form1.TodasCarpTr), CarpetasTr)
        Dim n As Integer = c.lostr.Count
        Call New DescTrMagellan(fr).DescarTracks()
        ' Both conditions must hold, a new entry at index n and three points in it, so the reads
        ' of index 2 below only happen once that point exists.
        Espera(Function() c.lostr.Count > n AndAlso CType(c.lostr(n), LosTracks).ListaTrack.Count = 3)
        Dim tr As LosTracks = CType(c.lostr(n), LosTracks)
        Assert.Equal(-3.69, CType(tr.ListaTrack(2), Track).Longitud, 3)
        Assert.Equal(661.0, CType(tr.ListaTrack(2), Track).Altura, 0)
        Assert.Empty(mensajes)
    End Sub

    <Fact>
    Public Sub EnviaTracks()
        ArrancaStandin("magellan")
        Dim e As New EnviaTrMagellan(fr)
        For i As Integer = 0 To 1
            Dim t As New Track
            ' i = 0 gives 42.1, -1.5, 300.5 and i = 1 gives 42.11, -1.5, 301.5; the wait on 301.5
            ' therefore waits for the second and last point.
            t.Latitud = 42.1 + i / 100 : t.Longitud = -1.5 : t.Altura = 300.5 + i
            t.Datum = New vitacora.datum("WGS 1984(Global Definition)", 0, 0, 0, 21)
            e.LosTr.Add(t)
        Next
        e.EnviaTr()
        Espera(Function() Recibido().Contains("""alt"": 301.5"))
        Assert.Contains("""lat"": 42.11, ""lon"": -1.5, ""alt"": 301.5", Recibido())
        Assert.Empty(mensajes)
    End Sub

    ' J37: "Iniciar Navegación" with protocol NMEA; a waypoint to navigate to; "Detener Navegación".
    <Fact>
    Public Sub Navegacion()
        ArrancaStandin("nmea")
        conf.TipoProtocolo = 0
        Dim reloj As Stopwatch = Stopwatch.StartNew()
        Dim sat As Object = Nothing
        Dim lat, vel, sats, dist As String
        Dim fin As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler fin.Tick, Sub()
                                 ' Not NavegaAWp makes this branch run once, on the first tick
                                 ' after 2.5 s; ticks between then and 4.5 s match neither branch.
                                 If reloj.Elapsed.TotalSeconds > 2.5 AndAlso Not Form1.NavegaAWp Then
                                     Form1.WpElegido = Punto("TOLEDO", 39.857, -4.024, 529) ' as WaypointsDisponibles leaves it
                                     Form1.NavegaAWp = True
                                 ElseIf reloj.Elapsed.TotalSeconds > 4.5 OrElse reloj.Elapsed.TotalSeconds > 20 Then
                                     fin.Stop()
                                     ' The values are read inside the tick because NMEA2 only
                                     ' returns after the disconnect button is clicked just below.
                                     lat = Texto("LbLati") : vel = Texto("LBVel") : dist = Texto("LBWpDest")
                                     ' numSat and satellite are private instance fields of Form1,
                                     ' reached by reflection; GetValue(7) takes the eighth element
                                     ' of the satellite array.
                                     sats = CStr(GetType(Form1).GetField("numSat", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(fr))
                                     sat = CType(GetType(Form1).GetField("satellite", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(fr), Array).GetValue(7)
                                     CType(fr.Controls.Find("BtDesconectaNMEA", True)(0), Button).PerformClick()
                                 End If
                             End Sub
        fin.Start()
        Try
            fr.NMEA2()
            Assert.StartsWith("40.41", lat)
            ' The label shows a dot; swapping it for a comma lets CDbl read it under a culture
            ' whose decimal mark is the comma.
            Assert.True(CDbl(vel.Replace(".", ",")) > 10)
            Assert.Equal("7", sats)
            Assert.Equal("42", CStr(CallByName(sat, "SNR", CallType.Get)))
            ' 40.41 N 3.68 W to 39.857 N 4.024 W: about 36.8 minutes of arc (39 with latitude and longitude swapped)
            Assert.InRange(CDbl(dist), 36.5, 37.2)
            ' The shared UltimoNMEA fix must hold the same latitude as the label, to five
            ' decimals.
            Assert.Equal(CDbl(lat.Replace(".", ",")), Form1.UltimoNMEA.latitud, 5)
            Assert.False(PuertoAbierto())
        Finally
            fin.Stop()
            ' These Form1 members are shared, so they are reset even on failure; otherwise a later
            ' test would start already navigating to TOLEDO.
            Form1.NavegaAWp = False : Form1.WpElegido = Nothing : Form1.UltimoNMEA = Nothing
        End Try
    End Sub

    ' J37: a satellite count that drops lights fewer panels.
    <Fact>
    Public Sub MenosSatelitesEnciendenMenosCuadros()
        ' tratar_linea is private, so it is fetched by reflection and fed sentences directly,
        ' without a port.
        Dim trata As Reflection.MethodInfo = GetType(Form1).GetMethod("tratar_linea", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each n As String In {"08", "04"}
            ' In a GGA sentence the seventh field is the satellite count: first 08, then 04.
            trata.Invoke(fr, {"$GPGGA,120000,4024.600,N,00341.000,W,1," & n & ",1.0,650,M,,,,*00"})
        Next
        ' After 08 then 04, panel 4 stays green while panels 5 and 8 return to InactiveBorder, so
        ' the second line turns panels off as well as on.
        Assert.Equal(Drawing.Color.Green, fr.Controls.Find("PanelEstado4", True)(0).BackColor)
        Assert.Equal(Drawing.SystemColors.InactiveBorder, fr.Controls.Find("PanelEstado5", True)(0).BackColor)
        Assert.Equal(Drawing.SystemColors.InactiveBorder, fr.Controls.Find("PanelEstado8", True)(0).BackColor)
    End Sub

    ' No receiver on the port: the panel says so and stops.
    <Fact>
    Public Sub NavegacionSinReceptor()
        ' The variable name is built from the class's port, so the port opens onto /dev/null and
        ' no reply ever comes.
        Environment.SetEnvironmentVariable("AXMSCOMM_PORT" & Puerto, "/dev/null")
        conf.TipoProtocolo = 0
        Dim cierra As New System.Windows.Forms.Timer With {.Interval = 100}
        ' The timer closes each message box that NMEA2 opens so the call can return; their texts
        ' are then checked through mensajes.
        AddHandler cierra.Tick, Sub() CierraMensajes()
        cierra.Start()
        fr.NMEA2()
        cierra.Stop()
        Assert.Contains(mensajes, Function(m) m.StartsWith("Existen problemas entre la comunicación del GPS"))
        Assert.False(PuertoAbierto())
    End Sub
End Class
