Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

' Classes of the SII's EnvioBOLETA v1.1 schema with the members the callers use.

''' <summary>
''' Envelope of electronic boletas (EnvioBOLETA v1.1 of the SII). Fields are written in declaration
''' order, which is the element order of the schema.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.sii.cl/SiiDte", IsNullable:=false)>  _
Public Class EnvioBOLETA

    ''' <summary>
    ''' SetDTE is the only child element; Nothing leaves the envelope empty apart from its version
    ''' attribute.
    ''' </summary>
    Public SetDTE As EnvioBOLETASetDTE

    ''' <summary>
    ''' version starts as "1.0" and goes out as an attribute on the EnvioBOLETA root.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String = "1.0"
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class EnvioBOLETASetDTE

    ''' <summary>
    ''' Caratula comes first in SetDTE, ahead of every DTE, because of declaration order.
    ''' </summary>
    Public Caratula As EnvioBOLETASetDTECaratula

    ''' <summary>
    ''' Each boleta in the array becomes one DTE element directly under SetDTE, with no wrapper
    ''' element, in array order; Nothing or an empty array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("DTE")>  _
    Public DTE() As BOLETADefType

    ''' <summary>
    ''' ID goes out as an attribute of SetDTE, not as a child element.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
    Public ID As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class EnvioBOLETASetDTECaratula

    Public RutEmisor As String

    Public RutEnvia As String

    Public RutReceptor As String

    ''' <summary>
    ''' FchResol uses DataType date, so only the day is written and any time on the value is
    ''' dropped; being a value type with no Specified flag, it is always written, as the minimum
    ''' Date value when unset.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchResol As Date

    ''' <summary>
    ''' NroResol is text with schema type nonNegativeInteger, so "0" is an allowed value; the string
    ''' is written as given.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public NroResol As String

    ''' <summary>
    ''' Unlike FchResol, TmstFirmaEnv has no date DataType and goes out as a full date and time; it
    ''' too is always written.
    ''' </summary>
    Public TmstFirmaEnv As Date

    ''' <summary>
    ''' One SubTotDTE element per array entry, straight under Caratula after TmstFirmaEnv, each
    ''' carrying a TpoDTE and NroDTE pair.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("SubTotDTE")>  _
    Public SubTotDTE() As EnvioBOLETASetDTECaratulaSubTotDTE

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String = "1.0"
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class EnvioBOLETASetDTECaratulaSubTotDTE

    ''' <summary>
    ''' Always written; an unset TpoDTE goes out as "39", the first DTEType member.
    ''' </summary>
    Public TpoDTE As DTEType

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroDTE As String
End Class

''' <summary>
''' One boleta. Read on its own it is the DTE element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.Xml.Serialization.XmlRootAttribute("DTE", [Namespace]:="http://www.sii.cl/SiiDte", IsNullable:=false)>  _
Public Class BOLETADefType

    Public Documento As BOLETADefTypeDocumento

    ''' <summary>
    ''' version goes out as the DTE element's attribute, "1.0" unless changed.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String = "1.0"
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumento

    ''' <summary>
    ''' Child order here is Encabezado, Detalle, SubTotInfo, DscRcgGlobal, Referencia, TED, then
    ''' TmstFirma, following declaration order.
    ''' </summary>
    Public Encabezado As BOLETADefTypeDocumentoEncabezado

    ''' <summary>
    ''' Detalle, SubTotInfo, DscRcgGlobal and Referencia each flatten into repeated elements under
    ''' Documento; an array left Nothing writes no element of that kind.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Detalle")>  _
    Public Detalle() As BOLETADefTypeDocumentoDetalle

    <System.Xml.Serialization.XmlElementAttribute("SubTotInfo")>  _
    Public SubTotInfo() As BOLETADefTypeDocumentoSubTotInfo

    <System.Xml.Serialization.XmlElementAttribute("DscRcgGlobal")>  _
    Public DscRcgGlobal() As BOLETADefTypeDocumentoDscRcgGlobal

    <System.Xml.Serialization.XmlElementAttribute("Referencia")>  _
    Public Referencia() As BOLETADefTypeDocumentoReferencia

    ''' <summary>
    ''' TED is a single nested element; Nothing leaves the stamp out of the document.
    ''' </summary>
    Public TED As BOLETADefTypeDocumentoTED

    ''' <summary>
    ''' TmstFirma is always written as a full date and time, even when unset, since it has no
    ''' Specified flag.
    ''' </summary>
    Public TmstFirma As Date

    ''' <summary>
    ''' ID is an attribute on Documento itself, beside its child elements.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
    Public ID As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoEncabezado

    ''' <summary>
    ''' IdDoc, Emisor, Receptor and Totales are written in that order; any left Nothing is omitted.
    ''' </summary>
    Public IdDoc As BOLETADefTypeDocumentoEncabezadoIdDoc

    Public Emisor As BOLETADefTypeDocumentoEncabezadoEmisor

    Public Receptor As BOLETADefTypeDocumentoEncabezadoReceptor

    Public Totales As BOLETADefTypeDocumentoEncabezadoTotales
End Class

''' <summary>
''' IndMntNeto is held as text ("2" when amounts are net); Nothing leaves it out.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoEncabezadoIdDoc

    ''' <summary>
    ''' TipoDTE is always written and defaults to "39".
    ''' </summary>
    Public TipoDTE As DTEType

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Folio As String

    ''' <summary>
    ''' FchEmis keeps only the day on output (DataType date) and is always written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchEmis As Date

    ''' <summary>
    ''' IndServicio has no Specified flag, so it can't be left out: an unset value goes out as "1",
    ''' and reading any code outside 1 to 4 throws.
    ''' </summary>
    Public IndServicio As BOLETADefTypeDocumentoEncabezadoIdDocIndServicio

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public IndMntNeto As String

    ''' <summary>
    ''' PeriodoDesde, PeriodoHasta and FchVenc are written only while their matching Specified flag
    ''' is True; reading sets the flag True when the element is present and leaves it False
    ''' otherwise, so check the flag before trusting the date.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public PeriodoDesde As Date

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PeriodoDesdeSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public PeriodoHasta As Date

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PeriodoHastaSpecified As Boolean

    ''' <summary>
    ''' FchVenc, like the two periods above, is dropped from output while FchVencSpecified is False,
    ''' whatever date it holds.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchVenc As Date

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FchVencSpecified As Boolean
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoEncabezadoEmisor

    ''' <summary>
    ''' All Emisor fields are plain text written in this order; each one left Nothing is omitted.
    ''' </summary>
    Public RUTEmisor As String

    Public RznSocEmisor As String

    Public GiroEmisor As String

    Public CdgSIISucur As String

    Public DirOrigen As String

    Public CmnaOrigen As String

    Public CiudadOrigen As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoEncabezadoReceptor

    ''' <summary>
    ''' All Receptor fields are plain text in this order; each one left Nothing is omitted, so a
    ''' receptor with only RUTRecep set writes a single child.
    ''' </summary>
    Public RUTRecep As String

    Public CdgIntRecep As String

    Public RznSocRecep As String

    Public Contacto As String

    Public DirRecep As String

    Public CmnaRecep As String

    Public CiudadRecep As String

    Public DirPostal As String

    Public CmnaPostal As String

    Public CiudadPostal As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoEncabezadoTotales

    ''' <summary>
    ''' Amounts are held as strings and written exactly as given; MntNeto to MntTotal carry schema
    ''' type nonNegativeInteger, so none of them is signed.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntNeto As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntExe As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public IVA As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntTotal As String

    ''' <summary>
    ''' MontoNF, TotalPeriodo, SaldoAnterior and VlrPagar carry schema type integer, so a signed
    ''' value such as "-1500" fits them where the four amounts above would not.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MontoNF As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TotalPeriodo As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public SaldoAnterior As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VlrPagar As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoDetalle

    ''' <summary>
    ''' NroLinDet is positiveInteger text written as given, first in each Detalle.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroLinDet As String

    ''' <summary>
    ''' Each code becomes one CdgItem element under Detalle, in array order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("CdgItem")>  _
    Public CdgItem() As BOLETADefTypeDocumentoDetalleCdgItem

    ''' <summary>
    ''' IndExe goes out only when IndExeSpecified is True; otherwise the enum value is ignored, even
    ''' if set.
    ''' </summary>
    Public IndExe As BOLETADefTypeDocumentoDetalleIndExe

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IndExeSpecified As Boolean

    ''' <summary>
    ''' ItemEspectaculo follows the same rule through ItemEspectaculoSpecified.
    ''' </summary>
    Public ItemEspectaculo As BOLETADefTypeDocumentoDetalleItemEspectaculo

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ItemEspectaculoSpecified As Boolean

    Public RUTMandante As String

    Public NmbItem As String

    ''' <summary>
    ''' InfoTicket is a nested element; when present, both of its Date fields are always written.
    ''' </summary>
    Public InfoTicket As BOLETADefTypeDocumentoDetalleInfoTicket

    Public DscItem As String

    ''' <summary>
    ''' QtyItem, PrcItem, DescuentoPct and RecargoPct are each written only when their Specified
    ''' flag is True; decimals go out in invariant form, so 1.5 is written "1.5" whatever the
    ''' culture.
    ''' </summary>
    Public QtyItem As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public QtyItemSpecified As Boolean

    Public UnmdItem As String

    Public PrcItem As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PrcItemSpecified As Boolean

    Public DescuentoPct As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public DescuentoPctSpecified As Boolean

    ''' <summary>
    ''' DescuentoMonto and RecargoMonto are unsigned amounts held as text; Nothing omits them.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public DescuentoMonto As String

    Public RecargoPct As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public RecargoPctSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public RecargoMonto As String

    ''' <summary>
    ''' MontoItem's schema type is integer, so unlike the two amounts above it may be negative.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MontoItem As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoDetalleCdgItem

    ''' <summary>
    ''' TpoCodigo and VlrCodigo are free text written in that order.
    ''' </summary>
    Public TpoCodigo As String

    Public VlrCodigo As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoDetalleInfoTicket

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public FolioTicket As String

    ''' <summary>
    ''' FchGenera and FchEvento have no Specified flags, so any InfoTicket writes both, with their
    ''' time of day.
    ''' </summary>
    Public FchGenera As Date

    Public NmbEvento As String

    Public TpoTiket As String

    Public CdgEvento As String

    Public FchEvento As Date

    Public LugarEvento As String

    Public UbicEvento As String

    Public FilaUbicEvento As String

    Public AsntoUbicEvento As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoSubTotInfo

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroSTI As String

    Public GlosaSTI As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public OrdenSTI As String

    ''' <summary>
    ''' Each of the five decimal subtotals goes out only when its Specified flag is True, so a
    ''' SubTotInfo can carry any mix of them.
    ''' </summary>
    Public SubTotNetoSTI As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public SubTotNetoSTISpecified As Boolean

    Public SubTotIVASTI As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public SubTotIVASTISpecified As Boolean

    Public SubTotAdicSTI As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public SubTotAdicSTISpecified As Boolean

    Public SubTotExeSTI As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public SubTotExeSTISpecified As Boolean

    Public ValSubtotSTI As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ValSubtotSTISpecified As Boolean

    ''' <summary>
    ''' Each string becomes its own LineasDeta element; for example an array holding "1" and "3"
    ''' writes two LineasDeta elements with those texts, after the subtotals.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("LineasDeta", DataType:="positiveInteger")>  _
    Public LineasDeta() As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoDscRcgGlobal

    ''' <summary>
    ''' NroLinDR comes first in each DscRcgGlobal, ahead of TpoMov.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroLinDR As String

    ''' <summary>
    ''' TpoMov is always written, using the member name itself, "D" or "R", since the enum has no
    ''' XmlEnum attributes; unset it writes "D".
    ''' </summary>
    Public TpoMov As BOLETADefTypeDocumentoDscRcgGlobalTpoMov

    Public GlosaDR As String

    ''' <summary>
    ''' TpoValor maps Item to "%" and Item1 to "$" and is always written, "%" when unset.
    ''' </summary>
    Public TpoValor As BOLETADefTypeDocumentoDscRcgGlobalTpoValor

    ''' <summary>
    ''' ValorDR has no Specified flag, so it is always written, as 0 when unset.
    ''' </summary>
    Public ValorDR As Decimal

    ''' <summary>
    ''' IndExeDR goes out only when IndExeDRSpecified is True.
    ''' </summary>
    Public IndExeDR As BOLETADefTypeDocumentoDscRcgGlobalIndExeDR

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IndExeDRSpecified As Boolean
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoReferencia

    ''' <summary>
    ''' All Referencia fields are optional text written in this order; Nothing omits each one.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroLinRef As String

    Public CodRef As String

    Public RazonRef As String

    Public CodVndor As String

    Public CodCaja As String
End Class

''' <summary>
''' Electronic stamp. Fields go out in declaration order, which is the order the stamp is signed in.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoTED

    Public DD As BOLETADefTypeDocumentoTEDDD

    Public FRMT As BOLETADefTypeDocumentoTEDFRMT

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String = "1.0"
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoTEDDD

    ''' <summary>
    ''' Inside DD the fields go out in this order, RE through TSTED, with CAF between IT1 and TSTED.
    ''' </summary>
    Public RE As String

    ''' <summary>
    ''' TD is always written, "39" when unset.
    ''' </summary>
    Public TD As DTEType

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public F As String

    ''' <summary>
    ''' FE keeps only the day; TSTED below keeps date and time.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FE As Date

    Public RR As String

    Public RSR As String

    ''' <summary>
    ''' MNT is a ULong, so it can't hold a negative amount and is always written as plain digits, 0
    ''' when unset.
    ''' </summary>
    Public MNT As ULong

    Public IT1 As String

    ''' <summary>
    ''' CAF is nested whole inside DD, with its own DA, FRMA and version attribute.
    ''' </summary>
    Public CAF As BOLETADefTypeDocumentoTEDDDCAF

    Public TSTED As Date
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoTEDDDCAF

    Public DA As BOLETADefTypeDocumentoTEDDDCAFDA

    Public FRMA As BOLETADefTypeDocumentoTEDDDCAFFRMA

    ''' <summary>
    ''' version defaults to "1.0" and goes out as an attribute of CAF.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String = "1.0"
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoTEDDDCAFDA

    Public RE As String

    Public RS As String

    ''' <summary>
    ''' TD here is the same DTEType as in DD and is always written.
    ''' </summary>
    Public TD As DTEType

    ''' <summary>
    ''' RNG nests D and H, both positiveInteger values held as text.
    ''' </summary>
    Public RNG As BOLETADefTypeDocumentoTEDDDCAFDARNG

    ''' <summary>
    ''' FA is written as a day only and is always present.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FA As Date

    ''' <summary>
    ''' Item accepts only a BOLETADefTypeDocumentoTEDDDCAFDARSAPK, written as RSAPK; any other
    ''' runtime type makes serialization throw, and on reading it holds that instance or stays
    ''' Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("RSAPK", GetType(BOLETADefTypeDocumentoTEDDDCAFDARSAPK))>  _
    Public Item As Object

    ''' <summary>
    ''' IDK is a Long with no Specified flag, so it is always written, as 0 when unset.
    ''' </summary>
    Public IDK As Long
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoTEDDDCAFDARNG

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public D As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public H As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoTEDDDCAFDARSAPK

    ''' <summary>
    ''' M and E are written as Base64 text of their bytes and decoded back on reading; Nothing
    ''' leaves the element out.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public M As Byte()

    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public E As Byte()
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoTEDDDCAFFRMA

    ''' <summary>
    ''' The algoritmo attribute starts as "SHA1withRSA", and Value is the element's own text,
    ''' written as Base64 of the bytes beside that attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public algoritmo As String = "SHA1withRSA"

    <System.Xml.Serialization.XmlTextAttribute(DataType:="base64Binary")>  _
    Public Value As Byte()
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class BOLETADefTypeDocumentoTEDFRMT

    ''' <summary>
    ''' Same shape as FRMA: algoritmo defaults to "SHA1withRSA" and Value goes out as Base64 text
    ''' content.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public algoritmo As String = "SHA1withRSA"

    <System.Xml.Serialization.XmlTextAttribute(DataType:="base64Binary")>  _
    Public Value As Byte()
End Class

''' <summary>
''' Boleta document codes: 39 boleta, 41 boleta exenta.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum DTEType
    ''' <summary>
    ''' Item39 and Item41 are written as the bare codes; reading any other code into a DTEType field
    ''' throws, which affects TipoDTE, TpoDTE, TD and TIPODTE alike.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("39")>  _
    Item39
    <System.Xml.Serialization.XmlEnumAttribute("41")>  _
    Item41
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum BOLETADefTypeDocumentoEncabezadoIdDocIndServicio
    ''' <summary>
    ''' Written as the digits 1 to 4; there is no member for an absent value.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
    <System.Xml.Serialization.XmlEnumAttribute("3")>  _
    Item3
    <System.Xml.Serialization.XmlEnumAttribute("4")>  _
    Item4
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum BOLETADefTypeDocumentoDetalleIndExe
    ''' <summary>
    ''' IndExe codes 1 to 6, written as those digits.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
    <System.Xml.Serialization.XmlEnumAttribute("3")>  _
    Item3
    <System.Xml.Serialization.XmlEnumAttribute("4")>  _
    Item4
    <System.Xml.Serialization.XmlEnumAttribute("5")>  _
    Item5
    <System.Xml.Serialization.XmlEnumAttribute("6")>  _
    Item6
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum BOLETADefTypeDocumentoDetalleItemEspectaculo
    ''' <summary>
    ''' The codes keep their leading zero: Item01 goes out as "01", and reading a plain "1" matches
    ''' no member and throws.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("01")>  _
    Item01
    <System.Xml.Serialization.XmlEnumAttribute("02")>  _
    Item02
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum BOLETADefTypeDocumentoDscRcgGlobalTpoMov
    D
    R
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum BOLETADefTypeDocumentoDscRcgGlobalTpoValor
    ''' <summary>
    ''' Item stands for "%" and Item1 for "$"; the names carry no meaning beyond that mapping.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("%")>  _
    Item
    <System.Xml.Serialization.XmlEnumAttribute("$")>  _
    Item1
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum BOLETADefTypeDocumentoDscRcgGlobalIndExeDR
    ''' <summary>
    ''' IndExeDR codes "1" and "2".
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
End Enum
