''' <summary>
''' Ventana para registrar el producto. Aquí solo tiene lo que usa su llamador; se completa en
''' el issue "006 settings dialog and product registration".
''' </summary>
Public Class VRegistra
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Me.Text = "Registre su producto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    End Sub
End Class
