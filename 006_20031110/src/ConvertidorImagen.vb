Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' Modo nocturno: invierte los colores de una imagen.
''' </summary>
Public Class ConvertidorImagen

    ''' <summary>
    ''' Invierte en la misma imagen el rojo, el verde y el azul de cada pixel; el canal alfa se
    ''' queda como estaba. Devuelve False si no se pudo tratar la imagen.
    ''' </summary>
    Public Shared Function Invert(ByVal b As Bitmap) As Boolean
        Dim datos As BitmapData
        Try
            datos = b.LockBits(New Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Catch ex As Exception
            Return False
        End Try
        Try
            Dim bytes(Math.Abs(datos.Stride) * b.Height - 1) As Byte
            Marshal.Copy(datos.Scan0, bytes, 0, bytes.Length)
            Dim i As Integer
            ' Cada pixel son 4 bytes en orden azul, verde, rojo, alfa.
            For i = 0 To bytes.Length - 4 Step 4
                bytes(i) = 255 - bytes(i)
                bytes(i + 1) = 255 - bytes(i + 1)
                bytes(i + 2) = 255 - bytes(i + 2)
            Next
            Marshal.Copy(bytes, 0, datos.Scan0, bytes.Length)
        Finally
            b.UnlockBits(datos)
        End Try
        Return True
    End Function
End Class
