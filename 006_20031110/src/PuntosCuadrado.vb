''' <summary>
''' Plain holder for six Point fields with no behavior of its own.
''' </summary>
Public Class PuntosCuadrado

    Public Punto1 As Point
    Public Punto2 As Point
    Public Punto3 As Point
    Public Punto4 As Point
    Public ArribaIzda As Point
    Public AbajoDcha As Point

End Class
