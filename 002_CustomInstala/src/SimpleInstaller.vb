' Runs as an installer custom action that copies four embedded resource files into a "recursos"
' subfolder of the directory given by the DIR parameter. Each file is written only when it does
' not already exist there, so existing copies are left untouched on reinstall.
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.IO
Imports System.Reflection
<RunInstaller(True)> _
Public Class SimpleInstaller
Inherits Installer
Public Sub New()
    MyBase.New()
    ' Crear aqui si quiere.
End Sub

Public Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)
    Dim directorio As String
    Dim MiFichero As FileStream = Nothing
    Try
        ' DIR is joined to "recursos\" without a separator, so it must end in a backslash; for
        ' example, "C:\App\" gives "C:\App\recursos\".
        directorio = Context.Parameters("DIR")
        directorio = directorio & "recursos\"
        If Not System.IO.File.Exists(directorio & "propiedades.xml") Then

            ' The array is sized Length + 1 because a VB array bound is the upper index, and only
            ' the i bytes actually read are written out.
            Dim byteArray As Byte() = New [Byte](CInt(Assembly.GetExecutingAssembly().GetManifestResourceStream("CustomInstala.Propiedades.xml").Length)) {}
            Dim i As Integer = 0
            ' One Read call may return fewer bytes than requested, and i records how many arrived.
            i = Assembly.GetExecutingAssembly().GetManifestResourceStream("CustomInstala.Propiedades.xml").Read(byteArray, 0, CInt(Assembly.GetExecutingAssembly().GetManifestResourceStream("CustomInstala.Propiedades.xml").Length))

            MiFichero = New FileStream(directorio & "propiedades.xml", FileMode.Create)
            MiFichero.Write(byteArray, 0, i)
            MiFichero.Close()
        End If
        ' Each of the remaining files is copied whole with CopyTo rather than through a byte
        ' array.
        If Not System.IO.File.Exists(directorio & "Rutas.rut") Then
            MiFichero = New FileStream(directorio & "Rutas.rut", FileMode.Create)
            Assembly.GetExecutingAssembly().GetManifestResourceStream("CustomInstala.Rutas.rut").CopyTo(MiFichero)
            MiFichero.Close()
        End If
        If Not System.IO.File.Exists(directorio & "Tracks.trk") Then
            MiFichero = New FileStream(directorio & "Tracks.trk", FileMode.Create)
            Assembly.GetExecutingAssembly().GetManifestResourceStream("CustomInstala.Tracks.trk").CopyTo(MiFichero)
            MiFichero.Close()
        End If
        If Not System.IO.File.Exists(directorio & "Waypoints.wyp") Then
            MiFichero = New FileStream(directorio & "Waypoints.wyp", FileMode.Create)
            Assembly.GetExecutingAssembly().GetManifestResourceStream("CustomInstala.Waypoints.wyp").CopyTo(MiFichero)
            MiFichero.Close()
        End If
        ' Shown after all four checks, even when every file already existed.
        MsgBox("fin")
    Catch ex As Exception
        ' After the message the exception goes on, so the install fails instead of completing.
        MsgBox("Error realizando tareas de instalador-" & ex.StackTrace, MsgBoxStyle.Exclamation, "Ejemplo")
        Console.WriteLine(ex.StackTrace)
        Throw
    Finally
    End Try

End Sub

''' <summary>
''' Nothing is removed here, so files created in recursos remain after uninstall.
''' </summary>
Public Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)
End Sub

End Class
