Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

''' <summary>
''' Document type codes of the SII (TipoDTE). The member name is Item and the code, so [Enum].Parse("Item" & code) finds it.
''' The members run in the order of DOCType, 39 and 41 last, so CInt of a member names the same DOCType member.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum DTEType
    
    ''' <summary>
    ''' Item33 has the underlying value 0, which is the default of any DTEType field never assigned.
    ''' Unless a Specified flag suppresses it, such a field serializes as "33".
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("33")>  _
    Item33
    
    <System.Xml.Serialization.XmlEnumAttribute("34")>  _
    Item34
    
    ''' <summary>
    ''' Underlying values follow declaration position, not the code. Item43 is 2, so
    ''' CInt(DTEType.Item43) gives 2 and never 43; read the code from the XmlEnum text instead.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("43")>  _
    Item43
    
    <System.Xml.Serialization.XmlEnumAttribute("46")>  _
    Item46
    
    <System.Xml.Serialization.XmlEnumAttribute("52")>  _
    Item52
    
    <System.Xml.Serialization.XmlEnumAttribute("56")>  _
    Item56
    
    <System.Xml.Serialization.XmlEnumAttribute("61")>  _
    Item61
    
    ''' <summary>
    ''' Item110 is 7 here but 0 in EXPType. Casting one enum to the other through its integer
    ''' therefore lands on a different code, so convert by member name, e.g.
    ''' [Enum].Parse(GetType(EXPType), DTEType.Item110.ToString()).
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("110")>  _
    Item110
    
    <System.Xml.Serialization.XmlEnumAttribute("111")>  _
    Item111
    
    <System.Xml.Serialization.XmlEnumAttribute("112")>  _
    Item112
    
    ''' <summary>
    ''' Item39 and Item41 come after Item112, so their underlying values are 10 and 11. Inserting a
    ''' member anywhere above them shifts those numbers and breaks anything stored as CInt.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("39")>  _
    Item39
    
    <System.Xml.Serialization.XmlEnumAttribute("41")>  _
    Item41
End Enum

''' <summary>
''' Export document codes (factura, nota de débito and nota de crédito de exportación).
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum EXPType
    
    ''' <summary>
    ''' EXPType numbers from 0 (Item110 is 0, Item111 is 1, Item112 is 2), so an unset EXPType field
    ''' writes "110".
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("110")>  _
    Item110
    
    <System.Xml.Serialization.XmlEnumAttribute("111")>  _
    Item111
    
    <System.Xml.Serialization.XmlEnumAttribute("112")>  _
    Item112
End Enum

''' <summary>
''' Settlement document code (liquidación factura).
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LIQType
    
    ''' <summary>
    ''' As the only member, Item43 is also the default 0, so a LIQType field serializes as "43"
    ''' whether or not it was ever set.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("43")>  _
    Item43
End Enum

''' <summary>
''' Additional and withheld tax codes of the SII.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum ImpAdicDTEType
    
    ''' <summary>
    ''' Item14 is 0. An ImptoReten or ImpRetOtrMnda entry whose TipoImp or TipoImpOtrMnda is never
    ''' assigned therefore writes code "14", because those fields have no Specified flag.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("14")>  _
    Item14
    
    <System.Xml.Serialization.XmlEnumAttribute("15")>  _
    Item15
    
    <System.Xml.Serialization.XmlEnumAttribute("17")>  _
    Item17
    
    <System.Xml.Serialization.XmlEnumAttribute("18")>  _
    Item18
    
    <System.Xml.Serialization.XmlEnumAttribute("19")>  _
    Item19
    
    <System.Xml.Serialization.XmlEnumAttribute("23")>  _
    Item23
    
    <System.Xml.Serialization.XmlEnumAttribute("24")>  _
    Item24
    
    <System.Xml.Serialization.XmlEnumAttribute("25")>  _
    Item25
    
    <System.Xml.Serialization.XmlEnumAttribute("26")>  _
    Item26
    
    <System.Xml.Serialization.XmlEnumAttribute("27")>  _
    Item27
    
    ''' <summary>
    ''' Item271 falls between Item27 and Item28, so it takes the value 10 and Item28 takes 11.
    ''' Ordinal values do not sort by numeric code, so don't compare them to order codes.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("271")>  _
    Item271
    
    <System.Xml.Serialization.XmlEnumAttribute("28")>  _
    Item28
    
    <System.Xml.Serialization.XmlEnumAttribute("30")>  _
    Item30
    
    ''' <summary>
    ''' Item301 likewise sits right after Item30: Item30 is 12, Item301 is 13 and Item31 is 14.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("301")>  _
    Item301
    
    <System.Xml.Serialization.XmlEnumAttribute("31")>  _
    Item31
    
    <System.Xml.Serialization.XmlEnumAttribute("32")>  _
    Item32
    
    <System.Xml.Serialization.XmlEnumAttribute("33")>  _
    Item33
    
    ''' <summary>
    ''' Item331 is 17, directly after Item33 at 16, so codes 33 and 331 are adjacent ordinals.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("331")>  _
    Item331
    
    <System.Xml.Serialization.XmlEnumAttribute("34")>  _
    Item34
    
    <System.Xml.Serialization.XmlEnumAttribute("35")>  _
    Item35
    
    <System.Xml.Serialization.XmlEnumAttribute("36")>  _
    Item36
    
    <System.Xml.Serialization.XmlEnumAttribute("37")>  _
    Item37
    
    <System.Xml.Serialization.XmlEnumAttribute("38")>  _
    Item38
    
    ''' <summary>
    ''' Item39 and Item41 exist in both ImpAdicDTEType and DTEType with different underlying values:
    ''' 23 and 24 here, 10 and 11 there. The two enums cannot be cast into each other by integer.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("39")>  _
    Item39
    
    <System.Xml.Serialization.XmlEnumAttribute("41")>  _
    Item41
    
    <System.Xml.Serialization.XmlEnumAttribute("44")>  _
    Item44
    
    <System.Xml.Serialization.XmlEnumAttribute("45")>  _
    Item45
    
    <System.Xml.Serialization.XmlEnumAttribute("46")>  _
    Item46
    
    <System.Xml.Serialization.XmlEnumAttribute("47")>  _
    Item47
    
    <System.Xml.Serialization.XmlEnumAttribute("48")>  _
    Item48
    
    <System.Xml.Serialization.XmlEnumAttribute("49")>  _
    Item49
    
    <System.Xml.Serialization.XmlEnumAttribute("50")>  _
    Item50
    
    <System.Xml.Serialization.XmlEnumAttribute("51")>  _
    Item51
    
    <System.Xml.Serialization.XmlEnumAttribute("52")>  _
    Item52
    
    <System.Xml.Serialization.XmlEnumAttribute("53")>  _
    Item53
    
    ''' <summary>
    ''' Item60 is the last member, with value 35. Reading a code not in this list, such as "16",
    ''' makes XmlSerializer throw rather than store a number.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("60")>  _
    Item60
End Enum

''' <summary>
''' Currency names as the SII writes them.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum TipMonType
    
    ''' <summary>
    ''' BOLIVAR is 0, so OtraMoneda.TpoMoneda, which has no Specified flag, writes "BOLIVAR" when
    ''' never set.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("BOLIVAR")>  _
    BOLIVAR
    
    <System.Xml.Serialization.XmlEnumAttribute("BOLIVIANO")>  _
    BOLIVIANO
    
    <System.Xml.Serialization.XmlEnumAttribute("CHELIN")>  _
    CHELIN
    
    ''' <summary>
    ''' The XML text has a space that the member name lacks. ToString gives "CORONADIN", and
    ''' [Enum].Parse on the text "CORONA DIN" fails, so map through the XmlEnum text instead.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("CORONA DIN")>  _
    CORONADIN
    
    <System.Xml.Serialization.XmlEnumAttribute("CORONA NOR")>  _
    CORONANOR
    
    <System.Xml.Serialization.XmlEnumAttribute("CORONA SC")>  _
    CORONASC
    
    <System.Xml.Serialization.XmlEnumAttribute("CRUZEIRO REAL")>  _
    CRUZEIROREAL
    
    <System.Xml.Serialization.XmlEnumAttribute("DIRHAM")>  _
    DIRHAM
    
    <System.Xml.Serialization.XmlEnumAttribute("DOLAR AUST")>  _
    DOLARAUST
    
    <System.Xml.Serialization.XmlEnumAttribute("DOLAR CAN")>  _
    DOLARCAN
    
    <System.Xml.Serialization.XmlEnumAttribute("DOLAR HK")>  _
    DOLARHK
    
    <System.Xml.Serialization.XmlEnumAttribute("DOLAR NZ")>  _
    DOLARNZ
    
    <System.Xml.Serialization.XmlEnumAttribute("DOLAR SIN")>  _
    DOLARSIN
    
    <System.Xml.Serialization.XmlEnumAttribute("DOLAR TAI")>  _
    DOLARTAI
    
    ''' <summary>
    ''' DOLARUSA reads and writes "DOLAR USA". The serializer matches the attribute text exactly, so
    ''' lowercase text or a doubled space is rejected on read.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("DOLAR USA")>  _
    DOLARUSA
    
    <System.Xml.Serialization.XmlEnumAttribute("DRACMA")>  _
    DRACMA
    
    <System.Xml.Serialization.XmlEnumAttribute("ESCUDO")>  _
    ESCUDO
    
    <System.Xml.Serialization.XmlEnumAttribute("EURO")>  _
    EURO
    
    <System.Xml.Serialization.XmlEnumAttribute("FLORIN")>  _
    FLORIN
    
    <System.Xml.Serialization.XmlEnumAttribute("FRANCO BEL")>  _
    FRANCOBEL
    
    <System.Xml.Serialization.XmlEnumAttribute("FRANCO FR")>  _
    FRANCOFR
    
    <System.Xml.Serialization.XmlEnumAttribute("FRANCO SZ")>  _
    FRANCOSZ
    
    <System.Xml.Serialization.XmlEnumAttribute("GUARANI")>  _
    GUARANI
    
    <System.Xml.Serialization.XmlEnumAttribute("LIBRA EST")>  _
    LIBRAEST
    
    <System.Xml.Serialization.XmlEnumAttribute("LIRA")>  _
    LIRA
    
    <System.Xml.Serialization.XmlEnumAttribute("MARCO AL")>  _
    MARCOAL
    
    <System.Xml.Serialization.XmlEnumAttribute("MARCO FIN")>  _
    MARCOFIN
    
    <System.Xml.Serialization.XmlEnumAttribute("NUEVO SOL")>  _
    NUEVOSOL
    
    <System.Xml.Serialization.XmlEnumAttribute("OTRAS MONEDAS")>  _
    OTRASMONEDAS
    
    <System.Xml.Serialization.XmlEnumAttribute("PESETA")>  _
    PESETA
    
    <System.Xml.Serialization.XmlEnumAttribute("PESO")>  _
    PESO
    
    ''' <summary>
    ''' PESO and PESOCL are separate members with distinct text, so a document carrying "PESO" does
    ''' not map to PESOCL.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("PESO CL")>  _
    PESOCL
    
    <System.Xml.Serialization.XmlEnumAttribute("PESO COL")>  _
    PESOCOL
    
    <System.Xml.Serialization.XmlEnumAttribute("PESO MEX")>  _
    PESOMEX
    
    <System.Xml.Serialization.XmlEnumAttribute("PESO URUG")>  _
    PESOURUG
    
    <System.Xml.Serialization.XmlEnumAttribute("RAND")>  _
    RAND
    
    <System.Xml.Serialization.XmlEnumAttribute("RENMINBI")>  _
    RENMINBI
    
    <System.Xml.Serialization.XmlEnumAttribute("RUPIA")>  _
    RUPIA
    
    <System.Xml.Serialization.XmlEnumAttribute("SUCRE")>  _
    SUCRE
    
    <System.Xml.Serialization.XmlEnumAttribute("YEN")>  _
    YEN
End Enum

''' <summary>
''' Means of payment: cheque, cheque a fecha, letra, efectivo, pago a cuenta corriente, tarjeta de crédito, otro.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum MedioPagoType
    
    ''' <summary>
    ''' Each name here equals its XML text, so ToString and [Enum].Parse round-trip the code
    ''' directly. CH is 0 and is therefore the default for an unset field.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("CH")>  _
    CH
    
    <System.Xml.Serialization.XmlEnumAttribute("CF")>  _
    CF
    
    <System.Xml.Serialization.XmlEnumAttribute("LT")>  _
    LT
    
    <System.Xml.Serialization.XmlEnumAttribute("EF")>  _
    EF
    
    <System.Xml.Serialization.XmlEnumAttribute("PE")>  _
    PE
    
    <System.Xml.Serialization.XmlEnumAttribute("TC")>  _
    TC
    
    ''' <summary>
    ''' OT is 6, the last member. Adding a new code after it leaves the existing numbers unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("OT")>  _
    OT
End Enum

''' <summary>
''' Kind of purchase (TpoTranCompra).
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum TipoTransCOMPRA
    
    ''' <summary>
    ''' Underlying values are one less than the code (Item1 is 0, Item7 is 6), so CInt(x) + 1 gives
    ''' the code as long as the members keep this order.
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
    
    <System.Xml.Serialization.XmlEnumAttribute("7")>  _
    Item7
End Enum

''' <summary>
''' Kind of sale (TpoTranVenta).
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum TipoTransVENTA
    
    ''' <summary>
    ''' Same off-by-one layout as TipoTransCOMPRA, with Item4 at 3. The two enums share member names
    ''' but are distinct types, covering codes 1 to 4 here and 1 to 7 there.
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

''' <summary>
''' Whether a value is a percentage (Item, "%") or an amount (Item1, "$").
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum DineroPorcentajeType
    
    ''' <summary>
    ''' Item is 0 and writes "%". A SubDscto or SubRecargo whose type field is never assigned is
    ''' therefore read as a percentage, so assign Item1 explicitly for an amount.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("%")>  _
    Item
    
    ''' <summary>
    ''' ToString returns "Item1", not "$", so use the XmlEnum text when the symbol itself is needed.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("$")>  _
    Item1
End Enum

''' <summary>
''' Stamp signature algorithm of a settlement, as for the other document kinds.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum DTEDefTypeLiquidacionTEDFRMTAlgoritmo
    
    ''' <summary>
    ''' SHA1withRSA is 0 and is therefore the value of any unassigned algorithm field.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("SHA1withRSA")>  _
    SHA1withRSA
    
    <System.Xml.Serialization.XmlEnumAttribute("SHA1withDSA")>  _
    SHA1withDSA
End Enum
