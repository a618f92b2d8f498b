Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsAceptacionReclamo

    ''' <summary>
    ''' Web reference to the SII's acceptance and claim register (RegistroReclamoDte, document/literal).
    ''' The token travels as the TOKEN cookie in CookieContainer, which the caller fills.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),
     WebServiceBindingAttribute(Name:="RegistroReclamoDteServiceEndpointPortBinding", [Namespace]:=RegistroReclamoDteServiceEndpointService.NS)>
    Public Class RegistroReclamoDteServiceEndpointService
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' Used as the binding namespace, as both request and response namespaces of every method,
        ''' and as the XmlType namespace of respuestaTo and DteEventoDocTo, so changing it changes
        ''' all of them together.
        ''' </summary>
        Public Const NS As String = "http://ws.registroreclamodte.diii.sdi.sii.cl"

        ''' <summary>
        ''' Document/literal wrapped with an empty SOAPAction: the arguments go as child elements of
        ''' an ingresarAceptacionReclamoDoc element in NS, and Unqualified makes those child
        ''' elements carry no namespace.
        ''' </summary>
        <SoapDocumentMethodAttribute("", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ingresarAceptacionReclamoDoc(<XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal rutEmisor As String, <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal dvEmisor As String, <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal tipoDoc As String, <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal folio As String, <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal accionDoc As String) As <XmlElement("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> respuestaTo
            ' Invoke pairs the array items with the method's parameters by position, so this order
            ' must stay the same as the signature's order: rutEmisor, dvEmisor, tipoDoc, folio,
            ' accionDoc.
            Dim results() As Object = Me.Invoke("ingresarAceptacionReclamoDoc", New Object() {rutEmisor, dvEmisor, tipoDoc, folio, accionDoc})
            ' The first result is the deserialized unqualified "return" element, already typed as
            ' respuestaTo by the return attribute.
            Return CType(results(0), respuestaTo)
        End Function

        ''' <summary>
        ''' Same wrapping as ingresarAceptacionReclamoDoc, but with no accionDoc, and the answer's
        ''' listaEventosDoc holds the document's events.
        ''' </summary>
        <SoapDocumentMethodAttribute("", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function listarEventosHistDoc(<XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal rutEmisor As String, <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal dvEmisor As String, <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal tipoDoc As String, <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal folio As String) As <XmlElement("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> respuestaTo
            ' The four arguments go in signature order, the same order as the first four of
            ' ingresarAceptacionReclamoDoc.
            Dim results() As Object = Me.Invoke("listarEventosHistDoc", New Object() {rutEmisor, dvEmisor, tipoDoc, folio})
            Return CType(results(0), respuestaTo)
        End Function

        ''' <summary>
        ''' Unlike the other two methods, the answer is a bare string in "return" rather than a
        ''' respuestaTo.
        ''' </summary>
        <SoapDocumentMethodAttribute("", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function consultarFechaRecepcionSii(<XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal rutEmisor As String, <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal dvEmisor As String, <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal tipoDoc As String, <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal folio As String) As <XmlElement("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' The four arguments go in signature order, exactly as for listarEventosHistDoc.
            Dim results() As Object = Me.Invoke("consultarFechaRecepcionSii", New Object() {rutEmisor, dvEmisor, tipoDoc, folio})
            Return CType(results(0), String)
        End Function
    End Class

    ''' <summary>
    ''' The register's answer: a code and its text, and for listarEventosHistDoc the document's events.
    ''' </summary>
    <XmlType([Namespace]:=RegistroReclamoDteServiceEndpointService.NS)>
    Public Class respuestaTo
        ''' <summary>
        ''' An Integer, so when the element is absent, XmlSerializer leaves its default of 0.
        ''' </summary>
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property codResp As Integer
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property descResp As String
        ''' <summary>
        ''' XmlElement on an array makes each event a repeated listaEventosDoc element directly
        ''' under "return", with no wrapping list element.
        ''' </summary>
        <XmlElement("listaEventosDoc", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property listaEventosDoc As DteEventoDocTo()
    End Class

    ''' <summary>
    ''' One event registered on a document: its code, text, who registered it and when.
    ''' </summary>
    <XmlType([Namespace]:=RegistroReclamoDteServiceEndpointService.NS)>
    Public Class DteEventoDocTo
        ''' <summary>
        ''' Kept as text, unlike codResp, which is an Integer.
        ''' </summary>
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property codEvento As String
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property descEvento As String
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property rutResponsable As String
        ''' <summary>
        ''' The responsible party's RUT comes split into a number and a check digit, as rutEmisor
        ''' and dvEmisor are sent.
        ''' </summary>
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property dvResponsable As String
        ''' <summary>
        ''' Kept as the text the service sends, with no parsing into a date.
        ''' </summary>
        <XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property fechaEvento As String
    End Class

End Namespace
