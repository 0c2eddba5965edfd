' Named route whose waypoints in ListaRutas are drawn in ColorRt, black by default.
Imports System

Public Class LasRutas

    Public Nombre As String
    Public ListaRutas As New ArrayList
    Public ColorRt As Color = Color.Black
    Sub New(ByVal NbRutas As String)
        Nombre = NbRutas
    End Sub
End Class
