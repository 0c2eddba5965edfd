''' <summary>
''' Pide el nombre del track que se va a enviar al GPS Garmin y lo deja en NombreTr de
''' EnviaTrGarmin al cerrarse.
''' </summary>
Public Class VNombreTrack
    Inherits System.Windows.Forms.Form

    Private envia As EnviaTrGarmin

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents BtAceptar As System.Windows.Forms.Button

    Public Sub New(ByVal e As EnviaTrGarmin)
        MyBase.New()
        envia = e
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.BtAceptar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nombre del track que se envía al GPS:"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 36)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(240, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = ""
        '
        'BtAceptar
        '
        Me.BtAceptar.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtAceptar.Location = New System.Drawing.Point(177, 66)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(75, 24)
        Me.BtAceptar.TabIndex = 2
        Me.BtAceptar.Text = "Aceptar"
        '
        'VNombreTrack
        '
        Me.AcceptButton = Me.BtAceptar
        Me.ClientSize = New System.Drawing.Size(264, 100)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "VNombreTrack"
        Me.Text = Application.ProductName
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' The text is copied on every close, by Aceptar or by the close box. NombreTr then holds
    ''' whatever was in the box, including an empty string, once the dialog is gone.
    ''' </summary>
    Private Sub VNombreTrack_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        envia.NombreTr = TextBox1.Text
    End Sub
End Class
