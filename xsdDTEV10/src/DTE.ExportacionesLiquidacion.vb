Option Explicit On 
Option Strict Off

Imports System
Imports System.Diagnostics
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.ComponentModel
Imports System.Xml



'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesDscRcgGlobal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroLinDR As String
    
    '''<remarks/>
    Public TpoMov As DTEDefTypeExportacionesDscRcgGlobalTpoMov
    
    '''<remarks/>
    Public GlosaDR As String
    
    '''<remarks/>
    Public TpoValor As DTEDefTypeExportacionesDscRcgGlobalTpoValor
    
    '''<remarks/>
    Public ValorDR As Decimal
    
    '''<remarks/>
    Public ValorDROtrMnda As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ValorDROtrMndaSpecified As Boolean
    
    '''<remarks/>
    Public IndExeDR As DTEDefTypeExportacionesDscRcgGlobalIndExeDR
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IndExeDRSpecified As Boolean
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesReferencia
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroLinRef As String
    
    '''<remarks/>
    Public TpoDocRef As String
    
    '''<remarks/>
    Public IndGlobal As DTEDefTypeExportacionesReferenciaIndGlobal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IndGlobalSpecified As Boolean
    
    '''<remarks/>
    Public FolioRef As String
    
    '''<remarks/>
    Public RUTOtr As String
    
    '''<remarks/>
    Public IdAdicOtr As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchRef As Date
    
    '''<remarks/>
    Public CodRef As DTEDefTypeExportacionesReferenciaCodRef
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public CodRefSpecified As Boolean
    
    '''<remarks/>
    Public RazonRef As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesTED
    
    '''<remarks/>
    Public DD As DTEDefTypeExportacionesTEDDD
    
    '''<remarks/>
    Public FRMT As DTEDefTypeExportacionesTEDFRMT
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String
    
    ''' <summary>
    ''' Presets the version attribute, so a new instance carries it without the caller assigning
    ''' one. XmlSerializer runs this constructor before it reads. An incoming document that lacks
    ''' the attribute therefore still yields "1.0", while one that carries it overwrites the value.
    ''' DD and FRMT stay Nothing until a caller sets them, and a Nothing child is left out of the
    ''' output.
    ''' </summary>
    Public Sub New()
        ' Object's constructor adds no state, so the assignment that follows is the only setup
        ' this type gets.
        MyBase.New
        ' Plain string, not validated. Whatever text is later assigned replaces the default and is
        ' written verbatim as the attribute value.
        Me.version = "1.0"
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesTEDDD
    
    '''<remarks/>
    Public RE As String
    
    '''<remarks/>
    Public TD As EXPType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public F As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FE As Date
    
    '''<remarks/>
    Public RR As String
    
    '''<remarks/>
    Public RSR As String
    
    '''<remarks/>
    Public MNT As Decimal
    
    '''<remarks/>
    Public IT1 As String
    
    '''<remarks/>
    Public CAF As DTEDefTypeExportacionesTEDDDCAF
    
    '''<remarks/>
    Public TSTED As Date
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesTEDDDCAF
    
    '''<remarks/>
    Public DA As DTEDefTypeExportacionesTEDDDCAFDA
    
    '''<remarks/>
    Public FRMA As DTEDefTypeExportacionesTEDDDCAFFRMA
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String
    
    ''' <summary>
    ''' Same default as the enclosing export TED block, but kept in its own constructor. Changing
    ''' one default does not change the other, so the two must be edited together for the nested
    ''' versions to stay aligned. DA and FRMA start as Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New
        ' Like the TED version, this is overwritten during reading only when the incoming CAF
        ' element actually has the attribute.
        Me.version = "1.0"
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesTEDDDCAFDA
    
    '''<remarks/>
    Public RE As String
    
    '''<remarks/>
    Public RS As String
    
    '''<remarks/>
    Public TD As EXPType
    
    '''<remarks/>
    Public RNG As DTEDefTypeExportacionesTEDDDCAFDARNG
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FA As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("DSAPK", GetType(DTEDefTypeExportacionesTEDDDCAFDADSAPK)),  _
     System.Xml.Serialization.XmlElementAttribute("RSAPK", GetType(DTEDefTypeExportacionesTEDDDCAFDARSAPK))>  _
    Public Item As Object
    
    '''<remarks/>
    Public IDK As Long
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesTEDDDCAFDARNG
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public D As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public H As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesTEDDDCAFDADSAPK
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public P() As Byte
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public Q() As Byte
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public G() As Byte
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public Y() As Byte
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesTEDDDCAFDARSAPK
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public M() As Byte
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public E() As Byte
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesTEDDDCAFFRMA
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public algoritmo As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlTextAttribute(DataType:="base64Binary")>  _
    Public Value() As Byte
    
    ''' <summary>
    ''' Sets algoritmo when an FRMA object is built, so the attribute appears in output unless a
    ''' caller overwrites it. The default lives only on the object. A CAF whose FRMA is left Nothing
    ''' writes no FRMA element and therefore no algoritmo either.
    ''' </summary>
    Public Sub New()
        MyBase.New
        ' Stored as free text. The serializer does not compare it with Value, which is the base64
        ' content of the same element, so keeping the two consistent is up to whoever fills them.
        Me.algoritmo = "SHA1withRSA"
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesTEDFRMT
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public algoritmo As DTEDefTypeExportacionesTEDFRMTAlgoritmo
    
    '''<remarks/>
    <System.Xml.Serialization.XmlTextAttribute(DataType:="base64Binary")>  _
    Public Value() As Byte
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacion
    
    '''<remarks/>
    Public Encabezado As DTEDefTypeLiquidacionEncabezado
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Detalle")>  _
    Public Detalle() As DTEDefTypeLiquidacionDetalle
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("SubTotInfo")>  _
    Public SubTotInfo() As DTEDefTypeLiquidacionSubTotInfo
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Referencia")>  _
    Public Referencia() As DTEDefTypeLiquidacionReferencia
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Comisiones")>  _
    Public Comisiones() As DTEDefTypeLiquidacionComisiones
    
    '''<remarks/>
    Public TED As DTEDefTypeLiquidacionTED
    
    '''<remarks/>
    Public TmstFirma As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
    Public ID As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionEncabezado
    
    '''<remarks/>
    Public IdDoc As DTEDefTypeLiquidacionEncabezadoIdDoc
    
    '''<remarks/>
    Public Emisor As DTEDefTypeLiquidacionEncabezadoEmisor
    
    '''<remarks/>
    Public Receptor As DTEDefTypeLiquidacionEncabezadoReceptor
    
    '''<remarks/>
    Public Totales As DTEDefTypeLiquidacionEncabezadoTotales
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionEncabezadoIdDoc
    
    '''<remarks/>
    Public TipoDTE As LIQType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Folio As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchEmis As Date
    
    '''<remarks/>
    Public IndServicio As DTEDefTypeLiquidacionEncabezadoIdDocIndServicio
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IndServicioSpecified As Boolean
    
    '''<remarks/>
    Public MntBruto As DTEDefTypeLiquidacionEncabezadoIdDocMntBruto
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public MntBrutoSpecified As Boolean
    
    '''<remarks/>
    Public TpoTranCompra As TipoTransCOMPRA
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TpoTranCompraSpecified As Boolean
    
    '''<remarks/>
    Public TpoTranVenta As TipoTransVENTA
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TpoTranVentaSpecified As Boolean
    
    '''<remarks/>
    Public FmaPago As DTEDefTypeLiquidacionEncabezadoIdDocFmaPago
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FmaPagoSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchCancel As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FchCancelSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntCancel As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public SaldoInsol As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("MntPagos")>  _
    Public MntPagos() As DTEDefTypeLiquidacionEncabezadoIdDocMntPagos
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public PeriodoDesde As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PeriodoDesdeSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public PeriodoHasta As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PeriodoHastaSpecified As Boolean
    
    '''<remarks/>
    Public MedioPago As MedioPagoType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public MedioPagoSpecified As Boolean
    
    '''<remarks/>
    Public TpoCtaPago As DTEDefTypeLiquidacionEncabezadoIdDocTpoCtaPago
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TpoCtaPagoSpecified As Boolean
    
    '''<remarks/>
    Public NumCtaPago As String
    
    '''<remarks/>
    Public BcoPago As String
    
    '''<remarks/>
    Public TermPagoCdg As String
    
    '''<remarks/>
    Public TermPagoGlosa As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public TermPagoDias As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchVenc As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FchVencSpecified As Boolean
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionEncabezadoIdDocMntPagos
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchPago As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntPago As String
    
    '''<remarks/>
    Public GlosaPagos As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionEncabezadoEmisor
    
    '''<remarks/>
    Public RUTEmisor As String
    
    '''<remarks/>
    Public RznSoc As String
    
    '''<remarks/>
    Public GiroEmis As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Telefono")>  _
    Public Telefono() As String
    
    '''<remarks/>
    Public CorreoEmisor As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Acteco", DataType:="positiveInteger")>  _
    Public Acteco() As String
    
    '''<remarks/>
    Public Sucursal As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CdgSIISucur As String
    
    '''<remarks/>
    Public DirOrigen As String
    
    '''<remarks/>
    Public CmnaOrigen As String
    
    '''<remarks/>
    Public CiudadOrigen As String
    
    '''<remarks/>
    Public CdgVendedor As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionEncabezadoReceptor
    
    '''<remarks/>
    Public RUTRecep As String
    
    '''<remarks/>
    Public CdgIntRecep As String
    
    '''<remarks/>
    Public RznSocRecep As String
    
    '''<remarks/>
    Public GiroRecep As String
    
    '''<remarks/>
    Public Contacto As String
    
    '''<remarks/>
    Public CorreoRecep As String
    
    '''<remarks/>
    Public DirRecep As String
    
    '''<remarks/>
    Public CmnaRecep As String
    
    '''<remarks/>
    Public CiudadRecep As String
    
    '''<remarks/>
    Public DirPostal As String
    
    '''<remarks/>
    Public CmnaPostal As String
    
    '''<remarks/>
    Public CiudadPostal As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionEncabezadoTotales
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MntNeto As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MntExe As String
    
    '''<remarks/>
    Public TasaIVA As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TasaIVASpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public IVA As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public IVAProp As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public IVATerc As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ImptoReten")>  _
    Public ImptoReten() As DTEDefTypeLiquidacionEncabezadoTotalesImptoReten
    
    '''<remarks/>
    Public Comisiones As DTEDefTypeLiquidacionEncabezadoTotalesComisiones
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MntTotal As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MontoPeriodo As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public SaldoAnterior As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VlrPagar As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionEncabezadoTotalesImptoReten
    
    '''<remarks/>
    Public TipoImp As ImpAdicDTEType
    
    '''<remarks/>
    Public TasaImp As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TasaImpSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MontoImp As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionEncabezadoTotalesComisiones
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public ValComNeto As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public ValComExe As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public ValComIVA As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionDetalle
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroLinDet As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("CdgItem")>  _
    Public CdgItem() As DTEDefTypeLiquidacionDetalleCdgItem
    
    '''<remarks/>
    Public TpoDocLiq As String
    
    '''<remarks/>
    Public IndExe As DTEDefTypeLiquidacionDetalleIndExe
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IndExeSpecified As Boolean
    
    '''<remarks/>
    Public NmbItem As String
    
    '''<remarks/>
    Public DscItem As String
    
    '''<remarks/>
    Public QtyRef As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public QtyRefSpecified As Boolean
    
    '''<remarks/>
    Public UnmdRef As String
    
    '''<remarks/>
    Public PrcRef As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PrcRefSpecified As Boolean
    
    '''<remarks/>
    Public QtyItem As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public QtyItemSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Subcantidad")>  _
    Public Subcantidad() As DTEDefTypeLiquidacionDetalleSubcantidad
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchElabor As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FchElaborSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchVencim As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FchVencimSpecified As Boolean
    
    '''<remarks/>
    Public UnmdItem As String
    
    '''<remarks/>
    Public PrcItem As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PrcItemSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("CodImpAdic")>  _
    Public CodImpAdic() As ImpAdicDTEType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MontoItem As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionDetalleCdgItem
    
    '''<remarks/>
    Public TpoCodigo As String
    
    '''<remarks/>
    Public VlrCodigo As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionDetalleSubcantidad
    
    '''<remarks/>
    Public SubQty As Decimal
    
    '''<remarks/>
    Public SubCod As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionSubTotInfo
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroSTI As String
    
    '''<remarks/>
    Public GlosaSTI As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public OrdenSTI As String
    
    '''<remarks/>
    Public SubTotNetoSTI As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public SubTotNetoSTISpecified As Boolean
    
    '''<remarks/>
    Public SubTotIVASTI As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public SubTotIVASTISpecified As Boolean
    
    '''<remarks/>
    Public SubTotAdicSTI As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public SubTotAdicSTISpecified As Boolean
    
    '''<remarks/>
    Public SubTotExeSTI As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public SubTotExeSTISpecified As Boolean
    
    '''<remarks/>
    Public ValSubtotSTI As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ValSubtotSTISpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("LineasDeta", DataType:="positiveInteger")>  _
    Public LineasDeta() As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionReferencia
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroLinRef As String
    
    '''<remarks/>
    Public TpoDocRef As String
    
    '''<remarks/>
    Public IndGlobal As DTEDefTypeLiquidacionReferenciaIndGlobal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IndGlobalSpecified As Boolean
    
    '''<remarks/>
    Public FolioRef As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchRef As Date
    
    '''<remarks/>
    Public CodRef As DTEDefTypeLiquidacionReferenciaCodRef
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public CodRefSpecified As Boolean
    
    '''<remarks/>
    Public RazonRef As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionComisiones
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroLinCom As String
    
    '''<remarks/>
    Public TipoMovim As DTEDefTypeLiquidacionComisionesTipoMovim
    
    '''<remarks/>
    Public Glosa As String
    
    '''<remarks/>
    Public TasaComision As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TasaComisionSpecified As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public ValComNeto As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public ValComExe As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public ValComIVA As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionTED
    
    '''<remarks/>
    Public DD As DTEDefTypeLiquidacionTEDDD
    
    '''<remarks/>
    Public FRMT As DTEDefTypeLiquidacionTEDFRMT
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String
    
    ''' <summary>
    ''' Mirrors the export TED constructor, but belongs to a separate type tree. Its DD types TD as
    ''' LIQType rather than EXPType, and holds MNT as integer text in a String where the export DD
    ''' uses Decimal. Values copied between the two trees therefore pass through a conversion.
    ''' </summary>
    Public Sub New()
        MyBase.New
        ' A reader that meets version on this TED element replaces the default; one that does not
        ' leaves "1.0" in place.
        Me.version = "1.0"
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionTEDDD
    
    '''<remarks/>
    Public RE As String
    
    '''<remarks/>
    Public TD As LIQType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public F As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FE As Date
    
    '''<remarks/>
    Public RR As String
    
    '''<remarks/>
    Public RSR As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MNT As String
    
    '''<remarks/>
    Public IT1 As String
    
    '''<remarks/>
    Public CAF As DTEDefTypeLiquidacionTEDDDCAF
    
    '''<remarks/>
    Public TSTED As Date
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeLiquidacionTEDDDCAF
    
    '''<remarks/>
    Public DA As DTEDefTypeLiquidacionTEDDDCAFDA
    
    '''<remarks/>
    Public FRMA As DTEDefTypeLiquidacionTEDDDCAFFRMA
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String
    
    ''' <summary>
    ''' Sets the version default for the Liquidacion CAF, independent of the TED default above and
    ''' of the export CAF. Each nesting level carries and serializes its own attribute.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.version = "1.0"
    End Sub
End Class

''' <summary>
''' Serialized as the DA element inside a Liquidacion CAF. Its fields become child elements in the
''' order declared below, and Nothing-valued reference fields are omitted.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class DTEDefTypeLiquidacionTEDDDCAFDA

    ''' <summary>
    ''' Written first inside DA, because XmlSerializer follows declaration order. Moving this line
    ''' moves the element in the output.
    ''' </summary>
    Public RE As String

    ''' <summary>
    ''' Plain string element. Nothing omits it instead of writing an empty element, so a reader will
    ''' see it missing rather than blank.
    ''' </summary>
    Public RS As String

    ''' <summary>
    ''' Typed as LIQType, the same type this document's IdDoc.TipoDTE and DD.TD use. The export
    ''' tree's DA uses EXPType, so the two DA classes are not interchangeable.
    ''' </summary>
    Public TD As LIQType

    ''' <summary>
    ''' Nested element whose class holds two positiveInteger texts. Leaving this Nothing drops the
    ''' whole RNG element.
    ''' </summary>
    Public RNG As DTEDefTypeLiquidacionTEDDDCAFDARNG

    ''' <summary>
    ''' Uses the date data type, so only the calendar day is written; any time of day on the Date is
    ''' lost on a round trip, and reading yields midnight of that day. There is no Specified flag,
    ''' so an unassigned value is still written, as the Date default (0001-01-01).
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public FA As Date

    ''' <summary>
    ''' The runtime type of Item picks the element name. A DTEDefTypeLiquidacionTEDDDCAFDARSAPK
    ''' instance writes RSAPK with M and E children. A DTEDefTypeLiquidacionTEDDDCAFDADSAPK instance
    ''' writes DSAPK with P, Q, G and Y. Nothing writes neither. The similarly shaped export-tree
    ''' key classes are not listed here, so assigning one makes serialization throw
    ''' InvalidOperationException. On reading, the element name decides which class is created, so
    ''' callers should test TypeOf Item before casting.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("DSAPK", GetType(DTEDefTypeLiquidacionTEDDDCAFDADSAPK)),  _
     System.Xml.Serialization.XmlElementAttribute("RSAPK", GetType(DTEDefTypeLiquidacionTEDDDCAFDARSAPK))>
    Public Item As Object

    ''' <summary>
    ''' A Long value type with no Specified companion, so it is always written, even if never
    ''' assigned. Reading text outside the Long range fails deserialization.
    ''' </summary>
    Public IDK As Long
End Class

''' <summary>
''' Holds two positiveInteger values as text. Numbers wider than Long pass through unchanged, and no
''' numeric parsing happens in this class.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class DTEDefTypeLiquidacionTEDDDCAFDARNG
    
    ''' <summary>
    ''' Written as the D element text exactly as stored. A Nothing value omits the element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public D As String
    
    ''' <summary>
    ''' Follows D in the output because of declaration order. Like D, it is kept as a digit string
    ''' and is not range-checked here.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public H As String
End Class

''' <summary>
''' One of the two classes Item in DA accepts. When Item holds an instance of it, the result is a
''' DSAPK element containing four base64 children.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class DTEDefTypeLiquidacionTEDDDCAFDADSAPK
    
    ''' <summary>
    ''' The byte array becomes base64 text on write and is decoded back to bytes on read. Nothing
    ''' omits the element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public P() As Byte
    
    ''' <summary>
    ''' Second of the four children; its place after P comes from declaration order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public Q() As Byte
    
    ''' <summary>
    ''' Encoded in the same way as its siblings. The serializer applies no length or content check
    ''' to the bytes.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public G() As Byte
    
    ''' <summary>
    ''' Last child of DSAPK. A reader gets a fresh array decoded from the element text.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public Y() As Byte
End Class

''' <summary>
''' The other class Item in DA accepts. An instance of it makes the serializer write an RSAPK
''' element with two base64 children.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class DTEDefTypeLiquidacionTEDDDCAFDARSAPK
    
    ''' <summary>
    ''' Written first inside RSAPK as base64 text. Nothing omits it.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public M() As Byte
    
    ''' <summary>
    ''' Follows M by declaration order and uses the same base64 handling.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public E() As Byte
End Class

''' <summary>
''' Serialized as the FRMA element of a Liquidacion CAF: a single element whose attribute is
''' algoritmo and whose text is Value.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class DTEDefTypeLiquidacionTEDDDCAFFRMA
    
    ''' <summary>
    ''' The field initializer runs whenever an instance is built, including when the serializer
    ''' builds one before reading. The result matches the constructor default on the export FRMA,
    ''' and an incoming attribute replaces the default.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public algoritmo As String = "SHA1withRSA"
    
    ''' <summary>
    ''' Written as the element's own text, not as a child element, base64 encoded. Nothing leaves
    ''' the element empty apart from its attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlTextAttribute(DataType:="base64Binary")>  _
    Public Value() As Byte
End Class

''' <summary>
''' Serialized as the FRMT element of the Liquidacion TED, combining an attribute and base64 text
''' content on one element.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class DTEDefTypeLiquidacionTEDFRMT
    
    ''' <summary>
    ''' Typed as DTEDefTypeLiquidacionTEDFRMTAlgoritmo rather than a string. Unlike FRMA, this class
    ''' sets no default, so the value starts as that type's default until a caller assigns one.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public algoritmo As DTEDefTypeLiquidacionTEDFRMTAlgoritmo
    
    ''' <summary>
    ''' Base64 text content of FRMT, written alongside the algoritmo attribute. The serializer does
    ''' not relate the bytes to the attribute value.
    ''' </summary>
    <System.Xml.Serialization.XmlTextAttribute(DataType:="base64Binary")>  _
    Public Value() As Byte
End Class
