''' <summary>
''' Ventana que ofrece la pantalla de inicio cuando la clave no se reconoce. Aquí solo tiene lo
''' que usa su llamador; se completa en el issue "006 settings dialog and product registration".
''' </summary>
Public Class VOpcionesInicio
    Inherits System.Windows.Forms.Form

    Private inicio As SplashScreen

    Public Sub New(ByVal s As SplashScreen)
        MyBase.New()
        inicio = s
        Me.Text = Application.ProductName
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    End Sub
End Class
