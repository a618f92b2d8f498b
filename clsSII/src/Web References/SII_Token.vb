Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SII_Token

    ''' <summary>
    ''' Web reference to the SII's token service (GetTokenFromSeed.jws, RPC/encoded): getToken takes
    ''' the signed seed XML and answers an XML RESPUESTA carrying a TOKEN.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),
     WebServiceBindingAttribute(Name:="GetTokenFromSeedSoapBinding", [Namespace]:="https://palena.sii.cl/DTEWS/GetTokenFromSeed.jws")>
    Public Class GetTokenFromSeedService
        Inherits SoapHttpClientProtocol

        <SoapRpcMethodAttribute("", RequestNamespace:="http://DefaultNamespace", ResponseNamespace:="https://palena.sii.cl/DTEWS/GetTokenFromSeed.jws")>
        Public Function getToken(ByVal pszXml As String) As <SoapElementAttribute("getTokenReturn")> String
            Dim results() As Object = Me.Invoke("getToken", New Object() {pszXml})
            Return CType(results(0), String)
        End Function
    End Class

End Namespace
