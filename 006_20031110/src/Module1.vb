''' <summary>
''' Launches the UI through a SplashScreen form, handing it the first command-line argument if any,
''' and shows unhandled UI-thread exceptions in an error report dialog.
''' </summary>
Module Module1
    <STAThread()> _
    Public Sub Main(ByVal args() As String)

        ' Hooked before Application.Run so exceptions on the message loop reach salir.
        AddHandler Application.ThreadException, AddressOf salir

        If args.Length = 0 Then
            Dim toto As New SplashScreen
            Application.Run(toto)
        Else
            Dim New2 As New SplashScreen
            SplashScreen.Argumento = args(0)
            Application.Run(New2)

        End If

    End Sub
    Public Sub salir(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Dim toto As New actualizacion.ErrorReportForm
        toto.AppVersion = SplashScreen.v
        toto.msg_excp = e.Exception.Message
        toto.msg_pila = e.Exception.ToString
        toto.ShowDialog()

    End Sub

End Module
