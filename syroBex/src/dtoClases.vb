' Transfer objects the maintenance classes send to their stored procedures as one XML argument
' (Conection.Serializar), fields as their callers in this part, BelteVel and DalbeLio use them.
<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class dtoListaPrecio

    ''' <summary>
    ''' Under XmlSerializer each public field becomes a child element of the same name under the
    ''' root. Renaming a field therefore changes the element the stored procedure has to read, and a
    ''' String field left Nothing is not written at all.
    ''' </summary>
    Public LPCA_ID_LISTA As String

    Public LPCA_DESCRIPCION As String

    Public LPCA_USER_CUENTA As String

    ''' <summary>
    ''' XmlElement on the array writes each detail line as a repeated Detalle element straight under
    ''' the root, with no wrapping element around them. A Nothing or empty array writes no Detalle
    ''' elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Detalle")> _
    Public Detalle() As dtoListaPrecioDetalle
End Class

<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class dtoUnidadMedida

    ''' <summary>
    ''' All seven fields are strings, so any of them still Nothing is left out of the XML rather
    ''' than sent as an element.
    ''' </summary>
    Public UNIM_ID_UNIDAD_MEDIDA As String

    Public UNIM_DESCRIPCION As String

    Public UNIM_ABREVIACION As String

    Public UNIM_UNIDAD_BASE As String

    Public UNIM_VIGENCIA As String

    Public UNIM_USER_CUENTA As String

    ''' <summary>
    ''' The date goes out as whatever text the caller stored here, because this class does no date
    ''' formatting.
    ''' </summary>
    Public UNIM_USR_FECHA As String
End Class

<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class dtoProductosWeb

    Public PROD_ID_CODIGO As String

    Public PROD_DESCRIPCION As String

    Public PROD_DESCRIPCION_LARGA As String

    Public PROD_ABREVIACION As String

    Public PROD_CODIGO_BARRA As String

    Public UNIM_ID_UNIDAD_MEDIDA As String

    Public PROD_ID_UNIDAD_BASE As String

    Public PROD_ID_UNIDAD_COMPRA As String

    ''' <summary>
    ''' Decimal fields are value types, so they are always written, as 0 when unset. XmlSerializer
    ''' formats them with "." as the decimal separator whatever the current culture, so 2.5 is
    ''' written as 2.5.
    ''' </summary>
    Public PROD_FACT_CONVERCION As Decimal

    Public PROD_FACT_CONVERCION_COMPRA As Decimal

    Public PROD_AFECTO_IMPTO As String

    Public TIMP_ID_CODIGO As String

    ''' <summary>
    ''' Written as a whole number, and as 0 when the caller has not set it.
    ''' </summary>
    Public PROD_CLASIFICACION As Integer

    Public PROD_VIGENCIA As String

    Public PROD_USER_CUENTA As String

    Public PROD_USR_FECHA As String
End Class

<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class dtoReparacionMantecion

    ''' <summary>
    ''' REMA_ID is always written, so when the caller has not set it the procedure gets 0 rather
    ''' than a missing element.
    ''' </summary>
    Public REMA_ID As Integer

    Public REMA_CODE As String

    Public REMA_DESCRIPCION As String

    Public REMA_TIPO As String

    Public REMA_TIPO_CONTROL As String

    Public REMA_VIGENCIA As String
End Class

<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class dtoMovimientosCargosAbonos

    Public MOCA_ID As String

    Public CTAC_CODIGO As String

    Public CABO_CODIGO As String

    Public MOCA_TIPO As String

    ''' <summary>
    ''' MOCA_FECHA is a string, so its date format is whatever the caller chose. MOCA_MONTO below is
    ''' a Decimal and is written in culture-independent form.
    ''' </summary>
    Public MOCA_FECHA As String

    Public MOCA_NRODOCTO As String

    Public MOCA_DESCRIPCION As String

    Public MOCA_MONTO As Decimal
End Class

<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class dtoModelos

    ''' <summary>
    ''' ID, IDMarca, IDVehiculos and Codigo are Integers and are always written. The String fields
    ''' are left out while they are Nothing.
    ''' </summary>
    Public ID As Integer

    Public IDMarca As Integer

    Public DescripcionMarca As String

    Public IDVehiculos As Integer

    Public DescripcionVehiculos As String

    Public Codigo As Integer

    Public Descripcion As String

    Public Vigencia As String

    Public Foto As String

    Public Ruta As String
End Class

<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class dtoMarcas

    Public Codigo As Integer

    Public Descripcion As String

    Public Vigencia As String
End Class

<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class dtoCheque

    Public CHCA_ID As String

    ''' <summary>
    ''' CLTE_RUT and CHCA_NRO_DOCTO are Decimal, so they are always written as numbers, even when
    ''' unset.
    ''' </summary>
    Public CLTE_RUT As Decimal

    Public CLTE_DV As String

    Public BAN_ID_BANCO As String

    Public CHCA_NRO_DOCTO As Decimal

    Public CHCA_FECHA As String

    Public CHACA_MONTO As Decimal

    Public CHCA_TITULAR As String

    Public CHCA_TERCERO As String

    Public CHCA_ESTADO As String

    Public CHCA_OBSEVACION As String
End Class

<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class dtoDepositos

    Public CHCA_BCO_DEPOSITO As String

    Public CHCA_FECHA_DEPOSITO As String

    ''' <summary>
    ''' As with Detalle, each entry is written as a repeated Cheque element directly under the root.
    ''' Each of these elements carries only CHCA_ID and BAN_ID_BANCO.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Cheque")> _
    Public Cheque() As dtoDepositosCheque
End Class

''' <summary>
''' This class has no XmlRoot attribute, so inside dtoDepositos its element is named after the
''' Cheque field, not after this class.
''' </summary>
<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class dtoDepositosCheque

    Public CHCA_ID As String

    Public BAN_ID_BANCO As String
End Class

<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class dtoCargoAbono

    ''' <summary>
    ''' CABO_CODIGO is an Integer here but a String in dtoMovimientosCargosAbonos, and both end up
    ''' as text in the XML. This one is always written, as 0 when unset.
    ''' </summary>
    Public CABO_CODIGO As Integer

    Public CABO_DESCRIPCION As String

    Public CABO_TIPO As String

    Public CABO_VIGENCIA As String
End Class

<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class CancelacionDocENVIOSQL

    ''' <summary>
    ''' Each entry becomes a repeated CancelacionDocto element under the root, and a Nothing array
    ''' writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("CancelacionDocto")> _
    Public CancelacionDocto() As CancelacionDocENVIOSQLCancelacionDocto

    ''' <summary>
    ''' This is a single element rather than an array, so at most one CancelacionPago is written,
    ''' and none while it is Nothing.
    ''' </summary>
    Public CancelacionPago As CancelacionDocENVIOSQLCancelacionPago
End Class
