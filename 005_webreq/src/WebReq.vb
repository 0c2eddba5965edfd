' Sends a form-encoded POST to a URL and returns the response body as text, or "-1 " followed by
' the exception message if anything fails. The post data is split at '?', '=' and '&'. Each piece
' between those separators is URL-encoded, the separators themselves are kept, and the result is
' sent as UTF-8. Credentials are attached only while autenticado is False.
Imports System.IO
Imports System.Text
Imports System.Net
Imports System.Web

Public Class WebReq

    Private req As WebRequest
    Private autenticado As Boolean = False
    Private id As String

    Public Function ejecutar_peticion(ByVal url As String, ByVal postdata As String, ByVal user As String, ByVal password As String) As String

        Dim ret As String = "0"
        Dim resp As WebResponse = Nothing
        Dim len As Integer
        Dim enc As Encoding
        Dim inBuf(256) As [Char]
        Dim inStream As Stream
        Dim outStream As Stream
        Dim outBuf() As [Char]

        Dim resp_str As String
        Try
            req = WebRequest.Create(url)
            req.Method = "POST"

            req.ContentType = "application/x-www-form-urlencoded"


            If (Not autenticado) Then

                req.Credentials = New NetworkCredential(user, password)
            End If
            Dim sb As New StringBuilder
            outBuf = New Char() {"?"c, "="c, "&"c}

            If postdata <> Nothing Then


            'Explicitly URL encode all data keys and values.
            Dim i As Integer = 0
            While i < postdata.Length
                ' For "a=b c&d" this produces "a", "=", "b+c", "&", "d", because UrlEncode turns a
                ' space into "+".
                Dim j As Integer = postdata.IndexOfAny(CType(outBuf, [Char]()), i)
                If j = -1 Then
                    sb.Append(HttpUtility.UrlEncode(postdata.Substring(i, postdata.Length - i)))
                    Exit While
                End If
                sb.Append(HttpUtility.UrlEncode(postdata.Substring(i, j - i)))
                sb.Append(postdata.Substring(j, 1))
                i = j + 1
            End While

            Dim enc_post As Byte() = Encoding.UTF8.GetBytes(sb.ToString)
            ' ContentLength must be the UTF-8 byte count rather than the character count, and it
            ' has to be set before GetRequestStream is called.
            req.ContentLength = enc_post.Length
            outStream = req.GetRequestStream()
            Try
                outStream.Write(enc_post, 0, enc_post.Length)
            Finally
                ' Closing in Finally ends the request body even when Write throws.
                outStream.Close()
            End Try
            Else

                req.ContentLength = 0
            End If

            resp = req.GetResponse()

            inStream = resp.GetResponseStream()
            enc = Encoding.GetEncoding("utf-8")
            Dim sr As New StreamReader(inStream, enc)
            'Read the response into the result string
            len = sr.Read(inBuf, 0, 256)
            ret = ""
            ' Reads in chunks of up to 256 characters until Read returns 0 at the end of the
            ' stream.
            While (len > 0)
                resp_str = New [String](inBuf, 0, len)
                ret = ret + resp_str
                len = sr.Read(inBuf, 0, 256)
            End While
            ret = ret & ""
        Catch exc As Exception

            ' Failures are reported in the returned string instead of being rethrown.
            ret = "-1" & " " & exc.Message()
            If TypeOf exc Is WebException Then
                Dim wexc As WebException = CType(exc, WebException)
                ' An HTTP error status can still carry a response. Because resp was never assigned
                ' in that case, that response is closed here.
                If wexc.Response IsNot Nothing Then
                    wexc.Response.Close()
                End If
            End If

        Finally
            'Close the response object
            If Not resp Is Nothing Then
                resp.Close()
            End If

        End Try

        Return ret
    End Function


End Class
