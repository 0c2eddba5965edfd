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
    ''' Client for the Route service. Both header fields are attached to each operation and read at
    ''' call time. The XmlInclude attributes register MapPointConstants and FindResult arrays with
    ''' the serializer.
    ''' </summary>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(MapPointConstants)),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="RouteServiceSoap", [Namespace]:="http://s.mappoint.net/mappoint-30/"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FindResult()))>  _
    Public Class RouteServiceSoap
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' This field and UserInfoRouteHeaderValue are linked to the operations only by the name
        ''' strings in the SoapHeaderAttribute lines, so a rename needs matching edits there.
        ''' </summary>
        Public CustomerInfoRouteHeaderValue As CustomerInfoRouteHeader
        
        Public UserInfoRouteHeaderValue As UserInfoRouteHeader
        
        ''' <summary>
        ''' The base constructor runs before Url is set; other inherited settings such as Timeout
        ''' keep their defaults unless assigned later.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The endpoint is fixed at construction. Reassign Url before calling to target another
            ' host.
            Me.Url = "http://routev3.staging.mappoint.net/Route-30/RouteService.asmx"
        End Sub
        
        ''' <summary>
        ''' Wrapped literal style sends the three parameters as child elements of a
        ''' CalculateSimpleRoute element in the request namespace, named after the parameters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("UserInfoRouteHeaderValue"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("CustomerInfoRouteHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://s.mappoint.net/mappoint-30/CalculateSimpleRoute", RequestNamespace:="http://s.mappoint.net/mappoint-30/", ResponseNamespace:="http://s.mappoint.net/mappoint-30/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CalculateSimpleRoute(ByVal latLongs() As LatLong, ByVal dataSourceName As String, ByVal preference As SegmentPreference) As Route
            ' The three arguments must stay in signature order. The Invoke name must match this
            ' method's name.
            Dim results() As Object = Me.Invoke("CalculateSimpleRoute", New Object() {latLongs, dataSourceName, preference})
            ' Element 0 of the Invoke result is the Route, and it is Nothing if the response held
            ' none.
            Return CType(results(0),Route)
        End Function
        
        ''' <summary>
        ''' For example, three points give an argument array of three entries: the LatLong array
        ''' itself (one entry, not spread out), then dataSourceName, then preference.
        ''' </summary>
        Public Function BeginCalculateSimpleRoute(ByVal latLongs() As LatLong, ByVal dataSourceName As String, ByVal preference As SegmentPreference, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CalculateSimpleRoute", New Object() {latLongs, dataSourceName, preference}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Waits for the call begun by BeginCalculateSimpleRoute if it has not finished, then
        ''' unwraps the Route.
        ''' </summary>
        Public Function EndCalculateSimpleRoute(ByVal asyncResult As System.IAsyncResult) As Route
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Route)
        End Function
        
        ''' <summary>
        ''' Unlike CalculateSimpleRoute, all route inputs travel in one RouteSpecification, the only
        ''' child of the wrapper element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("UserInfoRouteHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://s.mappoint.net/mappoint-30/CalculateRoute", RequestNamespace:="http://s.mappoint.net/mappoint-30/", ResponseNamespace:="http://s.mappoint.net/mappoint-30/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("CustomerInfoRouteHeaderValue")>  _
        Public Function CalculateRoute(ByVal specification As RouteSpecification) As Route
            Dim results() As Object = Me.Invoke("CalculateRoute", New Object() {specification})
            ' The result is read the same way as for CalculateSimpleRoute: element 0, which may be
            ' Nothing.
            Return CType(results(0),Route)
        End Function
        
        ''' <summary>
        ''' Does not block; the callback, if given, runs on completion, and asyncState is returned
        ''' through the IAsyncResult.
        ''' </summary>
        Public Function BeginCalculateRoute(ByVal specification As RouteSpecification, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CalculateRoute", New Object() {specification}, callback, asyncState)
        End Function
        
        Public Function EndCalculateRoute(ByVal asyncResult As System.IAsyncResult) As Route
            ' Pass the IAsyncResult from BeginCalculateRoute. Failures of the call surface here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The cast comes only after EndInvoke has returned without throwing.
            Return CType(results(0),Route)
        End Function

    End Class

End Namespace
