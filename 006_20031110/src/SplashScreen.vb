Imports System.Threading
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms.Application
Imports Microsoft.Win32
Imports System.Xml
Imports System.Xml.XPath
Imports actualizacion
Imports _20031110.ServicioFTP

''' <summary>
''' Prepares the program's data files and a registration check at startup, then counts down before
''' opening the main form. The constructor writes embedded resources next to the executable when
''' they are missing, and reads the end of Icono.gif to set the shared nodemo flag. The Load handler
''' sets the number culture, removes some per-user Explorer file-extension keys and checks the trial
''' start date kept in the registry. Timer1 then drives a countdown: when it ends it enables the
''' start button, or with nodemo set it calls iniciar directly. iniciar reads the update setting
''' from Propiedades.xml, may show an update window, and finally shows Form1 while hiding this form.
''' </summary>
Public Class SplashScreen

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier código de inicialización después de la llamada a InitializeComponent

        Dim ruta1 As String = Application.StartupPath + "\Propiedades.xml"
        Dim salida As FileStream
        Dim sr As StreamReader
        Dim lectura As String
        Dim ultpass As String


        ' Each data file is copied from the embedded resource of the same name only when it is
        ' missing, so an existing file and any user edits to it are kept. The resource is read in
        ' one Read call, and only the bytes that call returned are written.
        If Not File.Exists(ruta1) Then
            salida = New FileStream(Application.StartupPath + "\Propiedades.xml", FileMode.Create)
            Dim recurso As Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.Propiedades.xml")
            Dim tam_info2(recurso.Length) As Byte
            Dim longitud2 As Integer = 0
            longitud2 = recurso.Read(tam_info2, 0, recurso.Length)
            recurso.Close()
            salida.Write(tam_info2, 0, longitud2)
            salida.Flush()
            salida.Close()
        End If


        ruta1 = Application.StartupPath + "\Waypoints.wyp"
        If Not File.Exists(ruta1) Then
            salida = New FileStream(Application.StartupPath + "\Waypoints.wyp", FileMode.Create)
            Dim recurso As Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.Waypoints.wyp")
            Dim tam_info2(recurso.Length) As Byte
            Dim longitud2 As Integer = 0
            longitud2 = recurso.Read(tam_info2, 0, recurso.Length)
            recurso.Close()
            salida.Write(tam_info2, 0, longitud2)
            salida.Flush()
            salida.Close()
        End If

        ruta1 = Application.StartupPath + "\Rutas.rut"
        If Not File.Exists(ruta1) Then
            salida = New FileStream(Application.StartupPath + "\Rutas.rut", FileMode.Create)
            Dim recurso As Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.Rutas.rut")
            Dim tam_info2(recurso.Length) As Byte
            Dim longitud2 As Integer = 0
            longitud2 = recurso.Read(tam_info2, 0, recurso.Length)
            recurso.Close()
            salida.Write(tam_info2, 0, longitud2)
            salida.Close()
        End If

        ruta1 = Application.StartupPath + "\Tracks.trk"
        If Not File.Exists(ruta1) Then
            salida = New FileStream(Application.StartupPath + "\Tracks.trk", FileMode.Create)
            Dim recurso As Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.Tracks.trk")
            Dim tam_info2(recurso.Length) As Byte
            Dim longitud2 As Integer = 0
            longitud2 = recurso.Read(tam_info2, 0, recurso.Length)
            recurso.Close()
            salida.Write(tam_info2, 0, longitud2)
            salida.Close()
        End If

        Dim archihandler As FileStream
        ' Icono.gif also stores registration data. Opening it is tried first; on
        ' FileNotFoundException it is created from the resource and left open at its end for the
        ' read below.
        Try
            archihandler = New FileStream(Application.StartupPath + "\Icono.gif", FileMode.Open)
        Catch ex As System.IO.FileNotFoundException
            archihandler = New FileStream(Application.StartupPath + "\Icono.gif", FileMode.Create)
            Dim tam_info(Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.Icono.gif").Length) As Byte
            Dim longitud As Integer = 0

            longitud = Assembly.GetExecutingAssembly.GetManifestResourceStream("_20031110.Icono.gif").Read(tam_info, 0, Assembly.GetExecutingAssembly().GetManifestResourceStream("_20031110.Icono.gif").Length)
            archihandler.Write(tam_info, 0, longitud)
        End Try

        ultpass = Environment.MachineName + "Calvirix"
        ultpass = CreateHash(ultpass)
        ' The file is expected to end with this machine's hash followed by exactly 17 characters,
        ' so seeking back the hash length plus 17 places the reader at the start of that suffix.
        ' For example, a 32-character hash puts the reader 49 bytes before the end. Position
        ' counts bytes while the lengths count characters, so this assumes one byte per character.
        archihandler.Position = archihandler.Length - ultpass.Length - 17
        sr = New StreamReader(archihandler)
        lectura = sr.ReadToEnd
        ' The last 17 characters go to the shared contrsna. The rest, trimmed, must equal the hash
        ' computed above, which is the layout Button1_Click appends.
        contrsna = lectura.Substring(lectura.Length - 17)
        lectura = lectura.Substring(0, lectura.Length - 17)
        ' On a match the registration and countdown controls are hidden and nodemo is set. Load
        ' then skips the trial check, and the timer starts the program on its third tick.
        If lectura.Trim.Equals(ultpass) Then
            TextBox1.Enabled = False
            TextBox1.Visible = False
            LbelSec.Visible = False
            Label1.Visible = False
            Label3.Visible = False
            Button1.Visible = False
            BtonIniciar.Visible = False
            Button1.Enabled = False
            BtonIniciar.Enabled = False
            nodemo = True
        End If
        sr.Close()
        archihandler.Close()
    End Sub

    ''' <summary>
    ''' Set to the tick count when the countdown starts.
    ''' </summary>
    Public Shared tiempo As Integer
    Public Shared contrsna As String = ""
    ''' <summary>
    ''' Passed through CInt as the second argument of comprobar_actualizacion.
    ''' </summary>
    Public Shared v As Double = 28
    Public Shared nodemo As Boolean = False
    Public Shared Argumento As String = ""
    Private Sub SplashScr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Comma decimal separators and dot group separators are forced for currency, numbers and
        ' percentages. Formatting and parsing that use the current culture then behave the same
        ' whatever the machine's regional settings are.
        Dim Culture As New CultureInfo("es-ES", True)
        Culture.NumberFormat.CurrencyDecimalSeparator = ","
        Culture.NumberFormat.CurrencyGroupSeparator = "."
        Culture.NumberFormat.NumberDecimalSeparator = ","
        Culture.NumberFormat.NumberGroupSeparator = "."
        Culture.NumberFormat.PercentDecimalSeparator = ","
        Culture.NumberFormat.PercentGroupSeparator = "."
        Application.CurrentCulture = Culture
        ' Under Mono the line above leaves the thread's culture unchanged.
        Thread.CurrentThread.CurrentCulture = Culture

        ' Each deletion is tried on its own and its errors are swallowed, so a missing key stops
        ' neither the other deletions nor startup.
        Try
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Microsoft\Windows\CurrentVersion\Explorer\FileExts\.RUT")
        Catch ex As Exception
        End Try
        Try
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Microsoft\Windows\CurrentVersion\Explorer\FileExts\.TRK")
        Catch ex As Exception
        End Try
        Try
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Microsoft\Windows\CurrentVersion\Explorer\FileExts\.GPS")

        Catch ex As Exception

        End Try


        Dim regkey As RegistryKey

        ' The trial start date is kept under HKLM in the value Date, passed through Encrypt2. An
        ' empty value means a first run: the date is written now and hay skips decoding, so no
        ' remaining days are shown on that run.
        regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Calvirix", True)
        Dim temp As String = regkey.GetValue("Date")
        Dim fim As Date
        Dim hay As Boolean
        hay = False
        If temp.Equals("") Then
            regkey.SetValue("Date", Encrypt2(DateTime.Now.ToString, "Calvirix"))
            temp = (Encrypt2(DateTime.Now.ToString, "Calvirix"))
            hay = True
        End If
        If Not hay Then
            temp = Decrypt2(temp, "Calvirix")
            Try
                fim = DateTime.Parse(temp)
            Catch ex As Exception
                ' If the stored text does not parse, its last two characters are dropped and
                ' parsing is tried again.
                fim = DateTime.Parse(temp.Substring(0, temp.Length - 2))
            End Try

            If Not nodemo Then
                ' The trial ends if the elapsed time since the stored date is below 0 or above 30
                ' days, so a stored date in the future also ends it. Example: with 12.4 days
                ' elapsed, Int(30 - 12.4) = 17 days are shown as left.
                If DateTime.Now.Subtract(fim).TotalDays < 0 Or DateTime.Now.Subtract(fim).TotalDays > 30 Then

                    MsgBox("Su periodo de evaluación ha concluido ", MsgBoxStyle.Information, Application.ProductName)
                    Application.Exit()
                Else
                    Label2.Text = "Faltan " & Int(30 - DateTime.Now.Subtract(fim).TotalDays) & " días de uso"
                End If
            End If
        End If
        regkey.Close()

        'se inicia el splash screen
        Timer1.Interval = 1200
        Timer1.Start()
        tiempo = System.Environment.TickCount
    End Sub

    ''' <summary>
    ''' Shows a new Form1 and hides this form instead of closing it.
    ''' </summary>
    Private Function Cerrar_Ventana()
        Dim myform As Form1
        myform = New Form1
        myform.Show()
        Me.Hide()
    End Function

    Private Sub Timer1_Tick1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The static counter keeps its value between ticks. In demo mode, values 0 to 10 show 10
        ' down to 0 seconds, and at 11 the timer stops and BtonIniciar is enabled. With nodemo
        ' set, the counter reaches 2 on the third tick, which calls iniciar.
        Static i As Byte
        If i = 11 Then
            Timer1.Stop()
            Timer1.Enabled = False
            BtonIniciar.Enabled = True
            LbelSec.Text = ""
        ElseIf nodemo And i = 2 Then
            Timer1.Stop()
            Timer1.Enabled = False
            iniciar()
        Else
            LbelSec.Text = (10 - i) & " sec"
            LbelSec.Refresh()
            i = i + 1
        End If
    End Sub
    ''' <summary>
    ''' Reads /raiz/checked/BuscaAct from Propiedades.xml into the singleton's Actualiza. Its text
    ''' is assigned and then tested as a Boolean, so it must convert to one. The update check runs
    ''' only when the value is true.
    ''' </summary>
    Public Sub iniciar()

        'desde este punto se tiene que comprobar la existencia de una nueva versión del producto.
        Dim rutapro As String
        Dim archivol As XmlTextReader
        rutapro = Application.StartupPath()
        rutapro = rutapro + "\Propiedades.xml"
        archivol = New XmlTextReader(rutapro)
        Dim singleton As ConfTotalSingleton
        singleton = ConfTotalSingleton.GetInstance

        Dim xpd As XPathDocument = New XPathDocument(archivol, XmlSpace.Preserve)
        Dim xn As XPathNavigator = xpd.CreateNavigator()
        xn.MoveToRoot()
        Dim xiter1 As XPathNodeIterator = xn.Select("/raiz/checked/BuscaAct")
        xiter1.MoveNext()
        singleton.Actualiza = xiter1.Current.Value

        If singleton.Actualiza Then
            Try
                Dim nueva_actual As New ventana_act
                ' The update window is shown only when comprobar_actualizacion returns True.
                ' actcierra is attached before ShowDialog so that it runs when the window closes.
                ' A WebException only shows a message, and startup goes on.
                If nueva_actual.comprobar_actualizacion(11, CInt(v)) Then
                    AddHandler nueva_actual.Closed, AddressOf actcierra
                    nueva_actual.ShowDialog()
                    Application.DoEvents()
                End If
            Catch ex As System.Net.WebException
                MsgBox("No se ha podido verificar si está trabajando con la última versión, por favor compruebe su conexión a Internet", MsgBoxStyle.Information, Application.ProductName)

            End Try
        End If
        archivol.Close()
        ' The main form opens whether the update check was skipped, completed or failed.
        Cerrar_Ventana()
    End Sub
    Shared Sub actcierra(ByVal sender As Object, ByVal e As System.EventArgs)
        ' sender is used late-bound, so descargado is looked up at run time on the closed update
        ' window. When it is true, Termina ends the program once the main loop is idle.
        If sender.descargado Then
            Termina()
        End If
    End Sub

    ' Application.Exit from the program's main loop. Under Mono, Application.Exit inside a nested loop
    ' (a modal dialog, a message box, DoEvents) ends only that loop, and the main one goes on with no
    ' window. Application.Idle, which DoEvents does not raise, with no modal dialog open, is the main
    ' loop's.
    Shared Sub Termina()
        Dim salida As EventHandler = Nothing
        ' The handler must refer to itself to unhook, so the variable is declared first and
        ' assigned afterwards. While any open form is modal, the handler returns and waits for a
        ' later Idle event.
        salida = Sub()
                     For Each f As Form In Application.OpenForms
                         If f.Modal Then Return
                     Next
                     RemoveHandler Application.Idle, salida
                     Application.Exit()
                 End Sub
        AddHandler Application.Idle, salida
    End Sub
    ''' <summary>
    ''' BtonIniciar is enabled only when the countdown ends, or is hidden in registered mode, so
    ''' this runs iniciar after the wait.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtonIniciar.Click
        iniciar()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The web service call waits up to 30 seconds. Its integer result picks the path: -1 opens
        ' VOpcionesInicio, 0 to 2 is incremented and sent back through UpdatePass (for example 1
        ' becomes 2), and any higher value shows the licence-limit message.
        Dim servidor As New ServicioFTP.Service1
        servidor.Timeout = 30000
        Dim contrsn As Integer
        contrsn = servidor.CompruebaPass(TextBox1.Text)
        If contrsn = -1 Then
            Dim myrright As New VOpcionesInicio(Me)
            myrright.ShowDialog(Me)
        ElseIf contrsn < 3 Then
            contrsn = contrsn + 1
            Dim actualizada As Integer
            actualizada = servidor.UpdatePass(contrsn, TextBox1.Text)

            If actualizada <> 1 Then
                MsgBox("Ha ocurrido un error registrando el producto, por favor, inténtelo más tarde", MsgBoxStyle.Information, Application.ProductName)
            Else
                Dim salida As FileStream
                Dim sw As StreamWriter
                Dim actual As String
                ' On success, the machine hash and then the typed text are appended to Icono.gif,
                ' which is the layout the constructor reads on the next start. The split there
                ' lines up only if the text is 17 characters long.
                salida = New FileStream(Application.StartupPath + "\Icono.gif", FileMode.Append)
                salida.Position = salida.Length
                sw = New StreamWriter(salida)
                actual = Environment.MachineName + "Calvirix"
                actual = CreateHash(actual)
                sw.Write(actual)
                sw.Write(TextBox1.Text)
                sw.Close()
                salida.Close()
                MsgBox("Registro concluido con éxito ", MsgBoxStyle.Information, Application.ProductName)
                ' nodemo is set and the timer is stopped before iniciar runs, so the countdown
                ' cannot fire again or call iniciar a second time.
                nodemo = True
                Timer1.Stop()
                Timer1.Enabled = False
                iniciar()

            End If
        Else
            MsgBox("Ha excedido el número de licencias concedidas para este producto, por favor póngase en contacto con Calvirix para volver a registrar su producto ", MsgBoxStyle.Information, Application.ProductName)
        End If
    End Sub
End Class
