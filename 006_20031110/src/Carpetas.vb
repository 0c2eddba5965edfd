Imports System
Public Class CarpetasWp
    Implements System.ICloneable

    Public Nombre As String
    ' Create a new ArrayList object to hold a collection of Waypoints.
    Public loswp As New ArrayList

    Public Sub New(ByVal Carpet As String)
        Nombre = Carpet
    End Sub

    'creamos una copia nueva del objeto CarpetasWp en la que los datos de los waypoints
    '                serán los mismos que los originales
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' ArrayList.Clone is shallow. The copy's list can be resized or reordered independently,
        ' but the Waypoint objects are shared, so editing one changes both folders.
        Dim nueva As New CarpetasWp(Me.Nombre)
        nueva.loswp = DirectCast(loswp.Clone, ArrayList)
        Return nueva
    End Function


End Class

''' <summary>
''' lostr items must be LosTracks; the overview casts them.
''' </summary>
Public Class CarpetasTr

    Public Nombre As String
    Public lostr As New ArrayList
    Sub New(ByVal Carpet As String)
        Nombre = Carpet
    End Sub
End Class

''' <summary>
''' lasRt items must be LasRutas; the overview casts them.
''' </summary>
Public Class CarpetasRt

    Public Nombre As String
    Public lasRt As New ArrayList

    Sub New(ByVal Carpet As String)
        Nombre = Carpet

    End Sub
End Class
