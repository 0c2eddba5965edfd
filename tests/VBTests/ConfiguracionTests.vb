Imports System.Diagnostics
Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports _20031110

' J40 settings dialog (ConfiguracionGPS) and J44 registration (VRegistra, VOpcionesInicio).
Public Class ConfiguracionTests

    ' Runs hacer on the first open window es accepts, from a timer inside the modal loop abrir
    ' starts, then closes the modal windows still open, the last first; gives back that window.
    Private Shared Function ConDialogo(ByVal abrir As Action, ByVal es As Func(Of Form, Boolean), ByVal hacer As Action(Of Form)) As Form
        Dim visto As Form = Nothing
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If visto Is Nothing AndAlso f.Visible AndAlso es(f) Then
                                           visto = f
                                           reloj.Stop()
                                           hacer(f)
                                           reloj.Start()
                                           Exit Sub
                                       End If
                                   Next
                                   Dim ultimo As Form = Nothing
                                   For Each f As Form In Application.OpenForms
                                       If f.Modal Then ultimo = f
                                   Next
                                   If visto IsNot Nothing AndAlso ultimo IsNot Nothing Then ultimo.Close()
                               End Sub
        reloj.Start()
        abrir()
        reloj.Stop()
        Return visto
    End Function

    ' A control or other member of a form, Friend to the program.
    Private Shared Function Campo(Of T)(ByVal o As Object, ByVal nombre As String) As T
        Return CType(o.GetType().GetProperty(nombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o, Nothing), T)
    End Function

    ' Behind the splash, with the trial session started as the splash's Load does.
    Private Shared Sub Inicio()
        ArranqueTests.DetrasDelSplash()
        SplashScreen.tiempo = Environment.TickCount
    End Sub

    Private Shared Sub Menu(ByVal f As Form1, ByVal handler As String)
        GetType(Form1).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {Nothing, EventArgs.Empty})
    End Sub

    Private Shared Function Ajustes() As String
        Return File.ReadAllText(Path.Combine(Application.StartupPath, "Propiedades.xml"))
    End Function

    <Fact>
    Public Sub AceptarGuardaLaConfiguracionYAvisaALaVentana()
        Inicio()
        Dim antes As String = Ajustes()
        Dim f As New Form1
        f.Show()
        Try
            Dim conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
            Dim otro As String = Path.Combine(Application.StartupPath, "OtrasRutas.rut")
            File.WriteAllText(otro, File.ReadAllText(conf.ArchivoRts).Replace("Yauset", "Tenerife"))
            conf.TipoProtocolo = 1
            ConDialogo(Sub() Menu(f, "MenuButtonItem7_Activate"), Function(d) TypeOf d Is ConfiguracionGPS,
                Sub(d)
                    Campo(Of ComboBox)(d, "CBProtocolo").SelectedIndex = 0
                    Campo(Of ComboBox)(d, "CBPuerto").SelectedIndex = 2
                    Campo(Of Button)(d, "BtColorRutas").BackColor = Color.Red
                    Campo(Of TextBox)(d, "TxtRts").Text = otro
                    Campo(Of Button)(d, "BtAceptar").PerformClick()
                End Sub)
            Assert.Equal(0, conf.TipoProtocolo)
            Assert.Equal(3, conf.puerto)
            Assert.Equal(Color.Red.ToArgb, MapaGrande.ColorRutas.ToArgb)
            ' The NMEA panel opens wide enough for its last satellite square.
            Assert.InRange(Campo(Of Panel)(f, "PanelEstado12").Right, 1, Campo(Of Panel)(f, "Panel2").Width)
            Dim rutas As New List(Of String)
            For Each c As CarpetasRt In Form1.TodasCarpRt
                rutas.Add(c.Nombre)
            Next
            Assert.Contains("Tenerife", rutas)
            Assert.Contains("<Puerto>3</Puerto>", Ajustes())
            Assert.Contains("<ColorRutas>" & Color.Red.ToArgb & "</ColorRutas>", Ajustes())
        Finally
            File.WriteAllText(Path.Combine(Application.StartupPath, "Propiedades.xml"), antes)
            File.Delete(Path.Combine(Application.StartupPath, "OtrasRutas.rut"))
            f.Hide()
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CancelarNoCambiaNada()
        Inicio()
        Dim f As New Form1
        f.Show()
        Dim conf As ConfTotalSingleton = ConfTotalSingleton.GetInstance()
        Dim antes As String = Ajustes()
        Dim puerto As Integer = conf.puerto
        Dim tracks As Integer = MapaGrande.ColorTracks.ToArgb
        ConDialogo(Sub() Menu(f, "MenuButtonItem7_Activate"), Function(d) TypeOf d Is ConfiguracionGPS,
            Sub(d)
                Campo(Of ComboBox)(d, "CBPuerto").SelectedIndex = 5
                Campo(Of Button)(d, "BtColorTracks").BackColor = Color.Blue
                Campo(Of TextBox)(d, "TxtWpts").Text = "otro.wyp"
                Campo(Of Button)(d, "BtCancelar").PerformClick()
            End Sub)
        Assert.Equal(puerto, conf.puerto)
        Assert.Equal(tracks, MapaGrande.ColorTracks.ToArgb)
        Assert.NotEqual("otro.wyp", conf.ArchivoWpts)
        Assert.Equal(antes, Ajustes())
        f.Hide()
        f.Dispose()
    End Sub

    ' J44: the licence server's stand-in refuses every key; nothing is registered.
    <Fact>
    Public Sub ElServidorDeLicenciasRechazaElRegistro()
        Inicio()
        Dim raiz As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(raiz, "stubs", "http_standin.py"))
            raiz = Path.GetDirectoryName(raiz.TrimEnd("/"c))
        End While
        Dim dir As String = Path.Combine(Path.GetTempPath(), "standin-" & Guid.NewGuid().ToString)
        Directory.CreateDirectory(dir)
        Dim pi As New ProcessStartInfo("/usr/bin/python3", """" & Path.Combine(raiz, "stubs", "http_standin.py") & """ --port 0 --dir """ & dir & """")
        pi.UseShellExecute = False
        pi.RedirectStandardOutput = True
        Dim standin As Process = Process.Start(pi)
        Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
        Dim icono As Byte() = File.ReadAllBytes(Path.Combine(Application.StartupPath, "Icono.gif"))
        Try
            WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & standin.StandardOutput.ReadLine().Split(":"c).Last())
            Dim mensaje As String = Nothing
            Dim f As New Form1
            ' Ayuda > "Registre su producto": the key is refused in a message box.
            f.Show()
            ConDialogo(Sub() Menu(f, "MBItemRegistra_Activate"), Function(d) TypeOf d Is VRegistra,
                Sub(d)
                    Campo(Of TextBox)(d, "TextBox1").Text = "ABCD-1234"
                    ' Mono's message box keeps its text in a field of its own.
                    ConDialogo(Sub() Campo(Of Button)(d, "BtRegistrar").PerformClick(), Function(m) m.GetType().Name.Contains("MessageBox"),
                        Sub(m) mensaje = String.Join("|", m.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(m)))))
                End Sub)
            f.Hide()
            f.Dispose()
            Assert.Contains("no es válida", mensaje)
            ' The splash's "Registrar": the refusal opens VOpcionesInicio.
            Dim splash As New SplashScreen
            Campo(Of TextBox)(splash, "TextBox1").Text = "ABCD-1234"
            Dim opciones As Form = ConDialogo(Sub() GetType(SplashScreen).GetMethod("Button1_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(splash, New Object() {Nothing, EventArgs.Empty}),
                Function(d) TypeOf d Is VOpcionesInicio, Sub(d) Campo(Of Button)(d, "BtOtraClave").PerformClick())
            Assert.NotNull(opciones)
            Assert.Equal("", Campo(Of TextBox)(splash, "TextBox1").Text)
            splash.Dispose()
            Assert.False(SplashScreen.nodemo)
            Assert.Equal(icono, File.ReadAllBytes(Path.Combine(Application.StartupPath, "Icono.gif")))
        Finally
            WebRequest.DefaultWebProxy = proxy
            standin.Kill()
            standin.WaitForExit()
            Directory.Delete(dir, True)
        End Try
    End Sub
End Class
