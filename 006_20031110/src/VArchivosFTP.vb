''' <summary>
''' Ventana con los archivos de la base de datos compartida (waypoints, rutas y tracks). Aquí
''' solo tiene lo que usa su llamador; se completa en el issue "006 shared files".
''' </summary>
Public Class VArchivosFTP
    Inherits System.Windows.Forms.Form

    Private fpral As Form1
    Private tablaWp As DataTable
    Private tablaRt As DataTable
    Private tablaTr As DataTable

    Public Sub New(ByVal f As Form1, ByVal wp As DataTable, ByVal rt As DataTable, ByVal tr As DataTable)
        MyBase.New()
        fpral = f
        tablaWp = wp
        tablaRt = rt
        tablaTr = tr
        Me.Text = "Archivos de la base de datos"
    End Sub
End Class
