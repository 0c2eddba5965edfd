Imports System.Drawing.Drawing2D

''' <summary>
''' Aviso emergente que sube desde la barra de tareas al acabar una transferencia con el GPS: un
''' fondo, un botón de cierre, un título y un texto. Aparece en timeToShow ms, se queda timeToStay
''' ms y se oculta en timeToHide ms. Los hilos de las transferencias lo llaman con Invoke, así que
''' su handle se crea en el constructor, en el hilo de la interfaz.
''' </summary>
Public Class NotificacionMsn
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised only when CloseButtonClickEnabled is True. The window is already hidden when handlers
    ''' run.
    ''' </summary>
    Public Event CloseButtonClick As EventHandler
    Public Event TitleClick As EventHandler
    Public Event TextClick As EventHandler

    ''' <summary>
    ''' TitleRectangle and TextRectangle are in client coordinates. Each is both where its string is
    ''' drawn and its clickable area; an empty rectangle draws nothing and takes no clicks.
    ''' </summary>
    Public TitleRectangle As Rectangle
    Public TextRectangle As Rectangle
    ''' <summary>
    ''' Each ...ClickEnabled flag controls the hand cursor, the underline and the event for its area
    ''' together.
    ''' </summary>
    Public CloseButtonClickEnabled As Boolean
    Public TitleClickEnabled As Boolean
    Public TextClickEnabled As Boolean
    Public DrawTextFocusRect As Boolean
    ''' <summary>
    ''' While the mouse is over the window, Visible never starts hiding, and a hiding window rises
    ''' again.
    ''' </summary>
    Public KeepVisibleOnMouseOver As Boolean
    ''' <summary>
    ''' Entering during Visible restarts the stay time. Being over the window while it hides makes
    ''' it rise again.
    ''' </summary>
    Public ReShowOnMouseOver As Boolean

    ''' <summary>
    ''' The normal cycle is Oculta, Apareciendo, Visible, Desapareciendo and back to Oculta. The
    ''' mouse or a new Show can turn Desapareciendo back into Apareciendo.
    ''' </summary>
    Private Enum Estado
        Oculta
        Apareciendo
        Visible
        Desapareciendo
    End Enum

    Private Const Paso As Integer = 10 ' ms entre dos pasos de la animación

    Private fondo As Bitmap
    ''' <summary>
    ''' Default size until SetBackgroundBitmap replaces it with the bitmap's size.
    ''' </summary>
    Private anchoTotal As Integer = 180
    Private altoTotal As Integer = 120
    Private cierre As Bitmap
    Private posCierre As Point
    Private titulo As String = ""
    Private texto As String = ""
    Private tQuedar As Integer
    ''' <summary>
    ''' Pixels added or removed per 10 ms tick. With altoTotal 120 and timeToShow 500, 1200 \ 500 =
    ''' 2, so the window rises in 60 ticks. With timeToShow 2000 the result 0 is raised to 1, so it
    ''' rises in 120 ticks, about 1.2 s.
    ''' </summary>
    Private pasoSube, pasoBaja As Integer
    ''' <summary>
    ''' Height currently shown, from 0 to altoTotal; Coloca gives the window this height.
    ''' </summary>
    Private alto As Integer
    Private estadoActual As Estado = Estado.Oculta
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, so it shares these fields with paint and mouse
    ''' handlers without locking. Its Interval alternates between Paso during animation and tQuedar
    ''' while visible.
    ''' </summary>
    Private WithEvents reloj As New System.Windows.Forms.Timer
    Private ratonEncima, sobreCierre, sobreTitulo, sobreTexto As Boolean
    Private fuenteTitulo As New Font("Arial", 8.25!, FontStyle.Bold)
    Private fuenteTexto As New Font("Arial", 8.25!)

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Size = New Size(anchoTotal, altoTotal)
        ' All drawing happens in OnPaint, with no separate background erase and with double
        ' buffering, which limits flicker while the bounds change each tick.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer, True)
        Me.CreateHandle()
    End Sub

    ''' <summary>
    ''' The window is shown without taking focus from the active window.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Fondo del aviso: da su tamaño a la ventana, y los pixeles del color transparente quedan
    ''' fuera de ella.
    ''' </summary>
    Public Sub SetBackgroundBitmap(ByVal imagen As Image, ByVal transparente As Color)
        fondo = New Bitmap(imagen)
        anchoTotal = fondo.Width
        altoTotal = fondo.Height
        Me.Size = fondo.Size
        Dim camino As New GraphicsPath
        Dim x, y, x0 As Integer
        ' Each row is split into runs of non-transparent pixels, and each run is added as a
        ' 1-pixel-high rectangle. For a row T T X X X T X (T transparent), it adds x 2 width 3 and
        ' x 6 width 1. The comparison uses ToArgb, so alpha must match too.
        For y = 0 To fondo.Height - 1
            x = 0
            While x < fondo.Width
                While x < fondo.Width AndAlso fondo.GetPixel(x, y).ToArgb = transparente.ToArgb
                    x += 1
                End While
                x0 = x
                While x < fondo.Width AndAlso fondo.GetPixel(x, y).ToArgb <> transparente.ToArgb
                    x += 1
                End While
                If x > x0 Then camino.AddRectangle(New Rectangle(x0, y, x - x0, 1))
            End While
        Next
        ' The region clips both drawing and mouse input, so clicks on transparent pixels reach the
        ' window underneath.
        Me.Region = New Region(camino)
    End Sub

    ''' <summary>
    ''' Botón de cierre, dibujado en la posición dada sin los pixeles del color transparente.
    ''' </summary>
    Public Sub SetCloseBitmap(ByVal imagen As Image, ByVal transparente As Color, ByVal posicion As Point)
        cierre = New Bitmap(imagen)
        ' MakeTransparent works on the new copy, so the caller's image is left as it was.
        cierre.MakeTransparent(transparente)
        posCierre = posicion
    End Sub

    Public Overloads Sub Show(ByVal title As String, ByVal text As String, ByVal timeToShow As Integer, ByVal timeToStay As Integer, ByVal timeToHide As Integer)
        titulo = title
        texto = text
        ' At least 1, because a Timer Interval of 0 or less throws.
        tQuedar = Math.Max(timeToStay, 1)
        pasoSube = Math.Max(1, altoTotal * Paso \ Math.Max(timeToShow, 1))
        pasoBaja = Math.Max(1, altoTotal * Paso \ Math.Max(timeToHide, 1))
        reloj.Stop()
        ' From Oculta the window starts at height 0. From Desapareciendo it rises again from its
        ' current height. In Apareciendo or Visible only the strings and times change.
        If estadoActual = Estado.Oculta Then
            alto = 0
            estadoActual = Estado.Apareciendo
            Coloca()
            MyBase.Show()
        ElseIf estadoActual = Estado.Desapareciendo Then
            estadoActual = Estado.Apareciendo
        End If
        reloj.Interval = Paso
        ' A Visible window restarts its full stay time with the new text.
        If estadoActual = Estado.Visible Then reloj.Interval = tQuedar
        reloj.Start()
        Me.Invalidate()
    End Sub

    ' Sube el borde superior de la ventana sobre el área de trabajo, en la esquina de abajo a la
    ' derecha, con la altura ya mostrada.
    Private Sub Coloca()
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        ' The top edge sits alto pixels above the bottom of the working area, 10 pixels in from
        ' its right side. Only the top alto rows of the background fit, and a minimum of 1 avoids
        ' a zero-height window.
        Me.SetBounds(area.Right - anchoTotal - 10, area.Bottom - Math.Max(alto, 1), anchoTotal, Math.Max(alto, 1))
    End Sub

    Private Sub reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reloj.Tick
        Select Case estadoActual
            Case Estado.Apareciendo
                alto = Math.Min(alto + pasoSube, altoTotal)
                Coloca()
                If alto >= altoTotal Then
                    estadoActual = Estado.Visible
                    ' The next tick comes after tQuedar ms and starts hiding, unless the mouse
                    ' keeps the window up.
                    reloj.Interval = tQuedar
                End If
            Case Estado.Visible
                ' With KeepVisibleOnMouseOver and the mouse over, the state stays Visible and the
                ' check repeats every tQuedar ms.
                If Not (KeepVisibleOnMouseOver And ratonEncima) Then
                    estadoActual = Estado.Desapareciendo
                    reloj.Interval = Paso
                End If
            Case Estado.Desapareciendo
                If ratonEncima And (KeepVisibleOnMouseOver Or ReShowOnMouseOver) Then
                    estadoActual = Estado.Apareciendo
                Else
                    ' alto may drop below 0 on the last step; Oculta then resets it.
                    alto -= pasoBaja
                    If alto <= 0 Then
                        Oculta()
                    Else
                        Coloca()
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The timer stops first so no tick works on a hidden window. alto is reset so the next Show
    ''' starts from height 0.
    ''' </summary>
    Private Sub Oculta()
        reloj.Stop()
        estadoActual = Estado.Oculta
        alto = 0
        Me.Hide()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        If fondo IsNot Nothing Then g.DrawImage(fondo, 0, 0, fondo.Width, fondo.Height)
        If cierre IsNot Nothing Then g.DrawImage(cierre, posCierre.X, posCierre.Y, cierre.Width, cierre.Height)
        Dim f As Font = fuenteTitulo
        ' The underline marks an enabled area under the mouse; the flags are set in OnMouseMove.
        If sobreTitulo And TitleClickEnabled Then f = New Font(fuenteTitulo, FontStyle.Bold Or FontStyle.Underline)
        ' DrawString wraps the text inside the rectangle and clips it there.
        g.DrawString(titulo, f, Brushes.Black, RectangleF.op_Implicit(TitleRectangle))
        f = fuenteTexto
        If sobreTexto And TextClickEnabled Then f = New Font(fuenteTexto, FontStyle.Underline)
        g.DrawString(texto, f, Brushes.Black, RectangleF.op_Implicit(TextRectangle))
        If DrawTextFocusRect And sobreTexto And TextClickEnabled Then
            ControlPaint.DrawFocusRectangle(g, TextRectangle)
        End If
    End Sub

    Private Function RectCierre() As Rectangle
        ' An empty rectangle contains no point, so without a close bitmap the close click never
        ' fires.
        If cierre Is Nothing Then Return Rectangle.Empty
        Return New Rectangle(posCierre, cierre.Size)
    End Function

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MyBase.OnMouseEnter(e)
        ratonEncima = True
        ' Restarting the timer restarts the tQuedar countdown. This applies only in Visible, since
        ' the other states run on Paso.
        If ReShowOnMouseOver And estadoActual = Estado.Visible Then
            reloj.Stop()
            reloj.Interval = tQuedar
            reloj.Start()
        End If
    End Sub

    ''' <summary>
    ''' Clears every hover flag so the underline, cursor and focus rectangle go away on the repaint.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        ratonEncima = False
        sobreCierre = False
        sobreTitulo = False
        sobreTexto = False
        Me.Cursor = Cursors.Default
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ratonEncima = True
        sobreCierre = RectCierre.Contains(e.X, e.Y)
        sobreTitulo = TitleRectangle.Contains(e.X, e.Y)
        sobreTexto = TextRectangle.Contains(e.X, e.Y)
        ' The hand cursor appears only over an area whose click is enabled.
        If (sobreCierre And CloseButtonClickEnabled) Or (sobreTitulo And TitleClickEnabled) Or (sobreTexto And TextClickEnabled) Then
            Me.Cursor = Cursors.Hand
        Else
            Me.Cursor = Cursors.Default
        End If
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' Close is checked first, then title, then text. Where areas overlap, only the first match
        ' fires.
        If CloseButtonClickEnabled And RectCierre.Contains(e.X, e.Y) Then
            Oculta()
            RaiseEvent CloseButtonClick(Me, EventArgs.Empty)
        ElseIf TitleClickEnabled And TitleRectangle.Contains(e.X, e.Y) Then
            RaiseEvent TitleClick(Me, EventArgs.Empty)
        ElseIf TextClickEnabled And TextRectangle.Contains(e.X, e.Y) Then
            RaiseEvent TextClick(Me, EventArgs.Empty)
        End If
    End Sub
End Class
