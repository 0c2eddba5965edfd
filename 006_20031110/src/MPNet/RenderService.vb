' Typed client for a SOAP map-rendering web service, plus the data classes that the XmlSerializer
' turns into and out of the service's XML. RenderServiceSoap sends each call over HTTP through the
' base class's Invoke, or through BeginInvoke and EndInvoke, and attaches the two header fields
' set on the instance to every request. The data classes are plain public fields whose XML
' attributes control how they are written. The abstract MapView is sent as one of its listed
' subclasses, tagged with its runtime type.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MPNet

	''' <summary>
	''' The XmlInclude entries let the serializer handle MapPointConstants and FindResult arrays
	''' even though no method signature here names them. DebuggerStepThrough makes the debugger step
	''' over this proxy code.
	''' </summary>
	<System.Xml.Serialization.XmlIncludeAttribute(GetType(MapPointConstants)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(FindResult())),  _
	 System.Web.Services.WebServiceBindingAttribute(Name:="RenderServiceSoap", [Namespace]:="http://s.mappoint.net/mappoint-30/"),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute()>  _
	Public Class RenderServiceSoap
		Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

		''' <summary>
		''' The SoapHeader attributes below refer to this field by its exact name, so renaming it
		''' breaks the proxy. Set it before calling so each bound method sends it as a header.
		''' </summary>
		Public CustomerInfoRenderHeaderValue As CustomerInfoRenderHeader

		''' <summary>
		''' This field is bound by name in the same way as CustomerInfoRenderHeaderValue. It is sent
		''' as a header with every method below.
		''' </summary>
		Public UserInfoRenderHeaderValue As UserInfoRenderHeader

		''' <summary>
		''' Url is fixed at construction. Callers can assign a different endpoint to Url afterwards,
		''' before any call.
		''' </summary>
		Public Sub New()
			MyBase.New
			Me.Url = "http://renderv3.staging.mappoint.net/Render-30/RenderService.asmx"
		End Sub

		<System.Web.Services.Protocols.SoapHeaderAttribute("CustomerInfoRenderHeaderValue"),  _
		 System.Web.Services.Protocols.SoapHeaderAttribute("UserInfoRenderHeaderValue"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://s.mappoint.net/mappoint-30/GetMap", RequestNamespace:="http://s.mappoint.net/mappoint-30/", ResponseNamespace:="http://s.mappoint.net/mappoint-30/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
		Public Function GetMap(ByVal specification As MapSpecification) As MapImage()
			' Invoke finds this method's SOAP metadata by the name "GetMap", so the string must
			' match the method's own name. A SOAP fault from the server is thrown as an exception
			' instead of being returned.
			Dim results() As Object = Me.Invoke("GetMap", New Object() {specification})
			' With the Bare parameter style and a single return value, the response body holds
			' only element 0.
			Return CType(results(0),MapImage())
		End Function

		''' <summary>
		''' Starts the call without blocking. The result is read only by passing the returned
		''' IAsyncResult to EndGetMap.
		''' </summary>
		Public Function BeginGetMap(ByVal specification As MapSpecification, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetMap", New Object() {specification}, callback, asyncState)
		End Function

		Public Function EndGetMap(ByVal asyncResult As System.IAsyncResult) As MapImage()
			' EndInvoke waits for completion if needed. It also rethrows any failure that happened
			' during the asynchronous call.
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),MapImage())
		End Function

		<System.Web.Services.Protocols.SoapHeaderAttribute("UserInfoRenderHeaderValue"),  _
		 System.Web.Services.Protocols.SoapHeaderAttribute("CustomerInfoRenderHeaderValue"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://s.mappoint.net/mappoint-30/ConvertToPoint", RequestNamespace:="http://s.mappoint.net/mappoint-30/", ResponseNamespace:="http://s.mappoint.net/mappoint-30/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
		Public Function ConvertToPoint(ByVal latLong() As LatLong, ByVal view As MapView, ByVal width As Integer, ByVal height As Integer) As PixelCoord()
			' The array order must follow the method's parameter list, because values are matched
			' to parameters by position. For example, width 296 and height 240 ask for coordinates
			' on a 296 by 240 pixel image of the given view.
			Dim results() As Object = Me.Invoke("ConvertToPoint", New Object() {latLong, view, width, height})
			Return CType(results(0),PixelCoord())
		End Function

		Public Function BeginConvertToPoint(ByVal latLong() As LatLong, ByVal view As MapView, ByVal width As Integer, ByVal height As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			' This packs the same four arguments, in the same order, as the synchronous
			' ConvertToPoint.
			Return Me.BeginInvoke("ConvertToPoint", New Object() {latLong, view, width, height}, callback, asyncState)
		End Function

		Public Function EndConvertToPoint(ByVal asyncResult As System.IAsyncResult) As PixelCoord()
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),PixelCoord())
		End Function

		<System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://s.mappoint.net/mappoint-30/ConvertToLatLong", RequestNamespace:="http://s.mappoint.net/mappoint-30/", ResponseNamespace:="http://s.mappoint.net/mappoint-30/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
		 System.Web.Services.Protocols.SoapHeaderAttribute("UserInfoRenderHeaderValue"),  _
		 System.Web.Services.Protocols.SoapHeaderAttribute("CustomerInfoRenderHeaderValue")>  _
		Public Function ConvertToLatLong(ByVal pixels() As PixelCoord, ByVal view As MapView, ByVal width As Integer, ByVal height As Integer) As LatLong()
			' This is the reverse of ConvertToPoint. Pixel positions on an image of width by
			' height for the given view are sent, and one LatLong per pixel comes back in element
			' 0.
			Dim results() As Object = Me.Invoke("ConvertToLatLong", New Object() {pixels, view, width, height})
			Return CType(results(0),LatLong())
		End Function

		Public Function BeginConvertToLatLong(ByVal pixels() As PixelCoord, ByVal view As MapView, ByVal width As Integer, ByVal height As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			' Call EndConvertToLatLong with the returned IAsyncResult to get the converted
			' coordinates.
			Return Me.BeginInvoke("ConvertToLatLong", New Object() {pixels, view, width, height}, callback, asyncState)
		End Function

		Public Function EndConvertToLatLong(ByVal asyncResult As System.IAsyncResult) As LatLong()
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),LatLong())
		End Function

		<System.Web.Services.Protocols.SoapHeaderAttribute("CustomerInfoRenderHeaderValue"),  _
		 System.Web.Services.Protocols.SoapHeaderAttribute("UserInfoRenderHeaderValue"),  _
		 System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://s.mappoint.net/mappoint-30/GetBestMapView", RequestNamespace:="http://s.mappoint.net/mappoint-30/", ResponseNamespace:="http://s.mappoint.net/mappoint-30/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
		Public Function GetBestMapView(ByVal locations() As Location, ByVal dataSourceName As String) As MapViewRepresentations
			' The locations array and dataSourceName are sent in this order as the two body parts
			' of the request.
			Dim results() As Object = Me.Invoke("GetBestMapView", New Object() {locations, dataSourceName})
			Return CType(results(0),MapViewRepresentations)
		End Function

		Public Function BeginGetBestMapView(ByVal locations() As Location, ByVal dataSourceName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("GetBestMapView", New Object() {locations, dataSourceName}, callback, asyncState)
		End Function

		''' <summary>
		''' This must receive the IAsyncResult from BeginGetBestMapView. One from another Begin
		''' method would not match this operation.
		''' </summary>
		Public Function EndGetBestMapView(ByVal asyncResult As System.IAsyncResult) As MapViewRepresentations
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),MapViewRepresentations)
		End Function
	End Class

	''' <summary>
	''' Binary content together with its MIME type and content identifier.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class MimeData

		''' <summary>
		''' Serialized as base64 text inside the XML element.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
		Public Bits() As Byte

		Public ContentID As String

		Public MimeType As String
	End Class

	''' <summary>
	''' A view given by a scale around a center point.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class ViewByScale
		Inherits MapView

		''' <summary>
		''' XmlSerializer leaves out a field whose value equals its DefaultValue, so a MapScale of 0
		''' is not written at all.
		''' </summary>
		<System.ComponentModel.DefaultValueAttribute(0)>  _
		Public MapScale As Double = 0

		Public CenterPoint As LatLong
	End Class

	''' <summary>
	''' A position given as latitude and longitude.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class LatLong

		''' <summary>
		''' Both coordinates default to 0 and are left out of the XML when they hold 0.
		''' </summary>
		<System.ComponentModel.DefaultValueAttribute(0)>  _
		Public Latitude As Double = 0

		<System.ComponentModel.DefaultValueAttribute(0)>  _
		Public Longitude As Double = 0
	End Class

	''' <summary>
	''' An instance of this abstract class can never be created, so a concrete subclass is always
	''' sent. The XmlInclude list names the four subclasses the serializer may write, each marked
	''' with its xsi:type.
	''' </summary>
	<System.Xml.Serialization.XmlIncludeAttribute(GetType(ViewByHeightWidth)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(ViewByBoundingLocations)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(ViewByScale)),  _
	 System.Xml.Serialization.XmlIncludeAttribute(GetType(ViewByBoundingRectangle)),  _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public MustInherit Class MapView
	End Class

	''' <summary>
	''' A view given by height and width around a center point.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class ViewByHeightWidth
		Inherits MapView

		<System.ComponentModel.DefaultValueAttribute(0)>  _
		Public Height As Double = 0

		<System.ComponentModel.DefaultValueAttribute(0)>  _
		Public Width As Double = 0

		Public CenterPoint As LatLong
	End Class

	''' <summary>
	''' Defaults are a GIF of 296 by 240. A format left at those values writes none of its three
	''' fields.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class ImageFormat

		<System.ComponentModel.DefaultValueAttribute("image/GIF")>  _
		Public MimeType As String = "image/GIF"

		<System.ComponentModel.DefaultValueAttribute(240)>  _
		Public Height As Integer = 240

		<System.ComponentModel.DefaultValueAttribute(296)>  _
		Public Width As Integer = 296
	End Class

	''' <summary>
	''' The three highlight colour fields share one type. Reference-typed fields that are Nothing
	''' are left out of the XML.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class MapOptions

		Public RouteHighlightColor As RouteHighlightColor

		Public ConstructionDelayHighlightColor As RouteHighlightColor

		Public ConstructionClosureHighlightColor As RouteHighlightColor

		<System.ComponentModel.DefaultValueAttribute(1)>  _
		Public FontSize As MapFontSize = MapFontSize.Smaller

		Public Format As ImageFormat

		<System.ComponentModel.DefaultValueAttribute(false)>  _
		Public IsOverviewMap As Boolean = false

		<System.ComponentModel.DefaultValueAttribute(0)>  _
		Public ReturnType As MapReturnType = MapReturnType.ReturnImage

		''' <summary>
		''' PanHorizontal and PanVertical have no DefaultValue, so they are always written,
		''' including when they are 0.
		''' </summary>
		Public PanHorizontal As Double

		Public PanVertical As Double

		Public Style As MapStyle

		''' <summary>
		''' When Zoom stays at 1, it is left out of the request.
		''' </summary>
		<System.ComponentModel.DefaultValueAttribute(1)>  _
		Public Zoom As Double = 1
	End Class

	''' <summary>
	''' Both flags start True and are written only when set to False.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class SegmentOptions

		Public Preference As SegmentPreference

		<System.ComponentModel.DefaultValueAttribute(true)>  _
		Public CalculateSegmentMapView As Boolean = true

		<System.ComponentModel.DefaultValueAttribute(true)>  _
		Public CalculateDirectionMapView As Boolean = true
	End Class

	''' <summary>
	''' Both times start at -1 and are left out of the request while they keep that value.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class DriverProfile

		<System.ComponentModel.DefaultValueAttribute(-1)>  _
		Public DayStartTime As Integer = -1

		<System.ComponentModel.DefaultValueAttribute(-1)>  _
		Public DayEndTime As Integer = -1
	End Class

	''' <summary>
	''' Holds only binary content, written as base64 text.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class CalculatedRouteRepresentation

		<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
		Public Bits() As Byte
	End Class

	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class WhereClause

		''' <summary>
		''' Each array element is written as a Property element inside the SearchProperties element.
		''' </summary>
		<System.Xml.Serialization.XmlArrayItemAttribute("Property")>  _
		Public SearchProperties() As EntityPropertyValue

		Public SearchOperator As SearchOperatorFlag
	End Class

	''' <summary>
	''' A start index and a count. At 0 and 25, neither is written.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class FindRange

		<System.ComponentModel.DefaultValueAttribute(0)>  _
		Public StartIndex As Integer = 0

		<System.ComponentModel.DefaultValueAttribute(25)>  _
		Public Count As Integer = 25
	End Class

	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class GetInfoOptions

		<System.ComponentModel.DefaultValueAttribute(true)>  _
		Public IncludeAddresses As Boolean = true

		<System.ComponentModel.DefaultValueAttribute(true)>  _
		Public IncludeAllEntityTypes As Boolean = true

		''' <summary>
		''' A Nothing array is left out. An empty array is written as an empty element.
		''' </summary>
		Public EntityTypesToReturn As String()
	End Class

	''' <summary>
	''' Fixed numeric factors. Each pair is reciprocal: for example, 1 mile times KilometersPerMile
	''' gives 1.609344 km, and that times MilesPerKilometer gives about 1 mile again.
	''' RadiansPerDegree is Pi divided by 180, so 180 degrees times it gives Pi.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class MapPointConstants

		<System.ComponentModel.DefaultValueAttribute(6378.2)>  _
		Public EarthRadiusInKilometers As Double = 6378.2

		<System.ComponentModel.DefaultValueAttribute(3.141592653589793)>  _
		Public Pi As Double = 3.141592653589793

		<System.ComponentModel.DefaultValueAttribute(0.017453292519943295)>  _
		Public RadiansPerDegree As Double = 0.017453292519943295

		<System.ComponentModel.DefaultValueAttribute(57.29577951308232)>  _
		Public DegreesPerRadian As Double = 57.29577951308232

		<System.ComponentModel.DefaultValueAttribute(0.621371192237334)>  _
		Public MilesPerKilometer As Double = 0.621371192237334

		<System.ComponentModel.DefaultValueAttribute(1.609344)>  _
		Public KilometersPerMile As Double = 1.609344

		<System.ComponentModel.DefaultValueAttribute(0.0003048)>  _
		Public KilometersPerFoot As Double = 0.0003048

		<System.ComponentModel.DefaultValueAttribute(3280.839895013123)>  _
		Public FeetPerKilometer As Double = 3280.839895013123

		<System.ComponentModel.DefaultValueAttribute(0.85)>  _
		Public FindScoreThreshold As Double = 0.85

		<System.ComponentModel.DefaultValueAttribute(96)>  _
		Public AssumedDpi As Integer = 96

		''' <summary>
		''' 1 divided by MetersPerFoot (0.3048) gives 3.2808..., which matches this value.
		''' </summary>
		<System.ComponentModel.DefaultValueAttribute(3.280839895013123)>  _
		Public FeetPerMeter As Double = 3.280839895013123

		<System.ComponentModel.DefaultValueAttribute(0.3048)>  _
		Public MetersPerFoot As Double = 0.3048
	End Class

	''' <summary>
	''' A score and a location. Score has no DefaultValue, so it is always written.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class FindResult

		Public Score As Double

		Public FoundLocation As Location
	End Class

	''' <summary>
	''' An entity ID and a two-letter code. The ID is left out when it is 0, and Iso2 is left out
	''' when it is Nothing.
	''' </summary>
	<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://s.mappoint.net/mappoint-30/")>  _
	Public Class CountryRegionContext

		<System.ComponentModel.DefaultValueAttribute(0)>  _
		Public EntityID As Integer = 0

		Public Iso2 As String
	End Class

End Namespace
