''' <summary>
''' PictureBox that draws blue vertical lines at half its height and half its width over the base
''' image, giving one line when square.
''' </summary>
Public Class MiPicture
    Inherits System.Windows.Forms.PictureBox
    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        MyBase.OnPaint(pe)
        Dim g As Graphics = pe.Graphics
        Dim p As Pen

        p = New Pen(Color.Blue)
        g.DrawLine(p, Me.Height \ 2, 0, Me.Height \ 2, Me.Width)
        g.DrawLine(p, Me.Width \ 2, 0, Me.Width \ 2, Me.Height)
    End Sub
End Class
