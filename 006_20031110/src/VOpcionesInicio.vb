''' <summary>
''' Ventana que ofrece la pantalla de inicio cuando el servidor de licencias no reconoce la clave
''' (CompruebaPass devuelve -1): escribir otra clave, seguir con la versión de evaluación o salir.
''' </summary>
Public Class VOpcionesInicio
    Inherits System.Windows.Forms.Form

    Private inicio As SplashScreen

    ''' <summary>
    ''' Controls are created where they are declared, so the constructor can lay them out without an
    ''' InitializeComponent.
    ''' </summary>
    Friend WithEvents Label1 As New System.Windows.Forms.Label
    Friend WithEvents BtOtraClave As New System.Windows.Forms.Button
    Friend WithEvents BtEvaluacion As New System.Windows.Forms.Button
    Friend WithEvents BtSalir As New System.Windows.Forms.Button

    Public Sub New(ByVal s As SplashScreen)
        MyBase.New()
        inicio = s
        Me.Text = Application.ProductName
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ClientSize = New System.Drawing.Size(396, 104)
        Label1.Text = "La clave introducida no es válida. ¿Qué desea hacer?"
        Label1.SetBounds(12, 16, 372, 32)
        BtOtraClave.Text = "Escribir otra clave"
        BtOtraClave.SetBounds(12, 64, 120, 28)
        BtEvaluacion.Text = "Seguir evaluando"
        BtEvaluacion.SetBounds(138, 64, 120, 28)
        ' Because it has DialogResult Cancel and is the CancelButton, this button or Esc closes
        ' the dialog with Cancel, and it needs no click handler.
        BtEvaluacion.DialogResult = System.Windows.Forms.DialogResult.Cancel
        BtSalir.Text = "Salir"
        BtSalir.SetBounds(264, 64, 120, 28)
        Me.Controls.AddRange(New Control() {Label1, BtOtraClave, BtEvaluacion, BtSalir})
        Me.CancelButton = BtEvaluacion
    End Sub

    Private Sub BtOtraClave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOtraClave.Click
        ' The splash's key box is emptied here and focused once this dialog has closed, ready for
        ' another key.
        inicio.TextBox1.Text = ""
        Me.Close()
        inicio.TextBox1.Focus()
    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ' Application.Exit ends the whole program, not just this dialog.
        Me.Close()
        Application.Exit()
    End Sub
End Class
