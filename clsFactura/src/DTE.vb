' Holds one tax document (header, receiver, transport data, totals, detail lines, references and
' guides) in private fields behind properties, and moves it to and from a database through OleDb
' stored-procedure calls. To save, a caller fills the header, adds lines with AgregarDetalle, sets
' Afecto, Exento and TotalDocto to the amounts it expects, and calls Grabar. Grabar runs
' Validar_Datos, which rebuilds the totals from the lines through Calcular_DTE and compares them;
' it then serializes the document into _docxml and sends it to a procedure chosen by document
' type. The lookup methods fill the public DataSets and fields and report through Existe and
' msgError rather than throwing. Option Compare Text makes every string comparison with = in this
' file case-insensitive.
Option Compare Text
Imports System.Data
Imports System.Data.OleDb
Public Class DTE

    ''' <summary>
    ''' Numeric document type. It drives the checks in Validar_Datos, the total formula in
    ''' Calcular_DTE, the procedure Grabar calls and the lookup procedure in Buscar_Documento. Zero
    ''' means unset and fails validation.
    ''' </summary>
    Private _TipoDocto As Integer = 0
    ''' <summary>
    ''' Passed as a text filter to the list searches Buscar_Doctos and BuscarMasivoFactura; never
    ''' converted to a number.
    ''' </summary>
    Private _TipoDoctoString As String
    Private _NroDocto As Integer = 0
    ''' <summary>
    ''' Filled from FACT_NRO_REFERENCIA by Buscar_Documento; nothing else in this class reads it.
    ''' </summary>
    Private _NroDocFact As Integer = 0
    ''' <summary>
    ''' MinValue is the "not entered" sentinel. Validar_Datos rejects it, and the header XML leaves
    ''' out the due date while it still holds MinValue.
    ''' </summary>
    Private _FechaEmision As Date = System.DateTime.MinValue
    Private _FechaVcto As Date = System.DateTime.MinValue
    ''' <summary>
    ''' Created once here. Clear resets this same object through its own Clear instead of assigning
    ''' a new one, so a reference a caller got from RutReceptor still points to the live value.
    ''' </summary>
    Private _RutReceptor As New clsValviria.RUT
    Private _Rec_RazonSocial As String
    Private _Rec_Giro As String
    Private _Rec_Direccion As String
    Private _Rec_Comuna As String
    Private _Rec_Ciudad As String
    Private _Rec_Telefono As String
    Private _NroReferencia As String = ""
    Private _NroDoctoReferencia As Integer = 0
    ''' <summary>
    ''' Kept as text. Grabar reads it with Val, so "" counts as 0. Validar_Datos converts it with
    ''' CType to Double, so it must be numeric whenever the delivery address is empty.
    ''' </summary>
    Private _TipoDoctoReferencia As String = ""
    Private _DescDoctoReferencia As String = Nothing
    Private _FecReferencia As Date = System.DateTime.MinValue
    Private _TipoDoctoDescripcion As String = ""
    Private _Direccion_Despacho As String = ""
    Private _Direccion_Facturacion As String = ""
    Private _EstadoAnulacion As String = Nothing
    ''' <summary>
    ''' A value of 1 means the affected amount already includes IVA (a gross amount); any other
    ''' value is treated as net. Buscar_Documento sets it from the signed XML it loads.
    ''' </summary>
    Private _IndMntoBruto As Integer = 0
    Private _ID_Direccion_Facturacion As String = Nothing
    Private _ID_Direccion_Despacho As Integer
    Private _Num_Orden As String
    Private _Num_Documento As Integer
    ''' <summary>
    ''' Deserialized from the signed XML in Buscar_Documento. It starts as an empty instance and is
    ''' not reset, so it keeps the last document read.
    ''' </summary>
    Private _DTE As New xsdDTE_V10.DTEDefType

    ''' <summary>
    ''' Totals in whole currency units. Calcular_DTE and Validar_Datos compute them by adding 0.0001
    ''' before Math.Round to 0 places, so an exact .5 rounds up instead of to the even neighbour.
    ''' </summary>
    Private _SubTotal As Long = 0
    Private _SubTAfecto As Long = 0
    Private _SubTExento As Long = 0
    Private _Afecto As Long = 0
    Private _Exento As Long = 0
    ''' <summary>
    ''' Percentage when _TpoDescto is "%"; otherwise Calcular_DTE treats it as a flat amount taken
    ''' only from the affected portion.
    ''' </summary>
    Private _PorDescto As Double = 0
    Private _TpoDescto As String = "%"
    Private _DescDescto As String = ""
    Private _MtoDesctoAfecto As Long = 0
    Private _MtoDesctoExento As Long = 0
    Private _TotalDescto As Long = 0
    Private _Neto As Long = 0
    Private _PorIva As Double = 0
    Private _MontoIVA As Long = 0
    Private _TotalDocto As Long = 0
    ''' <summary>
    ''' Only loaded by Buscar_Documento; no calculation here uses it.
    ''' </summary>
    Private _SaldoDocto As Double = 0
    ''' <summary>
    ''' Stored as Double but exposed through a Long property. Validar_Datos recomputes it from the
    ''' line taxes before Calcular_DTE adds it to the total.
    ''' </summary>
    Private _OtrosImptos As Double = 0

    ''' <summary>
    ''' The foreign-currency amounts are only stored and exposed; no calculation or XML in this
    ''' class uses them.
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
    ''' Issuer data that only Clear resets. Of these fields, only _Giro is exposed, and
    ''' Validar_Datos cuts it to 40 characters.
    ''' </summary>
    Private _RazSocial As String = ""
    Private _DirEmisor As String = ""
    Private _Ciudad As String = ""
    Private _despCiudad As String = ""
    Private _Comuna As String = ""
    Private _despComuna As String = ""
    Private _Giro As String = ""
    Private _Telefono As String = ""

    ''' <summary>
    ''' DetalleDTE objects in insertion order. Validar_Datos numbers them from 1 in its messages,
    ''' and the XML builder numbers them from 1 in XML_IDLinea.
    ''' </summary>
    Private _detalle As New ArrayList
    ''' <summary>
    ''' Referencias objects added by AgregarReferencia. Clear does not empty this list and the XML
    ''' builder does not write it.
    ''' </summary>
    Private _Referencias As New ArrayList
    ''' <summary>
    ''' GuiasaFacturar objects. Each becomes a Guias element when the document is saved.
    ''' </summary>
    Private _detalleGuias As New ArrayList

    Private _RutTransportista As String = ""
    Private _NombreTransportista As String = ""
    Private _Patente As String = ""
    ''' <summary>
    ''' Validar_Datos compares this to Nothing, which for an Integer means 0, so 0 counts as "not
    ''' entered".
    ''' </summary>
    Private _TipoTransporte As Integer
    Private _FechaDesde As String = ""
    Private _FechaHasta As String = ""
    Private _Estado As String = ""
    Private _EstAnulacion As String = ""

    ''' <summary>
    ''' Default "A", restored by Clear; no other code in this class reads these two fields.
    ''' </summary>
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    ''' <summary>
    ''' Set True only by a lookup that returned rows; read it right after the lookup it refers to.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Validar_Datos builds this as one message per line separated by vbCrLf. The lookup methods
    ''' store a single exception message here.
    ''' </summary>
    Private _Error As String = Nothing

    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Shared by every database method. Each overwrites it with a new connection, and the catch
    ''' blocks close it if it is set.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Lookup results are exposed as public DataSets: each search method clears its own set and
    ''' fills it from its procedure.
    ''' </summary>
    Public dsFacturador As New DataSet
    Public dsNroDocto As New DataSet
    Public dsNotaCredito As New DataSet
    Public dsVerFactura As New DataSet
    Public dsVerGuia As New DataSet
    Public dsDoctos As New DataSet
    ''' <summary>
    ''' Reused by Grabar and Anula_Activa. Each reloads it with a fresh ENVIOSQL root first, so
    ''' elements from an earlier call never carry over. Agregar_Atributo creates attributes from
    ''' this same document.
    ''' </summary>
    Private _docxml As New Xml.XmlDocument
    ''' <summary>
    ''' Supplies CodigoSucursal for the header XML and is cleared together with this object.
    ''' </summary>
    Private _clsGeneraDTETXT As New GeneraDTETXT

    ''' <summary>
    ''' Line table that Buscar_Documento appends to without clearing it first, so rows from
    ''' successive lookups pile up in it.
    ''' </summary>
    Private _dtDatos As New DataTable
    ''' <summary>
    ''' Receives the references from the signed XML whose document type code is not numeric.
    ''' </summary>
    Private _dtDatRef As New DataTable
    ''' <summary>
    ''' Same columns as _dtDatRef. No method in this class fills it; callers reach it through
    ''' TablaDocRef.
    ''' </summary>
    Private _dtDocRef As New DataTable
    ''' <summary>
    ''' Customer identity loaded by Buscar_Documento. It is separate from _RutReceptor, which is the
    ''' value validated and written when saving.
    ''' </summary>
    Private _RUTCliente As New clsValviria.RUT
    Private _NroOc As String = Nothing
    Private _NroPedido As Integer
    Private _NombreCliente As String
    Private _EstadoFacturacion As String
    Private _EstadoGuia As String
    Private _Tipo_NC As String
    Private _Elect As String
    Private _Referencia As String
    ''' <summary>
    ''' The setter swaps the whole table. A replacement needs the column names the constructor
    ''' defines, or Buscar_Documento's row assignments throw.
    ''' </summary>
    Public Property TablaDetalle() As DataTable
        Get
            TablaDetalle = _dtDatos
        End Get
        Set(ByVal Value As DataTable)
            _dtDatos = Value
        End Set
    End Property

    Public Property ArregloDetalle() As Collections.ArrayList
        Get
            ArregloDetalle = _detalle
        End Get
        Set(ByVal Value As Collections.ArrayList)
            _detalle = Value
        End Set
    End Property
    Public Property ArregloReferencias() As Collections.ArrayList
        Get
            ArregloReferencias = _Referencias
        End Get
        Set(ByVal Value As Collections.ArrayList)
            _Referencias = Value
        End Set
    End Property

    Public Property TablaDocRef() As DataTable
        Get
            TablaDocRef = _dtDocRef
        End Get
        Set(ByVal Value As DataTable)
            _dtDocRef = Value
        End Set
    End Property
    Public Property TablaDatRef() As DataTable
        Get
            TablaDatRef = _dtDatRef
        End Get
        Set(ByVal Value As DataTable)
            _dtDatRef = Value
        End Set
    End Property

    ''' <summary>
    ''' Defines the schemas of the three tables. Most columns are String; Total and CodOtroImpto are
    ''' Integer and TasaOtroImpto is Decimal, so database values are converted when assigned to
    ''' those columns.
    ''' </summary>
    Public Sub New()
        With _dtDatos
            .Columns.Add("Codigo", GetType(String))
            .Columns.Add("Descripcion", GetType(String))
            .Columns.Add("Observacion", GetType(String))
            .Columns.Add("Cantidad", GetType(String))
            .Columns.Add("UnidMedida", GetType(String))
            .Columns.Add("CodUnidMedida", GetType(String))
            .Columns.Add("PUnitario", GetType(String))
            .Columns.Add("DescuentoLinea", GetType(String))
            .Columns.Add("Total", GetType(Integer))
            .Columns.Add("Exento", GetType(String))
            .Columns.Add("UnMeDocto", GetType(String))
            .Columns.Add("IdUnMeDocto", GetType(String))
            .Columns.Add("CodOtroImpto", GetType(Integer))
            .Columns.Add("TasaOtroImpto", GetType(Decimal))
        End With
        ' _dtDocRef and _dtDatRef share one schema, so rows can be laid out the same way in both.
        With _dtDocRef
            .Columns.Add("Linea", GetType(Integer))
            .Columns.Add("Codigo", GetType(String))
            .Columns.Add("Descripcion", GetType(String))
            .Columns.Add("Indicador", GetType(String))
            .Columns.Add("Folio", GetType(String))
            .Columns.Add("Fecha", GetType(String))
            .Columns.Add("Razon", GetType(String))
        End With
        With _dtDatRef
            .Columns.Add("Linea", GetType(Integer))
            .Columns.Add("Codigo", GetType(String))
            .Columns.Add("Descripcion", GetType(String))
            .Columns.Add("Indicador", GetType(String))
            .Columns.Add("Folio", GetType(String))
            .Columns.Add("Fecha", GetType(String))
            .Columns.Add("Razon", GetType(String))
        End With

    End Sub
    Public Property Referencia() As String
        Get
            Return _Referencia
        End Get
        Set(value As String)
            _Referencia = value
        End Set
    End Property
    Public Property Elect() As String
        Get
            Return _Elect
        End Get
        Set(value As String)
            _Elect = value
        End Set
    End Property
    Public Property DescDescto() As String
        Get
            Return _DescDescto
        End Get
        Set(value As String)
            _DescDescto = value
        End Set
    End Property
    Public Property EstadoFacturacion() As String
        Get
            Return _EstadoFacturacion
        End Get
        Set(value As String)
            _EstadoFacturacion = value
        End Set
    End Property
    Public Property EstadoGuia() As String
        Get
            Return _EstadoGuia
        End Get
        Set(value As String)
            _EstadoGuia = value
        End Set
    End Property
    Public Property Tipo_NC() As String
        Get
            Return _Tipo_NC
        End Get
        Set(value As String)
            _Tipo_NC = value
        End Set
    End Property
    Public Property ID_Direccion_Despacho() As Integer
        Get
            Return _ID_Direccion_Despacho
        End Get
        Set(value As Integer)
            _ID_Direccion_Despacho = value
        End Set
    End Property
    Public Property Num_Documento() As Integer
        Get
            Return _Num_Documento
        End Get
        Set(value As Integer)
            _Num_Documento = value
        End Set
    End Property
    Public Property NroPedido() As Integer
        Get
            Return _NroPedido
        End Get
        Set(value As Integer)
            _NroPedido = value
        End Set
    End Property
    Public Property NroDocFact() As Integer
        Get
            Return _NroDocFact
        End Get
        Set(value As Integer)
            _NroDocFact = value
        End Set
    End Property
    Public Property NombreCliente() As String
        Get
            Return _NombreCliente
        End Get
        Set(value As String)
            _NombreCliente = value
        End Set
    End Property
    Public Property RUTCliente() As clsValviria.RUT
        Get
            Return _RUTCliente
        End Get
        Set(value As clsValviria.RUT)
            _RUTCliente = value
        End Set
    End Property
    Public Property NroOc() As String
        Get
            Return _NroOc
        End Get
        Set(value As String)
            _NroOc = value
        End Set
    End Property
    Public Property Estado() As String
        Get
            Return _Estado
        End Get
        Set(value As String)
            _Estado = value
        End Set
    End Property
    Public Property FechaHasta() As String
        Get
            Return _FechaHasta
        End Get
        Set(value As String)
            _FechaHasta = value
        End Set
    End Property
    Public Property FechaDesde() As String
        Get
            Return _FechaDesde
        End Get
        Set(value As String)
            _FechaDesde = value
        End Set
    End Property

    Public Property GeneraDTETXT() As GeneraDTETXT
        Get
            Return _clsGeneraDTETXT
        End Get
        Set(ByVal Value As GeneraDTETXT)
            _clsGeneraDTETXT = Value
        End Set
    End Property
    Public Property strConexion() As String
        Get
            strConexion = _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    ''' <summary>
    ''' Reflects only the latest lookup. Buscar_Documento leaves the previous value in place if it
    ''' throws before the row check.
    ''' </summary>
    Public ReadOnly Property Existe() As Boolean
        Get
            Existe = _Existe
        End Get
    End Property
    ''' <summary>
    ''' Either the multi-line validation report or the message of the last caught exception.
    ''' </summary>
    Public ReadOnly Property msgError() As String
        Get
            msgError = _Error
        End Get
    End Property
    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property
    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property

    Public Property IndMntoBruto() As Integer
        Get
            Return _IndMntoBruto
        End Get
        Set(ByVal Value As Integer)
            _IndMntoBruto = Value
        End Set
    End Property
    Public Property TipoDocto() As Integer
        Get
            TipoDocto = _TipoDocto
        End Get
        Set(ByVal Value As Integer)
            _TipoDocto = Value
        End Set
    End Property
    Public Property TipoDoctoString() As String
        Get
            Return _TipoDoctoString
        End Get
        Set(ByVal Value As String)
            _TipoDoctoString = Value
        End Set
    End Property
    Public Property DescDoctoReferencia() As String
        Get
            Return _DescDoctoReferencia
        End Get
        Set(ByVal Value As String)
            _DescDoctoReferencia = Value
        End Set
    End Property

    Public Property NroDocto() As Integer
        Get
            NroDocto = _NroDocto
        End Get
        Set(ByVal Value As Integer)
            _NroDocto = Value
        End Set
    End Property
    Public Property FechaEmision() As Date
        Get
            FechaEmision = _FechaEmision
        End Get
        Set(ByVal Value As Date)
            _FechaEmision = Value
        End Set
    End Property
    Public Property FechaVcto() As Date
        Get
            FechaVcto = _FechaVcto
        End Get
        Set(ByVal Value As Date)
            _FechaVcto = Value
        End Set
    End Property
    Public Property RutReceptor() As clsValviria.RUT
        Get
            Return _RutReceptor
        End Get
        Set(ByVal Value As clsValviria.RUT)
            _RutReceptor = Value
        End Set
    End Property
    Public Property Receptor_RazonSocial() As String
        Get
            Return _Rec_RazonSocial
        End Get
        Set(value As String)
            _Rec_RazonSocial = value
        End Set
    End Property
    Public Property Receptor_Giro() As String
        Get
            Return _Rec_Giro
        End Get
        Set(value As String)
            _Rec_Giro = value
        End Set
    End Property
    Public Property Receptor_Direccion() As String
        Get
            Return _Rec_Direccion
        End Get
        Set(value As String)
            _Rec_Direccion = value
        End Set
    End Property
    Public Property Receptor_Comuna() As String
        Get
            Return _Rec_Comuna
        End Get
        Set(value As String)
            _Rec_Comuna = value
        End Set
    End Property
    Public Property Receptor_Ciudad() As String
        Get
            Return _Rec_Ciudad
        End Get
        Set(value As String)
            _Rec_Ciudad = value
        End Set
    End Property
    Public Property Receptor_Telefono() As String
        Get
            Return _Rec_Telefono
        End Get
        Set(value As String)
            _Rec_Telefono = value
        End Set
    End Property

    Public Property NroReferencia() As String
        Get
            Return _NroReferencia
        End Get
        Set(ByVal Value As String)
            _NroReferencia = Value
        End Set
    End Property
    Public Property NroDoctoReferencia() As Integer
        Get
            Return _NroDoctoReferencia
        End Get
        Set(ByVal Value As Integer)
            _NroDoctoReferencia = Value
        End Set
    End Property
    Public Property Desp_Ciudad() As String
        Get
            Return _despCiudad
        End Get
        Set(ByVal Value As String)
            _despCiudad = Value
        End Set
    End Property

    Public Property Desp_Comuna() As String
        Get
            Return _despComuna
        End Get
        Set(ByVal Value As String)
            _despComuna = Value
        End Set
    End Property

    Public Property TipoDoctoDescripcion() As String
        Get
            Return _TipoDoctoDescripcion
        End Get
        Set(ByVal Value As String)
            _TipoDoctoDescripcion = Value
        End Set
    End Property

    Public Property TipoDoctoReferencia() As String
        Get
            Return _TipoDoctoReferencia
        End Get
        Set(ByVal Value As String)
            _TipoDoctoReferencia = Value
        End Set
    End Property
    Public Property FecReferencia() As Date
        Get
            Return _FecReferencia
        End Get
        Set(ByVal Value As Date)
            _FecReferencia = Value
        End Set
    End Property

    ''' <summary>
    ''' Produced by Calcular_DTE or loaded by Buscar_Documento; callers cannot set it.
    ''' </summary>
    Public ReadOnly Property SubTotal() As Long
        Get
            SubTotal = _SubTotal

        End Get
    End Property

    Public Property Afecto() As Long
        Get
            Return _Afecto
        End Get
        Set(ByVal Value As Long)
            _Afecto = Value
        End Set
    End Property

    Public Property Exento() As Long
        Get
            Return _Exento
        End Get
        Set(ByVal Value As Long)
            _Exento = Value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the Double field as Long, so reading it applies VB's banker's rounding to whole
    ''' units.
    ''' </summary>
    Public Property OtrosImptos() As Long
        Get
            Return _OtrosImptos
        End Get
        Set(ByVal Value As Long)
            _OtrosImptos = Value
        End Set
    End Property

    Public Property SubTotalAfecto() As Long
        Get
            Return _SubTAfecto
        End Get
        Set(ByVal Value As Long)
            _SubTAfecto = Value
        End Set
    End Property
    Public Property SubTotalExento() As Long
        Get
            Return _SubTExento
        End Get
        Set(ByVal Value As Long)
            _SubTExento = Value
        End Set
    End Property
    Public Property TipoDescto() As String
        Get
            Return _TpoDescto
        End Get
        Set(ByVal Value As String)
            _TpoDescto = Value
        End Set
    End Property

    Public Property PorDescto() As Double
        Get
            Return _PorDescto
        End Get
        Set(ByVal Value As Double)
            _PorDescto = Value
        End Set
    End Property

    Public ReadOnly Property MtoDesctoAfecto() As Long
        Get
            MtoDesctoAfecto = _MtoDesctoAfecto

        End Get
    End Property

    Public ReadOnly Property MtoDesctoExento() As Long
        Get
            MtoDesctoExento = _MtoDesctoExento

        End Get
    End Property
    Public ReadOnly Property TotalDescto() As Long
        Get
            TotalDescto = _TotalDescto

        End Get
    End Property
    Public ReadOnly Property Neto() As Long
        Get
            Neto = _Neto

        End Get
    End Property
    Public ReadOnly Property MontoIva() As Long
        Get
            MontoIva = _MontoIVA

        End Get
    End Property
    Public Property PorIva() As Double
        Get
            Return _PorIva
        End Get
        Set(ByVal Value As Double)
            _PorIva = Value
        End Set
    End Property
    ''' <summary>
    ''' Before Grabar, the caller sets this to the expected total. Validar_Datos recalculates it and
    ''' reports a mismatch if the two differ.
    ''' </summary>
    Public Property TotalDocto() As Long
        Get
            TotalDocto = _TotalDocto
        End Get
        Set(ByVal Value As Long)
            _TotalDocto = Value
        End Set
    End Property
    Public Property SaldoDocto() As Double
        Get
            Return _SaldoDocto
        End Get
        Set(ByVal Value As Double)
            _SaldoDocto = Value
        End Set
    End Property
    Public Property OM_TipoMoneda() As String
        Get
            Return _OM_TipoMoneda

        End Get
        Set(ByVal Value As String)
            _OM_TipoMoneda = Value

        End Set
    End Property
    Public Property OM_TipoCambio() As Double
        Get
            Return _OM_TipoCambio

        End Get
        Set(ByVal Value As Double)
            _OM_TipoCambio = Value

        End Set
    End Property
    Public Property OM_MontoExento() As Double
        Get
            Return _OM_MontoExento

        End Get
        Set(ByVal Value As Double)
            _OM_MontoExento = Value

        End Set
    End Property
    Public Property OM_MontoNeto() As Double
        Get
            Return _OM_MontoNeto

        End Get
        Set(ByVal Value As Double)
            _OM_MontoNeto = Value

        End Set
    End Property
    Public Property OM_MontoFaeCarne() As Double
        Get
            Return _OM_MontoFaeCarne

        End Get
        Set(ByVal Value As Double)
            _OM_MontoFaeCarne = Value

        End Set
    End Property
    Public Property OM_MontoBaseMargen() As Double
        Get
            Return _OM_MontoBaseMargen

        End Get
        Set(ByVal Value As Double)
            _OM_MontoBaseMargen = Value

        End Set
    End Property
    Public Property OM_MontoIVA() As Double
        Get
            Return _OM_MontoIVA

        End Get
        Set(ByVal Value As Double)
            _OM_MontoIVA = Value

        End Set
    End Property
    Public Property OM_MontoIVANORet() As Double
        Get
            Return _OM_MontoIVANORet

        End Get
        Set(ByVal Value As Double)
            _OM_MontoIVANORet = Value

        End Set
    End Property
    Public Property OM_MontoTotal() As Double
        Get
            Return _OM_MontoTotal

        End Get
        Set(ByVal Value As Double)
            _OM_MontoTotal = Value

        End Set
    End Property


    Public Property Direccion_Despacho() As String
        Get
            Return _Direccion_Despacho
        End Get
        Set(ByVal Value As String)
            _Direccion_Despacho = Value
        End Set
    End Property
    Public Property Direccion_Facturacion() As String
        Get
            Return _Direccion_Facturacion
        End Get
        Set(ByVal Value As String)
            _Direccion_Facturacion = Value
        End Set
    End Property
    Public Property ID_Direccion_Facturacion() As String
        Get
            Return _ID_Direccion_Facturacion
        End Get
        Set(ByVal Value As String)
            _ID_Direccion_Facturacion = Value
        End Set
    End Property
    Public Property EstadoAnulacion() As String
        Get
            Return _EstadoAnulacion
        End Get
        Set(ByVal Value As String)
            _EstadoAnulacion = Value
        End Set
    End Property
    Public Property Giro() As String
        Get
            GIRO = _Giro
        End Get
        Set(ByVal Value As String)
            _Giro = Value
        End Set
    End Property
    Public Property Num_Orden() As String
        Get
            Return _Num_Orden
        End Get
        Set(value As String)
            _Num_Orden = value
        End Set
    End Property
    ''' <summary>
    ''' Default indexed property, so obj(i) returns line i counting from 0. An out-of-range index or
    ''' a non-DetalleDTE element is rethrown as a plain Exception that keeps only the message.
    ''' </summary>
    Default Public ReadOnly Property LineaDetalle(ByVal i As Integer) As DetalleDTE
        Get
            Try
                If i > _detalle.Count - 1 Or i < 0 Then
                    Throw New Exception("El indice esta fuera de rango.")
                End If
                LineaDetalle = CType(_detalle(i), DetalleDTE)
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Same bounds rule as LineaDetalle, applied to the guide list.
    ''' </summary>
    Public ReadOnly Property LineaDetalleGuia(ByVal i As Integer) As GuiasaFacturar
        Get
            Try
                If i > _detalleGuias.Count - 1 Or i < 0 Then
                    Throw New Exception("El indice esta fuera de rango.")
                End If
                LineaDetalleGuia = CType(_detalleGuias(i), GuiasaFacturar)
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try
        End Get
    End Property

    Public ReadOnly Property DetalleCount() As Integer
        Get
            DetalleCount = _detalle.Count
        End Get
    End Property
    Public ReadOnly Property GuiasCount() As Integer
        Get
            GuiasCount = _detalleGuias.Count
        End Get
    End Property
    Public Property RutTransportista() As String
        Get
            Return _RutTransportista
        End Get
        Set(ByVal Value As String)
            _RutTransportista = Value
        End Set
    End Property
    Public Property NombreTransportista() As String
        Get
            Return _NombreTransportista
        End Get
        Set(ByVal Value As String)
            _NombreTransportista = Value
        End Set
    End Property
    Public Property Patente() As String
        Get
            Patente = _Patente
        End Get
        Set(ByVal Value As String)
            _Patente = Value
        End Set
    End Property

    Public Property TipoTransporte() As Integer
        Get
            TipoTransporte = _TipoTransporte
        End Get
        Set(ByVal Value As Integer)
            _TipoTransporte = Value
        End Set
    End Property
    ' Monto Iva se calcula de forma interna .
    Public Sub AgregarDetalle(ByVal CodigoProducto As String, ByVal DescripcionCorta As String, ByVal DescripcionLarga As String, ByVal Cantidad As Double, ByVal UnidadMedida As String, ByVal IdUnidadMedida As String, ByVal PrecioUnitario As Double, ByVal PorcentajeDescto As Double, ByVal TotalDescto As Long, _
                ByVal TotalLinea As Double, Optional ByVal LineaExenta As Boolean = False, Optional ByVal NroDoctoGuia As String = Nothing, Optional ByVal TipoDoctoGuia As String = Nothing, Optional ByVal PrcOtrMon As Double = 0, Optional ByVal Moneda As String = "", Optional ByVal CodImpuesto As String = "", Optional ByVal Impuesto As Double = 0, Optional ByVal MontoImpuesto As Long = 0)
        ' Builds a DetalleDTE from the arguments and appends it; nothing is validated until
        ' Validar_Datos runs.
        Dim Detalle As New DetalleDTE
        ' The short description is taken from the raw long text before line feeds are replaced.
        ' Example: a 120-character long text with no short text gives its first 80 characters.
        If DescripcionCorta = "" Then
            DescripcionCorta = Mid(DescripcionLarga, 1, 80)
        End If
        ' Line feeds become "^" so the text fits one XML attribute, and the result is cut to 1000
        ' characters; Mid counts from 1.
        Detalle.DescripcionLarga = Mid(Replace(DescripcionLarga, vbLf, "^"), 1, 1000)
        Detalle.DescripcionCorta = DescripcionCorta
        Detalle.Cantidad = Cantidad
        Detalle.PrecioUnitario = PrecioUnitario
        Detalle.PorcentajeDescto = PorcentajeDescto
        Detalle.TotalDescto = TotalDescto
        ' Stored as given. Validar_Datos later requires it to equal round(quantity × price) minus
        ' the rounded percentage discount.
        Detalle.TotalLinea = TotalLinea
        Detalle.ExentoImpto = LineaExenta
        ' The HTML entity "&nbsp;" is stored as an empty code; any other code is trimmed on both
        ' sides.
        Detalle.CodigoProducto = IIf(CodigoProducto = "&nbsp;", "", RTrim(LTrim(CodigoProducto)))
        Detalle.UnidadMedida = UnidadMedida
        Detalle.IdUnidadMedida = IdUnidadMedida
        Detalle.NroDocto = NroDoctoGuia
        Detalle.TipoDocto = TipoDoctoGuia
        Detalle.PrcOtrMon = PrcOtrMon
        Detalle.Moneda = Moneda
        ' A code whose Val is above 0 groups this line under that tax in Validar_Datos, with
        ' Impuesto as its rate. MontoImpuesto is stored but not used there.
        Detalle.Cod_Impto = CodImpuesto
        Detalle.Impto = Impuesto
        Detalle.Monto_Impto = MontoImpuesto
        _detalle.Add(Detalle)
    End Sub


    ''' <summary>
    ''' Builds a Referencias entry and appends it to _Referencias, which nothing else in this class
    ''' reads.
    ''' </summary>
    Public Sub AgregarReferencia(ByVal CodigoReferencia As String, ByVal FechaReferencia As String, ByVal FolioReferencia As String, ByVal RazonReferencia As String, ByVal TipoReferencia As String, ByVal IndGlobal As String)
        Dim Referencia As New Referencias
        ' CType throws InvalidCastException if the code is not numeric or the date text is not a
        ' date. That happens before anything is added to the list.
        Referencia.CodigoReferencia = CType(CodigoReferencia, Integer)
        Referencia.FechaReferencia = CType(FechaReferencia, Date)
        Referencia.FolioReferencia = FolioReferencia
        Referencia.RazonReferencia = RazonReferencia
        Referencia.TipoReferencia = TipoReferencia
        Referencia.IndGlobal = IndGlobal
        _Referencias.Add(Referencia)
    End Sub
    ''' <summary>
    ''' Registers a guide number to be sent as a Guias element when the document is saved.
    ''' </summary>
    Public Sub AgregarGuia(ByVal TipoGuia As Integer, ByVal NroGuia As Integer, ByVal MontoGuia As Double)
        Dim detalle As New GuiasaFacturar
        detalle.TipoDocumento = TipoGuia
        detalle.NroDocumento = NroGuia
        detalle.TotalDocumento = MontoGuia
        _detalleGuias.Add(detalle)
    End Sub
    ''' <summary>
    ''' Resets the header, most totals, issuer and transport data, lines, guides and flags. _Afecto,
    ''' _OtrosImptos, _TpoDescto, _IndMntoBruto, the receiver text fields, _Referencias and the
    ''' DataTables keep their values.
    ''' </summary>
    Public Sub Clear()
        _clsGeneraDTETXT.Clear()

        _TipoDocto = 0
        _NroDocto = 0

        _FechaEmision = System.DateTime.MinValue
        _FechaVcto = System.DateTime.MinValue
        _RutReceptor.Clear()
        _NroReferencia = ""
        _FecReferencia = System.DateTime.MinValue
        _SubTotal = 0
        _Exento = 0
        _PorDescto = 0
        _MtoDesctoAfecto = 0
        _MtoDesctoExento = 0
        _TotalDescto = 0
        _Neto = 0
        _PorIva = 0
        _TotalDocto = 0

        _RazSocial = ""
        _DirEmisor = ""
        _Ciudad = ""
        _Comuna = ""
        _Giro = ""
        _Telefono = ""

        _RutTransportista = ""
        _NombreTransportista = ""
        _Patente = ""

        _detalle.Clear()
        _detalleGuias.Clear()
        _BOrden = "A"
        _BForma = "A"

        _Existe = False
        _Error = Nothing
        ' Only dsFacturador is emptied; the other DataSets keep their last results.
        dsFacturador.Clear()

    End Sub

    ''' <summary>
    ''' Works from the current fields, so _Afecto, _Exento, _PorDescto, _PorIva, _TpoDescto,
    ''' _OtrosImptos and _IndMntoBruto must be set first. Validar_Datos calls it after rebuilding
    ''' those amounts from the lines.
    ''' </summary>
    Public Sub Calcular_DTE()
        If _IndMntoBruto = 1 Then
            _TotalDocto = _Afecto
            _Afecto = _TotalDocto
            If _TpoDescto = "%" Then
                ' Example with Afecto 1250 and PorDescto 1: 12.5 + 0.0001 rounds to 13. Without
                ' the offset, Math.Round's default banker's rounding would give 12.
                _MtoDesctoAfecto = Math.Round((_Afecto * _PorDescto) / 100 + 0.0001, 0)
                _MtoDesctoExento = Math.Round((_Exento * _PorDescto) / 100 + 0.0001, 0)
            Else
                ' Flat discount: the whole amount is taken from the affected portion, the exempt
                ' portion gets none, and the Double is rounded into the Long.
                _MtoDesctoAfecto = _PorDescto
                _MtoDesctoExento = 0
            End If
            _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
            _SubTotal = _Afecto + _Exento
            ' _Afecto is reduced in place, so calling this again in gross mode subtracts the
            ' discount a second time.
            _Afecto -= _MtoDesctoAfecto
            ' Removes IVA from the gross amount. Example: Afecto 11900 with PorIva 19 gives Neto
            ' round(11900 / 1.19 + 0.0001) = 10000.
            _Neto = Math.Round(_Afecto / (1 + (_PorIva / 100)) + 0.0001, 0)
            ' IVA is the remainder, so Neto plus IVA equals the discounted gross exactly: 11900 −
            ' 10000 = 1900.
            _MontoIVA = _Afecto - _Neto

        Else
            If _TpoDescto = "%" Then
                _MtoDesctoAfecto = Math.Round((_Afecto * _PorDescto) / 100 + 0.0001, 0)
                _MtoDesctoExento = Math.Round((_Exento * _PorDescto) / 100 + 0.0001, 0)
            Else
                _MtoDesctoAfecto = _PorDescto
                _MtoDesctoExento = 0
            End If
            _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
            _SubTotal = _Afecto + _Exento
            ' Equivalent to Afecto minus its discount. Example: Afecto 10000, Exento 2000, 10 %
            ' gives discounts of 1000 and 200, Neto 9000 and IVA round(9000 × 19 / 100) = 1710.
            _Neto = _SubTotal - _MtoDesctoAfecto - _Exento
            _MontoIVA = Math.Round((_Neto * _PorIva) / 100 + 0.0001, 0)
        End If

        ' Type 46 totals leave out IVA and other taxes. Otherwise, in the example above with no
        ' other taxes, 9000 + 2000 − 200 + 1710 = 12510.
        If _TipoDocto = 46 Then
            _TotalDocto = _Neto + _Exento - _MtoDesctoExento
        Else
            _TotalDocto = (_Neto + _Exento - _MtoDesctoExento + _MontoIVA + _OtrosImptos)
        End If
    End Sub
    ''' <summary>
    ''' Copies the arguments into the fields first, so the properties show them afterwards. It reads
    ''' the discount type from the TipoDescto argument and never stores it in _TpoDescto. Unlike the
    ''' parameterless version, it keeps _Afecto intact and has no special total for type 46.
    ''' </summary>
    Public Sub Calcular_DTE(ByVal MontoAfecto As Long, ByVal MontoExento As Long, ByVal PorcentajeDescto As Double, _
                ByVal PorcentajeIVA As Double, Optional ByVal MntoBruto As Boolean = False, Optional ByVal TipoDescto As String = "%", Optional ByVal OtrosImptos As Long = 0)


        _SubTotal = MontoAfecto + MontoExento

        If MntoBruto Then
            _Afecto = MontoAfecto
            _Exento = MontoExento
            _PorDescto = PorcentajeDescto
            _PorIva = PorcentajeIVA
            _OtrosImptos = OtrosImptos
            If TipoDescto = "%" Then
                _MtoDesctoAfecto = Math.Round((_Afecto * _PorDescto) / 100 + 0.0001, 0)
                _MtoDesctoExento = Math.Round((_Exento * _PorDescto) / 100 + 0.0001, 0)
            Else
                _MtoDesctoAfecto = PorcentajeDescto
                _MtoDesctoExento = 0
            End If
            _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
            ' In gross mode, other taxes are removed together with the discount before IVA is
            ' taken out. Example: Afecto 12000, no discount, IVA 19, OtrosImptos 100 gives
            ' round(11900 / 1.19) = 10000.
            _Neto = Math.Round(((_Afecto - _MtoDesctoAfecto - OtrosImptos) / (1 + (PorcentajeIVA / 100))) + 0.0001, 0)
            ' IVA is whatever remains of the gross amount. In the example: 12000 − 0 − 10000 − 0 −
            ' 100 = 1900, so the total below returns to 12000.
            _MontoIVA = _SubTotal - _MtoDesctoAfecto - Neto - (_Exento - _MtoDesctoExento) - OtrosImptos
            _TotalDocto = _Neto + _Exento - _MtoDesctoExento + _MontoIVA + OtrosImptos
        Else
            _Afecto = MontoAfecto
            _Exento = MontoExento
            _PorDescto = PorcentajeDescto
            _PorIva = PorcentajeIVA
            _OtrosImptos = OtrosImptos
            If TipoDescto = "%" Then
                _MtoDesctoAfecto = Math.Round((_Afecto * _PorDescto) / 100 + 0.0001, 0)
                _MtoDesctoExento = Math.Round((_Exento * _PorDescto) / 100 + 0.0001, 0)
            Else
                _MtoDesctoAfecto = PorcentajeDescto
                _MtoDesctoExento = 0
            End If
            _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
            _Neto = _SubTotal - _MtoDesctoAfecto - MontoExento
            _MontoIVA = Math.Round((_Neto * _PorIva) / 100 + 0.0001, 0)
            _TotalDocto = _Neto + _Exento - _MtoDesctoExento + _MontoIVA + OtrosImptos
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when validation fails, leaving the reasons in msgError. Database or command
    ''' errors are rethrown as one Exception whose text starts with an HTML &lt;BR&gt; marker.
    ''' </summary>
    Public Sub Grabar(Optional ByVal usuario As String = "")
        Dim SQL As String = ""

        If Validar_Datos() Then
            Try

                Dim dt As New DataSet
                Dim cnn As New Conection.Conexion

                cnn.Str_Conexion = _strConexion
                _Conn = cnn.AbrirConexion()

                SQL = ""
                ' A new ENVIOSQL envelope replaces whatever _docxml held; the builder then appends
                ' the header, lines and guides under it.
                SQL = "<?xml version='1.0'?>"
                SQL += "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(SQL)
                Armar_XML_GrabacionFacturador()
                Dim Cmd As String = ""
                ' Procedure choice: 50 or 52 use the base procedure, 60 or 61 the _NC one, and 55
                ' or 56 the _ND one. Any other type uses _GD when its reference type is 50 or 52,
                ' and the base procedure otherwise.
                If _TipoDocto = 50 Or _TipoDocto = 52 Then
                    ' The XML is sent as one quoted string literal; doubling each apostrophe keeps
                    ' quotes inside attribute values from ending the literal.
                    Cmd = "Fact_Actualiza_Facturador '" & Replace(_docxml.InnerXml, "'", "''") & "'"
                ElseIf _TipoDocto = 60 Or _TipoDocto = 61 Then
                    Cmd = "Fact_Actualiza_Facturador_NC '" & Replace(_docxml.InnerXml, "'", "''") & "'"
                ElseIf _TipoDocto = 55 Or _TipoDocto = 56 Then
                    Cmd = "Fact_Actualiza_Facturador_ND '" & Replace(_docxml.InnerXml, "'", "''") & "'"
                Else
                    If Val(_TipoDoctoReferencia) = 50 Or Val(_TipoDoctoReferencia) = 52 Then

                        Cmd = "Fact_Actualiza_Facturador_GD '" & Replace(_docxml.InnerXml, "'", "''") & "'"
                    Else
                        Cmd = "Fact_Actualiza_Facturador '" & Replace(_docxml.InnerXml, "'", "''") & "'"
                    End If

                End If
                Dim FacturadorCMD As New OleDb.OleDbDataAdapter(Cmd, _Conn)
                dsFacturador.Clear()
                FacturadorCMD.Fill(dt)
                ' The procedure's first row supplies the saved folio in Nro_Docto. With no rows,
                ' Nothing assigned to the Integer field gives 0.
                If dt.Tables(0).Rows.Count > 0 Then
                    _NroDocto = dt.Tables(0).Rows(0)("Nro_Docto")
                Else
                    _NroDocto = Nothing
                End If
                cnn.CerrarConexion(_Conn)
                FacturadorCMD.Dispose()
                dt.Dispose()
            Catch ex As Exception
                If Not IsNothing(_Conn) Then _Conn.Close()
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message & vbCrLf & SQL)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when no message was collected. It also truncates _Giro and overwrites
    ''' _Afecto, _Exento, _OtrosImptos and every total with values rebuilt from the lines, so the
    ''' properties afterwards show the recomputed amounts.
    ''' </summary>
    Public Function Validar_Datos() As Boolean
        Dim Item As Integer
        Dim Detalle As DetalleDTE
        Dim OtroImpuesto As OtrosImpuestoDTE
        Dim OtrosImpuestosAux As OtrosImpuestoDTE
        Dim IndexImpto As Integer

        _Error = ""
        If _TipoDocto = 0 Then
            _Error &= "- Debe especificar el tipo de documento." & vbCrLf
        End If

        If Not (_TipoDocto = 30 Or _TipoDocto = 32 Or _TipoDocto = 33 Or _TipoDocto = 34 Or _TipoDocto = 45 Or _TipoDocto = 46 Or _TipoDocto = 50 Or _TipoDocto = 52 Or _TipoDocto = 55 Or _TipoDocto = 56 Or _TipoDocto = 60 Or _TipoDocto = 61) Then
            _Error &= "- Tipo de documento no corresponde (30, 32, 33, 34, 45, 46, 50, 52), contactese con su administrador,." & vbCrLf
        End If
        ' These types need a folio from the caller. Other accepted types may pass 0, and Grabar
        ' then stores the number the procedure returns.
        If _TipoDocto = 30 Or _TipoDocto = 32 Or _TipoDocto = 45 Or _TipoDocto = 50 Or _TipoDocto = 55 Or _TipoDocto = 60 Then
            If _NroDocto = 0 Then
                _Error &= "- Debe ingresar el Numero de Documento." & vbCrLf
            End If
        End If

        ' A RUT value of 0 counts as not entered.
        If _RutReceptor.RUT = 0 Then
            _Error &= "- Debe ingresar el Rut del Emisor." & vbCrLf
        End If
        If _FechaEmision = System.DateTime.MinValue Then
            _Error &= "- Debe ingresar la fecha de emisión del documento." & vbCrLf
        End If
        If _FechaVcto = System.DateTime.MinValue Then
            _Error &= "- Debe ingresar la fecha de vencimiento del documento." & vbCrLf
        End If
        ' This check uses the caller's amounts, before they are rebuilt. Types 55, 56, 50, 52, 60
        ' and 61 skip it. 30, 33, 45 and 46 need Afecto of at least 1. Any other type needs Afecto
        ' of 0 and Exento of at least 1.
        If Not _TipoDocto = 55 And Not _TipoDocto = 56 Then
            If Not _TipoDocto = 50 And Not _TipoDocto = 52 And Not _TipoDocto = 60 And Not _TipoDocto = 61 Then
                If _TipoDocto = 30 Or _TipoDocto = 33 Or _TipoDocto = 46 Or _TipoDocto = 45 Then
                    If _Afecto < 1 Then
                        _Error &= "- Este tipo de documentos debe contener un monto afecto." & vbCrLf
                    End If
                Else
                    If _Afecto <> 0 Then
                        _Error &= "- Este tipo de documentos debe contener un monto afecto." & vbCrLf
                    End If
                    If _Exento < 1 Then
                        _Error &= "- Este tipo de documentos debe contener un monto exento." & vbCrLf
                    End If
                End If
            End If
        End If

        ' _Tipo_NC is text compared with a number, so "2" matches; that case needs a correction
        ' comment in Referencia.
        If _Tipo_NC = 2 Then
            If _Referencia = "" Then
                _Error += "- Debe Ingresar Comentario de Corrección" & vbCrLf
            End If

        End If

        ' An empty or "0" delivery address is accepted only when the reference type is 39, 41, 35
        ' or 38.
        If _Direccion_Despacho = "0" Or _Direccion_Despacho = "" Then
            If Not CType(TipoDoctoReferencia, Double) = 39 And Not CType(TipoDoctoReferencia, Double) = 41 And Not CType(TipoDoctoReferencia, Double) = 35 And Not CType(TipoDoctoReferencia, Double) = 38 Then
                _Error += "- Debe ingresar Direccion Despacho ." & vbCrLf
            End If
        End If
        ' Types 50 and 52 also need complete transport data; a transport type of 0 counts as
        ' missing.
        If _TipoDocto = 50 Or _TipoDocto = 52 Then
            If _RutTransportista = "" Then

                _Error += "- Debe Ingresar Rut Transportista." & vbCrLf
            End If
            If _NombreTransportista = "" Then
                _Error += "- Debe Ingresar Nombre Transportista." & vbCrLf
            End If
            If _TipoTransporte = Nothing Then
                _Error += "- Debe Ingresar Tipo de Trasporte ." & vbCrLf
            End If
            If _Patente = "" Then
                _Error += "- Debe Ingresar Patente del Transportista." & vbCrLf
            End If

        End If
        If _TipoDocto = 0 Then
            _Error &= "- Debe ingresar Tipo de Docto." & vbCrLf
        End If

        ' Truncation is a lasting side effect, so the saved Giro never exceeds 40 characters.
        If Len(_Giro) > 40 Then
            _Giro = _Giro.Substring(0, 40)
        End If

        ' The caller's amounts are kept here, because the fields are zeroed and rebuilt below and
        ' then compared with these copies.
        Dim TAfecto As Long = _Afecto
        Dim TExento As Long = _Exento
        Dim TTotal As Long = _TotalDocto

        Dim TMontoTotalClcl As Double = 0
        Dim j As Integer = 0


        _Afecto = 0
        _Exento = 0
        _TotalDocto = 0
        _SubTotal = 0
        _MtoDesctoAfecto = 0
        _MtoDesctoExento = 0
        _TotalDescto = 0
        _Neto = 0
        _MontoIVA = 0

        Dim arr As Collections.ArrayList
        arr = New Collections.ArrayList
        arr.Clear()
        For Item = 0 To _detalle.Count - 1
            Detalle = _detalle(Item)

            ' Line amount: round(quantity × price), then subtract round(amount × line % / 100).
            ' Example: 3 × 333.33 = 999.99, which rounds to 1000; a 5 % discount of 50 leaves 950,
            ' so TotalLinea must be exactly 950. The line's TotalDescto is not used.
            TMontoTotalClcl = Math.Round(Detalle.Cantidad * Detalle.PrecioUnitario + 0.0001, 0)
            TMontoTotalClcl -= Math.Round(TMontoTotalClcl * Detalle.PorcentajeDescto / 100 + 0.0001, 0)
            If TMontoTotalClcl <> Detalle.TotalLinea Then
                _Error &= "- Monto total de la linea " & CStr(Item + 1) & " no cuadra con lo calculado." & vbCrLf
            End If
            ' The recomputed line amount goes into the exempt or the affected sum according to the
            ' line's flag.
            If Detalle.ExentoImpto Then
                _Exento += TMontoTotalClcl
            Else
                _Afecto += TMontoTotalClcl
            End If


            ' For every type but 46, lines are grouped by tax code. The search loop leaves
            ' IndexImpto equal to arr.Count when no group matches, which starts a new group. A new
            ' group takes the rate of its first line; later lines add only their amount.
            If Not _TipoDocto = 46 Then

                If Val(Detalle.Cod_Impto) > 0 Then
                    For IndexImpto = 0 To arr.Count - 1
                        OtroImpuesto = arr(IndexImpto)
                        If OtroImpuesto.CodigoImpto = Detalle.Cod_Impto Then
                            Exit For
                        End If
                    Next
                    If IndexImpto > arr.Count - 1 Then
                        OtrosImpuestosAux = New OtrosImpuestoDTE
                        OtrosImpuestosAux.CodigoImpto = Detalle.Cod_Impto
                        OtrosImpuestosAux.TasaImpto = Detalle.Impto
                        OtrosImpuestosAux.MontoImpto = TMontoTotalClcl
                        arr.Add(OtrosImpuestosAux)
                    Else
                        OtroImpuesto = arr(IndexImpto)
                        OtroImpuesto.MontoImpto = OtroImpuesto.MontoImpto + TMontoTotalClcl
                        ' The updated element is written back, so the new amount is kept whether
                        ' OtrosImpuestoDTE is a value or a reference type.
                        arr(IndexImpto) = OtroImpuesto
                    End If
                End If
            End If
        Next
        _OtrosImptos = 0
        For j = 0 To arr.Count - 1
            OtroImpuesto = arr(j)
            ' Each tax group is rounded once over its summed base. Example: two lines of code 27
            ' worth 1000 and 500 at 10 % give round(1500 × 10 / 100) = 150.
            _OtrosImptos += Math.Round(OtroImpuesto.MontoImpto * OtroImpuesto.TasaImpto / 100 + 0.0001, 0)
        Next

        ' Recalculates the totals from the rebuilt sums; in gross mode this also lowers _Afecto by
        ' the discount.
        Calcular_DTE()


        ' Skipped in gross mode, because Calcular_DTE has already reduced _Afecto by the discount,
        ' so it would no longer match the caller's figure.
        If Not IndMntoBruto = 1 Then
            If _Afecto <> TAfecto Then
                _Error &= "- Sumatoria afecta a impuesto no cuadra con detalle del documento." & vbCrLf
            End If
        End If
        If _Exento <> TExento Then
            _Error &= "- Sumatoria extento de impuesto no cuadra con detalle del documento." & vbCrLf
        End If
        If _TotalDocto <> TTotal Then
            _Error &= "- Monto Total del Documento no cuadra." & vbCrLf
        End If

        If _Error = "" Then
            Validar_Datos = True
        Else
            Validar_Datos = False
        End If
    End Function

    ''' <summary>
    ''' Writes one CreacionCabeceraDocto element, one CreacionDetalleDocto per line and one Guias
    ''' per guide under the ENVIOSQL root, in that order. _docxml must already hold the envelope.
    ''' </summary>
    Private Sub Armar_XML_GrabacionFacturador()

        Dim Doc As Xml.XmlElement
        'Agregar elemento creacionCabeceraDocto 
        Doc = _docxml.CreateElement("CreacionCabeceraDocto")

        Doc.Attributes.Append(Agregar_Atributo("XML_Sucursal", _clsGeneraDTETXT.CodigoSucursal))
        Doc.Attributes.Append(Agregar_Atributo("XML_TipoDocto", CStr(_TipoDocto)))
        Doc.Attributes.Append(Agregar_Atributo("XML_NroDocto", CStr(_NroDocto)))

        ' Dates are sent as dd/MM/yyyy text.
        Doc.Attributes.Append(Agregar_Atributo("XML_FechaEmision", Format(CDate(_FechaEmision), "dd/MM/yyyy")))
        Doc.Attributes.Append(Agregar_Atributo("XML_RutCliente", CStr(_RutReceptor.RUT)))
        Doc.Attributes.Append(Agregar_Atributo("XML_DigCli", _RutReceptor.DV_Rut))
        ' MinValue formats as 01010001, so an unset due date is left out; the reference date below
        ' is written even when unset.
        If Format(_FechaVcto, "ddMMyyyy") <> "01010001" Then
            Doc.Attributes.Append(Agregar_Atributo("XML_FechaVcto", Format(_FechaVcto, "dd/MM/yyyy")))
        End If


        Doc.Attributes.Append(Agregar_Atributo("XML_NroReferencia", _NroReferencia))
        Doc.Attributes.Append(Agregar_Atributo("XML_TipoDoctoReferencia", _TipoDoctoReferencia))

        Doc.Attributes.Append(Agregar_Atributo("XML_FecReferencia", Format(_FecReferencia, "dd/MM/yyyy")))
        Doc.Attributes.Append(Agregar_Atributo("XML_Estado_Facturacion", _EstadoFacturacion))
        Doc.Attributes.Append(Agregar_Atributo("XML_Tipo_NC", _Tipo_NC))


        ' "###0" gives no thousands grouping, and swapping a comma for a dot makes the decimal
        ' separator a dot in any culture. Example: PorIva 19 becomes "19.00".
        Doc.Attributes.Append(Agregar_Atributo("XML_SubTotal", Replace(Format(_SubTotal, "###0"), ",", ".")))
        Doc.Attributes.Append(Agregar_Atributo("XML_Afecto", Replace(Format(_Afecto, "###0"), ",", ".")))
        Doc.Attributes.Append(Agregar_Atributo("XML_Exento", Replace(Format(_Exento, "###0"), ",", ".")))

        Doc.Attributes.Append(Agregar_Atributo("XML_PorDescto", Replace(Format(_PorDescto, "###0.00"), ",", ".")))
        Doc.Attributes.Append(Agregar_Atributo("XML_MtoDesctoAfecto", Replace(Format(_MtoDesctoAfecto, "###0"), ",", ".")))
        Doc.Attributes.Append(Agregar_Atributo("XML_MtoDesctoExento", Replace(Format(_MtoDesctoExento, "###0"), ",", ".")))
        Doc.Attributes.Append(Agregar_Atributo("XML_TotalDescto", Replace(Format(_TotalDescto, "###0"), ",", ".")))

        Doc.Attributes.Append(Agregar_Atributo("XML_Neto", Replace(Format(_Neto, "###0"), ",", ".")))
        Doc.Attributes.Append(Agregar_Atributo("XML_PorIva", Replace(Format(_PorIva, "###0.00"), ",", ".")))
        Doc.Attributes.Append(Agregar_Atributo("XML_MontoIVA", Replace(Format(_MontoIVA, "###0"), ",", ".")))
        ' Exempt amount after its discount, the same figure Calcular_DTE uses in the total.
        Doc.Attributes.Append(Agregar_Atributo("XML_MontoExento", Replace(Format(_Exento - _MtoDesctoExento, "###0"), ",", ".")))

        Doc.Attributes.Append(Agregar_Atributo("XML_TotalDocto", Replace(Format(_TotalDocto, "###0"), ",", ".")))
        Doc.Attributes.Append(Agregar_Atributo("XML_DIRECCION_DESPACHO", _Direccion_Despacho))
        ' Val then "0000" pads the ID to four digits: "12" becomes "0012", and a missing ID
        ' becomes "0000".
        Doc.Attributes.Append(Agregar_Atributo("XML_ID_Direccion_Facturacion", Format(Val(ID_Direccion_Facturacion), "0000")))
        Doc.Attributes.Append(Agregar_Atributo("XML_NUM_ORDEN", _Num_Orden))
        Doc.Attributes.Append(Agregar_Atributo("XML_Rut_Transportista", _RutTransportista))
        Doc.Attributes.Append(Agregar_Atributo("XML_Nom_tramsportista", _NombreTransportista))
        Doc.Attributes.Append(Agregar_Atributo("XML_Patente", _Patente))
        Doc.Attributes.Append(Agregar_Atributo("XML_Tipo_Transporte", CStr(_TipoTransporte)))

        _docxml.DocumentElement.AppendChild(Doc)

        Dim detalle As DetalleDTE
        Dim Linea As Integer = 1
        For Each detalle In _detalle
            Doc = _docxml.CreateElement("CreacionDetalleDocto")
            Doc.Attributes.Append(Agregar_Atributo("XML_NroDocto", CStr(_NroDocto)))
            Doc.Attributes.Append(Agregar_Atributo("XML_TipoDocto", CStr(_TipoDocto)))
            Doc.Attributes.Append(Agregar_Atributo("XML_IDLinea", CStr(Linea)))
            Doc.Attributes.Append(Agregar_Atributo("XML_Descripcion", detalle.DescripcionCorta))
            Doc.Attributes.Append(Agregar_Atributo("XML_DescripcionLarga", detalle.DescripcionLarga))
            Doc.Attributes.Append(Agregar_Atributo("XML_Cantidad", Replace(Format(detalle.Cantidad, "###0.000000"), ",", ".")))
            Doc.Attributes.Append(Agregar_Atributo("XML_PrecUnit", Replace(Format(detalle.PrecioUnitario, "###0.000000"), ",", ".")))
            Doc.Attributes.Append(Agregar_Atributo("XML_MontDesc", Replace(Format(detalle.TotalDescto, "###0.00"), ",", ".")))
            Doc.Attributes.Append(Agregar_Atributo("XML_PorcDesc", Replace(Format(detalle.PorcentajeDescto, "###0.00"), ",", ".")))
            Doc.Attributes.Append(Agregar_Atributo("XML_Total", Replace(Format(detalle.TotalLinea, "###0.00"), ",", ".")))
            ' The exempt flag is sent as "S" or "N".
            Doc.Attributes.Append(Agregar_Atributo("XML_Exento", IIf(detalle.ExentoImpto, "S", "N")))
            Doc.Attributes.Append(Agregar_Atributo("XML_ID_CODIGO", detalle.CodigoProducto))
            Doc.Attributes.Append(Agregar_Atributo("XML_ID_UNIDAD_MEDIDA", detalle.IdUnidadMedida))
            _docxml.DocumentElement.AppendChild(Doc)
            Linea += 1
        Next
        Dim Guias As GuiasaFacturar
        For Each Guias In _detalleGuias
            Doc = _docxml.CreateElement("Guias")
            Doc.Attributes.Append(Agregar_Atributo("XML_TipoDocto", CStr(Guias.TipoDocumento)))
            Doc.Attributes.Append(Agregar_Atributo("XML_NroDocto", CStr(Guias.NroDocumento)))
            _docxml.DocumentElement.AppendChild(Doc)
        Next


    End Sub
    ''' <summary>
    ''' Attributes must come from the same document as the elements they are appended to, which is
    ''' why this uses _docxml.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim Atributo As Xml.XmlAttribute
        Atributo = _docxml.CreateAttribute(nombre)
        Atributo.Value = valor
        Return Atributo
    End Function

    ''' <summary>
    ''' The parameter has the same name as the field, so the field is reached through Me. The
    ''' procedure's DESCBANCO column becomes the folio; no rows set it to 0 and leave Existe False.
    ''' </summary>
    Public Sub Folio_Disponible(ByVal _NroDocto)
        _Error = ""
        _Existe = False
        Try

            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion()
            Dim NroDoctoCMD As New OleDb.OleDbDataAdapter("Fact_Buscar_Ultimo_Folio @NroDocto='" & Replace(_NroDocto, "'", "''") & "'", _Conn)
            dsNroDocto.Clear()
            NroDoctoCMD.Fill(dsNroDocto)

            If dsNroDocto.Tables(0).Rows.Count > 0 Then
                Me._NroDocto = dsNroDocto.Tables(0).Rows(0)("DESCBANCO")
                _Existe = True
            Else
                Me._NroDocto = 0
            End If
            cnn.CerrarConexion(_Conn)
            NroDoctoCMD.Dispose()
            dsNroDocto.Dispose()
        Catch ex As Exception
            If Not IsNothing(_Conn) Then _Conn.Close()
            _Error = ex.Message
        End Try
    End Sub


    ''' <summary>
    ''' Returns early with a message when Num_Documento is 0. Errors are stored in msgError and
    ''' never thrown.
    ''' </summary>
    Public Sub Buscar_Documento(Optional ByVal Referencia As Boolean = False, Optional ByVal integracion As Boolean = False)
        Dim i As Object
        Dim Cmd As String
        Dim Fila As DataRow
        Dim Dato As DataRow
        _Error = ""
        If Val(_Num_Documento) = 0 Then
            _Error = "Debe ingresar el Nro del Documento."
            Exit Sub
        End If
        Try

            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion()
            Cmd = ""
            ' Integration mode uses its own pair of procedures, with a boleta variant for types 39
            ' and 41. Otherwise 39 and 41 use the boleta procedure and pass the annulment state.
            ' Referencia = True uses the reference procedure with unquoted numbers, and every
            ' other case uses the plain one.
            If integracion = True Then
                If _TipoDocto = 39 Or _TipoDocto = 41 Then
                    Cmd &= "Fact_Buscar_DocumentoIntegracionBoleta @NroDocto='" & Replace(CStr(_Num_Documento), "'", "''")
                    Cmd &= "' , @TipoDocto=" & CStr(_TipoDocto)

                Else
                    Cmd &= "Fact_Buscar_DocumentoIntegracion @NroDocto='" & Replace(CStr(_Num_Documento), "'", "''")
                    Cmd &= "' , @TipoDocto=" & CStr(_TipoDocto)
                End If
            Else
                If _TipoDocto = 39 Or _TipoDocto = 41 Then
                    Cmd &= "Fact_Buscar_Documento_Boleta @NroDocto='" & Replace(CStr(_Num_Documento), "'", "''")
                    Cmd &= "' , @TipoDocto='" & Replace(CStr(_TipoDocto), "'", "''")
                    Cmd &= "' , @EstAnulacion='" & Replace(_EstadoAnulacion, "'", "''") & "'"

                Else
                    If Referencia = True Then
                        Cmd &= "Fact_Buscar_Documento_Referencia @NroDocto=" & CStr(_Num_Documento)
                        Cmd &= " , @TipoDocto=" & CStr(_TipoDocto)
                    Else
                        Cmd &= "Fact_Buscar_Documento @NroDocto='" & Replace(CStr(_Num_Documento), "'", "''")
                        Cmd &= "' , @TipoDocto='" & Replace(CStr(_TipoDocto), "'", "''")
                        Cmd &= "' , @EstAnulacion='" & Replace(_EstadoAnulacion, "'", "''") & "'"
                    End If
                End If

            End If


            Dim NCCMD As New OleDb.OleDbDataAdapter(Cmd, _Conn)
            dsNotaCredito.Clear()
            NCCMD.Fill(dsNotaCredito)

            ' The first result table is a single header row with totals; the second holds the
            ' detail lines.
            If dsNotaCredito.Tables(0).Rows.Count > 0 Then
                _Num_Documento = dsNotaCredito.Tables(0).Rows(0)("FACT_NRO_DOCTO")
                _NroPedido = dsNotaCredito.Tables(0).Rows(0)("FACT_NRO_PEDIDO")
                _TipoDoctoReferencia = dsNotaCredito.Tables(0).Rows(0)("FACT_TIP_DOCTO_REFERENCIA")
                _Estado = dsNotaCredito.Tables(0).Rows(0)("Estado")
                _RUTCliente.Rut_Con_Formato = (dsNotaCredito.Tables(0).Rows(0)("CLTE_RUT") & dsNotaCredito.Tables(0).Rows(0)("CLTE_DV"))
                _NombreCliente = dsNotaCredito.Tables(0).Rows(0)("CLTE_Razon_Social")
                _NroDocFact = dsNotaCredito.Tables(0).Rows(0)("FACT_NRO_REFERENCIA")
                _EstadoGuia = dsNotaCredito.Tables(0).Rows(0)("ESTADO")
                _FechaEmision = dsNotaCredito.Tables(0).Rows(0)("FACT_FECHA_EMISION")
                ' A null due date falls back to the emission date, so FechaVcto is never left at
                ' MinValue after a successful load.
                If Not IsDBNull(dsNotaCredito.Tables(0).Rows(0)("FACT_FECHA_VCTO")) Then
                    _FechaVcto = dsNotaCredito.Tables(0).Rows(0)("FACT_FECHA_VCTO")
                Else
                    _FechaVcto = dsNotaCredito.Tables(0).Rows(0)("FACT_FECHA_EMISION")
                End If


                _NroOc = dsNotaCredito.Tables(0).Rows(0)("FACT_NUM_ORDEN")
                _RutTransportista = dsNotaCredito.Tables(0).Rows(0)("FACT_RUT_TRANSPORTISTA")
                _NombreTransportista = dsNotaCredito.Tables(0).Rows(0)("FACT_NOM_TRANSPORTISTA")
                _Patente = dsNotaCredito.Tables(0).Rows(0)("FACT_PATENTE")
                _TipoTransporte = dsNotaCredito.Tables(0).Rows(0)("TITR_ID_TIPO_TRASLADO")

                _Direccion_Facturacion = dsNotaCredito.Tables(0).Rows(0)("DESP_FACTURACION")

                ' A plain lookup loads delivery, reference and annulment fields; a reference
                ' lookup loads the receiver's name, line of business, address and phone instead.
                If Referencia = False Then
                    _DescDoctoReferencia = dsNotaCredito.Tables(0).Rows(0)("DTET_DESCRIPCION_REF")
                    _NroDoctoReferencia = dsNotaCredito.Tables(0).Rows(0)("FACT_NRO_REFERENCIA")
                    _ID_Direccion_Despacho = dsNotaCredito.Tables(0).Rows(0)("DESP_ID_DESPACHO")
                    _despComuna = dsNotaCredito.Tables(0).Rows(0)("DESP_COMUNA")
                    _despCiudad = dsNotaCredito.Tables(0).Rows(0)("DESP_CIUDAD")
                    _Direccion_Despacho = dsNotaCredito.Tables(0).Rows(0)("DESP_DIRECCION")
                    _ID_Direccion_Facturacion = dsNotaCredito.Tables(0).Rows(0)("DESP_ID_FACTURACION")
                    _EstadoAnulacion = dsNotaCredito.Tables(0).Rows(0)("FACT_ESTADO_ANULACION")
                Else
                    _Rec_RazonSocial = dsNotaCredito.Tables(0).Rows(0)("CLTE_Razon_Social")
                    _Rec_Giro = dsNotaCredito.Tables(0).Rows(0)("CLTE_GIRO")
                    _Rec_Direccion = dsNotaCredito.Tables(0).Rows(0)("DESP_FACTURACION")
                    _Rec_Comuna = dsNotaCredito.Tables(0).Rows(0)("DESP_COMUNA")
                    _Rec_Ciudad = dsNotaCredito.Tables(0).Rows(0)("DESP_CIUDAD")
                    _Rec_Telefono = dsNotaCredito.Tables(0).Rows(0)("DESP_TELEFONO")
                End If

                ' Lines are copied into _dtDatos column by column and appended after any existing
                ' rows.
                For Each Dato In dsNotaCredito.Tables(1).Rows
                    Fila = _dtDatos.NewRow
                    Fila("Codigo") = Dato("PROD_ID_CODIGO")
                    Fila("Descripcion") = Dato("PROD_DESCRIPCION")
                    Fila("Observacion") = Dato("DEFA_DESCRIPCION")
                    Fila("Cantidad") = Dato("DEFA_CANTIDAD")
                    Fila("UnidMedida") = Dato("UNIM_ABREVIACION")
                    Fila("CodUnidMedida") = Dato("UNIM_ID_UNIDAD_MEDIDA")
                    Fila("PUnitario") = Dato("DEFA_PRECIO_UNIT")
                    Fila("DescuentoLinea") = Dato("DEFA_PORCENTAJE_DESC")
                    Fila("Total") = Dato("DEFA_TOTAL")
                    Fila("Exento") = Dato("DEFA_EXENTO")
                    Fila("UnMeDocto") = Dato("ABREV_DOCTO")
                    Fila("IdUnMeDocto") = Dato("ID_UNI_MED")
                    Fila("CodOtroImpto") = Dato("CODOTRIMPTO")
                    Fila("TasaOtroImpto") = Dato("OTRIMPTO")
                    _dtDatos.Rows.Add(Fila)
                Next
                _SubTotal = dsNotaCredito.Tables(0).Rows(0)("DEFA_SUBTOTAL")
                _Neto = dsNotaCredito.Tables(0).Rows(0)("DEFA_NETO")
                _Exento = dsNotaCredito.Tables(0).Rows(0)("DEFA_EXENTO")
                _SubTAfecto = dsNotaCredito.Tables(0).Rows(0)("DEFA_MONTO_AFECTO")
                _SubTExento = dsNotaCredito.Tables(0).Rows(0)("DEFA_MONTO_EXENTO")
                _MontoIVA = dsNotaCredito.Tables(0).Rows(0)("DEFA_IVA")
                _PorDescto = dsNotaCredito.Tables(0).Rows(0)("DEFA_POR_DESCTO")
                _OtrosImptos = dsNotaCredito.Tables(0).Rows(0)("FACT_MONTOIMP")
                _TotalDocto = dsNotaCredito.Tables(0).Rows(0)("DEFA_TOTAL_DOCTO")
                _SaldoDocto = dsNotaCredito.Tables(0).Rows(0)("FACT_SALDO_DOCTO")
                _TotalDescto = dsNotaCredito.Tables(0).Rows(0)("DEFA_TOTAL_DESCTO")

                ' Removes the schema-instance, schema and default namespace declarations wherever
                ' they appear, then puts all three back on the root, so the deserializer finds
                ' each exactly once on DTE. This relies on the root tag reading exactly <DTE
                ' version="1.0"> once they are removed.
                If Not IsDBNull(dsNotaCredito.Tables(0).Rows(0)("XMLD_xml_Firmado")) Then
                    Dim xml As String = dsNotaCredito.Tables(0).Rows(0)("XMLD_xml_Firmado")
                    xml = Replace(xml, " xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", "")
                    xml = Replace(xml, " xmlns:xsd=""http://www.w3.org/2001/XMLSchema""", "")
                    xml = Replace(xml, " xmlns=""http://www.sii.cl/SiiDte""", "")
                    xml = Replace(xml, "<DTE version=""1.0"">", "<DTE version=""1.0"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns=""http://www.sii.cl/SiiDte"">")
                    _DTE = clsSII.Serializar.DesSerializeObjeto(Of xsdDTE_V10.DTEDefType)(xml)
                    If Not IsNothing(_DTE.Item.Referencia) Then
                        ' Only references with a non-numeric TpoDocRef are copied. Linea stores
                        ' the array index counting from 0, so skipped references leave gaps in the
                        ' numbering.
                        For i = 0 To _DTE.Item.Referencia.Length - 1
                            If Not IsNothing(_DTE.Item.Referencia(i)) Then
                                If Not IsNumeric(_DTE.Item.Referencia(i).TpoDocRef) Then
                                    Dim RefDocto As New xsdDTE_V10.DTEDefTypeDocumentoReferencia
                                    Fila = _dtDatRef.NewRow
                                    Fila("Linea") = i
                                    Fila("Codigo") = _DTE.Item.Referencia(i).TpoDocRef

                                    If IsNothing(_DTE.Item.Referencia(i).RazonRef) Then
                                        Fila("Descripcion") = ""
                                        Fila("Razon") = ""
                                    Else
                                        Fila("Descripcion") = _DTE.Item.Referencia(i).RazonRef
                                        Fila("Razon") = _DTE.Item.Referencia(i).RazonRef
                                    End If

                                    ' Indicador is "S" whenever IndGlobal was present in the XML,
                                    ' whatever its value.
                                    If _DTE.Item.Referencia(i).IndGlobalSpecified Then
                                        Fila("Indicador") = "S"
                                    Else
                                        Fila("Indicador") = ""
                                    End If
                                    'Folio
                                    Fila("Folio") = _DTE.Item.Referencia(i).FolioRef
                                    Fila("Fecha") = _DTE.Item.Referencia(i).FchRef
                                    _dtDatRef.Rows.Add(Fila)
                                End If
                            End If
                        Next
                    End If
                End If

                ' When the row had no signed XML, these flags come from whatever _DTE held before.
                If Not IsNothing(_DTE) Then
                    If Not IsNothing(_DTE.Item) Then
                        _IndMntoBruto = 0
                        If Not IsNothing(_DTE.Item.Encabezado) Then
                            If Not IsNothing(_DTE.Item.Encabezado.IdDoc) Then
                                If Not IsNothing(_DTE.Item.Encabezado.IdDoc.MntBrutoSpecified) Then
                                    _IndMntoBruto = IIf(_DTE.Item.Encabezado.IdDoc.MntBrutoSpecified = True, 1, 0)
                                End If
                            End If
                        End If
                        If Not IsNothing(_DTE.Item.DscRcgGlobal) Then
                            ' Only the first global discount is read: TpoValor 1 maps to "$" and
                            ' anything else to "%".
                            _TpoDescto = IIf(Val(_DTE.Item.DscRcgGlobal(0).TpoValor) = 1, "$", "%")
                            _DescDescto = _DTE.Item.DscRcgGlobal(0).GlosaDR
                        Else
                            _TpoDescto = "%"
                            _DescDescto = ""
                        End If
                    End If
                End If

                _Existe = True
            Else
                _Existe = False
            End If
            cnn.CerrarConexion(_Conn)
            NCCMD.Dispose()
            dsNotaCredito.Dispose()
        Catch ex As Exception
            If Not IsNothing(_Conn) Then _Conn.Close()
            _Error = ex.Message
        End Try


    End Sub

    ''' <summary>
    ''' Fills dsDoctos with the documents matching the number, type text and date texts, which are
    ''' passed unchanged. It does not reset msgError before running.
    ''' </summary>
    Public Sub Buscar_Doctos()
        Try

            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion()
            Dim dtDoctosCMD As New OleDb.OleDbDataAdapter("Fact_Buscar_Doctos @NroDocto='" & Replace(_Num_Documento, "'", "''") & "' , @TipoDocto='" & Replace(_TipoDoctoString, "'", "''") & "', @FchaDes='" & Replace(_FechaDesde, "'", "''") & "', @FchaHas='" & Replace(_FechaHasta, "'", "''") & "'", _Conn)
            dsDoctos.Clear()
            dtDoctosCMD.Fill(dsDoctos)

            If dsDoctos.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            cnn.CerrarConexion(_Conn)
            dtDoctosCMD.Dispose()
            dsDoctos.Dispose()
        Catch ex As Exception
            If Not IsNothing(_Conn) Then _Conn.Close()
            _Error = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Same filters as Buscar_Doctos, sent to a different procedure with different parameter names;
    ''' it clears msgError and dsVerFactura first.
    ''' </summary>
    Public Sub BuscarMasivoFactura()
        dsVerFactura.Clear()
        _Error = ""
        Try

            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion()
            Dim dtFacturasCMD As New OleDb.OleDbDataAdapter("Fact_Buscar_Factura @NroDocto='" & Replace(_Num_Documento, "'", "''") & "',  @TipoDocto='" & Replace(_TipoDoctoString, "'", "''") & "' ,  @FechaDesde='" & Replace(_FechaDesde, "'", "''") & "' ,  @FechaHasta='" & Replace(_FechaHasta, "'", "''") & "'", _Conn)
            dsVerFactura.Clear()
            dtFacturasCMD.Fill(dsVerFactura)

            If dsVerFactura.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            cnn.CerrarConexion(_Conn)
            dtFacturasCMD.Dispose()
            dsVerFactura.Dispose()
        Catch ex As Exception
            If Not IsNothing(_Conn) Then _Conn.Close()
            _Error = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the guide given by NroDoctoReferencia and TipoDoctoReferencia, and copies the order
    ''' number and purchase order from the first row.
    ''' </summary>
    Public Sub Buscar_NroGuiadesPacho()
        dsVerGuia.Clear()
        _Error = ""
        Try

            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion()
            Dim dtGuiaCMD As New OleDb.OleDbDataAdapter("Fact_Buscar_GuiaDespacho @NroDocto='" & Replace(_NroDoctoReferencia, "'", "''") & "',  @TipoDocto='" & Replace(_TipoDoctoReferencia, "'", "''") & "'", _Conn)
            dtGuiaCMD.Fill(dsVerGuia)

            If dsVerGuia.Tables(0).Rows.Count > 0 Then
                _NroPedido = dsVerGuia.Tables(0).Rows(0)("FACT_NRO_PEDIDO")
                _NroOc = dsVerGuia.Tables(0).Rows(0)("PEDI_NRO_ORDE_COMPRA")
                _Existe = True
            Else
                _Existe = False
            End If
            cnn.CerrarConexion(_Conn)
            dtGuiaCMD.Dispose()
            dsVerGuia.Dispose()
        Catch ex As Exception
            If Not IsNothing(_Conn) Then _Conn.Close()
            _Error = ex.Message

        End Try
    End Sub
    ''' <summary>
    ''' Changes a document's annulment state, sending EstadoAnulacion as XML_NULO. Errors, including
    ''' those reported by the connection object, end up in msgError and are not thrown.
    ''' </summary>
    Public Sub Anula_Activa()
        If _TipoDocto = 0 Then
            _Error = "Debe ingresar el Código del Tipo Documento." & vbCrLf
            Exit Sub
        ElseIf _NroDocto = 0 Then
            _Error &= "Debe ingresar el Código del Tipo Documento." & vbCrLf
            Exit Sub
        End If


        Try
            Dim cnn As New Conection.Conexion
            Dim CMD As String = ""
            ' This envelope declares iso-8859-1. InnerXml includes that declaration, so the
            ' procedure receives it together with the AnularDocto element.
            CMD = "<?xml version='1.0' encoding='iso-8859-1'?>"
            CMD &= "<ENVIOSQL></ENVIOSQL>"
            _docxml.LoadXml(CMD)

            Dim Doc As Xml.XmlElement
            Doc = _docxml.CreateElement("AnularDocto")
            Doc.Attributes.Append(Agregar_Atributo("XML_Tipo_Docto", CStr(_TipoDocto)))
            Doc.Attributes.Append(Agregar_Atributo("XML_Nro_Docto", CStr(_NroDocto)))
            Doc.Attributes.Append(Agregar_Atributo("XML_NULO", _EstadoAnulacion))
            _docxml.DocumentElement.AppendChild(Doc)

            cnn.Execute("Fact_Anula_Activa_Docto", "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If Not cnn.getError = "" Then
                Throw New Exception(cnn.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

End Class
