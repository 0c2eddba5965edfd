Imports System.Collections
Imports System.Configuration.Install
Imports System.IO
Imports System.Windows.Forms

' J04: the installer writes the data files into <DIR>recursos\ from its embedded copies, each
' only when it is absent, and says "fin" in a message box (closed here by a timer).
Public Class InstaladorTests

    ' File written by the installer, and the embedded resource it comes from.
    Private Shared ReadOnly Archivos As String(,) = {
        {"propiedades.xml", "CustomInstala.Propiedades.xml"}, {"Rutas.rut", "CustomInstala.Rutas.rut"},
        {"Tracks.trk", "CustomInstala.Tracks.trk"}, {"Waypoints.wyp", "CustomInstala.Waypoints.wyp"}}

    Private Shared Function CarpetaNueva() As String
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "instala" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(carpeta, "recursos"))
        Return carpeta
    End Function

    ' Runs Install as installutil does with /DIR=<carpeta>/ and closes the box it shows.
    ' (Mono's InstallContext keeps the "/" in the key and lowers the value, so DIR is set directly.)
    Private Shared Sub Instala(carpeta As String)
        Dim instalador As New CustomInstala.SimpleInstaller()
        instalador.Context = New InstallContext()
        instalador.Context.Parameters("DIR") = carpeta & "/"
        Dim cierra As New Timer With {.Interval = 300}
        AddHandler cierra.Tick, Sub()
                                    Dim abiertas(Application.OpenForms.Count - 1) As Form
                                    CType(Application.OpenForms, ICollection).CopyTo(abiertas, 0)
                                    For Each f As Form In abiertas
                                        f.Close()
                                    Next
                                End Sub
        cierra.Start()
        Try
            instalador.Install(New Hashtable())
        Finally
            cierra.Dispose()
        End Try
    End Sub

    Private Shared Function Embebido(nombre As String) As Byte()
        Using s As Stream = GetType(CustomInstala.SimpleInstaller).Assembly.GetManifestResourceStream(nombre), m As New MemoryStream()
            s.CopyTo(m)
            Return m.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub WritesTheFourFilesFromTheEmbeddedCopies()
        Dim carpeta As String = CarpetaNueva()
        Instala(carpeta)
        For i As Integer = 0 To Archivos.GetLength(0) - 1
            Assert.Equal(Embebido(Archivos(i, 1)), File.ReadAllBytes(Path.Combine(carpeta, "recursos", Archivos(i, 0))))
        Next
        Directory.Delete(carpeta, True)
    End Sub

    <Fact>
    Public Sub LeavesAFileAlreadyThereAlone()
        Dim carpeta As String = CarpetaNueva()
        Dim rutas As String = Path.Combine(carpeta, "recursos", "Rutas.rut")
        File.WriteAllText(rutas, "<raiz><Carpeta name=""mia"" /></raiz>")
        Instala(carpeta)
        Assert.Equal("<raiz><Carpeta name=""mia"" /></raiz>", File.ReadAllText(rutas))
        Assert.Equal(Embebido("CustomInstala.Tracks.trk"), File.ReadAllBytes(Path.Combine(carpeta, "recursos", "Tracks.trk")))
        Directory.Delete(carpeta, True)
    End Sub

    ' A folder the files cannot be written to: after its message the install fails.
    <Fact>
    Public Sub FailsWhenTheFilesCannotBeWritten()
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), "sinrecursos" & Guid.NewGuid().ToString("N"))
        Assert.Throws(Of DirectoryNotFoundException)(Sub() Instala(carpeta))
    End Sub
End Class
