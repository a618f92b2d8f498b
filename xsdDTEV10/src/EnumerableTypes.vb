#Region "Imports"
Imports System.Xml.Serialization
#End Region

''' <summary>
''' Las posibles valores que la clase DTEDefTypeExportacionesReferenciaIndGlobal puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeExportacionesReferenciaIndGlobal
	''' <summary>
	''' XmlEnum maps this member to the text "1", and the member name never appears in the XML.
	''' As the only member it is also the zero value, so a field of this type that is never set
	''' still serializes as "1".
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoReferenciaIndGlobal puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoReferenciaIndGlobal
	''' <summary>
	''' Same single-value mapping as the export variant. Reading any text other than "1" makes
	''' deserialization throw an InvalidOperationException.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeLiquidacionReferenciaIndGlobal puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeLiquidacionReferenciaIndGlobal
	''' <summary>
	''' Each IndGlobal enum is a separate anonymous type under a different element, so values
	''' cannot be assigned from one to another without a conversion.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeExportacionesReferenciaCodRef puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeExportacionesReferenciaCodRef
	''' <summary>
	''' The XML text is the digit in XmlEnum, while the underlying values start at 0: Item1 is
	''' 0, Item2 is 1 and Item3 is 2. Converting a written code straight to this enum picks the
	''' wrong member.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeLiquidacionReferenciaCodRef puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeLiquidacionReferenciaCodRef
	''' <summary>
	''' Codes "1" to "3" as in the other CodRef enums; an unset field serializes as "1" because
	''' Item1 is the zero value.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoComisionesTipoMovim puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoComisionesTipoMovim
	''' <summary>
	''' There is no XmlEnum here, so the member name itself, "C" or "O", is the XML text.
	''' Renaming a member changes both what is written and what is accepted.
	''' </summary>
	C

	O
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeLiquidacionComisionesTipoMovim puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeLiquidacionComisionesTipoMovim
	''' <summary>
	''' Same two letters as the Documento variant. Matching is exact, so "c" is rejected on
	''' read.
	''' </summary>
	C

	O
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoDetalleRetenedorIndAgente puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoDetalleRetenedorIndAgente
	''' <summary>
	''' Single member written as "R"; because it is also the zero value, an unset field emits
	''' "R" too.
	''' </summary>
	R
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoDscRcgGlobalIndExeDR puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoDscRcgGlobalIndExeDR
	''' <summary>
	''' Only "1" and "2" are defined, and Item1 is the zero value.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeExportacionesDscRcgGlobalIndExeDR puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeExportacionesDscRcgGlobalIndExeDR
	''' <summary>
	''' Same codes and the same default as the Documento variant.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoDscRcgGlobalTpoMov puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoDscRcgGlobalTpoMov
	''' <summary>
	''' Descuento
	''' </summary>
	D

	''' <summary>
	''' Recargo
	''' </summary>
	R
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeExportacionesDscRcgGlobalTpoMov puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeExportacionesDscRcgGlobalTpoMov
	''' <summary>
	''' Descuento
	''' </summary>
	D

	''' <summary>
	''' Recargo
	''' </summary>
	R
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeExportacionesDscRcgGlobalTpoValor puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeExportacionesDscRcgGlobalTpoValor
	''' <summary>
	''' Here "%" is the member Item and "$" is Item1, the reverse of the TipoDscto and
	''' TipoRecargo enums below. Code that maps between these enums by name or by numeric value
	''' swaps percent and amount.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("%")>
	Item

	<System.Xml.Serialization.XmlEnumAttribute("$")>
	Item1
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeExportacionesDetalleSubDsctoTipoDscto puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeExportacionesDetalleSubDsctoTipoDscto
	''' <summary>
	''' In this enum Item is "$", so an unset field writes "$", whereas an unset TpoValor field
	''' writes "%".
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("$")>
	Item

	<System.Xml.Serialization.XmlEnumAttribute("%")>
	Item1
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeExportacionesDetalleSubRecargoTipoRecargo puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeExportacionesDetalleSubRecargoTipoRecargo
	''' <summary>
	''' Same order as TipoDscto: Item is "$" and Item1 is "%".
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("$")>
	Item

	<System.Xml.Serialization.XmlEnumAttribute("%")>
	Item1
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoEncabezadoEmisorGuiaExportCdgTraslado puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoEncabezadoEmisorGuiaExportCdgTraslado
	''' <summary>
	''' Four codes, "1" to "4"; any other text fails deserialization.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3

	<System.Xml.Serialization.XmlEnumAttribute("4")>
	Item4
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoEncabezadoIdDocFmaPago puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoEncabezadoIdDocFmaPago
	''' <summary>
	''' The three FmaPago enums share codes "1" to "3" but are distinct types, one per document
	''' kind.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeExportacionesEncabezadoIdDocFmaPago puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeExportacionesEncabezadoIdDocFmaPago
	''' <summary>
	''' Same codes as the Documento FmaPago enum; an unset field writes "1".
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeLiquidacionEncabezadoIdDocFmaPago puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeLiquidacionEncabezadoIdDocFmaPago
	''' <summary>
	''' Same codes again; the Liquidacion variant must be used for Liquidacion fields.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoEncabezadoIdDocIndNoRebaja puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoEncabezadoIdDocIndNoRebaja
	''' <summary>
	''' Only "1" is defined, and the zero value Item1 writes it.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoEncabezadoIdDocIndServicio puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoEncabezadoIdDocIndServicio
	''' <summary>
	''' The Documento and Liquidacion IndServicio enums use "1" to "3", but the export one below
	''' uses "3" to "5".
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeExportacionesEncabezadoIdDocIndServicio puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeExportacionesEncabezadoIdDocIndServicio
	''' <summary>
	''' The first member is Item3, so its zero value writes "3" rather than "1". The texts "1"
	''' and "2" are rejected when reading.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3

	<System.Xml.Serialization.XmlEnumAttribute("4")>
	Item4

	<System.Xml.Serialization.XmlEnumAttribute("5")>
	Item5
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeLiquidacionEncabezadoIdDocIndServicio puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeLiquidacionEncabezadoIdDocIndServicio
	''' <summary>
	''' Codes "1" to "3", matching the Documento variant rather than the export one.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoEncabezadoIdDocIndTraslado puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoEncabezadoIdDocIndTraslado
	''' <summary>
	''' Nine codes, "1" to "9", with Item9 holding the underlying value 8.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3

	<System.Xml.Serialization.XmlEnumAttribute("4")>
	Item4

	<System.Xml.Serialization.XmlEnumAttribute("5")>
	Item5

	<System.Xml.Serialization.XmlEnumAttribute("6")>
	Item6

	<System.Xml.Serialization.XmlEnumAttribute("7")>
	Item7

	<System.Xml.Serialization.XmlEnumAttribute("8")>
	Item8

	<System.Xml.Serialization.XmlEnumAttribute("9")>
	Item9
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoEncabezadoIdDocTipoDespacho puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoEncabezadoIdDocTipoDespacho
	''' <summary>
	''' Despacho por cuenta del receptor del documento (cliente o vendedor en caso de las
	''' exportaciones)
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	''' <summary>
	''' Despacho por cuenta del emisor a instalaciones del cliente
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	''' <summary>
	''' Despacho por cuenta del emisor a otras instalaciones (Ejemplo: entrega en Obra)
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeExportacionesEncabezadoIdDocTipoDespacho puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeExportacionesEncabezadoIdDocTipoDespacho
	''' <summary>
	''' Despacho por cuenta del receptor del documento (cliente o vendedor en caso de las
	''' exportaciones)
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	''' <summary>
	''' Despacho por cuenta del emisor a instalaciones del cliente
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	''' <summary>
	''' Despacho por cuenta del emisor a otras instalaciones (Ejemplo: entrega en Obra)
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeLiquidacionEncabezadoIdDocMntBruto puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeLiquidacionEncabezadoIdDocMntBruto
	''' <summary>
	''' Only "1" is defined, so any field of this type writes "1" whenever it is serialized.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoEncabezadoIdDocMntBruto puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoEncabezadoIdDocMntBruto
	''' <summary>
	''' Same single code as the Liquidacion MntBruto enum.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoEncabezadoIdDocTpoImpresion puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoEncabezadoIdDocTpoImpresion
	''' <summary>
	''' Normal
	''' </summary>
	N

	''' <summary>
	''' Without XmlEnum the member name is the text, so this writes "T". N is the zero value and
	''' is what an unset field emits.
	''' </summary>
	T
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoEncabezadoIdDocTpoCtaPago puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoEncabezadoIdDocTpoCtaPago
	''' <summary>
	''' Written as the upper-case member names; any other spelling or case is rejected on read.
	''' </summary>
	AHORRO

	CORRIENTE

	VISTA
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeExportacionesEncabezadoIdDocTpoCtaPago puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeExportacionesEncabezadoIdDocTpoCtaPago
	''' <summary>
	''' Same three names as the Documento variant, but a separate type.
	''' </summary>
	AHORRO

	CORRIENTE

	VISTA
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeLiquidacionEncabezadoIdDocTpoCtaPago puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeLiquidacionEncabezadoIdDocTpoCtaPago
	''' <summary>
	''' Same three names again, kept as a distinct type for Liquidacion.
	''' </summary>
	AHORRO

	CORRIENTE

	VISTA
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoDetalleIndExe puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoDetalleIndExe
	''' <summary>
	''' Producto o servicio no afecto o exento de IVA
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	''' <summary>
	''' Ventas del tercer sector
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	''' <summary>
	''' Garantía de depósito de envases (Ley Nº 18.800).- Para las boletas
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3

	''' <summary>
	''' Items 4 to 6 are written as "4" to "6", in the same way as the documented codes above.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("4")>
	Item4

	<System.Xml.Serialization.XmlEnumAttribute("5")>
	Item5

	<System.Xml.Serialization.XmlEnumAttribute("6")>
	Item6
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeExportacionesDetalleIndExe puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeExportacionesDetalleIndExe
	''' <summary>
	''' Same six codes as the Documento and Liquidacion IndExe enums, but with no descriptions.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3

	<System.Xml.Serialization.XmlEnumAttribute("4")>
	Item4

	<System.Xml.Serialization.XmlEnumAttribute("5")>
	Item5

	<System.Xml.Serialization.XmlEnumAttribute("6")>
	Item6
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoReferenciaCodRef puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoReferenciaCodRef
	''' <summary>
	''' Item1 has the underlying value 0, so CInt of a member is one less than the code it
	''' writes.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeLiquidacionDetalleIndExe puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeLiquidacionDetalleIndExe
	''' <summary>
	''' Producto o servicio no afecto o exento de IVA
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("1")>
	Item1

	''' <summary>
	''' Ventas del tercer sector
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("2")>
	Item2

	''' <summary>
	''' Garantía de depósito de envases (Ley Nº 18.800).- Para las boletas
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("3")>
	Item3

	''' <summary>
	''' Written as "4" to "6"; Item4 has the underlying value 3.
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("4")>
	Item4

	<System.Xml.Serialization.XmlEnumAttribute("5")>
	Item5

	<System.Xml.Serialization.XmlEnumAttribute("6")>
	Item6
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeDocumentoTEDFRMTAlgoritmo puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeDocumentoTEDFRMTAlgoritmo
	''' <summary>
	''' The member names are written as they stand, so they must match the algorithm text
	''' exactly, including case. An unset field writes SHA1withRSA.
	''' </summary>
	SHA1withRSA

	SHA1withDSA
End Enum

''' <summary>
''' Las posibles valores que la clase DTEDefTypeExportacionesTEDFRMTAlgoritmo puede tomar.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DTEDefTypeExportacionesTEDFRMTAlgoritmo
	''' <summary>
	''' Same two names and the same SHA1withRSA default as the Documento variant.
	''' </summary>
	SHA1withRSA

	SHA1withDSA
End Enum

''' <summary>
''' DOCType is a named schema type, unlike the anonymous enums above. Its underlying values run
''' from 0 to 9 in declaration order, not the document codes: Item33 is 0 and Item110 is 7, so
''' CType(33, DOCType) does not give Item33. Inserting a member in the middle shifts every later
''' value but not the XML text. The XmlEnum and XmlEnumAttribute forms are the same attribute.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte")>
Public Enum DOCType
	''' <summary>
	''' FACTURA ELECTRÓNICA
	''' </summary>
	<System.Xml.Serialization.XmlEnumAttribute("33")>
	Item33

	''' <summary>
	''' FACTURA NO AFECTA O EXENTA ELECTRÓNICA
	''' </summary>
	<XmlEnum("34")>
	Item34

	''' <summary>
	''' LIQUIDACIÓN DE FACTURAS
	''' </summary>
	<XmlEnum("43")>
	Item43

	''' <summary>
	''' FACTURA DE COMPRA ELECTRÓNICA
	''' </summary>
	<XmlEnum("46")>
	Item46

	''' <summary>
	''' GUÍA DE DESPACHO ELECTRÓNICA
	''' </summary>
	<XmlEnum("52")>
	Item52

	''' <summary>
	''' NOTA DE DÉBITO ELECTRÓNICA
	''' </summary>
	<XmlEnum("56")>
	Item56

	''' <summary>
	''' NOTA DE CRÉDITO ELECTRÓNICA
	''' </summary>
	<XmlEnum("61")>
	Item61

	''' <summary>
	''' FACTURA DE EXPORTACIÓN ELECTRÓNICA
	''' </summary>
	<XmlEnum("110")>
	Item110

	''' <summary>
	''' NOTA DE DÉBITO DE EXPORTACIÓN ELECTRÓNICA
	''' </summary>
	<XmlEnum("111")>
	Item111

	''' <summary>
	''' NOTA DE CRÉDITO DE EXPORTACIÓN ELECTRÓNICA
	''' </summary>
	<XmlEnum("112")>
	Item112
End Enum
