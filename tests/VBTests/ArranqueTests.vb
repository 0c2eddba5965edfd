Imports System.Globalization
Imports System.Threading
Imports _20031110

' J08: the main window opens behind the splash with the shipped data files and settings.
Public Class ArranqueTests

    ' What the splash does before "Iniciar": es-ES culture, the data files written beside the
    ' program from the embedded copies, and the start of the session's 30 minutes (tiempo).
    Friend Shared Sub DetrasDelSplash()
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
        ' A new process starts with no folders loaded.
        Form1.TodasCarpetas.Clear()
        Form1.TodasCarpRt.Clear()
        Form1.TodasCarpTr.Clear()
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
