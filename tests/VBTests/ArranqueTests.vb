Imports System.Globalization
Imports System.Threading
Imports _20031110

' J08: the main window opens behind the splash with the shipped data files and settings.
Public Class ArranqueTests

    ' What the splash does before "Iniciar": es-ES culture, and the data files written beside the
    ' program from the embedded copies.
    Friend Shared Sub DetrasDelSplash()
        Dim cultura As New CultureInfo("es-ES", True)
        cultura.NumberFormat.NumberDecimalSeparator = ","
        cultura.NumberFormat.NumberGroupSeparator = "."
        Thread.CurrentThread.CurrentCulture = cultura
        Dim splash As New SplashScreen
        splash.Dispose()
        ' The splash's Load starts the 30-minute demo session, which the map's paint checks.
        SplashScreen.tiempo = Environment.TickCount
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
