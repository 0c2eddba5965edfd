''' <summary>
''' Ventana para enviar un archivo a la base de datos compartida. Aquí solo tiene lo que usa su
''' llamador; se completa en el issue "006 shared files".
''' </summary>
Public Class SubeFTP
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Me.Text = "Enviar archivo a la base de datos"
    End Sub
End Class
