''' <summary>
''' Ventana de configuración (protocolo, puerto y velocidad del receptor, ficheros de datos,
''' iconos, colores y panel NMEA). Avisa a Form1 con sus eventos. Aquí solo tiene lo que usan
''' sus llamadores; se completa en el issue "006 settings dialog and product registration".
''' </summary>
Public Class ConfiguracionGPS
    Inherits System.Windows.Forms.Form

    Public Event CambiaFicheros()
    Public Event CambiaIconos(ByVal icowp As String, ByVal icotr As String)
    Public Event CambiaColor()
    Public Event SacaNMEA()

    Private fpral As Form1

    Public Sub New(ByVal f As Form1)
        MyBase.New()
        fpral = f
        Me.Text = "Configuración"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    End Sub
End Class
