''' <summary>
''' PictureBox that shows bm enlarged around srcx, srcy. A source area half the control's size is
''' stretched over the whole control, then blue crosshair lines are drawn on top.
''' </summary>
Public Class Cruceta
    Inherits System.Windows.Forms.PictureBox
    Public bm As System.Drawing.Image
    Public srcx, srcy As Int32

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pe)
        Dim g As Graphics = pe.Graphics
        Dim p As Pen
        Dim dstrect, srcrect As Rectangle
        ' Failures here, such as bm being Nothing, leave only the base painting.
        Try
            dstrect = New Rectangle(0, 0, Me.Width, Me.Height)
            srcrect = New Rectangle(srcx - 25, srcy - 25, Me.Width / 2, Me.Height / 2)


            g.DrawImage(bm, dstrect, srcrect, GraphicsUnit.Pixel)

            p = New Pen(Color.Blue)

            g.DrawLine(p, Me.Height \ 2, 0, Me.Height \ 2, Me.Width)
            g.DrawLine(p, 0, Me.Width \ 2, Me.Height, Me.Width \ 2)
        Catch ex As Exception
        End Try
    End Sub
End Class
