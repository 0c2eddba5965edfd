''' <summary>
''' Holds a point's pixel position alongside its UTM x and y coordinates.
''' </summary>
Public Class PtoArea
    Public posx, posy As Int32
    Public UTMx, UTMy As Double
End Class
