' Holds one supplier credit note in memory: header data and totals in private fields, detail lines
' in an ArrayList of DetalleDTE, per-line tax entries in a second ArrayList, and a DataTable that
' Buscar fills for display. Callers set properties and add lines with AgregarDetalle and
' AgregarDetalleImpuesto, then call Grabar. Grabar runs Validar_Datos, which recomputes the totals
' from the lines through Calcular_DTE, and only when no message results does it serialize
' everything into an XML envelope passed as the single argument of a stored procedure. Eliminar
' sends a smaller envelope to another procedure, and Buscar reloads a saved document from three
' result tables. Errors are not thrown to the caller; they are left as text in msgError. Option
' Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text

Imports Conection.Conexion
Imports clsValviria.DTE
Imports clsValviria.RUT
Imports clsValviria.DTE.DetalleDTE
Imports System.Data.OleDb
Imports clsSII.DTEXML
Imports System.Xml
Imports clsValviria.Cadena

''' <summary>
''' Handles one document at a time. Clear resets most state for reuse, but _TipoDoctoReferencia,
''' _DescDoctoReferencia, _Direccion_Despacho, _Num_Orden, _Proporcionalidad, _ActivoFijo,
''' _TotImpto, _SaldoDocto, _EstadoDocto and the rows of _dtDatos keep their values.
''' </summary>
Public Class NotaCreditoProveedor
#Region "variables y tablas transación"

    ''' <summary>
    ''' A value of 0 means the type was not set, and Validar_Datos reports it. Calcular_DTE also
    ''' branches on this value.
    ''' </summary>
    Private _TipoDocto As Integer = 0
    Private _NroDocto As Integer = 0

    ''' <summary>
    ''' Nothing for a Date is Date.MinValue, which Validar_Datos treats as a date that was not
    ''' entered.
    ''' </summary>
    Private _FechaEmision As Date = Nothing
    Private _FechaVcto As Date = Nothing
    Private _FechaDeclaracion As Date = Nothing
    ''' <summary>
    ''' Supplier RUT. Validar_Datos rejects a RUT of 0, Buscar uses it as a lookup key, and the XML
    ''' sends it as XML_RutCliente.
    ''' </summary>
    Private _RutReceptor As New clsValviria.RUT
    ''' <summary>
    ''' An empty string means the note carries no reference, and XML_FecReferencia is then left out
    ''' of the XML.
    ''' </summary>
    Private _NroReferencia As String = ""
    Private _TipoDoctoReferencia As String = ""
    Private _DescDoctoReferencia As String = Nothing
    Private _FecReferencia As Date = Nothing

    ''' <summary>
    ''' Set only by Buscar from the stored document.
    ''' </summary>
    Private _SaldoDocto As Double

    Private _TipoDoctoDescripcion As String = ""
    Private _Direccion_Despacho As String = ""
    Private _Num_Orden As String
    Private _Proporcionalidad As String
    ''' <summary>
    ''' Sent as "A" or "N" and read back by comparing the stored value with "A".
    ''' </summary>
    Private _ActivoFijo As Boolean

    ''' <summary>
    ''' _Afecto, _Exento and _PorDescto are inputs. _SubTotal and the discount, net and total fields
    ''' below are derived by Calcular_DTE or loaded by Buscar.
    ''' </summary>
    Private _SubTotal As Double = 0
    Private _Afecto As Double = 0
    Private _Exento As Double = 0
    Private _PorDescto As Double = 0
    ''' <summary>
    ''' Kept as Long because Calcular_DTE rounds discount amounts to whole units.
    ''' </summary>
    Private _MtoDesctoAfecto As Long = 0
    Private _MtoDesctoExento As Long = 0
    Private _TotalDescto As Double = 0

    Private _Neto As Double = 0
    Private _PorIva As Double = 0
    Private _MontoIVA As Double = 0
    ''' <summary>
    ''' Sum of the line totals of lines that carry a tax. It is set by Validar_Datos and Buscar and
    ''' is never used in the document total.
    ''' </summary>
    Private _TotImpto As Double = 0
    Private _PorImpto As Double = 0
    Private _MontoImpto As Double = 0
    Private _TotalDocto As Double = 0
    Private _EstadoDocto As Integer = 0

    Private _RazSocial As String = ""
    Private _DirEmisor As String = ""
    Private _Ciudad As String = ""
    Private _Comuna As String = ""
    Private _Giro As String = ""
    Private _Telefono As String = ""

    ''' <summary>
    ''' DetalleDTE objects in insertion order. The position plus one becomes XML_IDLinea when the
    ''' document is saved.
    ''' </summary>
    Private _detalle As New ArrayList
    ''' <summary>
    ''' DetalleImpto entries. Their CodPorc_Impto text is split into separate XML elements by
    ''' Armar_XML_GrabacionFacturador.
    ''' </summary>
    Private _detalleImpto As New ArrayList

#End Region

#Region "Busqueda"

    Private _FechaDesde As String = ""
    Private _FechaHasta As String = ""

    Private _Estado As String = ""
    ''' <summary>
    ''' Both default to "A", and Clear restores that value.
    ''' </summary>
    Private _BOrden As String = "A"
    Private _BForma As String = "A"

#End Region

#Region "Generales"
    Private _Usuario As String = Nothing
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Starts as Nothing. Each public operation resets it to "" (Grabar does so through
    ''' Validar_Datos), so an empty value after a call means the call succeeded.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Shared by Grabar and Buscar. On success it is closed through Conexion.CerrarConexion, and in
    ''' their Catch blocks it is closed directly.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
#End Region

    Public dsFacturador As New DataSet
    Public dsNroDocto As New DataSet
    ''' <summary>
    ''' Buscar expects three tables here: table 0 holds the header row, table 1 the detail lines and
    ''' table 2 the taxes per line.
    ''' </summary>
    Public dsDocto As New DataSet
    Public dsVerFactura As New DataSet
    Public dsVerGuia As New DataSet

    ''' <summary>
    ''' Grabar and Eliminar reload it with an empty ENVIOSQL root before the builders append
    ''' children. Agregar_Atributo creates every attribute from this same document, which XmlElement
    ''' requires.
    ''' </summary>
    Private _docxml As New XmlDocument
    ''' <summary>
    ''' Display table that only Buscar fills. Lines added with AgregarDetalle do not appear here.
    ''' </summary>
    Private _dtDatos As New DataTable
    ''' <summary>
    ''' A replacement table must have the column names used by Buscar, or loading rows from the
    ''' database fails.
    ''' </summary>
    Public Property TablaDetalle() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal Value As DataTable)
            _dtDatos = Value
        End Set
    End Property

    Private _RUTCliente As New clsValviria.RUT
    Private _NroOc As String = Nothing
    Private _NroPedido As Integer
    Private _NombreCliente As String

    ''' <summary>
    ''' Defines the schema of the display table. PorcImpto and OtrosImpto stay empty on rows whose
    ''' line has no matching tax rows.
    ''' </summary>
    Public Sub New()
        '** Agrega Columnas para la tabla de detalle del documento
        _dtDatos.Columns.Add("Codigo", GetType(String))
        _dtDatos.Columns.Add("Descripcion", GetType(String))
        _dtDatos.Columns.Add("Observacion", GetType(String))
        _dtDatos.Columns.Add("Cantidad", GetType(Double))
        _dtDatos.Columns.Add("UnidMedida", GetType(String))
        _dtDatos.Columns.Add("CodUnidMedida", GetType(String))
        _dtDatos.Columns.Add("PUnitario", GetType(Double))
        _dtDatos.Columns.Add("MtoDcto", GetType(Double))
        _dtDatos.Columns.Add("TotalLinea", GetType(Double))
        _dtDatos.Columns.Add("Exento", GetType(Boolean))
        _dtDatos.Columns.Add("UnMeDocto", GetType(String))
        _dtDatos.Columns.Add("IdUnMeDocto", GetType(String))
        _dtDatos.Columns.Add("PorcImpto", GetType(Double))
        _dtDatos.Columns.Add("OtrosImpto", GetType(String))
    End Sub

#Region "Propiedades"

    Public ReadOnly Property EstadoDocto() As Integer
        Get
            Return _EstadoDocto
        End Get
    End Property

    ''' <summary>
    ''' The stored Double is converted to Integer on return, so a fractional balance comes back
    ''' rounded to a whole number.
    ''' </summary>
    Public ReadOnly Property SaldoDocto() As Integer
        Get
            Return _SaldoDocto
        End Get

    End Property
    Public Property NroPedido() As Integer
        Get
            Return _NroPedido
        End Get
        Set(ByVal Value As Integer)
            _NroPedido = Value
        End Set
    End Property
    Public Property NombreCliente() As String
        Get
            Return _NombreCliente
        End Get
        Set(ByVal Value As String)
            _NombreCliente = Value
        End Set
    End Property

    Public Property RUTCliente() As clsValviria.RUT
        Get
            Return _RUTCliente
        End Get
        Set(ByVal Value As clsValviria.RUT)
            _RUTCliente = Value
        End Set
    End Property


    Public Property NroOc() As String
        Get
            Return _NroOc
        End Get
        Set(ByVal Value As String)
            _NroOc = Value
        End Set
    End Property

    Public Property Proporcionalidad() As String
        Get
            Return _Proporcionalidad
        End Get
        Set(ByVal Value As String)
            _Proporcionalidad = Value
        End Set
    End Property
    Public Property ActivoFijo() As Boolean
        Get
            Return _ActivoFijo
        End Get
        Set(ByVal Value As Boolean)
            _ActivoFijo = Value
        End Set
    End Property

    Public Property Estado() As String
        Get
            Return (_Estado)
        End Get
        Set(ByVal Value As String)
            _Estado = Value
        End Set
    End Property

    Public Property FechaHasta() As String
        Get
            Return (_FechaHasta)
        End Get
        Set(ByVal Value As String)
            _FechaHasta = Value
        End Set
    End Property

    Public Property FechaDesde() As String
        Get
            Return (_FechaDesde)
        End Get
        Set(ByVal Value As String)
            _FechaDesde = Value
        End Set
    End Property

    Public Property strConexion() As String
        Get
            Return (_strConexion)
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property
    Public Property Usuario() As String
        Get
            Return _Usuario
        End Get
        Set(ByVal Value As String)
            _Usuario = Value
        End Set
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
    Public Property TipoDocto() As Integer
        Get
            Return _TipoDocto
        End Get
        Set(ByVal Value As Integer)
            _TipoDocto = Value
        End Set
    End Property
    Public Property NroDocto() As Integer
        Get
            Return _NroDocto
        End Get
        Set(ByVal Value As Integer)
            _NroDocto = Value
        End Set
    End Property

    Public Property FechaEmision() As Date
        Get
            Return _FechaEmision
        End Get
        Set(ByVal Value As Date)
            _FechaEmision = Value
        End Set
    End Property

    Public Property FechaVcto() As Date
        Get
            Return _FechaVcto
        End Get
        Set(ByVal Value As Date)
            _FechaVcto = Value
        End Set
    End Property

    Public Property FechaDeclaracion() As Date
        Get
            Return _FechaDeclaracion
        End Get
        Set(ByVal Value As Date)
            _FechaDeclaracion = Value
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
    Public Property NroReferencia() As String
        Get
            Return _NroReferencia
        End Get
        Set(ByVal Value As String)
            _NroReferencia = Value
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

    Public Property DescDoctoReferencia() As String
        Get
            Return _DescDoctoReferencia
        End Get
        Set(ByVal Value As String)
            _DescDoctoReferencia = Value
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

    Public ReadOnly Property SubTotal() As Double
        Get
            Return _SubTotal
        End Get
    End Property

    Public ReadOnly Property TotalImpto() As Double
        Get
            Return _TotImpto
        End Get
    End Property

    Public Property Afecto() As Double
        Get
            Return _Afecto
        End Get
        Set(ByVal Value As Double)
            _Afecto = Value
        End Set
    End Property

    Public Property Exento() As Double
        Get
            Return _Exento
        End Get
        Set(ByVal Value As Double)
            _Exento = Value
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
            Return _MtoDesctoAfecto
        End Get

    End Property
    Public ReadOnly Property MtoDesctoExento() As Long
        Get
            Return _MtoDesctoExento
        End Get

    End Property

    ''' <summary>
    ''' The Double field is converted to Long on return.
    ''' </summary>
    Public ReadOnly Property TotalDescto() As Long
        Get
            Return _TotalDescto
        End Get

    End Property

    Public ReadOnly Property Neto() As Double
        Get
            Return (_Neto)
        End Get
    End Property

    Public ReadOnly Property MontoIva() As Double
        Get
            Return (_MontoIVA)
        End Get
    End Property

    Public Property PorIva() As Double
        Get
            Return (_PorIva)
        End Get
        Set(ByVal Value As Double)
            _PorIva = Value
        End Set
    End Property
    Public Property MontoImpto() As Double
        Get
            Return _MontoImpto
        End Get
        Set(ByVal Value As Double)
            _MontoImpto = Value
        End Set
    End Property
    Public Property PorImpto() As Double
        Get
            Return _PorImpto
        End Get
        Set(ByVal Value As Double)
            _PorImpto = Value
        End Set
    End Property
    Public Property TotalDocto() As Double
        Get
            Return _TotalDocto
        End Get
        Set(ByVal Value As Double)
            _TotalDocto = Value
        End Set
    End Property
    Public Property Direccion_Despacho() As String
        Get
            Return (_Direccion_Despacho)
        End Get

        Set(ByVal Value As String)
            _Direccion_Despacho = Value
        End Set
    End Property

    Public Property Num_Orden() As String
        Get
            Return (_Num_Orden)
        End Get

        Set(ByVal Value As String)
            _Num_Orden = Value
        End Set
    End Property
#End Region

#Region "Propiedades de las colecciones de objetos"

    ''' <summary>
    ''' Default indexer, so note(i) returns detail line i. For example, with 3 lines only 0 to 2 are
    ''' valid, and note(3) throws. Any failure, including a bad cast, is rethrown as a plain
    ''' Exception that carries only the original message.
    ''' </summary>
    Default Public ReadOnly Property LineaDetalle(ByVal i As Integer) As DetalleDTE
        Get
            Try
                If i > _detalle.Count - 1 Or i < 0 Then
                    Throw New Exception("El indice esta fuera de rango.")
                End If
                Return CType(_detalle.Item(i), DetalleDTE)
            Catch exIndice As Exception
                Throw New Exception(exIndice.Message)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Counts the lines added since the last Clear. Lines loaded by Buscar go to TablaDetalle
    ''' instead and are not counted here.
    ''' </summary>
    Public ReadOnly Property DetalleCount() As Integer
        Get

            DetalleCount = _detalle.Count
        End Get
    End Property

#End Region

#Region "Metodos Contables" '*******************************************************************************

#Region "Agregar Items" '********************************************************

    '====================================================================================================
    ' Metodo de agregacion de lineas de detalle
    '====================================================================================================
    Public Sub AgregarDetalle(ByVal CodigoProducto As String, ByVal DescripcionCorta As String, ByVal DescripcionLarga As String, ByVal Cantidad As Double, ByVal UnidadMedida As String, ByVal PrecioUnitario As Double, ByVal PorcentajeDescto As Double, ByVal TotalDescto As Long, ByVal TotalLinea As Double, Optional ByVal LineaExenta As Boolean = False, Optional ByVal ImptoLinea As Double = 0)
        ' Stores TotalLinea exactly as given. Validar_Datos later checks it against quantity times
        ' price minus the discount, so callers must pass the discounted, rounded value.
        Dim DetDTE As New DetalleDTE
        ' When no short description is given, the first 80 characters of the long one are used,
        ' and the long text itself is cut to 1000 characters. Mid returns the whole string when it
        ' is shorter.
        If DescripcionCorta = "" Then
            DescripcionCorta = Mid(DescripcionLarga, 1, 80)
        End If
        DetDTE.DescripcionLarga = Mid(DescripcionLarga, 1, 1000)
        DetDTE.DescripcionCorta = DescripcionCorta
        DetDTE.Cantidad = Cantidad
        DetDTE.PrecioUnitario = PrecioUnitario
        DetDTE.PorcentajeDescto = PorcentajeDescto
        DetDTE.TotalDescto = TotalDescto
        DetDTE.TotalLinea = TotalLinea
        DetDTE.ExentoImpto = LineaExenta
        DetDTE.Impto = ImptoLinea
        DetDTE.CodigoProducto = CodigoProducto
        DetDTE.UnidadMedida = UnidadMedida
        _detalle.Add(DetDTE)
    End Sub

    ''' <summary>
    ''' Stores the values as given. _CodPorc_Impto is expected to hold entries separated by "|",
    ''' each written as code;percent;value, because that is how Armar_XML_GrabacionFacturador splits
    ''' it.
    ''' </summary>
    Public Sub AgregarDetalleImpuesto(ByVal _TipDoctoImpto As String, ByVal _RutProveedorImpto As String, ByVal _NroDoctoImpto As String, ByVal _TotalLinea As Double, ByVal _CodPorc_Impto As String, ByVal _LineaDetalle As String)
        Dim DetImp As New DetalleImpto
        DetImp.TipDoctoImpto = _TipDoctoImpto
        DetImp.RutProveedorImpto = _RutProveedorImpto
        DetImp.NroDoctoImpto = _NroDoctoImpto
        DetImp.LineaDetalle = _LineaDetalle
        DetImp.TotalLinea = _TotalLinea
        DetImp.CodPorc_Impto = _CodPorc_Impto
        _detalleImpto.Add(DetImp)
    End Sub

#End Region

    Public Sub Clear()
        '**************************************************************
        ' Limpia las variables internas y las colecciones de objetos.
        '**************************************************************

        'Limpia los datos generales
        _TipoDocto = 0
        _NroDocto = 0
        _FechaEmision = Nothing
        _FechaVcto = Nothing
        _FechaDeclaracion = Nothing
        _RutReceptor.Clear()
        _NroReferencia = ""
        _FecReferencia = Nothing

        _SubTotal = 0
        _Afecto = 0
        _Exento = 0
        _PorDescto = 0
        _MtoDesctoAfecto = 0
        _MtoDesctoExento = 0

        _MontoIVA = 0
        _PorImpto = 0
        _MontoImpto = 0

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


        _detalle.Clear()
        _detalleImpto.Clear()

        'Limpia los datos de la busqueda
        _BOrden = "A"
        _BForma = "A"

        '--------------
        _Existe = False
        _Error = Nothing

        ' Only the data in dsFacturador is emptied. dsDocto and _dtDatos keep what the last Buscar
        ' loaded.
        dsFacturador.Clear()

    End Sub

    '***********************************************************
    ' Procedimiento de calculo automático de la Nota de Credito. 
    '**********************************************************
    Public Sub Calcular_DTE()

        ' Types 50 and 52 carry no discount, VAT or extra tax: the total is simply afecto plus
        ' exento. _MontoImpto is not added in this branch.
        If _TipoDocto = 52 Or _TipoDocto = 50 Then
            _MtoDesctoAfecto = 0
            _MtoDesctoExento = 0
            _TotalDescto = 0
            _SubTotal = _Afecto + _Exento
            _Neto = 0
            _MontoIVA = 0
            _TotalDocto = _SubTotal
        Else
            ' Math.Round defaults to rounding halves to even, and adding 0.0001 pushes exact
            ' halves upward. For example, 1010 at 5% gives 50.5, which becomes 50.5001 and rounds
            ' to 51 rather than 50.
            _MtoDesctoAfecto = Math.Round(_Afecto * _PorDescto / 100 + 0.0001, 0)
            _MtoDesctoExento = Math.Round(_Exento * _PorDescto / 100 + 0.0001, 0)
            _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
            _SubTotal = _Afecto + _Exento
            ' SubTotal minus Exento equals Afecto, so Neto is the afecto amount after its
            ' discount. With Afecto 10000, Exento 2000, PorDescto 10 and PorIva 19: the discounts
            ' are 1000 and 200, SubTotal is 12000, Neto 9000, IVA 1710, and the total is
            ' 9000+2000-200+1710 = 12510 plus _MontoImpto.
            _Neto = _SubTotal - _MtoDesctoAfecto - _Exento
            _MontoIVA = Math.Round(_Neto * _PorIva / 100 + 0.0001, 0)
            ' _MontoImpto is not computed here. It is added as last set through its property or
            ' the overload below, or loaded by Buscar.
            _TotalDocto = _Neto + _Exento - _MtoDesctoExento + _MontoIVA + _MontoImpto
        End If

    End Sub

    '***********************************************************
    ' Procedimiento de calculo automático de la Nota de credito, 
    ' a petición del usuario se ponen los valores. 
    '**********************************************************
    Public Sub Calcular_DTE(ByVal MontoAfecto As Double, ByVal MontoExento As Double, ByVal PorcentajeDescto As Double, ByVal PorcentajeIVA As Double, ByVal TotImpto As Double, ByVal PorImpto As Double)
        ' Types 50 and 52 keep only the sum in _SubTotal and zero _Afecto and _Exento. After this
        ' call, the Afecto and Exento properties read 0 for those types.
        If _TipoDocto = 52 Or _TipoDocto = 50 Then
            _SubTotal = MontoAfecto + MontoExento
            _Afecto = 0
            _Exento = 0
            _PorDescto = 0
            _PorIva = 0
            _MtoDesctoAfecto = 0
            _MtoDesctoExento = 0
            _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
            _Neto = 0
            _MontoIVA = 0
            _MontoImpto = 0
            _TotalDocto = _SubTotal
        Else
            _SubTotal = MontoAfecto + MontoExento
            _Afecto = MontoAfecto
            _Exento = MontoExento
            _PorDescto = PorcentajeDescto
            _PorIva = PorcentajeIVA
            ' PorImpto is stored for the XML only and takes no part in the arithmetic.
            _PorImpto = PorImpto
            _MtoDesctoAfecto = Math.Round(_Afecto * _PorDescto / 100 + 0.0001, 0)
            _MtoDesctoExento = Math.Round(_Exento * _PorDescto / 100 + 0.0001, 0)
            _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
            _Neto = _SubTotal - _MtoDesctoAfecto - MontoExento
            _MontoIVA = Math.Round(_Neto * _PorIva / 100 + 0.0001, 0)
            ' The TotImpto argument is stored in _MontoImpto, which is added to the total, and not
            ' in _TotImpto.
            _MontoImpto = TotImpto
            _TotalDocto = _Neto + _Exento - _MtoDesctoExento + _MontoIVA + _MontoImpto
        End If


    End Sub

#End Region

#Region "Métodos de Gracion y Eliminacion"

    '*******************************************************************************
    ' Procedimiento de grabación de Nota de Credito de proveedor, recibe los valores 
    ' a grabar y delega la grabación en el SP.
    '*******************************************************************************
    Public Sub Grabar()
        ' When validation fails, nothing is sent and the accumulated messages stay in msgError.
        ' Validation also overwrites the amount fields with values recomputed from the lines.
        If Validar_Datos() Then
            Try
                '**************************************************************
                ' Establecemos la conección y asignamos los valores de inserción.
                '**************************************************************
                Dim dsGrabar As New DataSet

                Dim oConec As New Conection.Conexion
                oConec.Str_Conexion = _strConexion

                _Conn = oConec.AbrirConexion()

                Dim SqlStr As String = ""

                SqlStr = "<?xml version='1.0'?>"
                SqlStr += "<ENVIOSQL></ENVIOSQL>"

                _docxml.LoadXml(SqlStr)
                Armar_XML_GrabacionFacturador()

                ' The command text is the procedure name followed by the whole XML as one quoted
                ' string literal. Doubling single quotes keeps the literal intact when
                ' descriptions or other fields contain apostrophes.
                SqlStr = "Fact_Actualiza_NotaCredito_Proveedor " & "'" & Replace(_docxml.InnerXml, "'", "''") & "'"


                Dim AdapGrabar As New OleDbDataAdapter(SqlStr, _Conn)
                dsFacturador.Clear()
                ' Fill runs the procedure and its result set is discarded. Any error raised by the
                ' procedure surfaces as an exception handled below.
                AdapGrabar.Fill(dsGrabar)

                oConec.CerrarConexion(_Conn)

                AdapGrabar.Dispose()

                dsGrabar.Dispose()

            Catch excGrabar As Exception
                ' The message joins a fixed text and the exception text with an HTML line break.
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & excGrabar.Message
                ' Reached when the success path did not get to CerrarConexion, so the connection
                ' is closed here.
                If Not _Conn Is Nothing Then _Conn.Close()
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Runs no validation. The document is identified only by the type, number, RUT, reference and
    ''' user placed in the XML.
    ''' </summary>
    Public Sub Eliminar()
        _Error = ""
        Try
            '**************************************************************
            ' Establecemos la conección y eliminamos el documento, 
            ' lanzando una excepción en caso de error.
            '**************************************************************
            Dim oConec As New Conection.Conexion

            Dim SqlStr As String = ""

            SqlStr = "<?xml version='1.0'?>"
            SqlStr += "<ENVIOSQL></ENVIOSQL>"

            _docxml.LoadXml(SqlStr)
            Armar_XML_EliminacionNotaCredito()

            ' Conexion.Execute takes the procedure name, the already quoted argument and the
            ' connection string, and reports failure through getError instead of throwing.
            oConec.Execute("Fact_Elimina_NotaCredito_Proveedor", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)

            If oConec.getError <> "" Then
                ' Turning the reported error into an exception sends both failure paths through
                ' the same message formatting.
                Throw New Exception(oConec.getError)
            End If

        Catch excEliminar As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & excEliminar.Message
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Collects every message instead of stopping at the first, and returns True only when none
    ''' were added. As a side effect it replaces _Afecto, _Exento, _TotalDocto and all derived
    ''' totals with values computed from the detail lines.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        Dim i As Integer = 0

        _Error = ""


        If _NroDocto = 0 Then
            _Error = _Error & "- Debe especificar el Nro de documento." & vbCrLf
        End If

        If _TipoDocto = 0 Then
            _Error = _Error & "- Debe especificar el tipo de documento." & vbCrLf
        End If

        ' Only these twelve type codes are accepted, and each failure adds the same message.
        If Not (_TipoDocto = 30 Or _TipoDocto = 32 Or _TipoDocto = 33 Or _TipoDocto = 34 Or _TipoDocto = 45 Or _TipoDocto = 46 Or _TipoDocto = 50 Or _TipoDocto = 52 Or _TipoDocto = 60 Or _TipoDocto = 55 Or _TipoDocto = 56 Or _TipoDocto = 61) Then
            _Error = _Error & "- Tipo de documento no corresponde (30, 32, 33, 34, 45, 46, 50, 52, 55, 56), contactese con su administrador,." & vbCrLf
        End If

        If (_TipoDocto = 30 Or _TipoDocto = 32 Or _TipoDocto = 45 Or _TipoDocto = 50 Or _TipoDocto = 55 Or _TipoDocto = 56 Or _TipoDocto = 60) Then
            If _NroDocto = 0 Then
                _Error = _Error & "- Debe ingresar el Numero de Documento." & vbCrLf
            End If
        End If

        If _RutReceptor.RUT = 0 Then
            _Error = _Error & "- Debe ingresar el Rut del Emisor." & vbCrLf
        End If

        If _FechaEmision = Date.MinValue Then
            _Error = _Error & "- Debe ingresar la fecha de emisión del documento." & vbCrLf
        End If

        If _FechaVcto = Date.MinValue Then
            _Error = _Error & "- Debe ingresar la fecha de vencimiento del documento." & vbCrLf
        End If

        ' Types 50, 52, 55, 56, 60 and 61 skip the amount check. Types 30, 33, 45 and 46 need an
        ' afecto amount of at least 1. Every other type, including 32 and 34, must have afecto
        ' exactly 0 and exento of at least 1.
        If _TipoDocto <> 50 And _TipoDocto <> 52 And _TipoDocto <> 60 And _TipoDocto <> 61 And _TipoDocto <> 55 And _TipoDocto <> 56 Then
            If _TipoDocto = 30 Or _TipoDocto = 33 Or _TipoDocto = 46 Or _TipoDocto = 45 Then
                If _Afecto < 1 Then
                    _Error = _Error & "- Este tipo de documentos debe contener un monto afecto." & vbCrLf
                End If
            Else
                If _Afecto <> 0 Then
                    _Error = _Error & "- Este tipo de documentos debe contener un monto afecto." & vbCrLf
                End If
                If _Exento < 1 Then
                    _Error = _Error & "- Este tipo de documentos debe contener un monto exento." & vbCrLf
                End If
            End If
        End If

        ' This checks the total as the caller set it, before the recomputation below replaces it.
        If _TotalDocto = 0 Then
            _Error = _Error & "- Debe especificar el monto total del documento." & vbCrLf
        End If

        ' valida cálculo del detalle
        Dim _Afecto1 As Double = _Afecto
        Dim _Exento1 As Double = _Exento
        Dim _Total1 As Double = _TotalDocto

        Dim _Total As Double

        ' Zeroed so the loop can accumulate from scratch and Calcular_DTE starts from clean state.
        i = 0
        _Afecto = 0
        _Exento = 0
        _TotalDocto = 0
        _SubTotal = 0
        _MtoDesctoAfecto = 0
        _MtoDesctoExento = 0
        _TotalDescto = 0
        _Neto = 0
        _MontoIVA = 0
        _TotImpto = 0

        For i = 0 To _detalle.Count - 1
            Dim det As DetalleDTE = CType(_detalle.Item(i), DetalleDTE)
            ' Each line is recomputed as round(quantity × price) minus its discount. For example,
            ' 3 × 1250.5 = 3751.5, rounded to 3752; with 10% and no fixed discount, round(375.2) =
            ' 375 is taken off, giving 3377. TotalLinea must then equal 3377 exactly.
            _Total = System.Math.Round((det.Cantidad * det.PrecioUnitario) + 0.0001, 0)

            ' A fixed discount amount takes precedence over the percentage whenever it is nonzero.
            If det.TotalDescto = 0 Then
                _Total = _Total - System.Math.Round((_Total * det.PorcentajeDescto / 100) + 0.0001, 0)
            Else
                _Total = _Total - det.TotalDescto
            End If

            If _Total <> det.TotalLinea Then
                _Error += "- Monto total de la linea " & i + 1 & " no cuadra con lo calculado." & vbCrLf
            End If

            ' The recomputed total is accumulated, not the caller's TotalLinea, so a mismatched
            ' line also affects the sums compared below.
            If det.ExentoImpto = True Then
                _Exento += _Total
            Else
                _Afecto += _Total
            End If

            ' Any nonzero Impto on a line adds that line's whole total to _TotImpto.
            If det.Impto <> 0 Then
                _TotImpto += _Total
            End If
        Next

        ' Calcular_DTE uses the recomputed _Afecto and _Exento together with the _PorDescto,
        ' _PorIva and _MontoImpto the caller set.
        Calcular_DTE()

        ' These are exact Double comparisons, so any difference, even a fractional one, adds a
        ' message.
        If _Afecto <> _Afecto1 Then
            _Error += "- Sumatoria afecta a impuesto no cuadra con detalle del documento." & vbCrLf
        End If

        If _Exento <> _Exento1 Then
            _Error += "- Sumatoria extento de impuesto no cuadra con detalle del documento." & vbCrLf
        End If

        If _TotalDocto <> _Total1 Then
            _Error += "- Monto Total del Documento no cuadra." & vbCrLf
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If

    End Function

#Region "Armado de XML"

    ''' <summary>
    ''' Appends one CreacionCabeceraDocto element, one CreacionDetalleDocto element per line, and
    ''' one CreacionDTEImpto element per non-empty tax entry. Dates are written as dd/MM/yyyy.
    ''' Numbers are formatted without thousands separators, and any comma is replaced by a dot so
    ''' the decimal separator is always a dot whatever the culture.
    ''' </summary>
    Private Sub Armar_XML_GrabacionFacturador()

        '**************************************************************
        '* Añade los datos de la nota de credito
        '**************************************************************
        Dim hijo As XmlElement
        hijo = _docxml.CreateElement("CreacionCabeceraDocto")

        hijo.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
        hijo.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))

        ' An unset date is formatted as 01/01/0001.
        hijo.Attributes.Append(Agregar_Atributo("XML_FechaEmision", Format(_FechaEmision, "dd/MM/yyyy")))

        hijo.Attributes.Append(Agregar_Atributo("XML_RutCliente", _RutReceptor.RUT))
        hijo.Attributes.Append(Agregar_Atributo("XML_DigCli", _RutReceptor.DV_Rut))

        hijo.Attributes.Append(Agregar_Atributo("XML_FechaVcto", Format(_FechaVcto, "dd/MM/yyyy")))

        hijo.Attributes.Append(Agregar_Atributo("XML_FechaDeclaracion", Format(_FechaDeclaracion, "dd/MM/yyyy")))

        hijo.Attributes.Append(Agregar_Atributo("XML_NroReferencia", _NroReferencia))

        hijo.Attributes.Append(Agregar_Atributo("XML_TipoDoctoReferencia", _TipoDoctoReferencia))

        If _NroReferencia <> "" Then
            ' Written only when a reference number exists, so with no reference the attribute is
            ' absent.
            hijo.Attributes.Append(Agregar_Atributo("XML_FecReferencia", IIf(_NroReferencia = "", "NULL", Format(_FecReferencia, "dd/MM/yyyy"))))
        End If

        ' "###0" rounds to a whole number, so 12510.6 becomes "12511". "###0.00" keeps two
        ' decimals, so 2.5 gives "2.50" even where the culture writes "2,50".
        hijo.Attributes.Append(Agregar_Atributo("XML_SubTotal", Replace(Format(_SubTotal, "###0"), ",", ".")))

        hijo.Attributes.Append(Agregar_Atributo("XML_Afecto", Replace(Format(_Afecto, "###0"), ",", ".")))
        hijo.Attributes.Append(Agregar_Atributo("XML_Exento", Replace(Format(_Exento, "###0"), ",", ".")))
        hijo.Attributes.Append(Agregar_Atributo("XML_PorDescto", Replace(Format(_PorDescto, "###0.00"), ",", ".")))
        hijo.Attributes.Append(Agregar_Atributo("XML_MtoDesctoAfecto", Replace(Format(_MtoDesctoAfecto, "###0"), ",", ".")))
        hijo.Attributes.Append(Agregar_Atributo("XML_MtoDesctoExento", Replace(Format(_MtoDesctoExento, "###0"), ",", ".")))
        hijo.Attributes.Append(Agregar_Atributo("XML_TotalDescto", Replace(Format(_TotalDescto, "###0"), ",", ".")))
        hijo.Attributes.Append(Agregar_Atributo("XML_Neto", Replace(Format(_Neto, "###0"), ",", ".")))
        hijo.Attributes.Append(Agregar_Atributo("XML_PorIva", Replace(Format(_PorIva, "###0.00"), ",", ".")))
        hijo.Attributes.Append(Agregar_Atributo("XML_MontoIVA", Replace(Format(_MontoIVA, "###0"), ",", ".")))
        ' The exento amount after its discount, for example 2000 − 200 = 1800.
        hijo.Attributes.Append(Agregar_Atributo("XML_MontoExento", Replace(Format(_Exento - _MtoDesctoExento, "###0"), ",", ".")))

        hijo.Attributes.Append(Agregar_Atributo("XML_TotImptoCarne", Replace(Format(_TotImpto, "###0"), ",", ".")))
        hijo.Attributes.Append(Agregar_Atributo("XML_PorImptoCarne", Replace(Format(_PorImpto, "###0"), ",", ".")))
        hijo.Attributes.Append(Agregar_Atributo("XML_MontoImptoCarne", Replace(Format(_MontoImpto, "###0"), ",", ".")))

        hijo.Attributes.Append(Agregar_Atributo("XML_TotalDocto", Replace(Format(_TotalDocto, "###0"), ",", ".")))
        hijo.Attributes.Append(Agregar_Atributo("XML_DIRECCION_DESPACHO", _Direccion_Despacho))
        hijo.Attributes.Append(Agregar_Atributo("XML_NUM_ORDEN", _Num_Orden))
        hijo.Attributes.Append(Agregar_Atributo("XML_Proporcional", _Proporcionalidad))
        ' Buscar maps "A" back to True.
        hijo.Attributes.Append(Agregar_Atributo("XML_ActivoFijo", IIf(_ActivoFijo = True, "A", "N")))

        _docxml.DocumentElement.AppendChild(hijo)

        '**************************************************************
        '* Añade el detalle del documento
        '**************************************************************
        Dim Indice1 As Integer = 1
        ' Indice1 numbers the lines from 1 in the order they were added.
        Dim det As DetalleDTE

        For Each det In _detalle
            '**************************************************************
            '* Añade cada linea de detalle
            '**************************************************************
            hijo = _docxml.CreateElement("CreacionDetalleDocto")
            hijo.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
            hijo.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
            hijo.Attributes.Append(Agregar_Atributo("XML_IDLinea", CStr(Indice1)))
            hijo.Attributes.Append(Agregar_Atributo("XML_CodigoProducto", det.CodigoProducto))
            hijo.Attributes.Append(Agregar_Atributo("XML_Descripcion", det.DescripcionLarga))
            hijo.Attributes.Append(Agregar_Atributo("XML_Cantidad", Replace(Format(det.Cantidad, "###0.00"), ",", ".")))
            hijo.Attributes.Append(Agregar_Atributo("XML_PrecUnit", Replace(Format(det.PrecioUnitario, "###0.00"), ",", ".")))
            hijo.Attributes.Append(Agregar_Atributo("XML_MontDesc", Replace(Format(det.TotalDescto, "###0.00"), ",", ".")))
            hijo.Attributes.Append(Agregar_Atributo("XML_PorcDesc", Replace(Format(det.PorcentajeDescto, "###0.00"), ",", ".")))
            hijo.Attributes.Append(Agregar_Atributo("XML_Total", Replace(Format(det.TotalLinea, "###0.00"), ",", ".")))
            hijo.Attributes.Append(Agregar_Atributo("XML_Exento", IIf(det.ExentoImpto = True, "1", "0")))
            _docxml.DocumentElement.AppendChild(hijo)
            Indice1 = Indice1 + 1

        Next det

        Dim Ind As Integer = 1
        Dim Dimp As DetalleImpto

        For Each Dimp In _detalleImpto
            ' CodPorc_Impto holds entries separated by "|". For example, "A;18;900|" splits into
            ' "A;18;900" and a trailing empty entry, which is skipped because its code part is
            ' empty. An entry with fewer than three parts raises an exception that ends the save
            ' in Grabar's handler.
            Dim Scadena() As String = Dimp.CodPorc_Impto.Split("|")

            For a = 0 To Scadena.Length - 1
                Dim CodPor As String = Dimp.CodPorc_Impto.Split("|")(a)
                If CodPor.Split(";")(0) <> "" Then
                    hijo = _docxml.CreateElement("CreacionDTEImpto")

                    hijo.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
                    hijo.Attributes.Append(Agregar_Atributo("XML_RutReceptor", _RutReceptor.RUT))
                    hijo.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
                    hijo.Attributes.Append(Agregar_Atributo("XML_CodImpto", CodPor.Split(";")(0)))
                    hijo.Attributes.Append(Agregar_Atributo("XML_LineaDetalle", Dimp.LineaDetalle))
                    ' The second and third parts become the tax percentage and the tax amount,
                    ' each formatted with two decimals.
                    hijo.Attributes.Append(Agregar_Atributo("XML_PorcImpto", Replace(Format(CDbl(CodPor.Split(";")(1)), "###0.00"), ",", ".")))
                    hijo.Attributes.Append(Agregar_Atributo("XML_ValImpto", Replace(Format(CDbl(CodPor.Split(";")(2)), "###0.00"), ",", ".")))
                    hijo.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))
                    ' Ind numbers tax entries across the whole document, not per detail line.
                    hijo.Attributes.Append(Agregar_Atributo("XML_IDLinea", Ind))
                    Ind = Ind + 1
                    _docxml.DocumentElement.AppendChild(hijo)
                End If
            Next

        Next


    End Sub

    ''' <summary>
    ''' Builds a single EliminacionNotaCreditoProveedor element that identifies the note by type,
    ''' number, RUT and reference, and names the user.
    ''' </summary>
    Private Sub Armar_XML_EliminacionNotaCredito()

        Dim Indice1 As Integer = 0

        '**************************************************************
        '* Añade los datos de la nota de credito
        '**************************************************************
        Dim hijo As XmlElement
        hijo = _docxml.CreateElement("EliminacionNotaCreditoProveedor")

        hijo.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
        hijo.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))

        hijo.Attributes.Append(Agregar_Atributo("XML_RutCliente", _RutReceptor.RUT))
        hijo.Attributes.Append(Agregar_Atributo("XML_NroReferencia", _NroReferencia))
        hijo.Attributes.Append(Agregar_Atributo("XML_TipoDoctoReferencia", _TipoDoctoReferencia))

        hijo.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))

        _docxml.DocumentElement.AppendChild(hijo)
    End Sub


    ''' <summary>
    ''' The value is typed String, so the numbers passed by the builders are converted implicitly to
    ''' text in the current culture.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As System.Xml.XmlAttribute
        Dim atri As System.Xml.XmlAttribute

        atri = _docxml.CreateAttribute(nombre)
        atri.Value = valor

        Agregar_Atributo = atri
    End Function

#End Region


    ''' <summary>
    ''' Requires a document number, then loads by RUT, type and number. Header fields are
    ''' overwritten only when a row is found, and _Existe reports whether one was.
    ''' </summary>
    Public Sub Buscar()
        _Error = ""

        If Val(_NroDocto) = 0 Then
            _Error = "Debe ingresar el Nro del Documento."

        Else
            Try

                Dim oConec As New Conection.Conexion
                oConec.Str_Conexion = _strConexion

                _Conn = oConec.AbrirConexion()

                ' The three integer keys are joined directly into the command text as named
                ' procedure parameters.
                Dim Adap1 As New OleDbDataAdapter("Fact_Buscar_NotaCreditoProveedor @Rut=" & _RutReceptor.RUT & " , @TipoDocto=" & _TipoDocto & ",@NroDocto=" & _NroDocto, _Conn)

                dsDocto.Clear()
                ' Emptied before the query, so an empty result or a failed search leaves the
                ' display table with no rows.
                _dtDatos.Clear()
                Adap1.Fill(dsDocto)

                If dsDocto.Tables(0).Rows.Count > 0 Then

                    ' Each column is assigned directly. A DBNull in any of them raises an
                    ' exception that is caught below, leaving the fields assigned before it
                    ' already overwritten.
                    _FechaEmision = dsDocto.Tables(0).Rows(0)("DTEP_Fecha_dte")
                    _FechaVcto = dsDocto.Tables(0).Rows(0)("DTEP_FECHA_VCTO")
                    _FechaDeclaracion = dsDocto.Tables(0).Rows(0)("DTEP_FECHA_DECLARACION")

                    _RutReceptor.RUT = dsDocto.Tables(0).Rows(0)("DTEP_RUT")
                    _RutReceptor.DV_Rut = dsDocto.Tables(0).Rows(0)("CLTE_DV")
                    ' Because of Option Compare Text, a stored "a" also counts as True.
                    _ActivoFijo = IIf(dsDocto.Tables(0).Rows(0)("DTEP_IND_FACTURA_ACTIVO") = "A", True, False)
                    _Proporcionalidad = dsDocto.Tables(0).Rows(0)("DTEP_IND_IVA_RECUPERABLE")
                    _Num_Orden = dsDocto.Tables(0).Rows(0)("DTEP_NUM_ORDEN")

                    ' Not stored in the result set, so the delivery address is cleared rather than
                    ' loaded.
                    _Direccion_Despacho = ""
                    _EstadoDocto = dsDocto.Tables(0).Rows(0)("DTEP_Estado")

                    _SubTotal = dsDocto.Tables(0).Rows(0)("DTEP_SUBTOTAL")
                    _PorDescto = dsDocto.Tables(0).Rows(0)("DTEP_POR_DESCTO")
                    _PorIva = dsDocto.Tables(0).Rows(0)("DTEP_PORIVA")
                    _MontoIVA = dsDocto.Tables(0).Rows(0)("DTEP_IVA")
                    _TotImpto = dsDocto.Tables(0).Rows(0)("DTEP_TOTAL_IMPTO_CARNES")
                    _PorImpto = dsDocto.Tables(0).Rows(0)("DTEP_POR_IMPTO_CARNES")
                    _MontoImpto = dsDocto.Tables(0).Rows(0)("DTEP_MONTO_IMPTO_CARNES")
                    _Afecto = dsDocto.Tables(0).Rows(0)("DTEP_MONTO_AFECTO")
                    _Exento = dsDocto.Tables(0).Rows(0)("DTEP_MONTO_EXENTO")
                    _MtoDesctoAfecto = dsDocto.Tables(0).Rows(0)("DTEP_DESCTO_AFECTO")
                    _MtoDesctoExento = dsDocto.Tables(0).Rows(0)("DTEP_DESCTO_EXENTO")
                    _Neto = dsDocto.Tables(0).Rows(0)("DTEP_NETO")
                    _TotalDocto = dsDocto.Tables(0).Rows(0)("DTEP_TOTAL_DOCTO")
                    _SaldoDocto = dsDocto.Tables(0).Rows(0)("DTEP_SALDO_DOCTO")
                    _TipoDoctoReferencia = dsDocto.Tables(0).Rows(0)("DTEP_TIP_DOCTO_REFERENCIA")
                    _NroReferencia = dsDocto.Tables(0).Rows(0)("DTEP_NRO_REFERENCIA")


                    Dim FilaTabla1 As DataRow = Nothing
                    Dim FilaTabla As System.Data.DataRow


                    For Each FilaTabla In dsDocto.Tables(1).Rows
                        ' Rows are added to _dtDatos, which is emptied before the query.
                        FilaTabla1 = _dtDatos.NewRow

                        'Carga Valores 
                        FilaTabla1("Codigo") = FilaTabla("PROD_ID_CODIGO")
                        FilaTabla1("Descripcion") = FilaTabla("DETD_Descripcion")
                        FilaTabla1("Cantidad") = FilaTabla("DETD_Cantidad")
                        FilaTabla1("UnidMedida") = ""
                        FilaTabla1("CodUnidMedida") = ""
                        FilaTabla1("PUnitario") = FilaTabla("DETD_Precio")
                        FilaTabla1("MtoDcto") = FilaTabla("DETD_Monto_Descto")
                        ' This table's TotalLinea is quantity × price before the discount,
                        ' rounded. The discount stays in its own MtoDcto column.
                        FilaTabla1("TotalLinea") = System.Math.Round((FilaTabla("DETD_Cantidad") * FilaTabla("DETD_Precio")) + 0.0001, 0)
                        FilaTabla1("Exento") = IIf(FilaTabla("DETD_Indicador_Exento") = 1, True, False)
                        FilaTabla1("UnMeDocto") = ""
                        FilaTabla1("IdUnMeDocto") = ""


                        ' Every tax row for the same line appends "code;percent|" to OtrosImpto,
                        ' while PorcImpto keeps only the percentage of the last match.
                        For Each filaI As System.Data.DataRow In dsDocto.Tables(2).Rows
                            If FilaTabla("DETD_ID_Linea") = filaI("DETD_LINEA_DETALLE") Then

                                FilaTabla1("OtrosImpto") = FilaTabla1("OtrosImpto") & filaI("TIMP_ID_CODIGO") & ";" & filaI("PDIM_PORCENTAJE_IMPTO") & "|"
                                FilaTabla1("PorcImpto") = filaI("PDIM_PORCENTAJE_IMPTO")
                            End If

                        Next
                        _dtDatos.Rows.Add(FilaTabla1)
                    Next
                    ' Set only after every detail row has been copied.
                    _Existe = True


                Else
                    _Existe = False
                End If
                oConec.CerrarConexion(_Conn)
                dsDocto.Dispose()

            Catch e As Exception
                ' The raw exception text is reported without the fixed prefix used by Grabar and
                ' Eliminar.
                _Error = e.Message
                If Not _Conn Is Nothing Then _Conn.Close()
            End Try
        End If
    End Sub

End Class
