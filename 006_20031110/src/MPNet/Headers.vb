Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MPNet

    ''' <summary>
    ''' SOAP headers of the Find, Render and Route services. Each service sends the header fields
    ''' its SoapHeaderAttribute names; a field left Nothing sends no header.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/", IsNullable:=False)>  _
    Public Class UserInfoFindHeader
        Inherits System.Web.Services.Protocols.SoapHeader

        ''' <summary>
        ''' Left Nothing, the serializer writes no Culture element inside this header.
        ''' </summary>
        Public Culture As CultureInfo
    End Class

    ''' <summary>
    ''' Same Culture field as the Find header, plus the unit used for distances in Render answers.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/", IsNullable:=False)>  _
    Public Class UserInfoRenderHeader
        Inherits System.Web.Services.Protocols.SoapHeader

        Public Culture As CultureInfo

        ''' <summary>
        ''' This is a value type, so it is always serialized. If never set it holds 0, which is
        ''' Kilometer.
        ''' </summary>
        Public DefaultDistanceUnit As DistanceUnit
    End Class

    ''' <summary>
    ''' Route counterpart of the Find header, carrying Culture only.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/", IsNullable:=False)>  _
    Public Class UserInfoRouteHeader
        Inherits System.Web.Services.Protocols.SoapHeader

        Public Culture As CultureInfo
    End Class

    ''' <summary>
    ''' This and the two Customer headers below declare no fields. Sent, each serializes as an empty
    ''' element that carries only what SoapHeader itself adds.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/", IsNullable:=False)>  _
    Public Class CustomerInfoFindHeader
        Inherits System.Web.Services.Protocols.SoapHeader
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/", IsNullable:=False)>  _
    Public Class CustomerInfoRenderHeader
        Inherits System.Web.Services.Protocols.SoapHeader
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/", IsNullable:=False)>  _
    Public Class CustomerInfoRouteHeader
        Inherits System.Web.Services.Protocols.SoapHeader
    End Class

    ''' <summary>
    ''' Language of the answers, e.g. "es".
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class CultureInfo

        ''' <summary>
        ''' Written as the element text that tells the service which language to answer in.
        ''' </summary>
        Public Name As String
    End Class

    ''' <summary>
    ''' Kilometer is the only member, and the serializer rejects enum values it has no name for, so
    ''' it is the only unit a request can carry.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Enum DistanceUnit

        ''' <remarks/>
        Kilometer = 0
    End Enum

End Namespace
