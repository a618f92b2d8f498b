Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsConsultaEnvioSII

    ''' <summary>
    ''' Web reference to the SII's upload status service (QueryEstUp.jws, RPC/encoded): getEstUp
    ''' answers an XML RESPUESTA with the state of the upload whose track id is given.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),
     WebServiceBindingAttribute(Name:="QueryEstUpSoapBinding", [Namespace]:="https://palena.sii.cl/DTEWS/QueryEstUp.jws")>
    Public Class QueryEstUpService
        Inherits SoapHttpClientProtocol

        <SoapRpcMethodAttribute("", RequestNamespace:="http://DefaultNamespace", ResponseNamespace:="https://palena.sii.cl/DTEWS/QueryEstUp.jws")>
        Public Function getEstUp(ByVal RutCompania As String, ByVal DvCompania As String, ByVal TrackId As String, ByVal Token As String) As <SoapElementAttribute("getEstUpReturn")> String
            Dim results() As Object = Me.Invoke("getEstUp", New Object() {RutCompania, DvCompania, TrackId, Token})
            Return CType(results(0), String)
        End Function
    End Class

End Namespace
