' Holds one track point: geographic position, altitude, name, datum and its pixel position on the
' map image. The small map draws each track's points as icons and joins consecutive ones with
' lines, dividing pixeles by its scale first.
Imports System.Drawing
Imports System

Public Class Track
    Private Lon As Double
    Private Lat As Double
    Private Alt As Double
    Private Nom As String
    Private pix As System.Drawing.Point
    Private Datm As vitacora.datum

    ''' <summary>
    ''' Point is a structure, so the getter hands back a copy; to move the point, assign a whole new
    ''' Point.
    ''' </summary>
    Public Property pixeles() As System.Drawing.Point
        Get
            pixeles = pix
        End Get
        Set(ByVal Value As System.Drawing.Point)
            pix = Value
        End Set
    End Property
    Public Property Datum() As vitacora.datum
        Get
            Datum = Datm
        End Get
        Set(ByVal Value As vitacora.datum)
            Datm = Value
        End Set
    End Property
    Public Property Nombre() As String
        Get
            Nombre = Nom
        End Get
        Set(ByVal Value As String)
            Me.Nom = Value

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

End Class
