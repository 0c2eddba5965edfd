''' <summary>
''' Holds a name together with four latitude and four longitude values as plain doubles. Each
''' numbered property reads and writes only the field with the same digit, with no checks, so any
''' value, including NaN or out-of-range numbers, is stored exactly as given.
''' </summary>
Public Class CarpetasIndices

    Private latitud1x As Double
    Private latitud2x As Double
    Private latitud3x As Double
    Private latitud4x As Double
    ''' <summary>
    ''' Each longitud field is paired by digit with a Longitu property further down.
    ''' </summary>
    Private longitud1x As Double
    Private longitud2x As Double
    Private longitud3x As Double
    Private longitud4x As Double
    ''' <summary>
    ''' Nombre is a public field rather than a property, so it stays Nothing until a caller sets it.
    ''' </summary>
    Public Nombre As String

    ''' <summary>
    ''' The empty constructor leaves all eight coordinates at 0.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Property Latitud1() As Double
        Get
            Return latitud1x
        End Get
        Set(ByVal Value As Double)
            latitud1x = Value
        End Set
    End Property
    Public Property Latitud2() As Double
        Get
            Return latitud2x
        End Get
        Set(ByVal Value As Double)
            latitud2x = Value
        End Set
    End Property
    Public Property Latitud3() As Double
        Get
            Return latitud3x
        End Get
        Set(ByVal Value As Double)
            latitud3x = Value
        End Set
    End Property
    Public Property Latitud4() As Double
        Get
            Return latitud4x
        End Get
        Set(ByVal Value As Double)
            latitud4x = Value
        End Set
    End Property
    ''' <summary>
    ''' The Longitu properties are spelled without the final "d" and are listed from 4 down to 1.
    ''' </summary>
    Public Property Longitu4() As Double
        Get
            Return longitud4x
        End Get
        Set(ByVal Value As Double)
            longitud4x = Value
        End Set
    End Property
    Public Property Longitu3() As Double
        Get
            Return longitud3x
        End Get
        Set(ByVal Value As Double)
            longitud3x = Value
        End Set
    End Property
    Public Property Longitu2() As Double
        Get
            Return longitud2x
        End Get
        Set(ByVal Value As Double)
            longitud2x = Value
        End Set
    End Property
    Public Property Longitu1() As Double
        Get
            Return longitud1x
        End Get
        Set(ByVal Value As Double)
            longitud1x = Value
        End Set
    End Property

End Class
