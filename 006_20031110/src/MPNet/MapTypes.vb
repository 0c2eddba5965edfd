Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace MPNet

    ''' <summary>
    ''' What GetMap draws: the views (only the first is used), the pushpins and the image options.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class MapSpecification

        Public DataSourceName As String

        Public Views() As MapView

        Public Pushpins() As Pushpin

        Public Options As MapOptions
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class Pushpin

        Public IconDataSource As String

        Public IconName As String

        Public LatLong As LatLong

        Public ReturnsHotArea As Boolean
    End Class

    ''' <summary>
    ''' One image returned by GetMap; MimeData.Bits holds the image file.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class MapImage

        Public MimeData As MimeData
    End Class

    ''' <summary>
    ''' A pixel of the map image, counted from its top-left corner.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class PixelCoord

        Public X As Integer

        Public Y As Integer
    End Class

    ''' <summary>
    ''' A view that just holds the given locations.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class ViewByBoundingLocations
        Inherits MapView

        Public Locations() As Location
    End Class

    ''' <summary>
    ''' Named only by the XmlInclude list of MapView.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class ViewByBoundingRectangle
        Inherits MapView
    End Class

    ''' <summary>
    ''' Named only by GetBestMapView.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class MapViewRepresentations
    End Class

    ''' <summary>
    ''' MapOptions.FontSize defaults to Smaller, whose value 1 its DefaultValueAttribute names.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Enum MapFontSize

        ''' <remarks/>
        Smallest = 0

        ''' <remarks/>
        Smaller = 1

        ''' <remarks/>
        Medium = 2
    End Enum

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Enum MapReturnType

        ''' <remarks/>
        ReturnImage = 0
    End Enum

    ''' <summary>
    ''' The three highlight colours of MapOptions are always sent; unset, they send the value 0.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Enum RouteHighlightColor

        ''' <remarks/>
        DefaultColor = 0
    End Enum

End Namespace
