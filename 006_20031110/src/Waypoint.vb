' Holds one waypoint: position, altitude, name, description, link, icon character, date, datum and
' pixel position on the map image. The same type also serves as route points. The small map draws
' every waypoint with its name beside the icon, and joins consecutive route waypoints with lines,
' each at pixeles divided by its scale.
Imports System.Drawing
Imports System

Public Class Waypoint

    Private Lon As Double
    Private Lat As Double
    Private Alt As Double
    Private Nom As String
    Private Des As String
    Private HyperV As String
    Private Ico As Char
    ''' <summary>
    ''' Stays DateTime.MinValue until Fecha is set.
    ''' </summary>
    Private Fech As DateTime
    Private MF As Char
    Private pix As System.Drawing.Point
    Private Datm As vitacora.datum
    Public Property Datum() As vitacora.datum
        Get
            Datum = Datm
        End Get
        Set(ByVal Value As vitacora.datum)
            Datm = Value
        End Set
    End Property
    Public Property Fecha() As DateTime
        Get
            Fecha = Fech
        End Get
        Set(ByVal Value As DateTime)
            Fech = Value
        End Set
    End Property
    ''' <summary>
    ''' A copy is returned because Point is a structure; assign a whole new Point to move the
    ''' waypoint.
    ''' </summary>
    Public Property pixeles() As System.Drawing.Point
        Get
            pixeles = pix
        End Get
        Set(ByVal Value As System.Drawing.Point)
            pix = Value
        End Set
    End Property
    Public Property HyperVinculo() As String
        Get
            HyperVinculo = HyperV
        End Get
        Set(ByVal Value As String)
            Me.HyperV = Value
        End Set

    End Property
    ''' <summary>
    ''' Drawn as a red label to the right of the waypoint icon on the small map.
    ''' </summary>
    Public Property Nombre() As String
        Get
            Nombre = Nom
        End Get
        Set(ByVal Value As String)
            Me.Nom = Value

        End Set
    End Property
    ''' <summary>
    ''' A single character, not an image; the small map draws the same icon for every waypoint
    ''' regardless of it.
    ''' </summary>
    Public Property Icono() As Char
        Get
            Icono = Ico
        End Get
        Set(ByVal Value As Char)
            Me.Ico = Value
        End Set
    End Property
    Public Property Latitud() As Double
        Get
            Latitud = Me.Lat
        End Get
        Set(ByVal Value As Double)
            Me.Lat = Value
        End Set
    End Property
    Public Property Longitud() As Double
        Get
            Longitud = Me.Lon
        End Get
        Set(ByVal Value As Double)
            Me.Lon = Value
        End Set
    End Property
    Public Property Altura() As Double
        Get
            Altura = Me.Alt
        End Get
        Set(ByVal Value As Double)
            Me.Alt = Value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Descripcion = Me.Des
        End Get
        Set(ByVal Value As String)
            Me.Des = Value
        End Set
    End Property

    Public Sub FrsWayponGarmin()
    End Sub

End Class
