Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsConsEstadoDTE

    ''' <summary>
    ''' Web reference to the SII's document status service (QueryEstDteAv.jws, RPC/encoded):
    ''' getEstDteAv answers an XML RESPUESTA with the state of one DTE. The token goes as an argument.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),
     WebServiceBindingAttribute(Name:="QueryEstDteAvSoapBinding", [Namespace]:="https://palena.sii.cl/DTEWS/services/QueryEstDteAv")>
    Public Class QueryEstDteAvService
        Inherits SoapHttpClientProtocol

        <SoapRpcMethodAttribute("", RequestNamespace:="http://DefaultNamespace", ResponseNamespace:="https://palena.sii.cl/DTEWS/services/QueryEstDteAv")>
        Public Function getEstDteAv(ByVal RutEmpresa As String, ByVal DvEmpresa As String, ByVal RutReceptor As String, ByVal DvReceptor As String, ByVal TipoDte As String, ByVal FolioDte As String, ByVal FechaEmisionDte As String, ByVal MontoDte As String, ByVal FirmaDte As String, ByVal Token As String) As <SoapElementAttribute("getEstDteAvReturn")> String
            Dim results() As Object = Me.Invoke("getEstDteAv", New Object() {RutEmpresa, DvEmpresa, RutReceptor, DvReceptor, TipoDte, FolioDte, FechaEmisionDte, MontoDte, FirmaDte, Token})
            Return CType(results(0), String)
        End Function
    End Class

End Namespace
