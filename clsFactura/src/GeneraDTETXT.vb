' Collects the data of one electronic tax document in private fields and turns it into a
' pipe-delimited text block. Each record is a CRLF-terminated line starting with a tag such as
' ENC, OTRMON, ACT, IMP, DET, ITEM, REF or DESCG. Callers set the scalar properties, append
' activity codes, detail lines and references through the Agregar methods, then call
' Genera_Archivo or Genera_Archivo_Exportacion. Both generators read the same shared state and
' differ mainly in the ENC header layout. Clear resets most of that state so one instance can be
' reused for the next document. Option Compare Text makes every string comparison below, such as
' the empty-string and "0.0" checks, case-insensitive.
Option Compare Text

Public Class GeneraDTETXT
	''' <summary>
	''' Written into the ENC header only when nonzero; zero leaves that header field empty. Clear
	''' does not reset it.
	''' </summary>
	Private _IndMntoBruto As Integer
    ''' <summary>
    ''' Drives the header layout: the value 52 makes both generators emit TipoDespacho and TipoGuia,
    ''' and any other value emits empty fields in their place.
    ''' </summary>
    Private _TipoDocto As Integer = 0
    Private _NroDocto As Integer = 0
    ''' <summary>
    ''' Nothing here is the minimum Date, so an unset date still renders as a full year-month-day
    ''' string rather than an empty field.
    ''' </summary>
    Private _FechaEmision As Date = Nothing
    Private _TipoDespacho As Integer = 0
    Private _TipoGuia As Integer = 0
    Private _FechaVcto As Date = Nothing
    Private _RUTEmisor As String = ""
    ''' <summary>
    ''' FmaPago sits at different header positions in the two generators: before the run of empty
    ''' fields in Genera_Archivo and after it in Genera_Archivo_Exportacion.
    ''' </summary>
    Private _FmaPago As String = ""
    Private _Contacto As String = ""
    Private _CorreoContacto As String = ""
    Private _RazSocEmisor As String = ""
    Private _GiroEmisor As String = ""
    Private _Sucursal As String = ""
    Private _CodSucursal As String = ""
    Private _DirecEmisor As String = ""
    Private _ComunaEmisor As String = ""
    Private _CiudadEmisor As String = ""
    Private _RUTReceptor As String = ""
    Private _RazSocReceptor As String = ""
    Private _GiroReceptor As String = ""
    Private _DirecReceptor As String = ""
    Private _ComunaReceptor As String = ""
    Private _CiudadReceptor As String = ""

    ''' <summary>
    ''' Other-currency amounts, written as an OTRMON line only when _OM_TipoMoneda is not empty.
    ''' Clear does not reset this group.
    ''' </summary>
    Private _OM_TipoMoneda As String = ""
    Private _OM_TipoCambio As Double = 0
    Private _OM_MontoNeto As Double = 0
    Private _OM_MontoExento As Double = 0
    Private _OM_MontoFaeCarne As Double = 0
	Private _OM_MontoBaseMargen As Double = 0
	Private _OM_MontoIVA As Double = 0
    Private _OM_MontoIVANORet As Double = 0
    Private _OM_MontoTotal As Double = 0

    ''' <summary>
    ''' Export-only header fields, read only by Genera_Archivo_Exportacion and not reset by Clear.
    ''' </summary>
    Private _EX_TpoMoneda As String = ""
    Private _EX_FmaPagExp As Integer = 0
    Private _EX_CodModVenta As Integer = 0
    Private _EX_CodClauVenta As Integer = 0
    Private _EX_TotClauVenta As Integer = 0
    Private _EX_CodViaTransp As Integer = 0
    Private _EX_CodPtoEmbarque As Integer = 0
    Private _EX_IdAdicPtoEmb As String = ""
    Private _EX_CodPtoDesemb As Integer = 0
    Private _EX_IdAdicPtoDesemb As String = ""
    Private _EX_CodUnidMedTara As Integer = 0
    Private _EX_CodUnidPesoBruto As Integer = 0
    Private _EX_PesoBruto As Decimal = 0
    Private _EX_CodUnidPesoNeto As Integer = 0
    Private _EX_PesoNeto As Decimal = 0
    Private _EX_CodTpoBultos As Integer = 0
    Private _EX_CantBultos As Integer = 0
    Private _EX_TotBultos As Long = 0
    Private _EX_Marcas As String = ""
    Private _EX_IdContainer As String = ""
    Private _EX_Sello As String = ""
    Private _EX_EmisorSello As String = ""
    Private _EX_MntFlete As Long = 0
    Private _EX_MntSeguro As Long = 0
    Private _EX_CodPaisRecep As String = ""
    Private _EX_CodPaisDestino As String = ""

    ''' <summary>
    ''' Transport data, written as five consecutive fields of the ENC line in both generators.
    ''' </summary>
    Private _TPatente As String = ""
    Private _TRUT As String = ""
    Private _TDireccion As String = ""
    Private _TComuna As String = ""
    Private _TCiudad As String = ""

    ''' <summary>
    ''' Document totals in whole units. The generators write them with "###0", so zero renders as
    ''' "0", except where a generator leaves the field empty for zero.
    ''' </summary>
    Private _Neto As Long = 0
    Private _Exento As Long = 0
    Private _Base As Long = 0
    Private _PorIVA As Double = 0
    Private _IVA As Long = 0
    Private _Total As Long = 0
    Private _DesctoG As Long = 0
    ''' <summary>
    ''' Written verbatim into the DESCG line as its type field; the default is "%" until set.
    ''' </summary>
    Private _TpoDescto As String = "%"
    ''' <summary>
    ''' Has no initializer, so it is Nothing until set; concatenating Nothing yields an empty DESCG
    ''' text field.
    ''' </summary>
    Private _DesctoGlosa As String
    Private _PorDesctoG As Double = 0

    ''' <summary>
    ''' The three lists are never replaced by Clear, only emptied, so any list swapped in through
    ''' ArregloDetalle or ArregloReferencias is the one Clear empties.
    ''' </summary>
    Private _Acteco As New ArrayList
    Private _detalle As New ArrayList
    Private _Referencias As New ArrayList


    ''' <summary>
    ''' Any nonzero value is appended directly into the header field opened by the preceding pipe,
    ''' with no separator of its own.
    ''' </summary>
    Public Property IndMntoBruto() As Integer
        Get
            IndMntoBruto = _IndMntoBruto
        End Get
        Set(ByVal value As Integer)
            _IndMntoBruto = value
        End Set
    End Property
    ''' <summary>
    ''' 52 is the only value the generators test; it switches the header to include the dispatch and
    ''' guide fields.
    ''' </summary>
    Public Property TipoDocumento() As Integer
        Get
            TipoDocumento = _TipoDocto
        End Get
        Set(ByVal value As Integer)
            _TipoDocto = value
        End Set
    End Property
    Public Property NroDocumento() As Integer
        Get
            NroDocumento = _NroDocto
        End Get
        Set(ByVal value As Integer)
            _NroDocto = value
        End Set
    End Property
    Public Property FechaEmision() As Date
        Get
            FechaEmision = _FechaEmision
        End Get
        Set(ByVal value As Date)
            _FechaEmision = value
        End Set
    End Property
    ''' <summary>
    ''' Formatted with "##", so 0 renders as an empty field, not "0". This only matters when
    ''' TipoDocumento is 52.
    ''' </summary>
    Public Property TipoDespacho() As Integer
        Get
            TipoDespacho = _TipoDespacho
        End Get
        Set(ByVal value As Integer)
            _TipoDespacho = value
        End Set
    End Property
    ''' <summary>
    ''' Formatted with "####" when emitted, so 0 renders as an empty field.
    ''' </summary>
    Public Property TipoGuia() As Integer
        Get
            TipoGuia = _TipoGuia
        End Get
        Set(ByVal value As Integer)
            _TipoGuia = value
        End Set
    End Property
    ''' <summary>
    ''' Written just before the issuer RUT. It is reset to Nothing by Clear, which still formats as
    ''' a date.
    ''' </summary>
    Public Property FechaVencimiento() As Date
        Get
            FechaVencimiento = _FechaVcto
        End Get
        Set(ByVal value As Date)
            _FechaVcto = value
        End Set
    End Property
    Public Property RUTEmisor() As String
        Get
            RUTEmisor = _RUTEmisor
        End Get
        Set(ByVal value As String)
            _RUTEmisor = value
        End Set
    End Property
    ''' <summary>
    ''' Copied into the ENC line as is, without formatting or validation.
    ''' </summary>
    Public Property FormaPago() As String
        Get
            FormaPago = _FmaPago
        End Get
        Set(ByVal value As String)
            _FmaPago = value
        End Set
    End Property
    Public Property Contacto() As String
        Get
            Contacto = _Contacto
        End Get
        Set(ByVal value As String)
            _Contacto = value
        End Set
    End Property
    Public Property CorreoContacto() As String
        Get
            CorreoContacto = _CorreoContacto
        End Get
        Set(ByVal value As String)
            _CorreoContacto = value
        End Set
    End Property
    ''' <summary>
    ''' Only appears in output inside the DESCG line, which exists only when DescuentoGeneral is
    ''' above zero.
    ''' </summary>
    Public Property DesctoGlosa() As String
        Get
            DesctoGlosa = _DesctoGlosa
        End Get
        Set(ByVal value As String)
            _DesctoGlosa = value
        End Set
    End Property
    ''' <summary>
    ''' Emitted unchanged as the discount type field of the DESCG line.
    ''' </summary>
    Public Property TipoDescto() As String
        Get
            TipoDescto = _TpoDescto
        End Get
        Set(ByVal value As String)
            _TpoDescto = value
        End Set
    End Property
    Public Property RazonSocialEmisor() As String
        Get
            RazonSocialEmisor = _RazSocEmisor
        End Get
        Set(ByVal value As String)
            _RazSocEmisor = value
        End Set
    End Property
    Public Property GiroEmisor() As String
        Get
            GiroEmisor = _GiroEmisor
        End Get
        Set(ByVal value As String)
            _GiroEmisor = value
        End Set
    End Property
    Public Property Sucursal() As String
        Get
            Sucursal = _Sucursal
        End Get
        Set(ByVal value As String)
            _Sucursal = value
        End Set
    End Property
    Public Property CodigoSucursal() As String
        Get
            CodigoSucursal = _CodSucursal
        End Get
        Set(ByVal value As String)
            _CodSucursal = value
        End Set
    End Property
    Public Property DireccionEmisor() As String
        Get
            DireccionEmisor = _DirecEmisor
        End Get
        Set(ByVal value As String)
            _DirecEmisor = value
        End Set
    End Property
    Public Property ComunaEmisor() As String
        Get
            ComunaEmisor = _ComunaEmisor
        End Get
        Set(ByVal value As String)
            _ComunaEmisor = value
        End Set
    End Property
    Public Property CiudadEmisor() As String
        Get
            CiudadEmisor = _CiudadEmisor
        End Get
        Set(ByVal value As String)
            _CiudadEmisor = value
        End Set
    End Property

    Public Property RUTReceptor() As String
        Get
            RUTReceptor = _RUTReceptor
        End Get
        Set(ByVal value As String)
            _RUTReceptor = value
        End Set
    End Property
    Public Property RazonSocialReceptor() As String
        Get
            RazonSocialReceptor = _RazSocReceptor
        End Get
        Set(ByVal value As String)
            _RazSocReceptor = value
        End Set
    End Property
    Public Property GiroReceptor() As String
        Get
            GiroReceptor = _GiroReceptor
        End Get
        Set(ByVal value As String)
            _GiroReceptor = value
        End Set
    End Property
    Public Property DireccionReceptor() As String
        Get
            DireccionReceptor = _DirecReceptor
        End Get
        Set(ByVal value As String)
            _DirecReceptor = value
        End Set
    End Property
    Public Property ComunaReceptor() As String
        Get
            ComunaReceptor = _ComunaReceptor
        End Get
        Set(ByVal value As String)
            _ComunaReceptor = value
        End Set
    End Property
    Public Property CiudadReceptor() As String
        Get
            CiudadReceptor = _CiudadReceptor
        End Get
        Set(ByVal value As String)
            _CiudadReceptor = value
        End Set
    End Property

    Public Property PatenteTransporte() As String
        Get
            PatenteTransporte = _TPatente
        End Get
        Set(ByVal value As String)
            _TPatente = value
        End Set
    End Property
    Public Property RUTTransportista() As String
        Get
            RUTTransportista = _TRUT
        End Get
        Set(ByVal value As String)
            _TRUT = value
        End Set
    End Property
    Public Property DireccionTransportista() As String
        Get
            DireccionTransportista = _TDireccion
        End Get
        Set(ByVal value As String)
            _TDireccion = value
        End Set
    End Property
    Public Property ComunaTransportista() As String
        Get
            ComunaTransportista = _TComuna
        End Get
        Set(ByVal value As String)
            _TComuna = value
        End Set
    End Property
    Public Property CiudadTransportista() As String
        Get
            CiudadTransportista = _TCiudad
        End Get
        Set(ByVal value As String)
            _TCiudad = value
        End Set
    End Property

    ''' <summary>
    ''' Always written, so 0 renders as "0". Genera_Archivo_Exportacion leaves this field empty
    ''' regardless of its value.
    ''' </summary>
    Public Property MontoNeto() As Long
        Get
            MontoNeto = _Neto
        End Get
        Set(ByVal value As Long)
            _Neto = value
        End Set
    End Property
    ''' <summary>
    ''' In Genera_Archivo a value of 0 or below leaves the field empty. Genera_Archivo_Exportacion
    ''' writes it unconditionally, so 0 renders as "0".
    ''' </summary>
    Public Property MontoExento() As Long
        Get
            MontoExento = _Exento
        End Get
        Set(ByVal value As Long)
            _Exento = value
        End Set
    End Property
    ''' <summary>
    ''' Written only by Genera_Archivo and only when above zero; otherwise the field is left empty.
    ''' </summary>
    Public Property MontoBase() As Long
        Get
            MontoBase = _Base
        End Get
        Set(ByVal value As Long)
            _Base = value
        End Set
    End Property
    ''' <summary>
    ''' Written with two decimals and a forced dot separator; for example 19 renders as 19.00 under
    ''' any culture.
    ''' </summary>
    Public Property PorcentajeIVA() As Double
        Get
            PorcentajeIVA = _PorIVA
        End Get
        Set(ByVal value As Double)
            _PorIVA = value
        End Set
    End Property
    ''' <summary>
    ''' Written only by Genera_Archivo; the export header leaves this field empty.
    ''' </summary>
    Public Property MontoIVA() As Long
        Get
            MontoIVA = _IVA
        End Get
        Set(ByVal value As Long)
            _IVA = value
        End Set
    End Property
    ''' <summary>
    ''' Written with "###0" by both generators, so a zero total still appears as "0".
    ''' </summary>
    Public Property MontoTotal() As Long
        Get
            MontoTotal = _Total
        End Get
        Set(ByVal value As Long)
            _Total = value
        End Set
    End Property

    ''' <summary>
    ''' Acts only as the trigger for the DESCG line: it is emitted when this is above zero, but the
    ''' amount it carries comes from PorcentajeDescuentoGeneral.
    ''' </summary>
    Public Property DescuentoGeneral() As Long
        Get
            DescuentoGeneral = _DesctoG
        End Get
        Set(ByVal value As Long)
            _DesctoG = value
        End Set
    End Property
    ''' <summary>
    ''' Emitted with two decimals and a dot separator in the DESCG line; for example 7.5 renders as
    ''' 7.50.
    ''' </summary>
    Public Property PorcentajeDescuentoGeneral() As Double
        Get
            PorcentajeDescuentoGeneral = _PorDesctoG
        End Get
        Set(ByVal value As Double)
            _PorDesctoG = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list, so items added by the caller appear in the output. Both generators
    ''' enumerate it as DetalleDTE, so any other item type causes an InvalidCastException at
    ''' generation time.
    ''' </summary>
    Public Property ArregloDetalle() As ArrayList
        Get
            ArregloDetalle = _detalle
        End Get
        Set(ByVal value As ArrayList)
            _detalle = value
        End Set
    End Property
    ''' <summary>
    ''' The generators enumerate this list as Referencias, so it must hold only that type. Replacing
    ''' it also replaces what Clear later empties.
    ''' </summary>
    Public Property ArregloReferencias() As ArrayList
        Get
            ArregloReferencias = _Referencias
        End Get
        Set(ByVal value As ArrayList)
            _Referencias = value
        End Set
    End Property

    ''' <summary>
    ''' A non-empty value is the only switch that makes either generator emit the OTRMON line.
    ''' </summary>
    Public Property OM_TipoMoneda() As String
		Get
			OM_TipoMoneda = _OM_TipoMoneda
		End Get
		Set(ByVal value As String)
			_OM_TipoMoneda = value
		End Set
	End Property
	''' <summary>
	''' Genera_Archivo writes two decimals and Genera_Archivo_Exportacion writes four; for example
	''' 1.25 becomes 1.25 and 1.2500 respectively.
	''' </summary>
	Public Property OM_TipoCambio() As Double
		Get
			OM_TipoCambio = _OM_TipoCambio
		End Get
		Set(ByVal value As Double)
			_OM_TipoCambio = value
		End Set
	End Property
	Public Property OM_MontoExento() As Double
		Get
			OM_MontoExento = _OM_MontoExento
		End Get
		Set(ByVal value As Double)
			_OM_MontoExento = value
		End Set
	End Property
	Public Property OM_MontoNeto() As Double
		Get
			OM_MontoNeto = _OM_MontoNeto
		End Get
		Set(ByVal value As Double)
			_OM_MontoNeto = value
		End Set
	End Property
	Public Property OM_MontoFaeCarne() As Double
		Get
			OM_MontoFaeCarne = _OM_MontoFaeCarne
		End Get
		Set(ByVal value As Double)
			_OM_MontoFaeCarne = value
		End Set
	End Property
	Public Property OM_MontoBaseMargen() As Double
		Get
			OM_MontoBaseMargen = _OM_MontoBaseMargen
		End Get
		Set(ByVal value As Double)
			_OM_MontoBaseMargen = value
		End Set
	End Property
	Public Property OM_MontoIVA() As Double
		Get
			OM_MontoIVA = _OM_MontoIVA
		End Get
		Set(ByVal value As Double)
			_OM_MontoIVA = value
		End Set
	End Property
	Public Property OM_MontoIVANORet() As Double
		Get
			OM_MontoIVANORet = _OM_MontoIVANORet
		End Get
		Set(ByVal value As Double)
			_OM_MontoIVANORet = value
		End Set
	End Property
	Public Property OM_MontoTotal() As Double
		Get
			OM_MontoTotal = _OM_MontoTotal
		End Get
		Set(ByVal value As Double)
			_OM_MontoTotal = value
		End Set
	End Property
	Public Property EX_TpoMoneda() As String
		Get
			EX_TpoMoneda = _EX_TpoMoneda
		End Get
		Set(ByVal value As String)
			_EX_TpoMoneda = value
		End Set
	End Property
	Public Property EX_FmaPagExp() As Integer
		Get
			EX_FmaPagExp = _EX_FmaPagExp
		End Get
		Set(ByVal value As Integer)
			_EX_FmaPagExp = value
		End Set
	End Property
	Public Property EX_CodModVenta() As Integer
		Get
			EX_CodModVenta = _EX_CodModVenta
		End Get
		Set(ByVal value As Integer)
			_EX_CodModVenta = value
		End Set
	End Property
	Public Property EX_CodClauVenta() As Integer
		Get
			EX_CodClauVenta = _EX_CodClauVenta
		End Get
		Set(ByVal value As Integer)
			_EX_CodClauVenta = value
		End Set
	End Property
	''' <summary>
	''' Emitted with two decimals only when above zero; zero or negative leaves the field empty.
	''' </summary>
	Public Property EX_TotClauVenta() As Integer
		Get
			EX_TotClauVenta = _EX_TotClauVenta
		End Get
		Set(ByVal value As Integer)
			_EX_TotClauVenta = value
		End Set
	End Property
	Public Property EX_CodViaTransp() As Integer
		Get
			EX_CodViaTransp = _EX_CodViaTransp
		End Get
		Set(ByVal value As Integer)
			_EX_CodViaTransp = value
		End Set
	End Property
	Public Property EX_CodPtoEmbarque() As Integer
		Get
			EX_CodPtoEmbarque = _EX_CodPtoEmbarque
		End Get
		Set(ByVal value As Integer)
			_EX_CodPtoEmbarque = value
		End Set
	End Property
	Public Property EX_IdAdicPtoEmb() As String
		Get
			EX_IdAdicPtoEmb = _EX_IdAdicPtoEmb
		End Get
		Set(ByVal value As String)
			_EX_IdAdicPtoEmb = value
		End Set
	End Property
	Public Property EX_CodPtoDesemb() As Integer
		Get
			EX_CodPtoDesemb = _EX_CodPtoDesemb
		End Get
		Set(ByVal value As Integer)
			_EX_CodPtoDesemb = value
		End Set
	End Property
	Public Property EX_IdAdicPtoDesemb() As String
		Get
			EX_IdAdicPtoDesemb = _EX_IdAdicPtoDesemb
		End Get
		Set(ByVal value As String)
			_EX_IdAdicPtoDesemb = value
		End Set
	End Property
	''' <summary>
	''' The property is String but the backing field is Integer, so assignments convert through VB
	''' rules. A non-numeric string raises InvalidCastException, and reads return the number's text.
	''' </summary>
	Public Property EX_CodUnidMedTara() As String
		Get
			EX_CodUnidMedTara = _EX_CodUnidMedTara
		End Get
		Set(ByVal value As String)
			_EX_CodUnidMedTara = value
		End Set
	End Property
	Public Property EX_CodUnidPesoBruto() As Integer
		Get
			EX_CodUnidPesoBruto = _EX_CodUnidPesoBruto
		End Get
		Set(ByVal value As Integer)
			_EX_CodUnidPesoBruto = value
		End Set
	End Property
	''' <summary>
	''' Emitted with two decimals only when above zero; otherwise the field is empty. EX_PesoNeto
	''' follows the same rule.
	''' </summary>
	Public Property EX_PesoBruto() As Decimal
		Get
			EX_PesoBruto = _EX_PesoBruto
		End Get
		Set(ByVal value As Decimal)
			_EX_PesoBruto = value
		End Set
	End Property
	Public Property EX_CodUnidPesoNeto() As Integer
		Get
			EX_CodUnidPesoNeto = _EX_CodUnidPesoNeto
		End Get
		Set(ByVal value As Integer)
			_EX_CodUnidPesoNeto = value
		End Set
	End Property
	Public Property EX_PesoNeto() As Decimal
		Get
			EX_PesoNeto = _EX_PesoNeto
		End Get
		Set(ByVal value As Decimal)
			_EX_PesoNeto = value
		End Set
	End Property
	Public Property EX_CodTpoBultos() As Integer
		Get
			EX_CodTpoBultos = _EX_CodTpoBultos
		End Get
		Set(ByVal value As Integer)
			_EX_CodTpoBultos = value
		End Set
	End Property
	Public Property EX_CantBultos() As Integer
		Get
			EX_CantBultos = _EX_CantBultos
		End Get
		Set(ByVal value As Integer)
			_EX_CantBultos = value
		End Set
	End Property
	Public Property EX_TotBultos() As Long
		Get
			EX_TotBultos = _EX_TotBultos
		End Get
		Set(ByVal value As Long)
			_EX_TotBultos = value
		End Set
	End Property
	Public Property EX_Marcas() As String
		Get
			EX_Marcas = _EX_Marcas
		End Get
		Set(ByVal value As String)
			_EX_Marcas = value
		End Set
	End Property
	Public Property EX_IdContainer() As String
		Get
			EX_IdContainer = _EX_IdContainer
		End Get
		Set(ByVal value As String)
			_EX_IdContainer = value
		End Set
	End Property
	Public Property EX_Sello() As String
		Get
			EX_Sello = _EX_Sello
		End Get
		Set(ByVal value As String)
			_EX_Sello = value
		End Set
	End Property
	Public Property EX_EmisorSello() As String
		Get
			EX_EmisorSello = _EX_EmisorSello
		End Get
		Set(ByVal value As String)
			_EX_EmisorSello = value
		End Set
	End Property
	''' <summary>
	''' Held as a whole number but emitted with four decimals when above zero; for example 1500
	''' becomes 1500.0000. EX_MntSeguro is handled the same way.
	''' </summary>
	Public Property EX_MntFlete() As Long
		Get
			EX_MntFlete = _EX_MntFlete
		End Get
		Set(ByVal value As Long)
			_EX_MntFlete = value
		End Set
	End Property
	Public Property EX_MntSeguro() As Long
		Get
			EX_MntSeguro = _EX_MntSeguro
		End Get
		Set(ByVal value As Long)
			_EX_MntSeguro = value
		End Set
	End Property
	Public Property EX_CodPaisRecep() As String
		Get
			EX_CodPaisRecep = _EX_CodPaisRecep
		End Get
		Set(ByVal value As String)
			_EX_CodPaisRecep = value
		End Set
	End Property
	Public Property EX_CodPaisDestino() As String
		Get
			EX_CodPaisDestino = _EX_CodPaisDestino
		End Get
		Set(ByVal value As String)
			_EX_CodPaisDestino = value
		End Set
	End Property
	''' <summary>
	''' Prepares the instance for another document by resetting identity, party, transport and
	''' totals fields and emptying the three lists. Contact, payment form, dispatch type,
	''' gross-amount indicator, discount text and type, and the other-currency and export groups
	''' keep their values, so they carry into the next document unless set again.
	''' </summary>
	Public Sub Clear()
        _TipoDocto = 0
        _NroDocto = 0
        _FechaEmision = Nothing
        _TipoGuia = 0
        _FechaVcto = Nothing
        _RUTEmisor = ""
        _RazSocEmisor = ""
        _GiroEmisor = ""
        _Sucursal = ""
        _CodSucursal = ""
        _DirecEmisor = ""
        _ComunaEmisor = ""
        _CiudadEmisor = ""
        _RUTReceptor = ""
        _RazSocReceptor = ""
        _GiroReceptor = ""
        _DirecReceptor = ""
        _ComunaReceptor = ""
        _CiudadReceptor = ""

        _TPatente = ""
        _TRUT = ""
        _TDireccion = ""
        _TComuna = ""
        _TCiudad = ""

        _Neto = 0
        _Exento = 0
        _Base = 0
        _PorIVA = 0
        _IVA = 0
        _Total = 0
        _DesctoG = 0
        _PorDesctoG = 0

        _Acteco.Clear()
		_detalle.Clear()
        _Referencias.Clear()
    End Sub
    ''' <summary>
    ''' Appends the given detail object to the list both generators walk, in insertion order. That
    ''' order becomes the DET line numbering, starting at 1.
    ''' </summary>
    Public Sub AgregarDetalle(ByVal Detalle As DetalleDTE)
        Dim _Det As Object

        _Det = Detalle
        _detalle.Add(_Det)
    End Sub
	''' <summary>
	''' Builds a Referencias object from the arguments and appends it, so REF lines come out in call
	''' order. IndGlobal left as Nothing produces an empty indicator field.
	''' </summary>
	Public Sub AgregarReferencia(ByVal CodigoReferencia As Integer, ByVal FechaReferencia As Date, ByVal FolioReferencia As String, ByVal RazonReferencia As String, ByVal TipoReferencia As String, Optional ByVal IndGlobal As String = Nothing)
        Dim _Ref As New Referencias
        With _Ref
            .CodigoReferencia = CodigoReferencia
            .FechaReferencia = FechaReferencia
            .FolioReferencia = FolioReferencia
            .RazonReferencia = RazonReferencia
            .TipoReferencia = TipoReferencia
            .IndGlobal = IndGlobal
        End With
        _Referencias.Add(_Ref)
    End Sub
    Public Sub AgregarACTECO(ByVal CodigoACTECO As String)
        ' This local shadows the field of the same name, which is why the next line must qualify
        ' the field with Me to reach the list.
        Dim _Acteco As Object

        _Acteco = CodigoACTECO
        Me._Acteco.Add(_Acteco)
    End Sub
    ''' <summary>
    ''' Builds the full text block in a fixed record order: ENC, then optional OTRMON, up to five
    ''' ACT lines, one IMP line per tax code, DET lines each optionally followed by ITEM, then REF
    ''' lines, then an optional DESCG. The result is returned as one string with CRLF line ends.
    ''' </summary>
    Public Function Genera_Archivo() As String
        Dim _Linea As String = ""
        _Linea = "ENC"
        _Linea = _Linea & "|" & _TipoDocto
        _Linea = _Linea & "||" & _NroDocto
        _Linea = _Linea & "|" & Replace(Format(_FechaEmision, "yyyy-MM-dd"), "/", "-")
        ' Both branches emit five pipes, so the fields after this point sit at the same positions
        ' whatever the document type.
        If _TipoDocto = 52 Then
            _Linea = _Linea & "||" & Format(_TipoDespacho, "##") & "|" & Format(_TipoGuia, "####") & "||"
        Else
            _Linea = _Linea & "|||||"
        End If

        ' No pipe is added here, so the indicator lands in the field opened by the last separator
        ' of the branch above.
        If _IndMntoBruto <> 0 Then
            _Linea = _Linea & _IndMntoBruto
        End If
        _Linea = _Linea & "|" & _FmaPago
        _Linea = _Linea & "||||||"
        _Linea = _Linea & "||"
        _Linea = _Linea & Replace(Format(_FechaVcto, "yyyy-MM-dd"), "/", "-")
        _Linea = _Linea & "|" & _RUTEmisor
        _Linea = _Linea & "|" & _RazSocEmisor
        _Linea = _Linea & "|" & _GiroEmisor
        _Linea = _Linea & "|" & _Sucursal
        _Linea = _Linea & "|" & _CodSucursal
        _Linea = _Linea & "|" & _DirecEmisor
        _Linea = _Linea & "|" & _ComunaEmisor
        _Linea = _Linea & "|" & _CiudadEmisor
        _Linea = _Linea & "|||" & _RUTReceptor
        _Linea = _Linea & "||" & _RazSocReceptor
        _Linea = _Linea & "|" & _GiroReceptor
        _Linea = _Linea & "|" & _Contacto
        _Linea = _Linea & "|" & _CorreoContacto
        _Linea = _Linea & "|" & _DirecReceptor
        _Linea = _Linea & "|" & _ComunaReceptor
        _Linea = _Linea & "|" & _CiudadReceptor
        _Linea = _Linea & "|||||" & _TPatente
        _Linea = _Linea & "|" & _TRUT
        _Linea = _Linea & "|" & _TDireccion
        _Linea = _Linea & "|" & _TComuna
        _Linea = _Linea & "|" & _TCiudad
        ' "###0" forces at least one digit, so a zero net amount is written as "0" instead of an
        ' empty field.
        _Linea = _Linea & "|" & Format(_Neto, "###0")
        If _Exento > 0 Then
            _Linea = _Linea & "|" & Format(_Exento, "###0")
        Else
            _Linea = _Linea & "|"
        End If
        If _Base > 0 Then
            _Linea = _Linea & "|" & Format(_Base, "###0")
        Else
            _Linea = _Linea & "|"
        End If
        ' Format follows the current culture, so a comma decimal separator is swapped for a dot;
        ' for example "19,00" becomes 19.00.
        _Linea = _Linea & "|" & Replace(Format(_PorIVA, "##0.00"), ",", ".")
        _Linea = _Linea & "|" & Format(_IVA, "###0")

        ' Closes the header line with CRLF; every later record starts on its own line.
        _Linea = _Linea & "||||||" & Format(_Total, "###0") & "|||" & vbCrLf
        If _OM_TipoMoneda <> "" Then
            _Linea = _Linea & "OTRMON|" & _OM_TipoMoneda & "|"
            _Linea = _Linea & Replace(Format(_OM_TipoCambio, "##0.00"), ",", ".") & "|"
            ' "###.##" drops trailing zeros and renders zero as an empty field; for example
            ' 1234.50 becomes 1234.5.
            _Linea = _Linea & Replace(Format(_OM_MontoNeto, "###.##"), ",", ".") & "|"
            _Linea = _Linea & Replace(Format(_OM_MontoExento, "###.##"), ",", ".") & "|"
			_Linea = _Linea & Replace(Format(_OM_MontoFaeCarne, "###.##"), ",", ".") & "|"
			_Linea = _Linea & Replace(Format(_OM_MontoBaseMargen, "###.##"), ",", ".") & "|"
			_Linea = _Linea & Replace(Format(_OM_MontoIVA, "###.##"), ",", ".") & "|"
            _Linea = _Linea & Replace(Format(_OM_MontoIVANORet, "###.##"), ",", ".") & "|"
            _Linea = _Linea & Replace(Format(_OM_MontoTotal, "###.##"), ",", ".") & "|" & vbCrLf
        End If
		' Writes the activity codes in insertion order but stops after index 4, so at most five
		' ACT lines appear. For example, seven codes yield only the first five.
		For i As Integer = 0 To _Acteco.Count - 1
			_Linea = _Linea & "ACT|" & _Acteco(i) & "|" & vbCrLf
			If i = 4 Then Exit For
		Next
		' Groups the taxed detail lines by tax code. For each code it sums the line totals and
		' keeps the rate of the first line seen with that code. Lines whose Impto is not above
		' zero are ignored.
		Dim _TMP As New ArrayList
		Dim _IMP As OtrosImpuestoDTE
		Dim i1 As Integer = 1
		For Each _DET As DetalleDTE In _detalle
			If _DET.Impto > 0 Then
				Dim _Actualizado As Boolean = True
				For Each _IMP In _TMP
					' A match clears the flag, so no second entry is created for the same code. A
					' later line's different rate for that code is not picked up.
					If _IMP.CodigoImpto = _DET.Cod_Impto Then
						_IMP.MontoImpto += _DET.TotalLinea
						_Actualizado = False
					End If
				Next
				If _Actualizado Then
					Dim _OCol As New OtrosImpuestoDTE
					_OCol.CodigoImpto = _DET.Cod_Impto
					_OCol.TasaImpto = _DET.Impto
					_OCol.MontoImpto = _DET.TotalLinea
					_TMP.Add(_OCol)
				End If
			End If
		Next
		For Each _IMP In _TMP
			_Linea = _Linea & "IMP|"
			_Linea = _Linea & _IMP.CodigoImpto & "|"
            _Linea = _Linea & Replace(Format(_IMP.TasaImpto, "##0.00"), ",", ".") & "|"
            ' Tax is the rounded product of summed base and rate over 100. The 0.0001 nudge makes
            ' exact halves round upward despite Math.Round's default to-even behaviour. For
            ' example, base 125 at 10 gives 12.5, which would round to 12 but rounds to 13 here.
            Dim _Mont As Decimal = Math.Round(CDbl(_IMP.MontoImpto * _IMP.TasaImpto) / 100 + 0.0001, 0)
            _Linea = _Linea & Format(_Mont, "###0") & "|" & vbCrLf
		Next _IMP
		Dim i2 As Integer = 1
		' Emits one DET line per detail in list order, numbered from 1. Each optional field writes
		' the same number of pipes whether filled or not, so later columns never shift.
		For Each _DET As DetalleDTE In _detalle
			_Linea = _Linea & "DET"
			_Linea = _Linea & "|" & i2
			' A true ExentoImpto writes 1 in the exemption field; otherwise the field is empty.
			If _DET.ExentoImpto Then
				_Linea = _Linea & "|1"
			Else
				_Linea = _Linea & "|"
			End If
			_Linea = _Linea & "|" & _DET.DescripcionCorta
			_Linea = _Linea & "|" & _DET.DescripcionLarga
			' Quantities are written with three decimals and a dot separator, for example 2.5 as
			' 2.500. A value equal to "0.0" leaves the field empty.
			If _DET.Cantidad <> "0.0" Then
				_Linea = _Linea & "||||" & Replace(Format(_DET.Cantidad, "###0.000"), ",", ".")
			Else
				_Linea = _Linea & "||||"
			End If
			If _DET.UnidadMedida <> "0" Then
				_Linea = _Linea & "|||" & _DET.UnidadMedida
			Else
				_Linea = _Linea & "|||"
			End If
			' Unit price gets two decimals with a dot separator; a value equal to "0.0" leaves the
			' field empty.
			If _DET.PrecioUnitario <> "0.0" Then
				_Linea = _Linea & "|" & Replace(Format(_DET.PrecioUnitario, "###0.00"), ",", ".")
			Else
				_Linea = _Linea & "|"
			End If
			' The other-currency price gets four decimals; for example 3.5 becomes 3.5000.
			If _DET.PrcOtrMon <> 0 Then
				_Linea = _Linea & "|" & Replace(Format(_DET.PrcOtrMon, "###0.0000"), ",", ".")
			Else
				_Linea = _Linea & "|"
			End If
			If _DET.Moneda <> "" Then
				_Linea = _Linea & "|" & _DET.Moneda
			Else
				_Linea = _Linea & "|"
			End If
			' The discount percentage uses "####.##", so zero renders as an empty field. The
			' discount amount on the next line uses "####" and behaves the same way.
			_Linea = _Linea & "||" & Replace(Format(_DET.PorcentajeDescto, "####.##"), ",", ".")
			_Linea = _Linea & "|" & Format(_DET.TotalDescto, "####")
            _Linea = _Linea & "|||"
			' The tax code is written only when the line carries a positive tax rate, matching the
			' lines grouped into IMP records above.
			If _DET.Impto > 0 Then _
				_Linea = _Linea & _DET.Cod_Impto
			_Linea = _Linea & "|" & Format(_DET.TotalLinea, "###0")
			_Linea = _Linea & "|" & vbCrLf
			' An ITEM line follows its DET line only when a product code exists. An empty
			' TipoCodigo is replaced with INTERNO.
			If _DET.CodigoProducto <> "" Then
				_Linea = _Linea & "ITEM|" & IIf(_DET.TipoCodigo = "", "INTERNO", _DET.TipoCodigo)
				_Linea = _Linea & "|" & _DET.CodigoProducto & "|" & vbCrLf
			End If
			i2 += 1
		Next
		Dim i4 As Integer = 1
		' Emits one REF line per reference, numbered from 1 in insertion order.
		For Each _Ref As Referencias In _Referencias
			_Linea = _Linea & "REF|" & i4 & "|" & _Ref.TipoReferencia
			' Both branches add two pipes before the folio, so the folio stays in the same column
			' whether or not a global indicator is present.
			If _Ref.IndGlobal <> "" Then
				_Linea = _Linea & "|" & _Ref.IndGlobal
				_Linea = _Linea & "|" & _Ref.FolioReferencia
			Else
				_Linea = _Linea & "||" & _Ref.FolioReferencia
			End If
			_Linea = _Linea & "||" & Format(_Ref.FechaReferencia, "yyyy-MM-dd")
			' "###" renders a zero reference code as an empty field.
			_Linea = _Linea & "|" & Format(_Ref.CodigoReferencia, "###")
			_Linea = _Linea & "|" & _Ref.RazonReferencia
			_Linea = _Linea & "|" & vbCrLf
			i4 += 1
		Next
        ' The DESCG line is always numbered 1 and marked D, so at most one general discount line
        ' exists per document.
        If _DesctoG > 0 Then
            _Linea = _Linea & "DESCG|1|D|" & _DesctoGlosa
            _Linea = _Linea & "|" & _TpoDescto & "|" & Replace(Format(_PorDesctoG, "##0.00"), ",", ".") & "||" & vbCrLf
        End If

        Genera_Archivo = _Linea
    End Function
	''' <summary>
	''' Produces the same record sequence as Genera_Archivo, but with a different ENC header. That
	''' header leaves net, base, rate and tax fields empty and always writes the exempt amount and
	''' total. It then appends the export fields in order, ending with the destination country code.
	''' </summary>
	Public Function Genera_Archivo_Exportacion() As String
		Dim _Linea As String = ""
		_Linea = "ENC"
		_Linea = _Linea & "|" & _TipoDocto
		_Linea = _Linea & "||" & _NroDocto
		_Linea = _Linea & "|" & Replace(Format(_FechaEmision, "yyyy-MM-dd"), "/", "-")
        If _TipoDocto = 52 Then
            _Linea = _Linea & "||" & Format(_TipoDespacho, "##") & "|" & Format(_TipoGuia, "####") & "||"
		Else
			_Linea = _Linea & "|||||"
		End If

		' As in Genera_Archivo, the indicator joins the field left open by the preceding pipe.
		If _IndMntoBruto <> 0 Then
			_Linea = _Linea & _IndMntoBruto
		End If
		' The run of empty fields comes before the payment form here, so FmaPago lands in a
		' different column than in Genera_Archivo.
		_Linea = _Linea & "||||||"
		_Linea = _Linea & "|" & _FmaPago
        _Linea = _Linea & "||"
        _Linea = _Linea & Replace(Format(_FechaVcto, "yyyy-MM-dd"), "/", "-")
		_Linea = _Linea & "|" & _RUTEmisor
		_Linea = _Linea & "|" & _RazSocEmisor
		_Linea = _Linea & "|" & _GiroEmisor
		_Linea = _Linea & "|" & _Sucursal
		_Linea = _Linea & "|" & _CodSucursal
		_Linea = _Linea & "|" & _DirecEmisor
		_Linea = _Linea & "|" & _ComunaEmisor
		_Linea = _Linea & "|" & _CiudadEmisor
		_Linea = _Linea & "|||" & _RUTReceptor
		_Linea = _Linea & "||" & _RazSocReceptor
		_Linea = _Linea & "|" & _GiroReceptor
		_Linea = _Linea & "|" & _Contacto
		_Linea = _Linea & "|" & _CorreoContacto
		_Linea = _Linea & "|" & _DirecReceptor
		_Linea = _Linea & "|" & _ComunaReceptor
		_Linea = _Linea & "|" & _CiudadReceptor
		_Linea = _Linea & "|||||" & _TPatente
		_Linea = _Linea & "|" & _TRUT
		_Linea = _Linea & "|" & _TDireccion
		_Linea = _Linea & "|" & _TComuna
		_Linea = _Linea & "|" & _TCiudad
        ' The empty field here is where Genera_Archivo writes the net amount.
        _Linea = _Linea & "|"
		' Written unconditionally with "###0", so an export document with no exempt amount shows
		' "0".
		_Linea = _Linea & "|" & Format(_Exento, "###0")
		_Linea = _Linea & "|"
		' The empty fields here take the base, rate and tax positions, which this header never
		' fills.
		_Linea = _Linea & "|"
		_Linea = _Linea & "|"
		' The total is followed by empty fields and then the export currency, which starts the
		' export block.
		_Linea = _Linea & "||||||" & Format(_Total, "###0") & "||"
		_Linea = _Linea & "|" & _EX_TpoMoneda
		' Code fields use "####", so any code left at 0 becomes an empty field rather than "0".
		_Linea = _Linea & "|" & Format(_EX_FmaPagExp, "####")
		_Linea = _Linea & "|" & Format(_EX_CodModVenta, "####")
		_Linea = _Linea & "|" & Format(_EX_CodClauVenta, "####")
		' IIf evaluates both branches before choosing, so the Format call runs even when the empty
		' string is picked; it has no side effects here.
		_Linea = _Linea & "|" & IIf(_EX_TotClauVenta > 0, Format(_EX_TotClauVenta, "###0.00"), "")
		_Linea = _Linea & "|" & Format(_EX_CodViaTransp, "####")
		_Linea = _Linea & "|" & Format(_EX_CodPtoEmbarque, "####")
		_Linea = _Linea & "|" & _EX_IdAdicPtoEmb
		_Linea = _Linea & "|" & Format(_EX_CodPtoDesemb, "####")
		_Linea = _Linea & "|" & _EX_IdAdicPtoDesemb
		_Linea = _Linea & "|" & Format(_EX_CodUnidMedTara, "####")
		_Linea = _Linea & "|" & Format(_EX_CodUnidPesoBruto, "####")
		_Linea = _Linea & "|" & IIf(_EX_PesoBruto > 0, Format(_EX_PesoBruto, "###0.00"), "")
		_Linea = _Linea & "|" & Format(_EX_CodUnidPesoNeto, "####")
		_Linea = _Linea & "|" & IIf(_EX_PesoNeto > 0, Format(_EX_PesoNeto, "###0.00"), "")
		_Linea = _Linea & "|" & Format(_EX_CodTpoBultos, "####")
		_Linea = _Linea & "|" & Format(_EX_CantBultos, "####")
		_Linea = _Linea & "|" & Format(_EX_TotBultos, "####")
		_Linea = _Linea & "|" & _EX_Marcas
		_Linea = _Linea & "|" & _EX_IdContainer
		_Linea = _Linea & "|" & _EX_Sello
		_Linea = _Linea & "|" & _EX_EmisorSello
		_Linea = _Linea & "|" & IIf(_EX_MntFlete > 0, Format(_EX_MntFlete, "###0.0000"), "")
		_Linea = _Linea & "|" & IIf(_EX_MntSeguro > 0, Format(_EX_MntSeguro, "###0.0000"), "")
		_Linea = _Linea & "|" & _EX_CodPaisRecep
		' The destination country code closes the ENC line, followed directly by CRLF with no
		' trailing pipe.
		_Linea = _Linea & "|" & _EX_CodPaisDestino & vbCrLf

		If _OM_TipoMoneda <> "" Then
			_Linea = _Linea & "OTRMON|" & _OM_TipoMoneda & "|"
			' The exchange rate gets four decimals here, versus two in Genera_Archivo; for example
			' 1.25 becomes 1.2500.
			_Linea = _Linea & Replace(Format(_OM_TipoCambio, "##0.0000"), ",", ".") & "|"
			_Linea = _Linea & Replace(Format(_OM_MontoNeto, "###.##"), ",", ".") & "|"
			_Linea = _Linea & Replace(Format(_OM_MontoExento, "###.##"), ",", ".") & "|"
			_Linea = _Linea & Replace(Format(_OM_MontoFaeCarne, "###.##"), ",", ".") & "|"
			_Linea = _Linea & Replace(Format(_OM_MontoBaseMargen, "###.##"), ",", ".") & "|"
			_Linea = _Linea & Replace(Format(_OM_MontoIVA, "###.##"), ",", ".") & "|"
			_Linea = _Linea & Replace(Format(_OM_MontoIVANORet, "###.##"), ",", ".") & "|"
			_Linea = _Linea & Replace(Format(_OM_MontoTotal, "###.##"), ",", ".") & "|" & vbCrLf
		End If
		' As in Genera_Archivo, at most the first five activity codes are written.
		For i As Integer = 0 To _Acteco.Count - 1
			_Linea = _Linea & "ACT|" & _Acteco(i) & "|" & vbCrLf
			If i = 4 Then Exit For
		Next
		' Same grouping as in Genera_Archivo: one entry per tax code, summing line totals and
		' keeping the first rate seen.
		Dim _TMP As New ArrayList
		Dim _IMP As OtrosImpuestoDTE
		Dim i1 As Integer = 1
		For Each _DET As DetalleDTE In _detalle
			If _DET.Impto > 0 Then
				Dim _Actualizado As Boolean = True
				For Each _IMP In _TMP
					If _IMP.CodigoImpto = _DET.Cod_Impto Then
						_IMP.MontoImpto += _DET.TotalLinea
						_Actualizado = False
					End If
				Next
				If _Actualizado Then
					Dim _OCol As New OtrosImpuestoDTE
					_OCol.CodigoImpto = _DET.Cod_Impto
					_OCol.TasaImpto = _DET.Impto
					_OCol.MontoImpto = _DET.TotalLinea
					_TMP.Add(_OCol)
				End If
			End If
		Next
		For Each _IMP In _TMP
			_Linea = _Linea & "IMP|"
			_Linea = _Linea & _IMP.CodigoImpto & "|"
			_Linea = _Linea & Replace(Format(_IMP.TasaImpto, "##0.00"), ",", ".") & "|"
			' Same half-up nudge as in Genera_Archivo; for example base 125 at rate 10 yields 13.
			Dim _Mont As Decimal = Math.Round(CDbl(_IMP.MontoImpto * _IMP.TasaImpto) / 100 + 0.0001, 0)
			_Linea = _Linea & Format(_Mont, "###0") & "|" & vbCrLf
		Next _IMP
		Dim i2 As Integer = 1
		' DET and ITEM lines follow exactly the same column layout as in Genera_Archivo.
		For Each _DET As DetalleDTE In _detalle
			_Linea = _Linea & "DET"
			_Linea = _Linea & "|" & i2
			If _DET.ExentoImpto Then
				_Linea = _Linea & "|1"
			Else
				_Linea = _Linea & "|"
			End If
			_Linea = _Linea & "|" & _DET.DescripcionCorta
			_Linea = _Linea & "|" & _DET.DescripcionLarga
			If _DET.Cantidad <> "0.0" Then
				_Linea = _Linea & "||||" & Replace(Format(_DET.Cantidad, "###0.000"), ",", ".")
			Else
				_Linea = _Linea & "||||"
			End If
			If _DET.UnidadMedida <> "0" Then
				_Linea = _Linea & "|||" & _DET.UnidadMedida
			Else
				_Linea = _Linea & "|||"
			End If
			If _DET.PrecioUnitario <> "0.0" Then
				_Linea = _Linea & "|" & Replace(Format(_DET.PrecioUnitario, "###0.00"), ",", ".")
			Else
				_Linea = _Linea & "|"
			End If
			If _DET.PrcOtrMon <> 0 Then
				_Linea = _Linea & "|" & Replace(Format(_DET.PrcOtrMon, "###0.0000"), ",", ".")
			Else
				_Linea = _Linea & "|"
			End If
			If _DET.Moneda <> "" Then
				_Linea = _Linea & "|" & _DET.Moneda
			Else
				_Linea = _Linea & "|"
			End If
			_Linea = _Linea & "||" & Replace(Format(_DET.PorcentajeDescto, "####.##"), ",", ".")
			_Linea = _Linea & "|" & Format(_DET.TotalDescto, "####")
            _Linea = _Linea & "|||"

            ' The tax code appears only for lines with a positive tax rate, matching the IMP
            ' grouping.
            If _DET.Impto > 0 Then _
				_Linea = _Linea & _DET.Cod_Impto
			_Linea = _Linea & "|" & Format(_DET.TotalLinea, "###0")
			_Linea = _Linea & "|" & vbCrLf
			If _DET.CodigoProducto <> "" Then
				_Linea = _Linea & "ITEM|" & IIf(_DET.TipoCodigo = "", "INTERNO", _DET.TipoCodigo)
				_Linea = _Linea & "|" & _DET.CodigoProducto & "|" & vbCrLf
			End If
			i2 += 1
		Next
		Dim i4 As Integer = 1
		' REF lines keep the same column layout and numbering from 1 as in Genera_Archivo.
		For Each _Ref As Referencias In _Referencias
			_Linea = _Linea & "REF|" & i4 & "|" & _Ref.TipoReferencia
			If _Ref.IndGlobal <> "" Then
				_Linea = _Linea & "|" & _Ref.IndGlobal
				_Linea = _Linea & "|" & _Ref.FolioReferencia
			Else
				_Linea = _Linea & "||" & _Ref.FolioReferencia
			End If
			_Linea = _Linea & "||" & Format(_Ref.FechaReferencia, "yyyy-MM-dd")
			_Linea = _Linea & "|" & Format(_Ref.CodigoReferencia, "###")
			_Linea = _Linea & "|" & _Ref.RazonReferencia
			_Linea = _Linea & "|" & vbCrLf
			i4 += 1
		Next
		' Triggered by the discount amount, but the percentage is what gets written, with two
		' decimals.
		If _DesctoG > 0 Then
			_Linea = _Linea & "DESCG|1|D|" & _DesctoGlosa
			_Linea = _Linea & "|" & _TpoDescto & "|" & Replace(Format(_PorDesctoG, "##0.00"), ",", ".") & "||" & vbCrLf
		End If

		Genera_Archivo_Exportacion = _Linea
	End Function
End Class
