Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace MPNet

    ''' <summary>
    ''' Place search by name (Find).
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class FindSpecification

        Public DataSourceName As String

        Public InputPlace As String

        Public Options As FindOptions
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class FindOptions

        ''' <summary>
        ''' Results scoring below this value are left out; 0 keeps them all.
        ''' </summary>
        Public ThresholdScore As Double
    End Class

    ''' <summary>
    ''' Search for points of interest of one entity type within Distance of LatLong (FindNearby).
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class FindNearbySpecification

        Public DataSourceName As String

        Public LatLong As LatLong

        Public Distance As Double

        Public Filter As FindFilter
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class FindFilter

        Public EntityTypeName As String
    End Class

    ''' <summary>
    ''' Search by postal address (FindAddress).
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class FindAddressSpecification

        Public DataSourceName As String

        Public InputAddress As Address
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class Address

        Public AddressLine As String

        Public PrimaryCity As String

        Public Subdivision As String

        Public PostalCode As String

        Public CountryRegion As String
    End Class

    ''' <summary>
    ''' Answer of Find, FindAddress and FindNearby. Results is a property, not a field: callers
    ''' write Results() and Results(i).
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class FindResults

        Public NumberFound As Integer

        Private resultsField() As FindResult

        Public Property Results() As FindResult()
            Get
                Return Me.resultsField
            End Get
            Set(ByVal value As FindResult())
                Me.resultsField = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class Location

        Public Entity As Entity

        Public LatLong As LatLong
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class Entity

        Public DisplayName As String
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class DataSource

        Public Name As String
    End Class

    ''' <summary>
    ''' Named only by WhereClause.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Class EntityPropertyValue
    End Class

    ''' <summary>
    ''' Named only by WhereClause. The value 0 is what an unset field sends.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
    Public Enum SearchOperatorFlag

        ''' <remarks/>
        [And] = 0
    End Enum

End Namespace
