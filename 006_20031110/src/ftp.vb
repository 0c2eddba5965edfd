Imports System.Net.Sockets
Imports System.Net
Imports System.IO
Imports System.Text

Public Class ftp

    ''' <summary>
    ''' One control connection per instance. open connects it, and every other method writes
    ''' commands through NetStrm and reads reply lines through s, so open must run first.
    ''' </summary>
    Dim tcpc As New TcpClient
    Dim s, s2 As StreamReader
    Dim NetStrm As NetworkStream
    ''' <summary>
    ''' The host given to open, reused for each passive data connection in place of the address
    ''' carried in the PASV reply.
    ''' </summary>
    Dim server As String


    Public Sub open(ByVal host As String, ByVal user As String, ByVal pass As String)
        Dim comand, resp As String
        Dim EnviarByte As [Byte]()

        comprobarArgumento(user)
        comprobarArgumento(pass)

        Try
            ' The host is resolved only to fail with a clear message before connecting. The
            ' resolved address is not kept.
            System.Net.Dns.GetHostByName(host)
        Catch e As Exception
            Throw (New Exception("No puedo encontrar el servidor"))
        End Try

        ' The control connection always uses port 21.
        tcpc.Connect(host, 21)
        Try
            NetStrm = tcpc.GetStream()
            s = New StreamReader(tcpc.GetStream())
        Catch e As InvalidOperationException
            Throw (New Exception("No puedo conectarme al puerto FTP"))
        End Try

        ' Reads the server's greeting line so that the USER reply comes next.
        resp = s.ReadLine()

        comand = "USER " + user + vbCr + vbLf
        EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)

        resp = s.ReadLine()

        comand = "PASS " + pass + vbCr + vbLf
        EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)

        resp = s.ReadLine()

        ' Lines left of the greeting (220) and of the USER reply (331) are skipped. The PASS reply
        ' is the first other line that ends a reply (a code and a space), unless the connection
        ' ends first.
        Do While resp IsNot Nothing AndAlso (Not resp Like "[2-5]## *" Or resp Like "220 *" Or resp Like "331 *")
            resp = s.ReadLine()
        Loop

        ' A 530 reply means the login was refused. Any other final code except 230, such as 332,
        ' fails with the server's own line.
        If (resp Like "530 *") Then
            Throw (New Exception("Falló la conexión: Usuario/Contraseña no autenticados"))
        End If
        If Not (resp Like "230 *") Then
            Throw (New Exception("Falló la conexión: " + resp))
        End If

        ' Files go as their bytes (type I): in the default ASCII type a server rewrites line ends.
        comand = "TYPE I" + vbCr + vbLf
        EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)
        ' Reads the TYPE reply so that the next command's reply lines up.
        resp = s.ReadLine()

        server = host

    End Sub

    ''' <summary>
    ''' If open never ran, s is Nothing and closing it throws. That exception is swallowed, so the
    ''' socket is still closed.
    ''' </summary>
    Public Sub close()
        Dim comand As String
        Try
            s.Close()
        Catch ex As Exception

        End Try
        tcpc.Close()
    End Sub


    ''' <summary>
    ''' Returns one name for each line of the LIST output for dir, and leaves the control stream
    ''' ready for the next command.
    ''' </summary>
    Public Function listar_ficheros(ByVal dir As String) As ArrayList
        comprobarArgumento(dir)

        Dim lista As New ArrayList
        Dim p As Integer
        Dim resp, comand, host As String
        Dim EnviarByte As [Byte]()

        ' LIST then runs in dir, because it lists the server's current working directory.
        comand = "CWD " + dir + vbCr + vbLf
        EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)
        resp = s.ReadLine()

        comand = "PASV" + vbCr + vbLf
        EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)
        resp = s.ReadLine()

        ' The data port comes from the PASV reply. For example, "227 Entering Passive Mode
        ' (10,0,0,5,19,137)" splits on commas into "19" and "137)"; the ")" is cut off, giving p =
        ' 19*256+137 = 5001.
        Dim splitstrings As String() = resp.Split(","c)
        Dim ultimostrings As String() = Convert.ToString(splitstrings.GetValue(5)).Split(")"c)
        p = (Convert.ToInt32(splitstrings.GetValue(4)) * 256) + Convert.ToInt32(ultimostrings.GetValue(0))

        'creamos un socket para los datos
        Dim tcpd As New TcpClient

        'nos conectamos
        tcpd.Connect(server, p)
        s2 = New StreamReader(tcpd.GetStream())

        comand = "LIST" + vbCr + vbLf
        EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)
        ' Reads the preliminary 1xx reply that says the transfer is starting.
        resp = s.ReadLine()

        resp = s2.ReadLine()
        ' Comparing a String with Nothing treats Nothing as "", so an empty line ends the listing
        ' just as the end of the stream does.
        Do While (resp <> Nothing)
            ' Only the text after the last space is kept, which is the name in a Unix-style
            ' listing. For example, "-rw-r--r-- 1 u g 120 mapa.jpg" gives "mapa.jpg".
            lista.Add(resp.Split(" "c).GetValue(resp.Split(" "c).Length - 1))
            resp = s2.ReadLine()
        Loop

        s2.Close()
        tcpd.Close()

        ' Reads the closing reply sent after the data connection ends, so that the next command
        ' gets its own reply.
        resp = s.ReadLine()
        Return lista

    End Function

    ''' <summary>
    ''' Follows the same passive sequence as listar_ficheros: PASV, data connection, command, 1xx
    ''' reply, data, then the final reply.
    ''' </summary>
    Public Sub subir(ByVal origen As String, ByVal destino As String)
        Dim comand As String
        comprobarArgumento(destino)
        Dim EnviarByte As [Byte]()

        comand = "PASV" + vbCr + vbLf
        EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)
        Dim resp As String = s.ReadLine()

        Dim splitstrings As String() = resp.Split(","c)
        Dim ultimostrings As String() = Convert.ToString(splitstrings.GetValue(5)).Split(")"c)
        Dim p As Integer = (Convert.ToInt32(splitstrings.GetValue(4)) * 256) + Convert.ToInt32(ultimostrings.GetValue(0))

        'creamos un socket para los datos
        Dim tcpd As New TcpClient

        'nos conectamos
        tcpd.Connect(server, p)
        Dim netw As NetworkStream = tcpd.GetStream

        comand = "STOR " + destino + vbCr + vbLf
        EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)
        resp = s.ReadLine()
        ' A refused STOR gets no second reply.
        If Not (resp Like "1*") Then
            tcpd.Close()
            Throw (New Exception("El servidor no ha aceptado el archivo: " + resp))
        End If

        ' FileShare.ReadWrite lets other processes keep writing to origen while it is being sent.
        Dim fs As New FileStream(origen, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        ' FileStream.ReadByte returns -1 at end of file. Converting -1 to Byte throws
        ' OverflowException, and the empty Catch below uses that to end the loop after the last
        ' byte has been sent.
        Dim aByte As Byte = CType(fs.ReadByte(), Byte)

        Try
            Do While True
                netw.WriteByte(aByte)
                aByte = CType(fs.ReadByte(), Byte)
            Loop
        Catch e As OverflowException
        End Try

        ' Closing the data stream marks the end of the file for the server, which then sends its
        ' final reply.
        netw.Close()

        fs.Close()

        resp = s.ReadLine()


        tcpd.Close()
        ' Only a stored file (226 or 250) is reported as sent.
        If Not (resp Like "2*") Then
            Throw (New Exception("El servidor no ha aceptado el archivo: " + resp))
        End If
        MsgBox("Archivo subido satisfactoriamente ")
    End Sub

    ''' <summary>
    ''' Uploads like subir, then deletes the local origen only when the server confirms the
    ''' transfer. Any exception thrown before that point keeps the file.
    ''' </summary>
    Public Sub subir_y_borrar(ByVal origen As String, ByVal destino As String)
        comprobarArgumento(destino)

        Dim comand As String = "PASV" + vbCr + vbLf
        Dim EnviarByte As [Byte]()
        EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)
        Dim resp As String = s.ReadLine()

        Dim splitstrings As String() = resp.Split(","c)
        Dim ultimostrings As String() = Convert.ToString(splitstrings.GetValue(5)).Split(")"c)
        Dim p As Integer = (Convert.ToInt32(splitstrings.GetValue(4)) * 256) + Convert.ToInt32(ultimostrings.GetValue(0))

        'creamos un socket para los datos
        Dim tcpd As New TcpClient

        'nos conectamos
        tcpd.Connect(server, p)
        Dim netw As NetworkStream = tcpd.GetStream

        comand = "STOR " + destino + vbCr + vbLf
        EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)
        resp = s.ReadLine()
        ' A refused STOR gets no second reply, and the local file must stay.
        If Not (resp Like "1*") Then
            tcpd.Close()
            Throw (New Exception("El servidor no ha aceptado el archivo: " + resp))
        End If

        Dim fs As New FileStream(origen, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        ' The file goes as its bytes, as subir sends it.
        Dim lector As New BinaryReader(fs)
        ' The whole file is read into memory at once. CInt throws for a length above
        ' Integer.MaxValue.
        Dim bytesDeContenido As Byte() = lector.ReadBytes(CInt(fs.Length))
        netw.Write(bytesDeContenido, 0, bytesDeContenido.Length)

        netw.Close()
        lector.Close()
        fs.Close()

        resp = s.ReadLine()
        ' Only a stored file (226 or 250) is deleted here.
        If resp Like "2*" Then File.Delete(origen)

        tcpd.Close()
    End Sub

    Public Sub bajar(ByVal origen As String, ByVal destino As String)
        comprobarArgumento(origen)

        Dim comand As String = "PASV" + vbCr + vbLf
        Dim EnviarByte As [Byte]()
        ' Commands here are encoded as UTF-8, so a non-ASCII path is sent as its UTF-8 bytes,
        ' where the ASCII encoding used elsewhere would send "?" for each such character.
        EnviarByte = System.Text.Encoding.UTF8.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)
        Dim resp As String = s.ReadLine()

        Dim splitstrings As String() = resp.Split(","c)
        Dim ultimostrings As String() = Convert.ToString(splitstrings.GetValue(5)).Split(")"c)
        Dim p As Integer = (Convert.ToInt32(splitstrings.GetValue(4)) * 256) + Convert.ToInt32(ultimostrings.GetValue(0))

        'creamos un socket para los datos
        Dim tcpd As New TcpClient

        'nos conectamos
        tcpd.Connect(server, p)
        Dim netw As NetworkStream = tcpd.GetStream

        comand = "RETR " + origen + vbCr + vbLf
        EnviarByte = System.Text.Encoding.UTF8.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)
        resp = s.ReadLine()
        ' A refused RETR sends no data and gets no second reply.
        If Not (resp Like "1*") Then
            tcpd.Close()
            Throw (New Exception("El servidor no ha enviado el archivo: " + resp))
        End If

        ' FileMode.Create truncates an existing destino. Because it comes after the 1xx check, a
        ' refused RETR leaves any local file untouched.
        Dim fs As New FileStream(destino, FileMode.Create, FileAccess.Write, FileShare.Read)
        ' The file is written as the bytes that arrive, as subir sends them.
        netw.CopyTo(fs)

        netw.Close()
        tcpd.Close()

        fs.Close()


        ' Reads the final transfer reply so the control stream stays in step. Its code is not
        ' acted on.
        resp = s.ReadLine()


    End Sub

    Public Sub bajar_y_borrar(ByVal origen As String, ByVal destino As String)
        comprobarArgumento(origen)

        Dim comand As String = "PASV" + vbCr + vbLf
        Dim EnviarByte As [Byte]()
        EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)
        Dim resp As String = s.ReadLine()

        Dim splitstrings As String() = resp.Split(","c)
        Dim ultimostrings As String() = Convert.ToString(splitstrings.GetValue(5)).Split(")"c)
        Dim p As Integer = (Convert.ToInt32(splitstrings.GetValue(4)) * 256) + Convert.ToInt32(ultimostrings.GetValue(0))

        'creamos un socket para los datos
        Dim tcpd As New TcpClient

        'nos conectamos
        tcpd.Connect(server, p)
        Dim netw As NetworkStream = tcpd.GetStream

        comand = "RETR " + origen + vbCr + vbLf
        EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)
        resp = s.ReadLine()
        ' A refused RETR sends no data and gets no second reply.
        If Not (resp Like "1*") Then
            tcpd.Close()
            Throw (New Exception("El servidor no ha enviado el archivo: " + resp))
        End If

        Dim fs As New FileStream(destino, FileMode.Create, FileAccess.Write, FileShare.Read)
        ' The file is written as the bytes that arrive, as subir sends them.
        netw.CopyTo(fs)

        netw.Close()


        fs.Close()

        resp = s.ReadLine()

        ' Only a file sent whole (226 or 250) is deleted on the server.
        If resp Like "2*" Then
            ' Reads the DELE reply to keep the control stream in step.
            comand = "DELE " + origen + vbCr + vbLf
            EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
            NetStrm.Write(EnviarByte, 0, EnviarByte.Length)
            resp = s.ReadLine()
        End If
    End Sub

    ''' <summary>
    ''' Renames or moves a file on the server in the two steps FTP needs: RNFR names the source and
    ''' RNTO the target. Each reply is read before the next command is sent.
    ''' </summary>
    Public Sub mover(ByVal origen As String, ByVal destino As String)
        Dim comand As String
        comprobarArgumento(origen)
        comprobarArgumento(destino)
        Dim resp As String
        Dim EnviarByte As [Byte]()
        comand = "RNFR " + origen + vbCr + vbLf
        EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)

        resp = s.ReadLine()

        comand = "RNTO " + destino + vbCr + vbLf
        EnviarByte = System.Text.Encoding.ASCII.GetBytes(comand.ToCharArray())
        NetStrm.Write(EnviarByte, 0, EnviarByte.Length)

        resp = s.ReadLine()
    End Sub

    ''' <summary>
    ''' A CR or LF would end the command line early and let the rest be read as another command, so
    ''' such values throw before anything is sent. Nothing passes the check.
    ''' </summary>
    Private Shared Sub comprobarArgumento(ByVal valor As String)
        If valor IsNot Nothing AndAlso valor.IndexOfAny(New Char() {ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            Throw New ArgumentException("El argumento contiene caracteres de fin de línea")
        End If
    End Sub
End Class
