Imports System.Xml.Serialization

' Types of the boleta book (LibroBoleta v1.0 of the SII) that LibroBoleta.vb names and does not hold.

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroBoletaEnvioLibroTotalesPeriodoTotalesServicio

    Public TpoServ As LibroBoletaEnvioLibroTotalesSegmentoTotalesServicioTpoServ

    ''' <summary>
    ''' Text in the xs:gYearMonth form YYYY-MM. Because the field is a String, the caller must
    ''' format it, and a Nothing value drops the element from the output.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="gYearMonth")>  _
    Public PeriodoDevengo As String

    ''' <summary>
    ''' These totals are held as strings rather than numbers, so the caller formats each amount. A
    ''' field left as Nothing omits its element, and the DataType names the schema type, where
    ''' nonNegativeInteger allows no minus sign.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TotDoc As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotMntExe As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotMntTotal As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TotMntNoFact As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TotMntPeriodo As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TotSaldoAnt As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TotVlrPagar As String

    ''' <summary>
    ''' XmlSerializer writes the elements in field declaration order, so TotTicket comes out last.
    ''' Reordering these fields changes the element order the schema sees.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotTicket As String
End Class

''' <summary>
''' One row of the book for each document. Its elements come out in field order, and the optional
''' ones are guarded by the XxxSpecified flags below.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroBoletaEnvioLibroDetalle

    Public TpoDoc As DoctoType

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public FolioDoc As String

    Public Anulado As String

    Public TpoServ As LibroBoletaEnvioLibroTotalesSegmentoTotalesServicioTpoServ

    ''' <summary>
    ''' XmlSerializer writes TpoServ only when this flag is True, and sets it True when it reads the
    ''' element back. Leaving it False omits TpoServ even if a value was assigned.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TpoServSpecified As Boolean

    ''' <summary>
    ''' Date is a value type and this field has no Specified flag, so the element is always written
    ''' with only its date part. An unset field gives the minimum date, year 1.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchEmiDoc As Date

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchVencDoc As Date

    ''' <summary>
    ''' FchVencDoc, PeriodoDesde and PeriodoHasta each have their own flag, so each pair must be set
    ''' on its own. A date assigned without setting its flag to True is left out.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FchVencDocSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public PeriodoDesde As Date

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PeriodoDesdeSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public PeriodoHasta As Date

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PeriodoHastaSpecified As Boolean

    Public CdgSIISucur As String

    Public RUTCliente As String

    Public CodIntCli As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntExe As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntTotal As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MntNoFact As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MntPeriodo As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public SaldoAnt As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VlrPagar As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotTicketBoleta As String
End Class

''' <summary>
''' XmlEnum maps each member to a digit, so Item3 is written and read as 3. Any other text in that
''' element makes deserialization fail.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroBoletaEnvioLibroTotalesSegmentoTotalesServicioTpoServ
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
End Enum

''' <summary>
''' This enum has no XmlEnum attributes, so members are written by name; for example, RECTIFICA
''' appears in the XML as RECTIFICA.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroBoletaEnvioLibroCaratulaTipoLibro
    MENSUAL
    ESPECIAL
    RECTIFICA
End Enum

''' <summary>
''' Also written by member name, so renaming a member changes the text it produces and the text it
''' accepts.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroBoletaEnvioLibroCaratulaTipoEnvio
    PARCIAL
    FINAL
    TOTAL
    AJUSTE
End Enum
