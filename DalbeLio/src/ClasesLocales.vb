' Defines plain data classes that XmlSerializer maps to and from XML: a company settings record,
' certificate details, a single-value holder, a payment summary, and a route control report with
' several detail lists. Classes marked with XmlRoot can be the top element of a document, while
' the other classes appear here only nested inside them as child elements. Every type is a set of
' public fields with no behaviour, and the field names and declaration order decide the element
' names and their order in the XML. Renaming or reordering a field changes the XML produced and
' how existing documents deserialize.
Imports System.Xml.Serialization


''' <summary>
''' Serializes as a root element named after the class, in no namespace. IsNullable False means a
''' Nothing root is not written with xsi:nil, and AnonymousType keeps the type from being emitted as
''' a named schema type.
''' </summary>
<System.Serializable()> _
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
<System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class dtoEmpresa
    
    ''' <summary>
    ''' String fields left as Nothing are omitted when serializing, and missing elements leave them
    ''' Nothing after deserializing, so code reading these settings must allow Nothing for any of
    ''' them.
    ''' </summary>
    Public RUT As String
    
    Public RazonSocial As String
    
    Public Giro As String
    
    Public GiroLargo As String
    
    Public Direccion As String
    
    Public Ciudad As String
    
    Public DesCiudad As String
    
    Public Comuna As String
    
    Public DesComuna As String
    
    Public KEY As String
    
    Public FechaResolucion As String
    
    ''' <summary>
    ''' The schema type integer is carried as a String, so the value stays text in .NET with no
    ''' Integer range limit; callers convert it themselves when they need a number.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public NroResolucion As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public ACTECO1 As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public ACTECO2 As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public ACTECO3 As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public ACTECO4 As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public ACTECO5 As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public ACTECO6 As String
    
    Public Certificado As String
    
    Public Password As String
    
    ''' <summary>
    ''' From here on, fields carry no attributes and follow the default mapping: one element per
    ''' field, named exactly as declared.
    ''' </summary>
    Public RUTCert As String
    Public IDEquipo As String
    Public RUTSII As String
    Public SuscripcionSII As String
    Public Impresora As String
    ''' <summary>
    ''' Integer fields are value types, so they are written even when zero and read back as 0 when
    ''' their element is missing; a missing element and an explicit 0 cannot be told apart.
    ''' </summary>
    Public FormatoDoctos As Integer
    Public NroCopias As Integer
    Public ImprimeCedible As Integer
    Public ImpresoraBol As String
    Public FmtImpresionBol As Integer
    Public NroCopiasBol As Integer
    Public wwwVerificacion As String
    Public Logo As String
    Public wsSincronizado As String
    Public ConexionSQL As String
    Public BarraWindows As Integer
    Public DirectorioDatos As String
    Public TasaIVA As Integer
    Public Caja As Integer
    Public ClienteBoleta As Integer
    Public CodSucursal As String
    Public IndicadorImEspecificoCombustibles As Integer
    Public MontosBrutos As Integer
    Public ServidorSQL As String
    Public DataBaseSQL As String
    Public UserSQL As String
    Public PasswordSQL As String
    Public SolicitaVendedor As Integer
    Public ImprimeVendedorBOL As Integer
    Public ImprimeVendedorFac As Integer
    Public DecimalPrecioFac As Integer
    Public DecimalPrecioBOL As Integer
    Public DecimalCantidadFac As Integer
    Public DecimalCantidadBOL As Integer
    Public CodigoBalanza As Integer
    Public ImprimeFormaPAgo As Integer
    Public ImprimeVuelto As Integer
    Public BolCopiaCredito As Integer
End Class


<System.Serializable()> _
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
<System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Partial Public Class dtoDatosCertificado

    ''' <summary>
    ''' Nested objects become child elements holding their own fields; if Persona or Emisor is
    ''' Nothing, that element is left out of the output.
    ''' </summary>
    Public Persona As dtoDatosCertificadoPersona

    Public Emisor As dtoDatosCertificadoEmisor

    ''' <summary>
    ''' Element names keep the accented characters and underscores exactly as in the field names, so
    ''' incoming XML must use the same spelling for these fields to be filled.
    ''' </summary>
    Public Válido_desde As String

    Public Válido_hasta As String

    ''' <summary>
    ''' Decimal is a value type: a missing element yields 0, and the value is written in invariant
    ''' format with a period as the decimal separator, whatever the machine's regional settings.
    ''' </summary>
    Public Tamaño_clave As Decimal

    Public Número_serie As String

    Public Hash As String
End Class

<System.Serializable()> _
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Partial Public Class dtoDatosCertificadoPersona

    ''' <summary>
    ''' Has no XmlRoot; here it appears only as the content of the Persona element of
    ''' dtoDatosCertificado.
    ''' </summary>
    Public RUT As String

    Public Nombre As String

    Public EMail As String

    Public Profesion As String

    Public Cargo As String

    Public Empresa As String

    Public Ciudad As String

    Public Region As String

    Public Pais As String
End Class

<System.Serializable()> _
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Partial Public Class dtoDatosCertificadoEmisor

    ''' <summary>
    ''' Same fields, in the same order, as dtoDatosCertificadoPersona, but a separate type so the
    ''' Emisor element maps to its own class.
    ''' </summary>
    Public RUT As String

    Public Nombre As String

    Public EMail As String

    Public Profesion As String

    Public Cargo As String

    Public Empresa As String

    Public Ciudad As String

    Public Region As String

    Public Pais As String
End Class


<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Partial Public Class KEY

    ''' <summary>
    ''' Wraps one string so it can travel as its own XML document with root KEY and a single Clave
    ''' child. It is separate from the KEY string field of dtoEmpresa, which is only a text element.
    ''' </summary>
    Public Clave As String
End Class

<System.Serializable()> _
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
<System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Partial Public Class Rendicion

    ''' <summary>
    ''' Fecha is a String, so serialization enforces no date format; whatever text the element holds
    ''' is read back unchanged.
    ''' </summary>
    Public Fecha As String

    Public Estado As String

    ''' <summary>
    ''' XmlElement on an array writes each item as a repeated Detalle element directly under the
    ''' root, with no wrapper element. A Nothing array writes no Detalle elements at all.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Detalle")> _
    Public Detalle() As RendicionDetalle
End Class

<System.Serializable()> _
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Partial Public Class RendicionDetalle

    Public TipoDocto As String

    ''' <summary>
    ''' Folio and Monto are Decimal here, so non-numeric text in these elements makes
    ''' deserialization throw, unlike the ControlRuta types, where similar values are Strings.
    ''' </summary>
    Public Folio As Decimal

    Public TipoPago As String

    Public Monto As Decimal

    Public NroCheque As String

    Public Banco As String

    Public NroOperacion As String
End Class

    <System.Serializable()> _
    <System.Diagnostics.DebuggerStepThrough()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
    Partial Public Class ControlRutaEncabezado

        ''' <summary>
        ''' Content of the Encabezado element of ControlRuta; date and state are kept as plain text.
        ''' </summary>
        Public Fecha As String

        Public Estado As String
    End Class

    <System.Serializable()> _
    <System.Diagnostics.DebuggerStepThrough()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
    Partial Public Class ControlRutaVentasDetalle

        Public TipoDocto As String

        Public Folio As String

        ''' <summary>
        ''' A single VentasDetalle can hold several MedioPago elements, one per payment entry. Field
        ''' order places them between Folio and Monto_Docto in the output.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("MedioPago")> _
        Public MedioPago() As ControlRutaVentasDetalleMedioPago

        ''' <summary>
        ''' Amounts in the ControlRuta types are all Strings, so any text is accepted when reading
        ''' and no number format is applied when writing.
        ''' </summary>
        Public Monto_Docto As String
    End Class

    <System.Serializable()> _
    <System.Diagnostics.DebuggerStepThrough()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
    Partial Public Class ControlRutaVentasDetalleMedioPago

        ''' <summary>
        ''' One payment entry within a sale; FechaCh is plain text, so no date format is checked.
        ''' </summary>
        Public TipoPago As String

        Public Monto As String

        Public NroCheque As String

        Public IDBanco As String

        Public Banco As String

        Public FechaCh As String

        Public NroOperacion As String
    End Class

    <System.Serializable()> _
    <System.Diagnostics.DebuggerStepThrough()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
    Partial Public Class ControlRutaCobranzasDetalle

        ''' <summary>
        ''' Mirrors RendicionDetalle, but every field is a String and IDBanco is added next to
        ''' Banco.
        ''' </summary>
        Public TipoDocto As String

        Public Folio As String

        Public TipoPago As String

        Public Monto As String

        Public NroCheque As String

        Public IDBanco As String

        Public Banco As String

        Public NroOperacion As String
    End Class

    <System.Serializable()> _
    <System.Diagnostics.DebuggerStepThrough()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
    Partial Public Class ControlRutaGastosDetalle

        Public Descripcion As String

        Public TipoDocto As String

        Public NroDocto As String

        Public Monto As String
    End Class

    <System.Serializable()> _
    <System.Diagnostics.DebuggerStepThrough()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
    Partial Public Class ControlRutaProductosDetalle

        Public Codigo As String

        Public Descripcion As String

        ''' <summary>
        ''' Cantidad is text, so fractional or non-numeric values pass through serialization
        ''' unchanged.
        ''' </summary>
        Public Cantidad As String
    End Class

    <System.Serializable()> _
    <System.Diagnostics.DebuggerStepThrough()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
    Partial Public Class ControlRutaChequesDetalle

        Public Monto As String

        Public NroCheque As String

        Public Banco As String
    End Class

    <System.Serializable()> _
    <System.Diagnostics.DebuggerStepThrough()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
    <System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
    Partial Public Class ControlRuta

        ''' <summary>
        ''' Root of the route report: Encabezado is written first, followed by each detail list in
        ''' field order. Each list is a flat run of repeated elements under the root, and a list
        ''' left as Nothing adds nothing to the output.
        ''' </summary>
        Public Encabezado As ControlRutaEncabezado

        <System.Xml.Serialization.XmlElementAttribute("VentasDetalle")> _
        Public VentasDetalle() As ControlRutaVentasDetalle

        <System.Xml.Serialization.XmlElementAttribute("CobranzasDetalle")> _
        Public CobranzasDetalle() As ControlRutaCobranzasDetalle

        <System.Xml.Serialization.XmlElementAttribute("GastosDetalle")> _
        Public GastosDetalle() As ControlRutaGastosDetalle

        <System.Xml.Serialization.XmlElementAttribute("ProductosDetalle")> _
        Public ProductosDetalle() As ControlRutaProductosDetalle

        <System.Xml.Serialization.XmlElementAttribute("ChequesDetalle")> _
        Public ChequesDetalle() As ControlRutaChequesDetalle
    End Class
