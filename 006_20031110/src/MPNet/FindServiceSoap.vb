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
    ''' Client for the Find service. The XmlInclude attributes tell the serializer about
    ''' MapPointConstants and arrays of FindResult, which no method signature names. Removing them
    ''' can make messages carrying those types fail to serialize.
    ''' </summary>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(MapPointConstants)),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="FindServiceSoap", [Namespace]:="http://s.mappoint.net/mappoint-30/"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FindResult()))>  _
    Public Class FindServiceSoap
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Both header fields are attached to every operation in this class. Each is read when a
        ''' call is made, so set them before calling.
        ''' </summary>
        Public CustomerInfoFindHeaderValue As CustomerInfoFindHeader

        ''' <summary>
        ''' This field and CustomerInfoFindHeaderValue are bound to each operation only through the
        ''' name strings in the SoapHeaderAttribute lines below, so renaming either field means
        ''' editing every one of those strings too.
        ''' </summary>
        Public UserInfoFindHeaderValue As UserInfoFindHeader

        ''' <summary>
        ''' The base constructor runs first and sets up the SOAP client state; Timeout, Credentials
        ''' and Proxy keep their inherited defaults unless changed after construction.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' The endpoint is fixed at construction. Assign Url afterwards to use another host.
            Me.Url = "http://findv3.staging.mappoint.net/Find-30/FindService.asmx"
        End Sub

        ''' <summary>
        ''' The SOAPAction string, namespaces and wrapped literal style together fix the wire
        ''' format: the body is one element named after the operation, in the request namespace,
        ''' holding the specification, with no SOAP encoding.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("CustomerInfoFindHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://s.mappoint.net/mappoint-30/Find", RequestNamespace:="http://s.mappoint.net/mappoint-30/", ResponseNamespace:="http://s.mappoint.net/mappoint-30/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("UserInfoFindHeaderValue")>  _
        Public Function Find(ByVal specification As FindSpecification) As FindResults
            ' The name passed to Invoke must match this method's name, or the SOAP metadata lookup
            ' fails.
            Dim results() As Object = Me.Invoke("Find", New Object() {specification})
            ' Invoke puts the return value at index 0, and since there are no ByRef parameters
            ' nothing follows it; CType passes Nothing through unchanged if the response carried
            ' no result.
            Return CType(results(0), FindResults)
        End Function

        ''' <summary>
        ''' Sends the same Find request without blocking; the callback, if given, is called when the
        ''' call finishes, and asyncState is handed back through the returned IAsyncResult's
        ''' AsyncState.
        ''' </summary>
        Public Function BeginFind(ByVal specification As FindSpecification, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The operation name and argument array match Find exactly, so the synchronous and
            ' asynchronous paths share the same SOAP metadata and message shape.
            Return Me.BeginInvoke("Find", New Object() {specification}, callback, asyncState)
        End Function

        ''' <summary>
        ''' If the call begun by BeginFind has not yet completed, this waits for it before reading
        ''' the result.
        ''' </summary>
        Public Function EndFind(ByVal asyncResult As System.IAsyncResult) As FindResults
            ' Pass the IAsyncResult that BeginFind returned. Any exception raised by the call is
            ' rethrown here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Unwrapped the same way as Find: element 0 is the FindResults, which may be Nothing.
            Return CType(results(0), FindResults)
        End Function

        ''' <summary>
        ''' Headers and style match Find; only the SOAPAction and the wrapper element differ, so the
        ''' service reads the body as an address specification.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("CustomerInfoFindHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://s.mappoint.net/mappoint-30/FindAddress", RequestNamespace:="http://s.mappoint.net/mappoint-30/", ResponseNamespace:="http://s.mappoint.net/mappoint-30/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("UserInfoFindHeaderValue")>  _
        Public Function FindAddress(ByVal specification As FindAddressSpecification) As FindResults
            ' The single FindAddressSpecification becomes the one child of the FindAddress wrapper
            ' element.
            Dim results() As Object = Me.Invoke("FindAddress", New Object() {specification})
            Return CType(results(0), FindResults)
        End Function

        ''' <summary>
        ''' Pair each call with EndFindAddress on the returned IAsyncResult to collect either the
        ''' FindResults or the exception.
        ''' </summary>
        Public Function BeginFindAddress(ByVal specification As FindAddressSpecification, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FindAddress", New Object() {specification}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Waits for the call begun by BeginFindAddress if it is still running.
        ''' </summary>
        Public Function EndFindAddress(ByVal asyncResult As System.IAsyncResult) As FindResults
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), FindResults)
        End Function

        ''' <summary>
        ''' The attributes are listed in a different order than on Find, which has no effect, since
        ''' the order of attributes on a method carries no meaning.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("CustomerInfoFindHeaderValue"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("UserInfoFindHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://s.mappoint.net/mappoint-30/ParseAddress", RequestNamespace:="http://s.mappoint.net/mappoint-30/", ResponseNamespace:="http://s.mappoint.net/mappoint-30/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ParseAddress(ByVal inputAddress As String, ByVal countryRegion As String) As Address
            ' inputAddress precedes countryRegion, matching the signature. With the wrapped style,
            ' these parameter names are also the XML element names sent.
            Dim results() As Object = Me.Invoke("ParseAddress", New Object() {inputAddress, countryRegion})
            ' Parsing yields a single Address rather than FindResults, and it is Nothing if the
            ' response held none.
            Return CType(results(0), Address)
        End Function

        ''' <summary>
        ''' Callback and state follow the two strings, so only inputAddress and countryRegion go
        ''' into the argument array, in that order.
        ''' </summary>
        Public Function BeginParseAddress(ByVal inputAddress As String, ByVal countryRegion As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ParseAddress", New Object() {inputAddress, countryRegion}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Returns the Address from the call begun by BeginParseAddress, waiting for it to finish
        ''' if needed.
        ''' </summary>
        Public Function EndParseAddress(ByVal asyncResult As System.IAsyncResult) As Address
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Address)
        End Function

        ''' <summary>
        ''' Takes a point, a data source name and options as three separate wrapped parameters,
        ''' under the same two headers as the other operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://s.mappoint.net/mappoint-30/GetLocationInfo", RequestNamespace:="http://s.mappoint.net/mappoint-30/", ResponseNamespace:="http://s.mappoint.net/mappoint-30/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("CustomerInfoFindHeaderValue"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("UserInfoFindHeaderValue")>  _
        Public Function GetLocationInfo(ByVal location As LatLong, ByVal dataSourceName As String, ByVal options As GetInfoOptions) As Location()
            ' This operation returns an array rather than FindResults. results(0) holds the whole
            ' array.
            Dim results() As Object = Me.Invoke("GetLocationInfo", New Object() {location, dataSourceName, options})
            Return CType(results(0), Location())
        End Function

        ''' <summary>
        ''' For example, a LatLong, a data source name and a GetInfoOptions value build a
        ''' three-element argument array, one entry per parameter and in signature order, the same
        ''' array GetLocationInfo passes to Invoke.
        ''' </summary>
        Public Function BeginGetLocationInfo(ByVal location As LatLong, ByVal dataSourceName As String, ByVal options As GetInfoOptions, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLocationInfo", New Object() {location, dataSourceName, options}, callback, asyncState)
        End Function

        Public Function EndGetLocationInfo(ByVal asyncResult As System.IAsyncResult) As Location()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' As in GetLocationInfo, element 0 is the entire Location array, which may be Nothing,
            ' so check it before indexing.
            Return CType(results(0), Location())
        End Function

        ''' <summary>
        ''' Same headers and style as the other searches; the specification becomes the only child
        ''' of the FindNearby wrapper element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://s.mappoint.net/mappoint-30/FindNearby", RequestNamespace:="http://s.mappoint.net/mappoint-30/", ResponseNamespace:="http://s.mappoint.net/mappoint-30/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("UserInfoFindHeaderValue"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("CustomerInfoFindHeaderValue")>  _
        Public Function FindNearby(ByVal specification As FindNearbySpecification) As FindResults
            Dim results() As Object = Me.Invoke("FindNearby", New Object() {specification})
            ' The result shares the FindResults type with Find and FindAddress, so callers can
            ' read all three the same way; it may be Nothing.
            Return CType(results(0), FindResults)
        End Function

        ''' <summary>
        ''' Asynchronous form of FindNearby; its IAsyncResult must be passed to EndFindNearby to get
        ''' the result.
        ''' </summary>
        Public Function BeginFindNearby(ByVal specification As FindNearbySpecification, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FindNearby", New Object() {specification}, callback, asyncState)
        End Function

        Public Function EndFindNearby(ByVal asyncResult As System.IAsyncResult) As FindResults
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Exceptions from the call surface at EndInvoke, before this cast is reached.
            Return CType(results(0), FindResults)
        End Function

    End Class

End Namespace
