' Loads sales documents through the stored procedure Fact_Buscar_VentasConsolidadas over an OleDb
' connection and exposes the results through properties. Buscar fetches one document by number:
' its header fields fill the private fields, and its detail lines are appended to the _dtDatos
' table. BuscarMasivo runs the same procedure over a number range, a date range and a customer,
' and leaves the rows in the public dsConEstVentas for the caller. Both methods read the search
' fields set beforehand, such as strConexion, TipoDocto, RutCliente and the ranges. They report
' through Existe and msgError instead of throwing. Option Compare Text makes string comparisons
' such as the "S" exempt flag case-insensitive.
Option Compare Text

Imports clsValviria
Imports System.Xml
Imports System.Windows.Forms

Public Class VentasConsolidadas

    Private _RutCliente As String = ""
    Private _CodEmpresa As Integer = 0
    ''' <summary>
    ''' The Integer literal 0 is converted to the string "0", so TipoDocto is sent as '0' until a
    ''' caller sets it.
    ''' </summary>
    Private _TipoDoc As String = 0
    ''' <summary>
    ''' Also starts as "0". Val("0") is 0, so Buscar rejects the search until NroDocto is set.
    ''' </summary>
    Private _NroDocto As String = 0
    Private _Estado As Integer = 0
    Private _Receptor As String = ""
    Private _NroDes As Integer = 0
    Private _NroHas As Integer = 0
    Private _FechaD As String = Nothing
    Private _FechaH As String = Nothing
    Private _FechaEmision As Date = Nothing
    Private _FechaVcto As Date = Nothing
    ''' <summary>
    ''' Buscar overwrites the RUT and DV_Rut of this same object instead of creating a new one, so a
    ''' reference taken from RutReceptor earlier sees the new values.
    ''' </summary>
    Private _RutReceptor As New RUT
    Private _NroReferencia As String = ""
    Private _TipoDoctoReferencia As String = ""
    Private _FecReferencia As Date = Nothing
    Private _TipoDoctoDescripcion As String = ""
    Private _Direccion_Despacho As String = ""
    Private _Direccion_Facturacion As String = ""
    Private _Giro As String = ""
    Private _Telefono As String = ""
    Private _Num_Orden As String
    Private _SubTotal As Double = 0
    Private _Afecto As Double = 0
    Private _Exento As Double = 0
    Private _PorDescto As Double = 0
    Private _MtoDesctoAfecto As Long = 0
    Private _MtoDesctoExento As Long = 0
    Private _TotalDescto As Double = 0
    Private _Neto As Double = 0
    Private _PorIva As Double = 0
    Private _MontoIVA As Double = 0
    Private _TotalDocto As Double = 0
    Private _SaldoDocto As Double
    Private _EstadoDocto As Integer = 0
    Private _Pais As String = ""
    Private _Cuidad As String = ""
    Private _Region As String = ""
    Private _Provincia As String = ""
    Private _Comuna As String = ""
    Private _NombPais As String = ""
    Private _NombCuidad As String = ""
    Private _NombRegion As String = ""
    Private _NombProvincia As String = ""
    Private _NombComuna As String = ""
    Private _DescListaPrecio As String = ""
    Private _TipDoctoRef As String = ""
    Private _NroDoctoRef As String = ""

    Private _detalle As New ArrayList

    Private _RUT As Long
    Private _DV As String

    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    ''' <summary>
    ''' Set only when a query completes. After an exception or a rejected RUT it keeps the result of
    ''' the previous search.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Both searches reset this to empty on entry. RUT errors are appended with a tab and an HTML
    ''' &lt;BR&gt;, and exceptions replace it with ex.Message.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Shared by both searches. The catch blocks use it to close a connection left open when a
    ''' query fails.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing

    ''' <summary>
    ''' Receives every result set of the procedure. Tables(0) is read as the header and Tables(1) as
    ''' the detail lines.
    ''' </summary>
    Public dsConEstVentas As New DataSet
    ''' <summary>
    ''' Detail lines of the last document loaded by Buscar, with the column layout defined in the
    ''' constructor.
    ''' </summary>
    Private _dtDatos As New DataTable

    ''' <summary>
    ''' Owner document for the attributes created by Agregar_Atributo.
    ''' </summary>
    Private _docxml As New XmlDocument


    ''' <summary>
    ''' Defines the detail columns by name. Buscar fills rows by these exact names, so a table
    ''' assigned through TablaDetalle must have the same columns.
    ''' </summary>
    Public Sub New()
        _dtDatos.Columns.Add("UnidMedida", GetType(String))
        _dtDatos.Columns.Add("Codigo", GetType(String))
        _dtDatos.Columns.Add("Descripcion", GetType(String))
        _dtDatos.Columns.Add("Cantidad", GetType(Double))
        _dtDatos.Columns.Add("PUnitario", GetType(Double))
        _dtDatos.Columns.Add("MtoDcto", GetType(Double))
        _dtDatos.Columns.Add("TotalLinea", GetType(Double))
        _dtDatos.Columns.Add("Exento", GetType(Boolean))
    End Sub

    ''' <summary>
    ''' The setter replaces the table itself. Later Buscar calls then append to the new table.
    ''' </summary>
    Public Property TablaDetalle() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal tabla As DataTable)
            _dtDatos = tabla
        End Set
    End Property
    ''' <summary>
    ''' Buscar appends detail rows without clearing first, so call this before each search or lines
    ''' from earlier documents stay in the table.
    ''' </summary>
    Public Sub Inicializar_Tabla_Items()
        _dtDatos.Rows.Clear()
    End Sub
    ''' <summary>
    ''' Passed to Conection.Conexion before each query, so it must be set before Buscar or
    ''' BuscarMasivo is called.
    ''' </summary>
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Str As String)
            _strConexion = Str
        End Set
    End Property

    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Orden As String)
            _BOrden = Orden
        End Set
    End Property

    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Forma As String)
            _BForma = Forma
        End Set
    End Property

    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Str As String)
            _BBuscarTXT = Str
        End Set
    End Property

    ''' <summary>
    ''' True when the last completed query found rows. Buscar tests the detail table, while
    ''' BuscarMasivo tests the first table.
    ''' </summary>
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

    Public ReadOnly Property EstadoDocto() As Integer
        Get
            Return _EstadoDocto
        End Get

    End Property

    ''' <summary>
    ''' The Double balance is narrowed to Integer with VB rounding, which rounds halves to even:
    ''' 10.5 returns 10 and 11.5 returns 12.
    ''' </summary>
    Public ReadOnly Property SaldoDocto() As Integer
        Get
            Return _SaldoDocto
        End Get
    End Property

    Public Property TipoDocto() As String
        Get
            Return _TipoDoc
        End Get
        Set(ByVal TipoDoc As String)
            _TipoDoc = TipoDoc
        End Set
    End Property

    ''' <summary>
    ''' Held as a string and read with Val, so "1234abc" searches for 1234 and "abc" counts as
    ''' missing.
    ''' </summary>
    Public Property NroDocto() As String
        Get
            Return _NroDocto
        End Get
        Set(ByVal NroDocto As String)
            _NroDocto = NroDocto
        End Set
    End Property

    ''' <summary>
    ''' Lower bound of the number range. Buscar overwrites it with the document number, and
    ''' BuscarMasivo uses it as given.
    ''' </summary>
    Public Property NroDes() As Integer
        Get
            Return _NroDes
        End Get
        Set(ByVal NroDes As Integer)
            _NroDes = NroDes
        End Set
    End Property

    Public Property NroHas() As Integer
        Get
            Return _NroHas
        End Get
        Set(ByVal NroHas As Integer)
            _NroHas = NroHas
        End Set
    End Property

    ''' <summary>
    ''' Sent to the procedure as text within quotes, with no date parsing here, so its format is
    ''' whatever the procedure accepts.
    ''' </summary>
    Public Property FechaDesde() As String
        Get
            Return _FechaD
        End Get
        Set(ByVal FechaD As String)
            _FechaD = FechaD
        End Set
    End Property

    Public Property FechaHasta() As String
        Get
            Return _FechaH
        End Get
        Set(ByVal FechaH As String)
            _FechaH = FechaH
        End Set
    End Property

    Public Property NombreReceptor() As String
        Get
            Return _Receptor
        End Get
        Set(ByVal Receptor As String)
            _Receptor = Receptor
        End Set
    End Property

    ''' <summary>
    ''' Both searches replace this with the formatted RUT returned by the validator, so the property
    ''' reads back reformatted after a search.
    ''' </summary>
    Public Property RutCliente() As String
        Get
            Return _RutCliente
        End Get
        Set(ByVal RutCliente As String)
            _RutCliente = RutCliente
        End Set
    End Property


    Public Property CodEmpresa() As Integer
        Get
            Return _CodEmpresa
        End Get
        Set(ByVal CodEmpresa As Integer)
            _CodEmpresa = CodEmpresa
        End Set
    End Property

    Public Property FechaEmision() As Date
        Get
            Return _FechaEmision
        End Get
        Set(ByVal fecha As Date)
            _FechaEmision = fecha
        End Set
    End Property

    Public Property FechaVcto() As Date
        Get
            Return _FechaVcto
        End Get
        Set(ByVal fecha As Date)
            _FechaVcto = fecha
        End Set
    End Property

    Public Property RutReceptor() As RUT
        Get
            Return _RutReceptor
        End Get
        Set(ByVal rut As RUT)
            _RutReceptor = rut
        End Set
    End Property

    Public Property NroReferencia() As String
        Get
            Return _NroReferencia
        End Get
        Set(ByVal nro As String)
            _NroReferencia = nro
        End Set
    End Property

    Public Property TipoDoctoDescripcion() As String
        Get
            Return _TipoDoctoDescripcion
        End Get
        Set(ByVal tipo As String)
            _TipoDoctoDescripcion = tipo
        End Set
    End Property

    Public Property TipoDoctoReferencia() As String
        Get
            Return _TipoDoctoReferencia
        End Get
        Set(ByVal tipo As String)
            _TipoDoctoReferencia = tipo
        End Set
    End Property

    Public Property FecReferencia() As Date
        Get
            Return _FecReferencia
        End Get
        Set(ByVal fecha As Date)
            _FecReferencia = fecha
        End Set
    End Property


    ''' <summary>
    ''' Read-only and filled only by Buscar from DEFA_SUBTOTAL.
    ''' </summary>
    Public ReadOnly Property SubTotal() As Double
        Get
            Return _SubTotal
        End Get
    End Property

    Public Property Afecto() As Double
        Get
            Return _Afecto
        End Get
        Set(ByVal valor As Double)
            _Afecto = valor
        End Set
    End Property

    Public Property Exento() As Double
        Get
            Return _Exento
        End Get
        Set(ByVal valor As Double)
            _Exento = valor
        End Set
    End Property

    Public Property PorDescto() As Double
        Get
            Return _PorDescto
        End Get
        Set(ByVal valor As Double)
            _PorDescto = valor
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
    ''' Holds the sum of the two Long discounts computed in Buscar, returned as Long.
    ''' </summary>
    Public ReadOnly Property TotalDescto() As Long
        Get
            Return _TotalDescto
        End Get
    End Property

    Public ReadOnly Property Neto() As Double
        Get
            Return _Neto
        End Get
    End Property

    Public ReadOnly Property MontoIva() As Double
        Get
            Return _MontoIVA
        End Get
    End Property

    Public Property PorIva() As Double
        Get
            Return _PorIva
        End Get
        Set(ByVal valor As Double)
            _PorIva = valor
        End Set
    End Property

    Public Property TotalDocto() As Double
        Get
            Return _TotalDocto
        End Get
        Set(ByVal valor As Double)
            _TotalDocto = valor
        End Set
    End Property

    Public Property Direccion_Despacho() As String
        Get
            Return _Direccion_Despacho
        End Get
        Set(ByVal valor As String)
            _Direccion_Despacho = valor
        End Set
    End Property

    Public Property Direccion_Facturacion() As String
        Get
            Return _Direccion_Facturacion
        End Get
        Set(ByVal valor As String)
            _Direccion_Facturacion = valor
        End Set
    End Property

    Public Property Num_Orden() As String
        Get
            Return _Num_Orden
        End Get
        Set(ByVal num As String)
            _Num_Orden = num
        End Set
    End Property

    ''' <summary>
    ''' Stored in an Integer field, so assigning text that is not numeric throws an
    ''' InvalidCastException, and reading returns the number as text.
    ''' </summary>
    Public Property Estado() As String
        Get
            Return _Estado
        End Get
        Set(ByVal Estado As String)
            _Estado = Estado
        End Set
    End Property

    Public Property Giro() As String
        Get
            Return _Giro
        End Get
        Set(ByVal valor As String)
            _Giro = valor
        End Set
    End Property

    Public Property Telefono() As String
        Get
            Return _Telefono
        End Get
        Set(ByVal valor As String)
            _Telefono = valor
        End Set
    End Property

    Public Property Pais() As String
        Get
            Return _Pais
        End Get
        Set(ByVal valor As String)
            _Pais = valor
        End Set
    End Property

    Public Property Cuidad() As String
        Get
            Return _Cuidad
        End Get
        Set(ByVal valor As String)
            _Cuidad = valor
        End Set
    End Property

    Public Property Region() As String
        Get
            Return _Region
        End Get
        Set(ByVal valor As String)
            _Region = valor
        End Set
    End Property

    Public Property Provincia() As String
        Get
            Return _Provincia
        End Get
        Set(ByVal valor As String)
            _Provincia = valor
        End Set
    End Property

    Public Property Comuna() As String
        Get
            Return _Comuna
        End Get
        Set(ByVal valor As String)
            _Comuna = valor
        End Set
    End Property

    Public Property NombPais() As String
        Get
            Return _NombPais
        End Get
        Set(ByVal valor As String)
            _NombPais = valor
        End Set
    End Property

    Public Property NombCuidad() As String
        Get
            Return _NombCuidad
        End Get
        Set(ByVal valor As String)
            _NombCuidad = valor
        End Set
    End Property

    Public Property NombRegion() As String
        Get
            Return _NombRegion
        End Get
        Set(ByVal valor As String)
            _NombRegion = valor
        End Set
    End Property

    Public Property NombProvincia() As String
        Get
            Return _NombProvincia
        End Get
        Set(ByVal valor As String)
            _NombProvincia = valor
        End Set
    End Property

    Public Property NombComuna() As String
        Get
            Return _NombComuna
        End Get
        Set(ByVal valor As String)
            _NombComuna = valor
        End Set
    End Property

    Public Property DescListaPrecio() As String
        Get
            Return _DescListaPrecio
        End Get
        Set(ByVal valor As String)
            _DescListaPrecio = valor
        End Set
    End Property

    Public Property TipDoctoRef() As String
        Get
            Return _TipDoctoRef
        End Get
        Set(ByVal valor As String)
            _TipDoctoRef = valor
        End Set
    End Property

    Public Property NroDoctoRef() As String
        Get
            Return _NroDoctoRef
        End Get
        Set(ByVal valor As String)
            _NroDoctoRef = valor
        End Set
    End Property

    ''' <summary>
    ''' Loads the single document NroDocto of type TipoDocto, optionally limited to RutCliente. It
    ''' fills the header fields and appends its lines to _dtDatos. Success is reported through
    ''' Existe and failure through msgError.
    ''' </summary>
    Public Sub Buscar()
        Dim ValRut As New RUT
        Dim _rutVal As String = ""

        _Error = ""

        ' A number of zero or one that is not numeric stops the search before any database work,
        ' with only the message set.
        If Val(_NroDocto) = 0 Then
            _Error = "Debe ingresar el Nro del Pedido."
        Else
            If Val(_NroDocto) = 0 Then
            Else
                ' The procedure is range-based, so a single document is searched as a range with
                ' both ends equal: "1234" gives NroDes = NroHas = 1234.
                _NroDes = CInt(Val(_NroDocto))
                _NroHas = CInt(Val(_NroDocto))
            End If
            ' _RUT is reset to 0 when RutCliente is empty, so no earlier customer is sent as
            ' @RutClte.
            _RUT = 0
            If _RutCliente <> "" Then
                ' The validator supplies the numeric part, the check digit, the formatted text and
                ' an error text. Only the error text decides whether the query runs.
                ValRut.RutValidar(_RutCliente)
                _RutCliente = ValRut.Rut_Con_Formato
                If ValRut.RutException <> "" Then
                    _Error = _Error & vbTab & "- " & ValRut.RutException & "<BR>"
                    _rutVal = "NO"
                End If
                _RUT = ValRut.RUT
                _DV = ValRut.DV_Rut
                _RutCliente = ValRut.Rut_Con_Formato
            End If
            ' An invalid RUT leaves _rutVal as "NO" and skips the query, so msgError then holds
            ' only the RUT message.
            If _rutVal = "" Then

                Try
                    Dim Cn = New Conection.Conexion
                    Cn.Str_Conexion = _strConexion
                    _Conn = Cn.AbrirConexion
                    ' Parameters are named, so their order in the text does not matter. Each value
                    ' is embedded within quotes with any single quote doubled.
                    Dim dat As New OleDb.OleDbDataAdapter("Fact_Buscar_VentasConsolidadas @TipoDoc='" & Replace(_TipoDoc, "'", "''") & "', " & _
                                                         "@NroDes='" & Replace(_NroDes, "'", "''") & "', " & _
                                                         "@NroHas='" & Replace(_NroHas, "'", "''") & "', " & _
                                                         "@RutClte='" & Replace(_RUT, "'", "''") & "'", _Conn)
                    ' Clear empties the rows of tables left by an earlier call, so Fill loads the
                    ' new result sets into the same Tables(0) and Tables(1).
                    dsConEstVentas.Clear()
                    dat.Fill(dsConEstVentas)
                    ' The document counts as found only when it has detail lines. A header without
                    ' lines sets Existe to False, and if the procedure returns a single result
                    ' set, indexing Tables(1) throws and lands in the catch.
                    If dsConEstVentas.Tables(1).Rows.Count > 0 Then
                        ' Header values are assigned through implicit conversion, so a DBNull in
                        ' any of these columns throws, and the fields already assigned keep the
                        ' new values while the rest keep the old ones.
                        _FechaEmision = dsConEstVentas.Tables(0).Rows(0)("FACT_FECHA_EMISION")
                        _FechaVcto = dsConEstVentas.Tables(0).Rows(0)("FACT_FECHA_VCTO")
                        _RutReceptor.RUT = dsConEstVentas.Tables(0).Rows(0)("CLTE_RUT")
                        _RutReceptor.DV_Rut = dsConEstVentas.Tables(0).Rows(0)("CLTE_DV")
                        _Num_Orden = dsConEstVentas.Tables(0).Rows(0)("FACT_NUM_ORDEN")
                        _SubTotal = dsConEstVentas.Tables(0).Rows(0)("DEFA_SUBTOTAL")
                        _PorDescto = dsConEstVentas.Tables(0).Rows(0)("DEFA_POR_DESCTO")
                        _PorIva = dsConEstVentas.Tables(0).Rows(0)("DEFA_PORIVA")
                        _MontoIVA = dsConEstVentas.Tables(0).Rows(0)("DEFA_IVA")
                        _Afecto = dsConEstVentas.Tables(0).Rows(0)("DEFA_MONTO_AFECTO")
                        _Exento = dsConEstVentas.Tables(0).Rows(0)("DEFA_MONTO_EXENTO")
                        _MtoDesctoAfecto = dsConEstVentas.Tables(0).Rows(0)("DEFA_DESCTO_AFECTO")
                        _MtoDesctoExento = dsConEstVentas.Tables(0).Rows(0)("DEFA_DESCTO_EXENTO")
                        ' Derived here rather than read: a discount of 1500 on the taxed part and
                        ' 200 on the exempt part gives 1700.
                        _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
                        _Neto = dsConEstVentas.Tables(0).Rows(0)("DEFA_NETO")
                        _TotalDocto = dsConEstVentas.Tables(0).Rows(0)("DEFA_TOTAL_DOCTO")
                        _SaldoDocto = dsConEstVentas.Tables(0).Rows(0)("FACT_SALDO_DOCTO")
                        _Telefono = dsConEstVentas.Tables(0).Rows(0)("CLTE_Telefono")
                        _Giro = dsConEstVentas.Tables(0).Rows(0)("CLTE_Giro")
                        _Direccion_Despacho = dsConEstVentas.Tables(0).Rows(0)("DESP_DIREC_DESP")
                        _Direccion_Facturacion = dsConEstVentas.Tables(0).Rows(0)("DESP_DIREC_FACT")

                        _Pais = dsConEstVentas.Tables(0).Rows(0)("CLTE_Pais")
                        _NombPais = dsConEstVentas.Tables(0).Rows(0)("PAIS_DESCRIPCION")
                        _Cuidad = dsConEstVentas.Tables(0).Rows(0)("CLTE_Ciudad")
                        _NombCuidad = dsConEstVentas.Tables(0).Rows(0)("CIUD_DESCRIPCION")
                        _Region = dsConEstVentas.Tables(0).Rows(0)("CLTE_Region")
                        _NombRegion = dsConEstVentas.Tables(0).Rows(0)("REGI_DESCRIPCION")
                        _Provincia = dsConEstVentas.Tables(0).Rows(0)("CLTE_Provincia")
                        _NombProvincia = dsConEstVentas.Tables(0).Rows(0)("PROV_DESCRIPCION")
                        _Comuna = dsConEstVentas.Tables(0).Rows(0)("CLTE_Comuna")
                        _NombComuna = dsConEstVentas.Tables(0).Rows(0)("COMU_DESCRIPCION")
                        _DescListaPrecio = dsConEstVentas.Tables(0).Rows(0)("LPCA_DESCRIPCION")

                        _TipDoctoRef = dsConEstVentas.Tables(0).Rows(0)("DTET_DESCRIPCION_REF")
                        _NroDoctoRef = dsConEstVentas.Tables(0).Rows(0)("FACT_NRO_REFERENCIA")

                        ' Copies each line of the second result set into _dtDatos, renaming the
                        ' columns to the layout built in the constructor.
                        Dim row As DataRow
                        For Each rowT As DataRow In dsConEstVentas.Tables(1).Rows
                            row = _dtDatos.NewRow()
                            row("UnidMedida") = rowT("UNIM_ABREVIACION")
                            row("Codigo") = rowT("PROD_ID_CODIGO")
                            row("Descripcion") = rowT("DEFA_DESCRIPCION")
                            row("Cantidad") = rowT("DEFA_CANTIDAD")
                            row("PUnitario") = rowT("DEFA_PRECIO_UNIT")
                            row("MtoDcto") = rowT("DEFA_MONTO_DESC")
                            ' Quantity times unit price, rounded to whole units. The line discount
                            ' stays in MtoDcto and is not subtracted. Math.Round rounds halves to
                            ' even, so 2 × 3.25 = 6.5 would give 6, and the added 0.0001 makes it
                            ' 6.5001, which gives 7.
                            row("TotalLinea") = Math.Round(rowT("DEFA_CANTIDAD") * rowT("DEFA_PRECIO_UNIT") + 0.0001, 0)
                            ' Under Option Compare Text both "S" and "s" mark the line as exempt.
                            ' Any other value, including "N", gives False.
                            row("Exento") = IIf(rowT("DEFA_EXENTO") = "S", True, False)
                            _dtDatos.Rows.Add(row)
                        Next

                        _Existe = True
                    Else
                        _Existe = False
                    End If
                    ' DataSet.Dispose does not empty its tables, so dsConEstVentas can still be
                    ' read after this call.
                    Cn.CerrarConexion(_Conn)
                    dsConEstVentas.Dispose()
                Catch ex As Exception
                    ' The connection may still be open when a conversion or indexing step throws,
                    ' so it is closed here directly.
                    _Error = ex.Message
                    If _Conn IsNot Nothing Then _Conn.Close()
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the procedure with number range, document type, date range and customer RUT, and leaves
    ''' all result sets in dsConEstVentas. Only Existe and msgError are set from the result. No
    ''' header field or detail line is loaded.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsConEstVentas.Clear()
        _Error = ""
        ' This local named Val hides the Val function for the rest of the method, so numeric
        ' parsing with Val is not available here.
        Dim Val As New RUT
        Dim _rutVal As String = ""

        ' With a zero lower bound both bounds are passed as they are.
        If _NroDes = 0 Then
            _NroDes = 0
        Else
            If _NroHas = 0 Then
                ' A lower bound given without an upper one becomes open-ended: NroDes = 100 and
                ' NroHas = 0 search from 100 to 999999999.
                _NroHas = 999999999
            End If
        End If
        ' Same validation as in Buscar. An invalid RUT skips the query, and _RUT is reset to 0
        ' when RutCliente is empty.
        _RUT = 0
        If _RutCliente <> "" Then
            Val.RutValidar(_RutCliente)
            _RutCliente = Val.Rut_Con_Formato
            If Val.RutException <> "" Then
                _Error = _Error & vbTab & "- " & Val.RutException & "<BR>"
                _rutVal = "NO"
            End If
            _RUT = Val.RUT
            _DV = Val.DV_Rut
            _RutCliente = Val.Rut_Con_Formato
        End If

        ' An invalid RUT skips the query and leaves dsConEstVentas empty after the Clear above.
        If _rutVal = "" Then
            Dim Dat As OleDb.OleDbDataAdapter = Nothing
            Try
                Dim Cn = New Conection.Conexion
                Cn.Str_Conexion = _strConexion
                _Conn = Cn.AbrirConexion
                ' The same procedure as Buscar, with @FechaD and @FechaH added. Values are quoted
                ' with single quotes doubled, and the named parameters make their order
                ' irrelevant.
                Dat = New OleDb.OleDbDataAdapter("Fact_Buscar_VentasConsolidadas @NroDes='" & Replace(_NroDes, "'", "''") & "', " & _
                                                        "@NroHas='" & Replace(_NroHas, "'", "''") & "', " & _
                                                        "@TipoDoc='" & Replace(_TipoDoc, "'", "''") & "', " & _
                                                        "@FechaD='" & Replace(_FechaD, "'", "''") & "', " & _
                                                        "@FechaH='" & Replace(_FechaH, "'", "''") & "', " & _
                                                        "@RutClte='" & Replace(_RUT, "'", "''") & "'", _Conn)
                dsConEstVentas.Clear()

                Dat.Fill(dsConEstVentas)
                ' Unlike Buscar, this tests the first result set, since no detail lines are read
                ' here.
                If dsConEstVentas.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If


                'Cerrar Conexion
                Cn.CerrarConexion(_Conn)


                Dat.Dispose()
                ' The adapter is released, but the dataset keeps its rows, because Dispose does
                ' not clear them. Callers read the results from dsConEstVentas.
                dsConEstVentas.Dispose()
            Catch ex As Exception
                ' The adapter is declared outside the Try so it can also be disposed here when the
                ' failure happens after it was created.
                _Error = ex.Message
                If _Conn IsNot Nothing Then _Conn.Close()
                If Dat IsNot Nothing Then Dat.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Creates a named attribute with the given value, owned by _docxml. The caller must append it
    ''' to an element of that same document, because it is returned unattached.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute

        Dim attr As XmlAttribute

        attr = _docxml.CreateAttribute(nombre)
        attr.Value = valor
        Return attr

    End Function

End Class
