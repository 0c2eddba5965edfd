Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace MPNet

    ''' <summary>
    ''' Named only by the signatures of RouteServiceSoap, which the program never calls.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class Route
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class RouteSpecification
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class SegmentSpecification
    End Class

    ''' <summary>
    ''' SegmentOptions.Preference is always sent; unset, it sends the value 0.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Enum SegmentPreference

        ''' <remarks/>
        Quickest = 0
    End Enum

End Namespace
