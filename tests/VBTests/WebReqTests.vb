Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

' J01: webreq posts form data and returns the reply, or "-1 " and the message.
Public Class WebReqTests

    <Fact>
    Public Sub PostsToAListenerAndReturnsItsReply()
        ' Port 0 lets the system pick a free loopback port, which the next lines read back for the
        ' URL.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        Dim body As String = Nothing
        Dim server As New Thread(Sub()
                                     Using client As TcpClient = listener.AcceptTcpClient()
                                         Dim s As NetworkStream = client.GetStream()
                                         ' The buffer accumulates reads because the request can
                                         ' arrive in several chunks.
                                         Dim buf(65535) As Byte, got As Integer = 0
                                         Do
                                             got += s.Read(buf, got, buf.Length - got)
                                             Dim texto As String = System.Text.Encoding.UTF8.GetString(buf, 0, got)
                                             Dim h As Integer = texto.IndexOf(vbCrLf & vbCrLf)
                                             ' Nine is the length of the expected body
                                             ' "a=b+c&d=e", and h + 4 skips the blank line that
                                             ' ends the headers.
                                             If h >= 0 AndAlso texto.Length >= h + 4 + 9 Then body = texto.Substring(h + 4) : Exit Do
                                         Loop
                                         ' Content-Length 2 matches the two-byte body "ok", so the
                                         ' client can finish reading the reply.
                                         Dim reply As Byte() = System.Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: 2" & vbCrLf & vbCrLf & "ok")
                                         s.Write(reply, 0, reply.Length)
                                     End Using
                                 End Sub)
        server.Start()
        Dim r As String = New webreq.WebReq().ejecutar_peticion("http://127.0.0.1:" & port & "/bug.asp", "a=b c&d=e", "", "")
        ' The five-second join limit keeps a stuck server thread from hanging the test.
        server.Join(5000)
        listener.Stop()
        Assert.Equal("ok", r)
        ' The space must arrive as "+", while "&" and "=" stay unchanged as form separators.
        Assert.Equal("a=b+c&d=e", body)
    End Sub

    <Fact>
    Public Sub ARefusedConnectionGivesMinusOneAndAMessage()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        ' Stopping the listener frees the port, so connecting to it is refused.
        listener.Stop()
        Dim r As String = New webreq.WebReq().ejecutar_peticion("http://127.0.0.1:" & port & "/", "a=b", "", "")
        Assert.StartsWith("-1 ", r)
        ' The length check requires a message after the "-1 " prefix.
        Assert.True(r.Length > 3)
    End Sub
End Class
