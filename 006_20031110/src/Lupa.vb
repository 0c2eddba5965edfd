Partial Public Class Lupa

    ''' <summary>
    ''' The main form whose MapaGrande.bm bitmap is shown and scaled in this window.
    ''' </summary>
    Private fpral As Form1
    ''' <summary>
    ''' Set when jbinit throws in the constructor, so that OnLoad closes the form as soon as it
    ''' loads.
    ''' </summary>
    Private errorInicio As Boolean = False
    Public Sub New(ByVal f As Form1)
        MyBase.New()
        fpral = f
        InitializeComponent()
        ' jbinit sizes the picture in the map's proportion; under Mono the form's auto-scaling
        ' stretched it wider when shown.
        Me.AutoScale = False
        Try
            jbinit(400)
        Catch ex As Exception
            MsgBox("Ha ocurrido un error desconocido, se cerrará la lupa ", MsgBoxStyle.Information, Application.ProductName)
            errorInicio = True
        End Try
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If errorInicio Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Scales the picture so that the map's longer side is dmns pixels and the other side keeps the
    ''' ratio. For example, a 1600x1200 bitmap with dmns 400 gives div 4, a 400x300 picture and a
    ''' 410x330 form. Porcentaje receives div, the number of bitmap pixels per picture pixel.
    ''' </summary>
    Private Sub jbinit(ByVal dmns As Integer)
        If fpral.MapaGrande.bm.Width > fpral.MapaGrande.bm.Height Then
            Dim div As Double
            div = fpral.MapaGrande.bm.Width / dmns
            PBLupa.Porcentaje = div


            Dim h As Double = fpral.MapaGrande.bm.Height / div
            Me.PBLupa.Width = dmns
            Me.PBLupa.Height = CInt(h)
            PBLupa.Image = fpral.MapaGrande.bm
            Me.Height = Me.PBLupa.Height + 30
            Me.Width = Me.PBLupa.Width + 10

        Else
            ' Square and taller maps take this branch, so their height becomes dmns.
            Dim div As Double
            div = fpral.MapaGrande.bm.Height / dmns
            PBLupa.Porcentaje = div

            Dim w As Double = fpral.MapaGrande.bm.Width / div
            Me.PBLupa.Width = CInt(w)
            Me.PBLupa.Height = dmns
            PBLupa.Image = fpral.MapaGrande.bm
            Me.Height = Me.PBLupa.Height + 30
            Me.Width = Me.PBLupa.Width + 10
        End If
    End Sub

    ''' <summary>
    ''' Each menu item redoes the scaling with a longer side of 200, 300, 400, 500 or 600 pixels.
    ''' The value 400 matches the size set in the constructor.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        jbinit(200)
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        jbinit(300)
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        jbinit(400)
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        jbinit(500)
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        jbinit(600)
    End Sub

End Class
