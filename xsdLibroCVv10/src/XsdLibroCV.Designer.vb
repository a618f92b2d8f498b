Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Partial Public Class LibroCompraVentaEnvioLibroTotalesPeriodoTotOtrosImp
	Inherits Object
	
	Private codImpField As ImptoType
	
	Private totMntImpField As String
	
	Private fctImpAdicField As Decimal
	
	Private fctImpAdicFieldSpecified As Boolean
	
	Private totCredImpField As String
	
	Public Property CodImp() As ImptoType
		Get
			Return Me.codImpField
		End Get
		Set
			Me.codImpField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property TotMntImp() As String
		Get
			Return Me.totMntImpField
		End Get
		Set
			Me.totMntImpField = value
		End Set
	End Property
	
	Public Property FctImpAdic() As Decimal
		Get
			Return Me.fctImpAdicField
		End Get
		Set(ByVal value As Decimal)
			Me.fctImpAdicField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property FctImpAdicSpecified() As Boolean
		Get
			Return Me.fctImpAdicFieldSpecified
		End Get
		Set
			Me.fctImpAdicFieldSpecified = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property TotCredImp() As String
		Get
			Return Me.totCredImpField
		End Get
		Set
			Me.totCredImpField = value
		End Set
	End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Partial Public Class LibroCompraVentaEnvioLibroTotalesPeriodoTotLiquidaciones
	Inherits Object
	
	Private totValComNetoField As String
	
	Private totValComExeField As String
	
	Private totValComIVAField As String
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property TotValComNeto() As String
		Get
			Return Me.totValComNetoField
		End Get
		Set
			Me.totValComNetoField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property TotValComExe() As String
		Get
			Return Me.totValComExeField
		End Get
		Set
			Me.totValComExeField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property TotValComIVA() As String
		Get
			Return Me.totValComIVAField
		End Get
		Set
			Me.totValComIVAField = value
		End Set
	End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Partial Public Class LibroCompraVentaEnvioLibroDetalle
	Inherits Object
	
	Private tpoDocField As DoctoType
	
	Private emisorField As LibroCompraVentaEnvioLibroDetalleEmisor
	
	Private emisorFieldSpecified As Boolean
	
	Private indFactCompraField As LibroCompraVentaEnvioLibroDetalleIndFactCompra
	
	Private indFactCompraFieldSpecified As Boolean
	
	Private nroDocField As String
	
	Private anuladoField As LibroCompraVentaEnvioLibroDetalleAnulado
	
	Private anuladoFieldSpecified As Boolean
	
	Private operacionField As LibroCompraVentaEnvioLibroDetalleOperacion
	
	Private operacionFieldSpecified As Boolean
	
	Private tpoImpField As LibroCompraVentaEnvioLibroDetalleTpoImp
	
	Private tpoImpFieldSpecified As Boolean
	
	Private tasaImpField As Decimal
	
	Private tasaImpFieldSpecified As Boolean
	
	Private numIntField As String
	
	Private indServicioField As LibroCompraVentaEnvioLibroDetalleIndServicio
	
	Private indServicioFieldSpecified As Boolean
	
	Private indSinCostoField As LibroCompraVentaEnvioLibroDetalleIndSinCosto
	
	Private indSinCostoFieldSpecified As Boolean
	
	Private fchDocField As Date
	
	Private fchDocFieldSpecified As Boolean
	
	Private cdgSIISucurField As String
	
	Private rUTDocField As String
	
	Private rznSocField As String
	
	Private extranjeroField As LibroCompraVentaEnvioLibroDetalleExtranjero
	
	Private tpoDocRefField As DoctoType
	
	Private tpoDocRefFieldSpecified As Boolean
	
	Private folioDocRefField As String
	
	Private mntExeField As String
	
	Private mntNetoField As String
	
	Private mntIVAField As String
	
	Private mntActivoFijoField As String
	
	Private mntIVAActivoFijoField As String
	
	Private iVANoRecField() As LibroCompraVentaEnvioLibroDetalleIVANoRec
	
	Private iVAUsoComunField As String
	
	Private iVAFueraPlazoField As String
	
	Private iVAPropioField As String
	
	Private iVATercerosField As String
	
	Private ley18211Field As String
	
	Private otrosImpField() As LibroCompraVentaEnvioLibroDetalleOtrosImp
	
	Private mntSinCredField As String
	
	Private iVARetTotalField As String
	
	Private iVARetParcialField As String
	
	Private credECField As String
	
	Private depEnvaseField As String
	
	Private liquidacionesField As LibroCompraVentaEnvioLibroDetalleLiquidaciones
	
	Private mntTotalField As String
	
	Private iVANoRetenidoField As String
	
	Private mntNoFactField As String
	
	Private mntPeriodoField As String
	
	Private psjNacField As String
	
	Private psjIntField As String
	
	Private tabPurosField As String
	
	Private tabCigarrillosField As String
	
	Private tabElaboradoField As String
	
	Private impVehiculoField As String
	
	Public Property TpoDoc() As DoctoType
		Get
			Return Me.tpoDocField
		End Get
		Set
			Me.tpoDocField = value
		End Set
	End Property
	
	Public Property Emisor() As LibroCompraVentaEnvioLibroDetalleEmisor
		Get
			Return Me.emisorField
		End Get
		Set
			Me.emisorField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property EmisorSpecified() As Boolean
		Get
			Return Me.emisorFieldSpecified
		End Get
		Set
			Me.emisorFieldSpecified = value
		End Set
	End Property
	
	Public Property IndFactCompra() As LibroCompraVentaEnvioLibroDetalleIndFactCompra
		Get
			Return Me.indFactCompraField
		End Get
		Set
			Me.indFactCompraField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property IndFactCompraSpecified() As Boolean
		Get
			Return Me.indFactCompraFieldSpecified
		End Get
		Set
			Me.indFactCompraFieldSpecified = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
	Public Property NroDoc() As String
		Get
			Return Me.nroDocField
		End Get
		Set
			Me.nroDocField = value
		End Set
	End Property
	
	Public Property Anulado() As LibroCompraVentaEnvioLibroDetalleAnulado
		Get
			Return Me.anuladoField
		End Get
		Set
			Me.anuladoField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property AnuladoSpecified() As Boolean
		Get
			Return Me.anuladoFieldSpecified
		End Get
		Set
			Me.anuladoFieldSpecified = value
		End Set
	End Property
	
	Public Property Operacion() As LibroCompraVentaEnvioLibroDetalleOperacion
		Get
			Return Me.operacionField
		End Get
		Set
			Me.operacionField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property OperacionSpecified() As Boolean
		Get
			Return Me.operacionFieldSpecified
		End Get
		Set
			Me.operacionFieldSpecified = value
		End Set
	End Property
	
	Public Property TpoImp() As LibroCompraVentaEnvioLibroDetalleTpoImp
		Get
			Return Me.tpoImpField
		End Get
		Set
			Me.tpoImpField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property TpoImpSpecified() As Boolean
		Get
			Return Me.tpoImpFieldSpecified
		End Get
		Set
			Me.tpoImpFieldSpecified = value
		End Set
	End Property
	
	Public Property TasaImp() As Decimal
		Get
			Return Me.tasaImpField
		End Get
		Set
			Me.tasaImpField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property TasaImpSpecified() As Boolean
		Get
			Return Me.tasaImpFieldSpecified
		End Get
		Set
			Me.tasaImpFieldSpecified = value
		End Set
	End Property
	
	Public Property NumInt() As String
		Get
			Return Me.numIntField
		End Get
		Set
			Me.numIntField = value
		End Set
	End Property
	
	Public Property IndServicio() As LibroCompraVentaEnvioLibroDetalleIndServicio
		Get
			Return Me.indServicioField
		End Get
		Set
			Me.indServicioField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property IndServicioSpecified() As Boolean
		Get
			Return Me.indServicioFieldSpecified
		End Get
		Set
			Me.indServicioFieldSpecified = value
		End Set
	End Property
	
	Public Property IndSinCosto() As LibroCompraVentaEnvioLibroDetalleIndSinCosto
		Get
			Return Me.indSinCostoField
		End Get
		Set
			Me.indSinCostoField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property IndSinCostoSpecified() As Boolean
		Get
			Return Me.indSinCostoFieldSpecified
		End Get
		Set
			Me.indSinCostoFieldSpecified = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
	Public Property FchDoc() As Date
		Get
			Return Me.fchDocField
		End Get
		Set
			Me.fchDocField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property FchDocSpecified() As Boolean
		Get
			Return Me.fchDocFieldSpecified
		End Get
		Set
			Me.fchDocFieldSpecified = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
	Public Property CdgSIISucur() As String
		Get
			Return Me.cdgSIISucurField
		End Get
		Set
			Me.cdgSIISucurField = value
		End Set
	End Property
	
	Public Property RUTDoc() As String
		Get
			Return Me.rUTDocField
		End Get
		Set
			Me.rUTDocField = value
		End Set
	End Property
	
	Public Property RznSoc() As String
		Get
			Return Me.rznSocField
		End Get
		Set
			Me.rznSocField = value
		End Set
	End Property
	
	Public Property Extranjero() As LibroCompraVentaEnvioLibroDetalleExtranjero
		Get
			Return Me.extranjeroField
		End Get
		Set
			Me.extranjeroField = value
		End Set
	End Property
	
	Public Property TpoDocRef() As DoctoType
		Get
			Return Me.tpoDocRefField
		End Get
		Set
			Me.tpoDocRefField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property TpoDocRefSpecified() As Boolean
		Get
			Return Me.tpoDocRefFieldSpecified
		End Get
		Set
			Me.tpoDocRefFieldSpecified = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
	Public Property FolioDocRef() As String
		Get
			Return Me.folioDocRefField
		End Get
		Set
			Me.folioDocRefField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property MntExe() As String
		Get
			Return Me.mntExeField
		End Get
		Set
			Me.mntExeField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property MntNeto() As String
		Get
			Return Me.mntNetoField
		End Get
		Set
			Me.mntNetoField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property MntIVA() As String
		Get
			Return Me.mntIVAField
		End Get
		Set
			Me.mntIVAField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property MntActivoFijo() As String
		Get
			Return Me.mntActivoFijoField
		End Get
		Set
			Me.mntActivoFijoField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property MntIVAActivoFijo() As String
		Get
			Return Me.mntIVAActivoFijoField
		End Get
		Set
			Me.mntIVAActivoFijoField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("IVANoRec")>  _
	Public Property IVANoRec() As LibroCompraVentaEnvioLibroDetalleIVANoRec()
		Get
			Return Me.iVANoRecField
		End Get
		Set
			Me.iVANoRecField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property IVAUsoComun() As String
		Get
			Return Me.iVAUsoComunField
		End Get
		Set
			Me.iVAUsoComunField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property IVAFueraPlazo() As String
		Get
			Return Me.iVAFueraPlazoField
		End Get
		Set
			Me.iVAFueraPlazoField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property IVAPropio() As String
		Get
			Return Me.iVAPropioField
		End Get
		Set
			Me.iVAPropioField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property IVATerceros() As String
		Get
			Return Me.iVATercerosField
		End Get
		Set
			Me.iVATercerosField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property Ley18211() As String
		Get
			Return Me.ley18211Field
		End Get
		Set
			Me.ley18211Field = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute("OtrosImp")>  _
	Public Property OtrosImp() As LibroCompraVentaEnvioLibroDetalleOtrosImp()
		Get
			Return Me.otrosImpField
		End Get
		Set
			Me.otrosImpField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property MntSinCred() As String
		Get
			Return Me.mntSinCredField
		End Get
		Set
			Me.mntSinCredField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property IVARetTotal() As String
		Get
			Return Me.iVARetTotalField
		End Get
		Set
			Me.iVARetTotalField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property IVARetParcial() As String
		Get
			Return Me.iVARetParcialField
		End Get
		Set
			Me.iVARetParcialField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property CredEC() As String
		Get
			Return Me.credECField
		End Get
		Set
			Me.credECField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property DepEnvase() As String
		Get
			Return Me.depEnvaseField
		End Get
		Set
			Me.depEnvaseField = value
		End Set
	End Property
	
	Public Property Liquidaciones() As LibroCompraVentaEnvioLibroDetalleLiquidaciones
		Get
			Return Me.liquidacionesField
		End Get
		Set
			Me.liquidacionesField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property MntTotal() As String
		Get
			Return Me.mntTotalField
		End Get
		Set
			Me.mntTotalField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property IVANoRetenido() As String
		Get
			Return Me.iVANoRetenidoField
		End Get
		Set
			Me.iVANoRetenidoField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property MntNoFact() As String
		Get
			Return Me.mntNoFactField
		End Get
		Set
			Me.mntNoFactField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property MntPeriodo() As String
		Get
			Return Me.mntPeriodoField
		End Get
		Set
			Me.mntPeriodoField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property PsjNac() As String
		Get
			Return Me.psjNacField
		End Get
		Set
			Me.psjNacField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property PsjInt() As String
		Get
			Return Me.psjIntField
		End Get
		Set
			Me.psjIntField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property TabPuros() As String
		Get
			Return Me.tabPurosField
		End Get
		Set
			Me.tabPurosField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property TabCigarrillos() As String
		Get
			Return Me.tabCigarrillosField
		End Get
		Set
			Me.tabCigarrillosField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property TabElaborado() As String
		Get
			Return Me.tabElaboradoField
		End Get
		Set
			Me.tabElaboradoField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property ImpVehiculo() As String
		Get
			Return Me.impVehiculoField
		End Get
		Set
			Me.impVehiculoField = value
		End Set
	End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Partial Public Class LibroCompraVentaEnvioLibroDetalleExtranjero
	Inherits Object
	
	Private numIdField As String
	
	Private nacionalidadField As String
	
	Public Property NumId() As String
		Get
			Return Me.numIdField
		End Get
		Set
			Me.numIdField = value
		End Set
	End Property
	
	Public Property Nacionalidad() As String
		Get
			Return Me.nacionalidadField
		End Get
		Set
			Me.nacionalidadField = value
		End Set
	End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Partial Public Class LibroCompraVentaEnvioLibroDetalleIVANoRec
	Inherits Object
	
	Private codIVANoRecField As LibroCompraVentaEnvioLibroDetalleIVANoRecCodIVANoRec
	
	Private mntIVANoRecField As String
	
	Public Property CodIVANoRec() As LibroCompraVentaEnvioLibroDetalleIVANoRecCodIVANoRec
		Get
			Return Me.codIVANoRecField
		End Get
		Set
			Me.codIVANoRecField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
	Public Property MntIVANoRec() As String
		Get
			Return Me.mntIVANoRecField
		End Get
		Set
			Me.mntIVANoRecField = value
		End Set
	End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Partial Public Class LibroCompraVentaEnvioLibroDetalleOtrosImp
	Inherits Object
	
	Private codImpField As ImptoType
	
	Private tasaImpField As Decimal
	
	Private tasaImpFieldSpecified As Boolean
	
	Private mntImpField As String
	
	Public Property CodImp() As ImptoType
		Get
			Return Me.codImpField
		End Get
		Set
			Me.codImpField = value
		End Set
	End Property
	
	Public Property TasaImp() As Decimal
		Get
			Return Me.tasaImpField
		End Get
		Set
			Me.tasaImpField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public Property TasaImpSpecified() As Boolean
		Get
			Return Me.tasaImpFieldSpecified
		End Get
		Set
			Me.tasaImpFieldSpecified = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property MntImp() As String
		Get
			Return Me.mntImpField
		End Get
		Set
			Me.mntImpField = value
		End Set
	End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Partial Public Class LibroCompraVentaEnvioLibroDetalleLiquidaciones
	Inherits Object
	
	Private rutEmisorField As String
	
	Private valComNetoField As String
	
	Private valComExeField As String
	
	Private valComIVAField As String
	
	Public Property RutEmisor() As String
		Get
			Return Me.rutEmisorField
		End Get
		Set
			Me.rutEmisorField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property ValComNeto() As String
		Get
			Return Me.valComNetoField
		End Get
		Set
			Me.valComNetoField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property ValComExe() As String
		Get
			Return Me.valComExeField
		End Get
		Set
			Me.valComExeField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
	Public Property ValComIVA() As String
		Get
			Return Me.valComIVAField
		End Get
		Set
			Me.valComIVAField = value
		End Set
	End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiLce"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.sii.cl/SiiLce", IsNullable:=false)>  _
Partial Public Class LceCal
	Inherits Object
	
	Private documentoCalField As LceCalDocumentoCal
	
	Private signatureField As SignatureType
	
	Private versionField As Decimal
	
	Public Sub New()
		MyBase.New
		Me.versionField = CType(1,Decimal)
	End Sub
	
	Public Property DocumentoCal() As LceCalDocumentoCal
		Get
			Return Me.documentoCalField
		End Get
		Set
			Me.documentoCalField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
	Public Property Signature() As SignatureType
		Get
			Return Me.signatureField
		End Get
		Set
			Me.signatureField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property version() As Decimal
		Get
			Return Me.versionField
		End Get
		Set
			Me.versionField = value
		End Set
	End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiLce")>  _
Partial Public Class LceCalDocumentoCal
	Inherits Object
	
	Private rutDistribuidorField As String
	
	Private tipoCertificadoField As LceCalDocumentoCalTipoCertificado
	
	Private claseField As LceCalDocumentoCalClase
	
	Private tipoLCEField As LceCalDocumentoCalTipoLCE
	
	Private fchEmisionField As Date
	
	Private periodoVigenciaField As String
	
	Private tmstFirmaField As Date
	
	Private idField As String
	
	Public Property RutDistribuidor() As String
		Get
			Return Me.rutDistribuidorField
		End Get
		Set
			Me.rutDistribuidorField = value
		End Set
	End Property
	
	Public Property TipoCertificado() As LceCalDocumentoCalTipoCertificado
		Get
			Return Me.tipoCertificadoField
		End Get
		Set
			Me.tipoCertificadoField = value
		End Set
	End Property
	
	Public Property Clase() As LceCalDocumentoCalClase
		Get
			Return Me.claseField
		End Get
		Set
			Me.claseField = value
		End Set
	End Property
	
	Public Property TipoLCE() As LceCalDocumentoCalTipoLCE
		Get
			Return Me.tipoLCEField
		End Get
		Set
			Me.tipoLCEField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
	Public Property FchEmision() As Date
		Get
			Return Me.fchEmisionField
		End Get
		Set
			Me.fchEmisionField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="gYear")>  _
	Public Property PeriodoVigencia() As String
		Get
			Return Me.periodoVigenciaField
		End Get
		Set
			Me.periodoVigenciaField = value
		End Set
	End Property
	
	Public Property TmstFirma() As Date
		Get
			Return Me.tmstFirmaField
		End Get
		Set
			Me.tmstFirmaField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
	Public Property ID() As String
		Get
			Return Me.idField
		End Get
		Set
			Me.idField = value
		End Set
	End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiLce"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.sii.cl/SiiLce", IsNullable:=false)>  _
Partial Public Class LceCoCertif
	Inherits Object
	
	Private documentoCoCertifField As LceCoCertifDocumentoCoCertif
	
	Private signatureField As SignatureType
	
	Private versionField As Decimal
	
	Public Sub New()
		MyBase.New
		Me.versionField = CType(1,Decimal)
	End Sub
	
	Public Property DocumentoCoCertif() As LceCoCertifDocumentoCoCertif
		Get
			Return Me.documentoCoCertifField
		End Get
		Set
			Me.documentoCoCertifField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
	Public Property Signature() As SignatureType
		Get
			Return Me.signatureField
		End Get
		Set
			Me.signatureField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public Property version() As Decimal
		Get
			Return Me.versionField
		End Get
		Set
			Me.versionField = value
		End Set
	End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiLce")>  _
Partial Public Class LceCoCertifDocumentoCoCertif
	Inherits Object
	
	Private rutContribuyenteField As String
	
	Private fchEmisionField As Date
	
	Private lceCalField As LceCal
	
	Private rutFirmanteDistribuidorField As String
	
	Private tmstFirmaField As Date
	
	Private idField As String
	
	Public Property RutContribuyente() As String
		Get
			Return Me.rutContribuyenteField
		End Get
		Set
			Me.rutContribuyenteField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
	Public Property FchEmision() As Date
		Get
			Return Me.fchEmisionField
		End Get
		Set
			Me.fchEmisionField = value
		End Set
	End Property
	
	Public Property LceCal() As LceCal
		Get
			Return Me.lceCalField
		End Get
		Set
			Me.lceCalField = value
		End Set
	End Property
	
	Public Property RutFirmanteDistribuidor() As String
		Get
			Return Me.rutFirmanteDistribuidorField
		End Get
		Set
			Me.rutFirmanteDistribuidorField = value
		End Set
	End Property
	
	Public Property TmstFirma() As Date
		Get
			Return Me.tmstFirmaField
		End Get
		Set
			Me.tmstFirmaField = value
		End Set
	End Property
	
	<System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
	Public Property ID() As String
		Get
			Return Me.idField
		End Get
		Set
			Me.idField = value
		End Set
	End Property
End Class
