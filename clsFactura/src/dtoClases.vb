''' <summary>
''' Transfer objects the maintenance classes send to their stored procedures as XML: the roots of
''' dtoProveedoresSIIDetalle and dtoFACTOR_COMBUSTIBLEReg, and the seller and UTM records.
''' </summary>
<Serializable(), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlType(AnonymousType:=True), System.Xml.Serialization.XmlRoot([Namespace]:="", IsNullable:=False)> _
Public Class dtoProveedoresSII
    <System.Xml.Serialization.XmlElement("Detalle")> _
    Public Detalle() As dtoProveedoresSIIDetalle
End Class

<Serializable(), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlType(AnonymousType:=True), System.Xml.Serialization.XmlRoot([Namespace]:="", IsNullable:=False)> _
Public Class dtoFACTOR_COMBUSTIBLE
    <System.Xml.Serialization.XmlElement("Reg")> _
    Public Reg() As dtoFACTOR_COMBUSTIBLEReg
End Class

<Serializable(), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlType(AnonymousType:=True), System.Xml.Serialization.XmlRoot([Namespace]:="", IsNullable:=False)> _
Public Class dtoVendedor
    Public VEND_ID_CODIGO As String
    Public VEND_RUT As Decimal
    Public VEND_DV As String
    Public VEND_NOMBRE As String
    Public VEND_DIRECCION As String
    Public VEND_PAIS As Decimal
    Public VEND_CIUDAD As Decimal
    Public VEND_REGION As Decimal
    Public VEND_PROVINCIA As Decimal
    Public VEND_COMUNA As Decimal
    Public VEND_MAIL As String
    Public VEND_TELEFONO As String
    Public LICT_NOMBRE_EQUIPO As String
    Public VEND_VIGENCIA As String
End Class

''' <summary>
''' The UTM values of one year, month by month, under the names Utm sends them to the database.
''' </summary>
<Serializable(), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlType(AnonymousType:=True), System.Xml.Serialization.XmlRoot([Namespace]:="", IsNullable:=False)> _
Public Class DTOUTM_VALOR
    Public XML_Anno As Integer
    Public XML_Ene As Decimal
    Public XML_Feb As Decimal
    Public XML_Mar As Decimal
    Public XML_Abr As Decimal
    Public XML_May As Decimal
    Public XML_Jun As Decimal
    Public XML_Jul As Decimal
    Public XML_Ago As Decimal
    Public XML_Sep As Decimal
    Public XML_Oct As Decimal
    Public XML_Nov As Decimal
    Public XML_Dic As Decimal
    Public XML_Usuario As String
End Class
