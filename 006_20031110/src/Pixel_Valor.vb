''' <summary>
''' Pairs one pixel position with a latitude and longitude, each kept in a private field behind a
''' read/write property with no checking or conversion.
''' </summary>
Public Class Pixel_Valor
    Private pix As Point
    Private lat As Double
    Private lon As Double


    Public Property latitud() As Double
        Get
            latitud = lat
        End Get
        Set(ByVal Value As Double)
            lat = Value
        End Set
    End Property

    Public Property longitud() As Double
        Get
            longitud = lon
        End Get
        Set(ByVal Value As Double)
            lon = Value
        End Set
    End Property

    Public Property pixeles() As Point
        Get
            pixeles = pix
        End Get
        Set(ByVal Value As Point)
            pix = Value
        End Set
    End Property
End Class
