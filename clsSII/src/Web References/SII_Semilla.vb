Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SII_Semilla

    ''' <summary>
    ''' Web reference to the SII's seed service (CrSeed.jws, RPC/encoded): getSeed answers an XML
    ''' RESPUESTA carrying a SEMILLA. Url is set by the caller from the settings.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),
     WebServiceBindingAttribute(Name:="CrSeedSoapBinding", [Namespace]:="https://palena.sii.cl/DTEWS/CrSeed.jws")>
    Public Class CrSeedService
        Inherits SoapHttpClientProtocol

        <SoapRpcMethodAttribute("", RequestNamespace:="http://DefaultNamespace", ResponseNamespace:="https://palena.sii.cl/DTEWS/CrSeed.jws")>
        Public Function getSeed() As <SoapElementAttribute("getSeedReturn")> String
            Dim results() As Object = Me.Invoke("getSeed", New Object(-1) {})
            Return CType(results(0), String)
        End Function
    End Class

End Namespace
