' Names a track and holds its Track points in ListaTrack, plus a selection flag and a color.
Imports System
Public Class LosTracks
    Public Nombre As String
    Public ListaTrack As New ArrayList
    Public seleccionado As Boolean = False
    Public ColorRt As Color = Color.Black
    Sub New(ByVal NbTrack As String)
        Nombre = NbTrack
    End Sub
End Class
