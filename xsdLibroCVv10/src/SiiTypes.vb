''' <summary>
''' Declares enumerations that fix the allowed text values of XML elements and attributes in the
''' SiiDte and SiiLce namespaces, so XmlSerializer can convert between that text and typed values.
''' The enums share no state and need no call order; each stands alone. On writing, a member with an
''' XmlEnum attribute emits that attribute's text and a member without one emits its own name. On
''' reading, text that matches no member makes deserialization fail rather than yielding a default.
''' Each member's underlying integer comes from its declaration order starting at 0, not from its
''' XML code, so numeric casts and XML text never agree.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum DoctoType
    ''' <summary>
    ''' As the first member, Item29 has the underlying value 0 and is the value any unassigned
    ''' DoctoType variable holds. CInt(DoctoType.Item29) is therefore 0, while the XML text is "29".
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("29")>  _
    Item29
    <Global.System.Xml.Serialization.XmlEnumAttribute("30")>  _
    Item30
    <Global.System.Xml.Serialization.XmlEnumAttribute("32")>  _
    Item32
    <Global.System.Xml.Serialization.XmlEnumAttribute("33")>  _
    Item33
    <Global.System.Xml.Serialization.XmlEnumAttribute("34")>  _
    Item34
    <Global.System.Xml.Serialization.XmlEnumAttribute("35")>  _
    Item35
    <Global.System.Xml.Serialization.XmlEnumAttribute("38")>  _
    Item38
    <Global.System.Xml.Serialization.XmlEnumAttribute("39")>  _
    Item39
    <Global.System.Xml.Serialization.XmlEnumAttribute("40")>  _
    Item40
    <Global.System.Xml.Serialization.XmlEnumAttribute("41")>  _
    Item41
    <Global.System.Xml.Serialization.XmlEnumAttribute("43")>  _
    Item43
    <Global.System.Xml.Serialization.XmlEnumAttribute("45")>  _
    Item45
    <Global.System.Xml.Serialization.XmlEnumAttribute("46")>  _
    Item46
    <Global.System.Xml.Serialization.XmlEnumAttribute("48")>  _
    Item48
    <Global.System.Xml.Serialization.XmlEnumAttribute("53")>  _
    Item53
    <Global.System.Xml.Serialization.XmlEnumAttribute("55")>  _
    Item55
    <Global.System.Xml.Serialization.XmlEnumAttribute("56")>  _
    Item56
    ''' <summary>
    ''' Gaps between codes are deliberate limits: the text "31" or "57" has no member here, so an
    ''' XML document carrying it cannot be read into this type.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("60")>  _
    Item60
    <Global.System.Xml.Serialization.XmlEnumAttribute("61")>  _
    Item61
    <Global.System.Xml.Serialization.XmlEnumAttribute("101")>  _
    Item101
    <Global.System.Xml.Serialization.XmlEnumAttribute("102")>  _
    Item102
    <Global.System.Xml.Serialization.XmlEnumAttribute("103")>  _
    Item103
    <Global.System.Xml.Serialization.XmlEnumAttribute("104")>  _
    Item104
    <Global.System.Xml.Serialization.XmlEnumAttribute("105")>  _
    Item105
    <Global.System.Xml.Serialization.XmlEnumAttribute("106")>  _
    Item106
    <Global.System.Xml.Serialization.XmlEnumAttribute("108")>  _
    Item108
    <Global.System.Xml.Serialization.XmlEnumAttribute("109")>  _
    Item109
    <Global.System.Xml.Serialization.XmlEnumAttribute("110")>  _
    Item110
    <Global.System.Xml.Serialization.XmlEnumAttribute("111")>  _
    Item111
    <Global.System.Xml.Serialization.XmlEnumAttribute("112")>  _
    Item112
    <Global.System.Xml.Serialization.XmlEnumAttribute("175")>  _
    Item175
    <Global.System.Xml.Serialization.XmlEnumAttribute("180")>  _
    Item180
    <Global.System.Xml.Serialization.XmlEnumAttribute("185")>  _
    Item185
    <Global.System.Xml.Serialization.XmlEnumAttribute("900")>  _
    Item900
    <Global.System.Xml.Serialization.XmlEnumAttribute("901")>  _
    Item901
    <Global.System.Xml.Serialization.XmlEnumAttribute("902")>  _
    Item902
    <Global.System.Xml.Serialization.XmlEnumAttribute("903")>  _
    Item903
    <Global.System.Xml.Serialization.XmlEnumAttribute("904")>  _
    Item904
    <Global.System.Xml.Serialization.XmlEnumAttribute("905")>  _
    Item905
    <Global.System.Xml.Serialization.XmlEnumAttribute("906")>  _
    Item906
    <Global.System.Xml.Serialization.XmlEnumAttribute("907")>  _
    Item907
    <Global.System.Xml.Serialization.XmlEnumAttribute("909")>  _
    Item909
    <Global.System.Xml.Serialization.XmlEnumAttribute("910")>  _
    Item910
    <Global.System.Xml.Serialization.XmlEnumAttribute("911")>  _
    Item911
    <Global.System.Xml.Serialization.XmlEnumAttribute("914")>  _
    Item914
    <Global.System.Xml.Serialization.XmlEnumAttribute("918")>  _
    Item918
    <Global.System.Xml.Serialization.XmlEnumAttribute("919")>  _
    Item919
    <Global.System.Xml.Serialization.XmlEnumAttribute("920")>  _
    Item920
    <Global.System.Xml.Serialization.XmlEnumAttribute("921")>  _
    Item921
    <Global.System.Xml.Serialization.XmlEnumAttribute("922")>  _
    Item922
    <Global.System.Xml.Serialization.XmlEnumAttribute("924")>  _
    Item924
    ''' <summary>
    ''' These two members come after 924 even though their codes are lower. The XML text is
    ''' unaffected, but their underlying values are 51 and 52 by position. Moving them would
    ''' renumber every later member and break any code that stores or compares the integers.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("500")>  _
    Item500
    <Global.System.Xml.Serialization.XmlEnumAttribute("501")>  _
    Item501
End Enum

''' <summary>
''' Second, independent set of numeric codes. Members named like DoctoType members, such as Item29,
''' belong to a different type, so assigning one enum to the other needs an explicit cast, and that
''' cast matches positions, not codes.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum ImptoType
    <Global.System.Xml.Serialization.XmlEnumAttribute("14")>  _
    Item14
    <Global.System.Xml.Serialization.XmlEnumAttribute("15")>  _
    Item15
    <Global.System.Xml.Serialization.XmlEnumAttribute("16")>  _
    Item16
    <Global.System.Xml.Serialization.XmlEnumAttribute("17")>  _
    Item17
    <Global.System.Xml.Serialization.XmlEnumAttribute("18")>  _
    Item18
    <Global.System.Xml.Serialization.XmlEnumAttribute("19")>  _
    Item19
    <Global.System.Xml.Serialization.XmlEnumAttribute("23")>  _
    Item23
    <Global.System.Xml.Serialization.XmlEnumAttribute("24")>  _
    Item24
    <Global.System.Xml.Serialization.XmlEnumAttribute("25")>  _
    Item25
    <Global.System.Xml.Serialization.XmlEnumAttribute("26")>  _
    Item26
    <Global.System.Xml.Serialization.XmlEnumAttribute("27")>  _
    Item27
    <Global.System.Xml.Serialization.XmlEnumAttribute("28")>  _
    Item28
    ''' <summary>
    ''' ImptoType.Item29 has underlying value 12 by position, while DoctoType.Item29 has 0. A CType
    ''' between the two enums therefore turns this member into DoctoType.Item48, not
    ''' DoctoType.Item29.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("29")>  _
    Item29
    <Global.System.Xml.Serialization.XmlEnumAttribute("30")>  _
    Item30
    <Global.System.Xml.Serialization.XmlEnumAttribute("31")>  _
    Item31
    <Global.System.Xml.Serialization.XmlEnumAttribute("32")>  _
    Item32
    <Global.System.Xml.Serialization.XmlEnumAttribute("33")>  _
    Item33
    <Global.System.Xml.Serialization.XmlEnumAttribute("34")>  _
    Item34
    <Global.System.Xml.Serialization.XmlEnumAttribute("35")>  _
    Item35
    <Global.System.Xml.Serialization.XmlEnumAttribute("36")>  _
    Item36
    <Global.System.Xml.Serialization.XmlEnumAttribute("37")>  _
    Item37
    <Global.System.Xml.Serialization.XmlEnumAttribute("38")>  _
    Item38
    <Global.System.Xml.Serialization.XmlEnumAttribute("39")>  _
    Item39
    <Global.System.Xml.Serialization.XmlEnumAttribute("40")>  _
    Item40
    <Global.System.Xml.Serialization.XmlEnumAttribute("41")>  _
    Item41
    <Global.System.Xml.Serialization.XmlEnumAttribute("44")>  _
    Item44
    <Global.System.Xml.Serialization.XmlEnumAttribute("45")>  _
    Item45
    <Global.System.Xml.Serialization.XmlEnumAttribute("46")>  _
    Item46
    <Global.System.Xml.Serialization.XmlEnumAttribute("47")>  _
    Item47
    <Global.System.Xml.Serialization.XmlEnumAttribute("48")>  _
    Item48
    <Global.System.Xml.Serialization.XmlEnumAttribute("49")>  _
    Item49
    <Global.System.Xml.Serialization.XmlEnumAttribute("50")>  _
    Item50
    <Global.System.Xml.Serialization.XmlEnumAttribute("51")>  _
    Item51
    <Global.System.Xml.Serialization.XmlEnumAttribute("52")>  _
    Item52
    <Global.System.Xml.Serialization.XmlEnumAttribute("53")>  _
    Item53
    <Global.System.Xml.Serialization.XmlEnumAttribute("60")>  _
    Item60
    ''' <summary>
    ''' The last three-digit codes begin here. Item271 has underlying value 36, directly after
    ''' Item60 at 35, so the integer sequence stays contiguous even though the codes jump.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("271")>  _
    Item271
    <Global.System.Xml.Serialization.XmlEnumAttribute("301")>  _
    Item301
    <Global.System.Xml.Serialization.XmlEnumAttribute("321")>  _
    Item321
    <Global.System.Xml.Serialization.XmlEnumAttribute("331")>  _
    Item331
    <Global.System.Xml.Serialization.XmlEnumAttribute("341")>  _
    Item341
    <Global.System.Xml.Serialization.XmlEnumAttribute("361")>  _
    Item361
    <Global.System.Xml.Serialization.XmlEnumAttribute("371")>  _
    Item371
    <Global.System.Xml.Serialization.XmlEnumAttribute("481")>  _
    Item481
End Enum

''' <summary>
''' This enum has no XmlEnum attributes, so the XML text is the member name exactly as spelled and
''' in upper case. Renaming a member changes what is written and what is accepted when reading.
''' AnonymousType means the type has no schema name of its own and is tied to the single element
''' that uses it.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroCaratulaTipoEnvio
    ''' <summary>
    ''' PARCIAL is the default (value 0), so an unassigned variable of this type serializes as
    ''' PARCIAL unless the owning type omits it.
    ''' </summary>
    PARCIAL
    FINAL
    TOTAL
    AJUSTE
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroCaratulaTipoLibro
    ''' <summary>
    ''' MENSUAL is value 0, the value any unset variable of this type holds.
    ''' </summary>
    MENSUAL
    ESPECIAL
    RECTIFICA
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroCaratulaTipoOperacion
    ''' <summary>
    ''' Only two values can be read or written. Any other text, including lower-case "compra", fails
    ''' on deserialization because matching is case-sensitive.
    ''' </summary>
    COMPRA
    VENTA
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroDetalleAnulado
    ''' <summary>
    ''' The single member makes this enum a marker: A is also the default value 0, so a variable of
    ''' this type can hold nothing else that serializes.
    ''' </summary>
    A
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroDetalleEmisor
    ''' <summary>
    ''' The only member maps to the text "1" and is also the default 0. Any value of this type
    ''' therefore writes "1".
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
End Enum

''' <summary>
''' The codes skip from 4 to 9, so Item9 has underlying value 4. Text such as "5" has no member and
''' fails on reading.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroDetalleIVANoRecCodIVANoRec
    <Global.System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <Global.System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
    <Global.System.Xml.Serialization.XmlEnumAttribute("3")>  _
    Item3
    <Global.System.Xml.Serialization.XmlEnumAttribute("4")>  _
    Item4
    ''' <summary>
    ''' Item9 sits at position 4 in this enum and in the two other IVANoRec code enums below. A cast
    ''' between those three types therefore maps each code to the same code.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("9")>  _
    Item9
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroDetalleIndFactCompra
    ''' <summary>
    ''' Same single-member marker pattern as the enums above. The text is always "1" and the default
    ''' value already selects it.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroDetalleIndServicio
    ''' <summary>
    ''' Item1 through Item3 map to "1" through "3" and have underlying values 0 through 2, so here
    ''' the integer is always one less than the code.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <Global.System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
    <Global.System.Xml.Serialization.XmlEnumAttribute("3")>  _
    Item3
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroDetalleIndSinCosto
    ''' <summary>
    ''' Single-member marker. Any variable of this type writes "1", since that member is the only
    ''' value and the default.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroDetalleOperacion
    ''' <summary>
    ''' Item1 has underlying 0 and Item2 has 1, so numeric arithmetic on these values does not
    ''' reproduce the codes "1" and "2".
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <Global.System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroDetalleTpoImp
    ''' <summary>
    ''' Declared in the same order as the two TpoImp enums for period and segment totals below, so
    ''' casts between the three types keep the code.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <Global.System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroTotalesPeriodoTotIVANoRecCodIVANoRec
    ''' <summary>
    ''' Same codes and order as the detail-level IVANoRec enum above, but a separate type. Copying a
    ''' detail value into a period total needs a cast, which keeps the code because positions match.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <Global.System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
    <Global.System.Xml.Serialization.XmlEnumAttribute("3")>  _
    Item3
    <Global.System.Xml.Serialization.XmlEnumAttribute("4")>  _
    Item4
    <Global.System.Xml.Serialization.XmlEnumAttribute("9")>  _
    Item9
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroTotalesPeriodoTpoImp
    ''' <summary>
    ''' Mirrors the detail-level TpoImp enum. Item1 is 0 and Item2 is 1 in both.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <Global.System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroTotalesSegmentoTotIVANoRecCodIVANoRec
    ''' <summary>
    ''' Third copy of the IVANoRec code set, used for segment totals. Its order matches the detail
    ''' and period versions, so positional casts keep codes aligned as long as all three are edited
    ''' together.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <Global.System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
    <Global.System.Xml.Serialization.XmlEnumAttribute("3")>  _
    Item3
    <Global.System.Xml.Serialization.XmlEnumAttribute("4")>  _
    Item4
    <Global.System.Xml.Serialization.XmlEnumAttribute("9")>  _
    Item9
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroCompraVentaEnvioLibroTotalesSegmentoTpoImp
    ''' <summary>
    ''' Segment-level counterpart of the two TpoImp enums above, with the same order and codes.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <Global.System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiLce")>  _
Public Enum LceCalDocumentoCalTipoLCE
    ''' <summary>
    ''' From here on the enums belong to the SiiLce namespace instead of SiiDte, so they qualify
    ''' names in a different schema. Item1 to Item6 are contiguous, so each underlying value is the
    ''' code minus one, for example Item6 is 5.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <Global.System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
    <Global.System.Xml.Serialization.XmlEnumAttribute("3")>  _
    Item3
    <Global.System.Xml.Serialization.XmlEnumAttribute("4")>  _
    Item4
    <Global.System.Xml.Serialization.XmlEnumAttribute("5")>  _
    Item5
    <Global.System.Xml.Serialization.XmlEnumAttribute("6")>  _
    Item6
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiLce")>  _
Public Enum LceCalDocumentoCalClase
    ''' <summary>
    ''' Codes "1" to "4" with underlying values 0 to 3. Text outside that range fails on reading.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <Global.System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
    <Global.System.Xml.Serialization.XmlEnumAttribute("3")>  _
    Item3
    <Global.System.Xml.Serialization.XmlEnumAttribute("4")>  _
    Item4
End Enum

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiLce")>  _
Public Enum LceCalDocumentoCalTipoCertificado
    ''' <summary>
    ''' No XmlEnum attributes, so the single letters are written and read exactly as the member
    ''' names. C is value 0 and is what an unassigned variable holds.
    ''' </summary>
    C
    P
End Enum
