Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Reflection
Imports _20031110

' J43: a data file sent with SubeFTP and fetched back through "Obtiene archivos" (VArchivosFTP),
' over the ftp class, against the stand-ins of stubs/start-standins.sh (HTTP stand-in for
' ServicioFTP, Debian's FTP server on 127.0.0.1:21).
Public Class ArchivosCompartidosTests
    Implements IClassFixture(Of ArchivosCompartidosTests.StandIns)

    ''' <summary>
    ''' Shared by every test in the class. The servers are started once by the script, then stopped
    ''' and their folder deleted when the class is done.
    ''' </summary>
    Public Class StandIns
        Implements IDisposable
        ''' <summary>
        ''' A new folder for each run keeps the FTP files and service data of separate runs apart.
        ''' </summary>
        Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "standins-" & Guid.NewGuid().ToString())
        Public ReadOnly Script As String
        Public ReadOnly Port As Integer

        Public Sub New()
            Dim raiz As String = AppDomain.CurrentDomain.BaseDirectory
            ' Climbs from the test's base folder until one holds stubs/start-standins.sh. The
            ' trailing slash is trimmed so GetDirectoryName goes up one level, for example from
            ' /a/b/bin/ to /a/b.
            Do While Not File.Exists(Path.Combine(raiz, "stubs", "start-standins.sh"))
                raiz = Path.GetDirectoryName(raiz.TrimEnd("/"c))
            Loop
            Script = Path.Combine(raiz, "stubs", "start-standins.sh")
            ' With no arguments the script starts the servers; standins.env is then read from Dir.
            Ejecuta("")
            For Each l As String In File.ReadAllLines(Path.Combine(Dir, "standins.env"))
                ' The port is the text after "=" in the export HTTP_STANDIN_PORT= line, and it
                ' stays 0 if that line is missing.
                If l.StartsWith("export HTTP_STANDIN_PORT=") Then Port = Integer.Parse(l.Split("="c)(1))
            Next
        End Sub

        Private Sub Ejecuta(ByVal args As String)
            ' The script path is quoted so that spaces in it survive. STANDINS_DIR tells the
            ' script which folder to use.
            Dim psi As New ProcessStartInfo("/bin/bash", """" & Script & """ " & args) With {.UseShellExecute = False}
            psi.EnvironmentVariables("STANDINS_DIR") = Dir
            Dim p As Process = Process.Start(psi)
            ' Waits at most 30 seconds and does not look at the exit code.
            p.WaitForExit(30000)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Ejecuta("--stop")
            Directory.Delete(Dir, True)
        End Sub
    End Class

    Private ReadOnly servidores As StandIns
    Private avisos As New List(Of String)

    Public Sub New(ByVal s As StandIns)
        servidores = s
        ' Every web request, including the ServicioFTP calls, goes through the local HTTP server
        ' on the script's port.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & s.Port)
        ArranqueTests.DetrasDelSplash()
    End Sub

    Private Shared Function Miembro(ByVal o As Object, ByVal nombre As String) As Object
        ' WithEvents controls such as TxArchivo are read as non-public instance properties.
        Return o.GetType().GetProperty(nombre, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o, Nothing)
    End Function

    ' Runs the call while each message box is closed from inside its modal loop; keeps its text.
    Private Sub CerrandoAvisos(ByVal llamada As Action)
        ' Each message box is closed as it opens, so the call does not block, and its text is
        ' appended to avisos for the asserts.
        Using c As New MapasTests.Contestador()
            llamada()
            avisos.AddRange(c.Mensajes)
        End Using
    End Sub

    Private Function Envia(ByVal f As Form1, ByVal archivo As String) As SubeFTP
        ' Runs Form1's handler that opens SubeFTP; the newest open SubeFTP is the window it just
        ' showed.
        GetType(Form1).GetMethod("SubeArchivoFTP", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
        Dim sube As SubeFTP = Application.OpenForms.OfType(Of SubeFTP)().Last()
        CType(Miembro(sube, "TxArchivo"), TextBox).Text = archivo
        ' Senderismo must be among the groups that RellenaCombo returns, otherwise the selection
        ' stays as it was.
        CType(Miembro(sube, "CbGrupo"), ComboBox).SelectedItem = "Senderismo"
        CType(Miembro(sube, "TxDescripcion"), TextBox).Text = "Faros de la costa"
        CerrandoAvisos(Sub() CType(Miembro(sube, "BtEnviar"), Button).PerformClick())
        Return sube
    End Function

    <Fact>
    Public Sub UnArchivoDeWaypointsEnviadoSeObtieneYSeCargaEnElPrograma()
        Dim archivo As String = Path.Combine(Path.GetTempPath(), "Faros" & Guid.NewGuid().ToString("N") & ".wyp")
        ' Coordinates use a decimal comma to match the es-ES culture set by DetrasDelSplash, so
        ' 43,386 is read as 43.386.
        File.WriteAllText(archivo, "<?xml version=""1.0"" encoding=""utf-8""?><raiz><Carpeta name=""Faros""><Waypoint><nombre>Hércules</nombre>" &
                          "<latitud>43,386</latitud><longitud>-8,406</longitud><altura>57</altura><descripcion>faro</descripcion>" &
                          "<datum>WGS 1984(Global Definition)</datum><enlace></enlace></Waypoint></Carpeta></raiz>")
        Dim f As New Form1
        f.Show()
        Dim sube As SubeFTP = Envia(f, archivo)
        ' Disposed means Me.Close ran, which BtEnviar_Click reaches only after both the upload and
        ' Inserta succeed.
        Assert.True(sube.IsDisposed)
        ' The server folder holds a byte-for-byte copy under the bare file name.
        Assert.Equal(File.ReadAllBytes(archivo), File.ReadAllBytes(Path.Combine(servidores.Dir, "ftp", Path.GetFileName(archivo))))

        GetType(Form1).GetMethod("BajaArchivosFTP", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
        Dim ventana As VArchivosFTP = Application.OpenForms.OfType(Of VArchivosFTP)().Last()
        Dim tabla As DataGridView = CType(Miembro(ventana, "GridWp"), DataGridView)
        Dim fila As DataGridViewRow = tabla.Rows.Cast(Of DataGridViewRow)().Single(Function(r) r.Cells("Nombre").Value.Equals(Path.GetFileName(archivo)))
        Assert.Equal("Senderismo", fila.Cells("Grupo").Value)
        Assert.Equal("Faros de la costa", fila.Cells("Descripción").Value)
        ' OnCellClick is protected, so it is invoked by reflection to raise CellClick on the Boton
        ' cell of the found row, as a real click would.
        Dim pulsa As MethodInfo = GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        CerrandoAvisos(Sub() pulsa.Invoke(tabla, New Object() {New DataGridViewCellEventArgs(tabla.Columns("Boton").Index, fila.Index)}))

        ' The last folder is the one just loaded, and its name comes from the Carpeta name
        ' attribute.
        Dim carpeta As CarpetasWp = Form1.TodasCarpetas.Cast(Of CarpetasWp)().Last()
        Assert.Equal("Faros", carpeta.Nombre)
        Dim wp As Waypoint = CType(carpeta.loswp(0), Waypoint)
        Assert.Equal("Hércules", wp.Nombre)
        Assert.Equal(43.386, wp.Latitud, 6)
        ventana.Dispose()
        f.Hide()
        f.Dispose()
    End Sub

    <Fact>
    Public Sub UnaContrasenaFTPErroneaDaElAvisoDeLaClaseFtp()
        Dim store As String = Path.Combine(servidores.Dir, "servicioftp.json")
        Dim original As String = File.ReadAllText(store)
        ' Changing the stored FTP password makes getPassFTP return one the FTP server rejects. The
        ' Finally restores the file even when an assert fails.
        File.WriteAllText(store, original.Replace("""ftp_password"": ""zallalia""", """ftp_password"": ""otra"""))
        Try
            Dim archivo As String = Path.Combine(Path.GetTempPath(), "Mal" & Guid.NewGuid().ToString("N") & ".wyp")
            File.WriteAllText(archivo, "<raiz/>")
            Dim f As New Form1
            Dim sube As SubeFTP = Envia(f, archivo)
            ' The only message is the ftp class's authentication error, and no file reaches the
            ' server.
            Assert.Equal(New String() {"Falló la conexión: Usuario/Contraseña no autenticados"}, avisos.ToArray())
            Assert.False(sube.IsDisposed)
            Assert.False(File.Exists(Path.Combine(servidores.Dir, "ftp", Path.GetFileName(archivo))))
            sube.Dispose()
            f.Dispose()
        Finally
            File.WriteAllText(store, original)
        End Try
    End Sub

    ' A STOR the server refuses (a folder of that name there; a folder that is not there) is an
    ' error, in subir and in subir_y_borrar, and the local file stays.
    <Fact>
    Public Sub UnEnvioRechazadoEsUnErrorYElArchivoSeQueda()
        Dim archivo As String = Path.Combine(Path.GetTempPath(), "Rechazado" & Guid.NewGuid().ToString("N") & ".wyp")
        File.WriteAllText(archivo, "<raiz/>")
        ' A folder with the upload's name on the server makes the STOR fail with 550.
        Directory.CreateDirectory(Path.Combine(servidores.Dir, "ftp", Path.GetFileName(archivo)))
        ' The second send targets a folder that does not exist on the server.
        Dim envios As New List(Of Action(Of ftp)) From {Sub(c) c.subir(archivo, Path.GetFileName(archivo)), Sub(c) c.subir_y_borrar(archivo, "noexiste/" & Path.GetFileName(archivo))}
        For Each envio As Action(Of ftp) In envios
            Dim conexion As New ftp()
            GetType(SubeFTP).GetMethod("AbreFTP", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {conexion, New _20031110.ServicioFTP.Service1()})
            ' Run on a task so that a hang ends in a ten-second timeout. Wait throws
            ' AggregateException only if the send failed; a timeout returns False instead, and the
            ' assert fails.
            Dim t As Threading.Tasks.Task = Threading.Tasks.Task.Run(Sub() envio(conexion))
            Assert.Throws(Of AggregateException)(Function() t.Wait(10000))
            Assert.StartsWith("El servidor no ha aceptado el archivo: 550", t.Exception.InnerException.Message)
            conexion.close()
            ' The local file survives both sends, subir_y_borrar included, because the send
            ' failed.
            Assert.True(File.Exists(archivo))
        Next
    End Sub

    ' subir_y_borrar sends the file's bytes as they are (not text that UTF-8 reads), then deletes it;
    ' bajar and bajar_y_borrar write the bytes that arrive, and the second deletes the server's copy.
    ' A file the server does not have is an error, not a wait for data that never comes.
    <Fact>
    Public Sub UnEnvioYUnaDescargaLleganIgualesYBorranElArchivo()
        Dim archivo As String = Path.Combine(Path.GetTempPath(), "Binario" & Guid.NewGuid().ToString("N") & ".gps")
        Dim nombre As String = Path.GetFileName(archivo)
        ' All 256 byte values, many of them not valid UTF-8, so any text conversion along the way
        ' would change the file.
        Dim bytes As Byte() = Enumerable.Range(0, 256).Select(Function(b) CByte(b)).ToArray()
        File.WriteAllBytes(archivo, bytes)
        Dim conexion As New ftp()
        GetType(SubeFTP).GetMethod("AbreFTP", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {conexion, New _20031110.ServicioFTP.Service1()})
        conexion.subir_y_borrar(archivo, nombre)
        Assert.Equal(bytes, File.ReadAllBytes(Path.Combine(servidores.Dir, "ftp", nombre)))
        ' subir_y_borrar removed the local file after sending it.
        Assert.False(File.Exists(archivo))
        conexion.bajar(nombre, archivo)
        Assert.Equal(bytes, File.ReadAllBytes(archivo))
        ' bajar_y_borrar writes the same bytes and then deletes the server's copy.
        conexion.bajar_y_borrar(nombre, archivo & "2")
        Assert.Equal(bytes, File.ReadAllBytes(archivo & "2"))
        Assert.False(File.Exists(Path.Combine(servidores.Dir, "ftp", nombre)))
        ' The file is now gone from the server, so this download must fail with 550 within ten
        ' seconds rather than wait for data.
        Dim t As Threading.Tasks.Task = Threading.Tasks.Task.Run(Sub() conexion.bajar(nombre, archivo))
        Assert.Throws(Of AggregateException)(Function() t.Wait(10000))
        Assert.StartsWith("El servidor no ha enviado el archivo: 550", t.Exception.InnerException.Message)
        conexion.close()
    End Sub
End Class
