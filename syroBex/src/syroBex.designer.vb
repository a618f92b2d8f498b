Imports System.Xml
Imports System.ComponentModel
Imports System.Xml.Serialization


<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThrough(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class CancelacionDocENVIOSQLCancelacionDocto
    
    Public XML_NRO_COMPROBANTE As String
    
    Public XML_LINEA As Decimal
    
    Public XML_TIPO_DOCTO As Decimal
    
    Public XML_NRO_DOCTO As Decimal
    
    Public XML_FACT_FECHA_VCTO As String
    
    Public XML_CLTE_RUT As Decimal
    
    Public XML_MONTO_DOCTO As Decimal
    
    Public XML_MONTO_ABONO As Decimal
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class CAJACIERRE
    
    Public FECHA As Object
    
    <System.Xml.Serialization.XmlElementAttribute("VentasDetalle")>  _
    Public VentasDetalle() As CAJACIERREVentasDetalle
    
    <System.Xml.Serialization.XmlElementAttribute("CobranzasDetalle")>  _
    Public CobranzasDetalle() As CAJACIERRECobranzasDetalle
    
    <System.Xml.Serialization.XmlElementAttribute("GastosDetalle")>  _
    Public GastosDetalle() As CAJACIERREGastosDetalle
    
    <System.Xml.Serialization.XmlElementAttribute("ProductosDetalle")>  _
    Public ProductosDetalle() As CAJACIERREProductosDetalle
    
    <System.Xml.Serialization.XmlElementAttribute("ChequesDetalle")>  _
    Public ChequesDetalle() As CAJACIERREChequesDetalle
    
    <System.Xml.Serialization.XmlElementAttribute("Tipo_Efectivo")>  _
    Public Tipo_Efectivo() As CAJACIERRETipo_Efectivo
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class CancelacionDocENVIOSQLCancelacionPago
    
    Public XML_NRO_COMPROBANTE As String
    
    Public XML_ID_CAJA As String
    
    Public XML_ID_DOCTO_PAGO As Decimal
    
    Public XML_FCHA_PAGO As String
    
    Public XML_ID_BANCO As String
    
    Public XML_NRO_DOCTO_PAGO As String
    
    Public XML_MONTO_PAGO As Decimal
    
    Public XML_FCHA_COBRO As String
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class CAJACIERREVentasDetalle
    
    Public TipoDocto As String
    
    Public Folio As String
    
    <System.Xml.Serialization.XmlElementAttribute("MedioPago")>  _
    Public MedioPago() As CAJACIERREVentasDetalleMedioPago
    
    Public Monto_Docto As String
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class CAJACIERRECobranzasDetalle
    
    Public TipoDocto As String
    
    Public Folio As String
    
    Public TipoPago As String
    
    Public Monto As String
    
    Public NroCheque As String
    
    Public IDBanco As String
    
    Public Banco As String
    
    Public FechaCh As Object
    
    Public NroOperacion As UInteger
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=false)>  _
Public Class dtoFichaVehiculo
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public FIVE_ID As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VEHI_ID As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public REMA_ID As String
    
    Public FIVE_FECHA As String
    
    Public FIVE_DESCRIPCION As String
    
    Public FIVE_KILOMETRAJE As Decimal
    
    Public FIVE_KILOMETRAJE_PROX As Decimal
    
    Public FIVE_FECHA_PROX As String
    
    Public FIVE_TIPO_TRABAJO As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TAVE_ID As String
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class dtoListaPrecioDetalle
    
    Public LPCA_ID_LISTA As String
    
    Public LPDE_NRO_ITEM As Decimal
    
    Public UNIM_ID_UNIDAD_MEDIDA As String
    
    Public PROD_ID_CODIGO As String
    
    Public LPDE_PRECIO_VENTA As Decimal
    
    Public LPDE_PORC_DESCTO As Decimal
    
    Public LPDE_PRECIO_VENTA_NETO As Decimal
    
    Public LPDE_PRECIO_COMPRA_NETO As Decimal
    
    Public LPDE_MARGEN_COMERCIAL As Decimal
    
    Public LPDE_VALOR_IVA As Decimal
    
    Public LPDE_VALOR_IMPUESTO_ADICIONAL As Decimal
    
    Public LPDE_PRECIO_PPUM As Decimal
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=false)>  _
Public Class dtoVehiculosTipo
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VETI_ID As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MARC_ID As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VETI_CODIGO As String
    
    Public VETI_DESCRIPCION As String
    
    Public VETI_VIGENCIA As String
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=false)>  _
Public Class dtoTallerVehiculo
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TAVE_ID As String
    
    Public TAVE_RUT As String
    
    Public TAVE_DESCRIPCION As String
    
    Public TAVE_DIRECCION As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public COMU_ID As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public PROV_ID_PROVINCIA As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public REGI_ID_REGION As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public IUD_ID As String
    
    Public TAVE_TELEFONO As String
    
    Public TAVE_MAIL As String
    
    Public TAVE_TIPO_TALLER As String
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=false)>  _
Public Class dtoVehiculos
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VEHI_ID As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VEHI_CODIGO As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VETI_ID As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public PERS_ID As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MARC_ID As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MODE_ID As String
    
    Public VEHI_PATENTE As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VEHI_ANO As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VEHI_KILOMETRAJE As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VEHI_VIGENCIA As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VEHI_VIN As String
    
    Public VEHI_RUT As String
    
    Public VEHI_DV As String
    
    Public VEHI_CHOFER As String
    
    <System.Xml.Serialization.XmlElementAttribute("FichaTecnica")>  _
    Public FichaTecnica() As dtoVehiculosFichaTecnica
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=false)>  _
Public Class dtoClientes
    
    Public CLTE_RUT As Decimal
    
    Public CLTE_DV As String
    
    Public CLTE_RAZON_SOCIAL As String
    
    Public CLTE_DIRECCION As String
    
    Public CLTE_REGION As String
    
    Public CLTE_PROVINCIA As String
    
    Public CLTE_COMUNA As String
    
    Public CLTE_GIRO As String
    
    Public CLTE_PAIS As String
    
    Public CLTE_CIUDAD As String
    
    Public CLTE_TELEFONO As String
    
    Public CLTE_MAIL As String
    
    Public CLTE_TIPO_CLIENTE As String
    
    Public CLTE_VIGENCIA As String
    
    Public LPCA_ID_LISTA As String
    
    Public VEND_ID_CODIGO As String
    
    Public CLTE_SINCRONIZAR As String
    
    <System.Xml.Serialization.XmlElementAttribute("DireccionCliente")>  _
    Public DireccionCliente() As dtoClientesDireccionCliente
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=false)>  _
Public Class dtoClientesEvretix
    
    Public CLTE_RUT As Decimal
    
    Public CLTE_DV As String
    
    Public CLTE_RAZON_SOCIAL As String
    
    Public CLTE_DIRECCION As String
    
    Public CLTE_REGION As String
    
    Public CLTE_PROVINCIA As String
    
    Public CLTE_COMUNA As String
    
    Public CLTE_GIRO As String
    
    Public CLTE_PAIS As String
    
    Public CLTE_CIUDAD As String
    
    Public CLTE_TELEFONO As String
    
    Public CLTE_MAIL_CONTACTO As String
    
    Public CLTE_TIPO_CLIENTE As String
    
    Public LPCA_ID_LISTA As String
    
    Public VEND_ID_CODIGO As String
    
    Public CLTE_CREDITO_APROBADO As Decimal
    
    Public CLTE_CREDITO_ACTUAL As Decimal
    
    Public CLTE_PLAZO_MAXIMO As Decimal
    
    Public CLTE_OBSERVACION As String
    
    <System.Xml.Serialization.XmlElementAttribute("DireccionCliente")>  _
    Public DireccionCliente() As dtoClientesEvretixDireccionCliente
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class dtoVehiculosFichaTecnica
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VEFI_ID As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VEHI_ID As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VEFI_LINEA As String
    
    Public VEFI_FECHA As String
    
    Public VEFI_DESCRIPCION As String
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class dtoClientesDireccionCliente
    
    Public CLTE_RUT As Decimal
    
    Public DESP_ID_DESPACHO As String
    
    Public REGI_ID_REGION As String
    
    Public PROV_ID_PROVINCIA As String
    
    Public COMU_ID_COMUNA As String
    
    Public PAIS_ID_PAIS As String
    
    Public CIUD_ID_CIUDAD As String
    
    Public DESP_DIRECCION As String
    
    Public DESP_TELEFONO As String
    
    Public DESP_DIREC_FACT As String
    
    Public DESP_CONTACTO As String
    
    Public DESP_FONO_CONTACTO As String
    
    Public DESP_MAIL_CONTACTO As String
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class dtoClientesEvretixDireccionCliente
    
    Public CLTE_RUT As Decimal
    
    Public DESP_ID_DESPACHO As String
    
    Public REGI_ID_REGION As String
    
    Public PROV_ID_PROVINCIA As String
    
    Public COMU_ID_COMUNA As String
    
    Public PAIS_ID_PAIS As String
    
    Public CIUD_ID_CIUDAD As String
    
    Public DESP_DIRECCION As String
    
    Public DESP_TELEFONO As String
    
    Public DESP_DIREC_FACT As String
    
    Public DESP_CONTACTO As String
    
    Public DESP_FONO_CONTACTO As String
    
    Public DESP_MAIL_CONTACTO As String
End Class
