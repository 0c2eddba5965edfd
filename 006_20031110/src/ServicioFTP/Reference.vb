Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports EllaNex

Namespace ServicioFTP
    
    ''' <summary>
    ''' Client proxy for one SOAP service: each remote operation has a blocking method plus a
    ''' Begin/End pair. All three route the call through the inherited Invoke, BeginInvoke or
    ''' EndInvoke, using the operation name as a string.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://zallalia.com/SWYausetmap/Service1")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Only PuedepedirMaps sends this header. Its SoapHeaderAttribute names this field by
        ''' string, so set the field before calling that operation, and update the attribute string
        ''' if the field is renamed.
        ''' </summary>
        Public CabeceraAutentfValue As CabeceraAutentf

        Public Sub New()
            MyBase.New()
            ' Every instance starts with this fixed endpoint. Callers can assign Url after
            ' construction to target another server without touching the attribute metadata.
            Me.Url = "http://www.calvirix.com/SWZallalia/service1.asmx"
        End Sub

        ''' <summary>
        ''' The action string and namespaces must match the service contract exactly. With Literal
        ''' use and Wrapped style, the arguments travel inside one element named after the
        ''' operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://zallalia.com/SWYausetmap/Service1/getPassFTP", RequestNamespace:="http://zallalia.com/SWYausetmap/Service1", ResponseNamespace:="http://zallalia.com/SWYausetmap/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getPassFTP() As String
            ' New Object(-1) {} is a zero-length array, because the operation takes no arguments.
            ' The string must equal this method's name, since Invoke reads the SOAP attributes
            ' from the method of that name.
            Dim results() As Object = Me.Invoke("getPassFTP", New Object(-1) {})
            ' The deserialized return value is the first element of the results array. With Option
            ' Strict Off, CType performs the conversion at run time.
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Pass the IAsyncResult returned here to EndgetPassFTP to collect the string. The
        ''' callback, if given, runs when the reply arrives.
        ''' </summary>
        Public Function BegingetPassFTP(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getPassFTP", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' EndInvoke waits for the call to finish if it has not already, and raises any SOAP fault
        ''' the server returned.
        ''' </summary>
        Public Function EndgetPassFTP(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Same pattern as getPassFTP: no arguments, and the reply is one string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://zallalia.com/SWYausetmap/Service1/RellenaCombo", RequestNamespace:="http://zallalia.com/SWYausetmap/Service1", ResponseNamespace:="http://zallalia.com/SWYausetmap/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RellenaCombo() As String
            Dim results() As Object = Me.Invoke("RellenaCombo", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Complete with EndRellenaCombo using the IAsyncResult returned here.
        ''' </summary>
        Public Function BeginRellenaCombo(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RellenaCombo", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndRellenaCombo(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' The four strings are sent as child elements of the request, in the order the method
        ''' declares them.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://zallalia.com/SWYausetmap/Service1/Inserta", RequestNamespace:="http://zallalia.com/SWYausetmap/Service1", ResponseNamespace:="http://zallalia.com/SWYausetmap/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Inserta(ByVal nbfix As String, ByVal grupo As String, ByVal descripcion As String, ByVal tipo As String) As Integer
            ' Invoke matches arguments by position, so this array must list the parameters in
            ' declaration order. Swapping grupo and descripcion here would send each value under
            ' the other's element.
            Dim results() As Object = Me.Invoke("Inserta", New Object() {nbfix, grupo, descripcion, tipo})
            ' The integer comes back in the first slot and is converted at run time.
            Return CType(results(0),Integer)
        End Function

        ''' <summary>
        ''' Builds the same positional array as Inserta, so the asynchronous call sends an identical
        ''' request.
        ''' </summary>
        Public Function BeginInserta(ByVal nbfix As String, ByVal grupo As String, ByVal descripcion As String, ByVal tipo As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Inserta", New Object() {nbfix, grupo, descripcion, tipo}, callback, asyncState)
        End Function

        Public Function EndInserta(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function

        ''' <summary>
        ''' Parameterless operation returning one string, with the same shape as RellenaCombo.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://zallalia.com/SWYausetmap/Service1/SacaArchivos", RequestNamespace:="http://zallalia.com/SWYausetmap/Service1", ResponseNamespace:="http://zallalia.com/SWYausetmap/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SacaArchivos() As String
            Dim results() As Object = Me.Invoke("SacaArchivos", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Finish with EndSacaArchivos.
        ''' </summary>
        Public Function BeginSacaArchivos(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SacaArchivos", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndSacaArchivos(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' The reply is deserialized into a new doble whose a and b fields are filled from the
        ''' response elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://zallalia.com/SWYausetmap/Service1/DameVersion", RequestNamespace:="http://zallalia.com/SWYausetmap/Service1", ResponseNamespace:="http://zallalia.com/SWYausetmap/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DameVersion() As doble
            Dim results() As Object = Me.Invoke("DameVersion", New Object(-1) {})
            ' The cast succeeds only when the serializer produced a doble for this reply.
            Return CType(results(0),doble)
        End Function

        ''' <summary>
        ''' Use EndDameVersion to obtain the doble.
        ''' </summary>
        Public Function BeginDameVersion(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DameVersion", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndDameVersion(ByVal asyncResult As System.IAsyncResult) As doble
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),doble)
        End Function

        ''' <summary>
        ''' Sends one string and receives an integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://zallalia.com/SWYausetmap/Service1/CompruebaPass", RequestNamespace:="http://zallalia.com/SWYausetmap/Service1", ResponseNamespace:="http://zallalia.com/SWYausetmap/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CompruebaPass(ByVal str As String) As Integer
            Dim results() As Object = Me.Invoke("CompruebaPass", New Object() {str})
            Return CType(results(0),Integer)
        End Function

        ''' <summary>
        ''' The argument array holds just str, in the same single slot that the synchronous call
        ''' uses.
        ''' </summary>
        Public Function BeginCompruebaPass(ByVal str As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CompruebaPass", New Object() {str}, callback, asyncState)
        End Function

        Public Function EndCompruebaPass(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function

        ''' <summary>
        ''' Unlike the other operations, this one also carries the CabeceraAutentfValue header and
        ''' the EllaNex EncryptionExtensionAttribute. Because BeginInvoke and EndInvoke look
        ''' metadata up by the name PuedepedirMaps, the asynchronous pair gets the same treatment.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://zallalia.com/SWYausetmap/Service1/PuedepedirMaps", RequestNamespace:="http://zallalia.com/SWYausetmap/Service1", ResponseNamespace:="http://zallalia.com/SWYausetmap/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("CabeceraAutentfValue"),  _
         EncryptionExtensionAttribute(Encrypt:=EncryptMode.Response, SOAPTarget:=Target.Soap)>  _
        Public Function PuedepedirMaps() As String
            ' An empty argument array, because the credential goes in the header rather than the
            ' body.
            Dim results() As Object = Me.Invoke("PuedepedirMaps", New Object(-1) {})
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Set CabeceraAutentfValue before this call as well, because the header is taken from the
        ''' proxy when the request is sent.
        ''' </summary>
        Public Function BeginPuedepedirMaps(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PuedepedirMaps", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndPuedepedirMaps(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' num and str are sent in that order. Reordering either the signature or the array below
        ''' changes which value the server receives for each name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://zallalia.com/SWYausetmap/Service1/UpdatePass", RequestNamespace:="http://zallalia.com/SWYausetmap/Service1", ResponseNamespace:="http://zallalia.com/SWYausetmap/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdatePass(ByVal num As Integer, ByVal str As String) As Integer
            ' Boxes num into the Object array next to str. Position, not name, decides which
            ' element each value fills.
            Dim results() As Object = Me.Invoke("UpdatePass", New Object() {num, str})
            Return CType(results(0),Integer)
        End Function

        ''' <summary>
        ''' Uses the same two-element ordering as UpdatePass.
        ''' </summary>
        Public Function BeginUpdatePass(ByVal num As Integer, ByVal str As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdatePass", New Object() {num, str}, callback, asyncState)
        End Function

        Public Function EndUpdatePass(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
    End Class

    ''' <summary>
    ''' Serialized as a SOAP header element in the service namespace. IsNullable:=false means
    ''' XmlSerializer does not mark a null root with xsi:nil.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://zallalia.com/SWYausetmap/Service1"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://zallalia.com/SWYausetmap/Service1", IsNullable:=false)>  _
    Public Class CabeceraAutentf
        Inherits System.Web.Services.Protocols.SoapHeader

        ''' <summary>
        ''' The public field is serialized as the header's only child element. With no value
        ''' assigned, it stays Nothing.
        ''' </summary>
        Public ClaveUsuario As String
    End Class

    ''' <summary>
    ''' Maps the complex type returned by DameVersion. XmlSerializer writes only public fields and
    ''' properties, which here means a and b.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://zallalia.com/SWYausetmap/Service1")>  _
    Public Class doble

        ''' <summary>
        ''' Filled from the reply element named a. The name must match the service schema, or the
        ''' field stays 0.
        ''' </summary>
        Public a As Double

        ''' <summary>
        ''' Filled from the element named b in the same way, and defaults to 0 when that element is
        ''' missing.
        ''' </summary>
        Public b As Double
    End Class
End Namespace
