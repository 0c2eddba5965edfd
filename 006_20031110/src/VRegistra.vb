''' <summary>
''' Ventana para registrar el producto (Ayuda > "Registre su producto"). Pregunta la clave al
''' servidor de licencias (CompruebaPass) como el botón Registrar de la pantalla de inicio. La
''' licencia la cuenta y el registro en este equipo lo deja escrito solo la pantalla de inicio;
''' esta ventana no escribe nada.
''' </summary>
Public Class VRegistra
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New System.Windows.Forms.Label
    Friend WithEvents TextBox1 As New System.Windows.Forms.TextBox
    Friend WithEvents BtRegistrar As New System.Windows.Forms.Button
    Friend WithEvents BtCancelar As New System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.Text = "Registre su producto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ClientSize = New System.Drawing.Size(304, 104)
        Label1.Text = "Introduzca la clave de su producto:"
        Label1.SetBounds(12, 12, 280, 16)
        TextBox1.MaxLength = 18
        TextBox1.SetBounds(12, 36, 280, 21)
        BtRegistrar.Text = "Registrar"
        BtRegistrar.SetBounds(116, 68, 84, 26)
        BtCancelar.Text = "Cancelar"
        BtCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        BtCancelar.SetBounds(208, 68, 84, 26)
        Me.Controls.AddRange(New Control() {Label1, TextBox1, BtRegistrar, BtCancelar})
        Me.AcceptButton = BtRegistrar
        Me.CancelButton = BtCancelar
    End Sub

    Private Sub BtRegistrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtRegistrar.Click
        Dim servidor As New ServicioFTP.Service1
        servidor.Timeout = 30000
        Dim contrsn As Integer
        contrsn = servidor.CompruebaPass(TextBox1.Text)
        If contrsn = -1 Then
            MsgBox("La clave introducida no es válida, compruébela e inténtelo de nuevo", MsgBoxStyle.Information, Application.ProductName)
        ElseIf contrsn < 3 Then
            ' La licencia la cuenta (UpdatePass) y la deja escrita la pantalla de inicio al registrar.
            MsgBox("Clave válida. Escríbala en la pantalla de inicio del programa y pulse Registrar para concluir el registro en este equipo", MsgBoxStyle.Information, Application.ProductName)
            Me.Close()
        Else
            MsgBox("Ha excedido el número de licencias concedidas para este producto, por favor póngase en contacto con Calvirix para volver a registrar su producto ", MsgBoxStyle.Information, Application.ProductName)
        End If
    End Sub
End Class
