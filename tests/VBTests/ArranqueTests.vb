Imports System.Globalization
Imports System.Threading
Imports _20031110

' J08: the main window opens behind the splash with the shipped data files and settings.
Public Class ArranqueTests

    ' What the splash does before "Iniciar": es-ES culture, the data files written beside the
    ' program from the embedded copies, and the start of the session's 30 minutes (tiempo).
    Friend Shared Sub DetrasDelSplash()
        ' An error in a window's event fails the test instead of ending the message loop.
        RemoveHandler Application.ThreadException, AddressOf Relanza
        AddHandler Application.ThreadException, AddressOf Relanza
        SplashScreen.tiempo = Environment.TickCount
        Dim cultura As New CultureInfo("es-ES", True)
        cultura.NumberFormat.NumberDecimalSeparator = ","
        cultura.NumberFormat.NumberGroupSeparator = "."
        Thread.CurrentThread.CurrentCulture = cultura
        ' The test host's folder outlives the run: start from the shipped files, as on a first run.
        For Each nombre As String In New String() {"Propiedades.xml", "Waypoints.wyp", "Rutas.rut", "Tracks.trk"}
            IO.File.Delete(IO.Path.Combine(Application.StartupPath, nombre))
        Next
        Dim splash As New SplashScreen
        splash.Dispose()
    End Sub

    Private Shared Sub Relanza(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        Throw New Exception("Error en un evento de la ventana: " & e.Exception.ToString(), e.Exception)
    End Sub

    <Fact>
    Public Sub LaVentanaPrincipalCargaLosFicherosDeDatos()
        DetrasDelSplash()
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        Assert.True(f.Visible)
        Dim rutas As New List(Of String)
        For Each c As CarpetasRt In Form1.TodasCarpRt
            rutas.Add(c.Nombre)
        Next
        Assert.Contains("Yauset", rutas)
        Assert.Contains("Zallalia", rutas)
        f.Hide()
        f.Dispose()
    End Sub
End Class
