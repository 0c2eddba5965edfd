Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Reflection
Imports _20031110

' J41 (map from the internet) and J42 (place finder): the licence server's PuedepedirMaps refuses;
' behind that check, the map services of the HTTP stand-in (stubs/http_standin.py).
Public Class MapasInternetTests

    Private Shared ReadOnly cerradas As New List(Of String)
    Private Shared ReadOnly guardarComo As String = Path.Combine(Path.GetTempPath(), "mapa-" & Guid.NewGuid().ToString("N") & ".gps")

    ' Starts the stand-ins in a folder of their own and points web requests at the HTTP one, as
    ' http_proxy does for the program; maps are asked 400 x 300 pixels.
    Friend Shared Sub ConStandIn(prueba As Action)
        Dim raiz As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(raiz, "stubs", "start-standins.sh"))
            raiz = Path.GetDirectoryName(raiz.TrimEnd("/"c))
        Loop
        Dim script As String = Path.Combine(raiz, "stubs", "start-standins.sh")
        Dim psi As New ProcessStartInfo("bash", """" & script & """") With {.UseShellExecute = False}
        psi.EnvironmentVariables("STANDINS_DIR") = Path.Combine(Path.GetTempPath(), "mapas-" & Guid.NewGuid().ToString("N"))
        Process.Start(psi).WaitForExit()
        Dim puerto As String = File.ReadAllText(Path.Combine(psi.EnvironmentVariables("STANDINS_DIR"), "http_standin.port")).Trim()
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & puerto)
        cerradas.Clear()
        Dim conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        Dim x As Integer = conf.Tam_mapx, y As Integer = conf.Tam_mapy
        conf.Tam_mapx = 400 : conf.Tam_mapy = 300
        Try
            prueba()
        Finally
            conf.Tam_mapx = x : conf.Tam_mapy = y
            psi.Arguments &= " --stop"
            Process.Start(psi).WaitForExit()
            Directory.Delete(psi.EnvironmentVariables("STANDINS_DIR"), True)
        End Try
    End Sub

    ' Answers the windows that open during a modal call: in VCiudades it picks the first result and
    ' accepts; the save dialog saves as guardarComo; any other new window (message box) is closed.
    Private Shared Function Atiende(ParamArray conocidas As Form()) As Timer
        Dim t As New Timer With {.Interval = 300}
        Dim vueltas As Integer = 0
        AddHandler t.Tick, Sub()
                               vueltas += 1
                               For Each w As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   If Not w.Visible OrElse TypeOf w Is VentanaEmergente OrElse (conocidas.Contains(w) AndAlso vueltas < 60) Then Continue For
                                   Dim guardar As Button = w.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = "Save")
                                   If TypeOf w Is VCiudades Then
                                       CType(w.Controls.Find("ListBox1", True)(0), ListBox).SelectedIndex = 0
                                       CType(w.Controls.Find("BtAceptar", True)(0), Button).PerformClick()
                                   ElseIf guardar IsNot Nothing Then
                                       w.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = guardarComo
                                       guardar.PerformClick()
                                   Else
                                       cerradas.Add(w.GetType().Name)
                                       w.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    <Fact>
    Public Sub ElServidorDeLicenciasNiegaLosMapas()
        ArranqueTests.DetrasDelSplash()
        ConStandIn(Sub()
                       Dim f As New Form1
                       Assert.False(f.valida())
                       Dim v As New VControlF3(f)
                       Using Atiende(v)
                           v.ShowDialog(f)   ' Localizador: the message, and the window closes
                       End Using
                       Assert.Equal(1, cerradas.Count)
                       f.Dispose()
                   End Sub)
    End Sub

    <Fact>
    Public Sub PideMapaTraeElMapaDeLaZonaYLoCalibra()
        ArranqueTests.DetrasDelSplash()
        ConStandIn(Sub()
                       Dim f As New Form1
                       Dim pide As New PideMapas(f)
                       pide.MapaGeorre(41.0, -4.0, 40.0, -3.0)
                       Dim mapa As MapaGrande = CType(f.Controls.Find("MapaGrande", True)(0), MapaGrande)
                       Assert.Equal(New Drawing.Size(400, 300), mapa.bm.Size)
                       ' the stand-in stretches the requested box over the image: far corner 40 N 3 W
                       Assert.Equal(40.0, f.FixGPS.lat3_ozi, 6)
                       Assert.Equal(-3.0, f.FixGPS.lon3_ozi, 6)
                       Assert.Equal(41.0, f.FixGPS.lat1_ozi, 6)
                       f.Dispose()
                   End Sub)
    End Sub

    ' J41 for a marked part of the map (Form1.pideMapa): a size outside 32 to 2000 pixels is refused
    ' before the request, and the hidden layers show again.
    <Fact>
    Public Sub UnTamanoFueraDeLimitesSeRehusaYLasCapasVuelven()
        ArranqueTests.DetrasDelSplash()
        Dim conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        Dim x As Integer = conf.Tam_mapx
        Dim f As New Form1
        f.FixGPS.proyc = "Lat/Lon"
        Dim mapa As MapaGrande = CType(f.Controls.Find("MapaGrande", True)(0), MapaGrande)
        mapa.Mostrar_Wpts = True : mapa.Mostrar_Rts = True : mapa.Mostrar_Trks = True
        conf.Tam_mapx = 10
        Try
            Using c As New MapasTests.Contestador()
                f.pideMapa(0, 0, 100, 100)
                Assert.Equal({"Debe cambiar el tamaño de la petición de mapa "}, c.Mensajes.ToArray())
            End Using
        Finally
            conf.Tam_mapx = x
        End Try
        Assert.True(mapa.Mostrar_Wpts AndAlso mapa.Mostrar_Rts AndAlso mapa.Mostrar_Trks)
        f.Dispose()
    End Sub

    ' J42 with the network down (nothing listens where the requests go): the place search says so,
    ' the address search finds nothing, and the search of places of interest ends.
    <Fact>
    Public Sub ElLocalizadorSinRedNoFalla()
        ArranqueTests.DetrasDelSplash()
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:9")
        Dim f As New Form1
        Dim v As New VControlF3(f)
        v.Controls.Find("tbLugar", True)(0).Text = "Madrid"
        CType(v.Controls.Find("CheckedListBox1", True)(0), CheckedListBox).SetItemChecked(0, True)
        Using c As New MapasTests.Contestador()
            v.btBuscaLug()
            For Each boton As String In {"BtBusca_Click", "BtPOIS_Click"}
                GetType(VControlF3).GetMethod(boton, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(v, {Nothing, EventArgs.Empty})
            Next
            Assert.Equal({"Existen problemas con la conexión de Internet, por favor inténtelo más tarde ", "No existen resultados con esa busqueda"}, c.Mensajes)
        End Using
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ElLocalizadorEncuentraUnLugarYGuardaSuMapaCalibrado()
        ArranqueTests.DetrasDelSplash()
        ConStandIn(Sub()
                       Dim f As New Form1
                       Dim v As New VControlF3(f)
                       v.Controls.Find("tbLugar", True)(0).Text = "Madrid"
                       Using Atiende(f, v)
                           v.btBuscaLug()   ' Find, then VCiudades: first result, Aceptar (GetMap)
                           ' Aceptar in the finder: ConvertToLatLong, calibration, GuardaMapa (which opens the map again)
                           GetType(VControlF3).GetMethod("BtAddR_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(v, {Nothing, EventArgs.Empty})
                       End Using
                       Assert.Empty(cerradas)   ' no error message
                       Assert.Equal(0.0, f.FixGPS.x1)
                       Assert.Equal(400.0, f.FixGPS.x2)
                       Assert.InRange(f.FixGPS.lat1 - 40.4168, 0.0001, 0.5)   ' north-west corner, then south-east
                       Assert.InRange(40.4168 - f.FixGPS.lat2, 0.0001, 0.5)
                       Assert.Equal(f.FixGPS.lat2, f.FixGPS.B * 300 + f.FixGPS.C, 6)   ' as saved and read back
                       Assert.Equal(f.FixGPS.lon2, f.FixGPS.D * 400 + f.FixGPS.F, 6)
                       Assert.Contains("datamap configuration", File.ReadAllText(guardarComo))
                       File.Delete(guardarComo)
                       f.Dispose()
                   End Sub)
    End Sub
End Class
