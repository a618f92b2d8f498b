' Looks up sales documents through the stored procedure Fact_Buscar_Ventas over an OLE DB
' connection and exposes what it finds as properties. Callers set strConexion and the search
' criteria through the properties, then call Buscar for one document or BuscarMasivo for a range
' of numbers and dates. Both searches check an optional client RUT with clsValviria.RUT and skip
' the query when it is rejected. Buscar copies the first header row into the fields behind the
' totals and address properties and appends each detail line to the table exposed by TablaDetalle,
' while BuscarMasivo leaves its rows in the public dsConEstVentas. Both report through Existe and
' msgError instead of throwing, and they share the range fields _NroDes and _NroHas, so values
' left by one call carry into the next.
Option Compare Text

Imports System.Data.OleDb
Imports Conection.Conexion

Public Class ConEstVentas
    ' Datos para la Búsqueda del Libro
    Private _RutCliente As String = ""
    Private _CodEmpresa As Integer = 0
    ''' <summary>
    ''' _TipoDoc and _NroDocto are strings initialised from the integer 0, so both start as "0".
    ''' Val("0") is 0, so Buscar refuses to query until NroDocto is set to a nonzero number.
    ''' </summary>
    Private _TipoDoc As String = 0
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
    ''' Filled by Buscar with the client RUT and check digit read from the header row.
    ''' </summary>
    Private _RutReceptor As New clsValviria.RUT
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
    ''' Set only after a query completes. It keeps its previous value when the document number is
    ''' zero, the RUT is rejected or the query throws, so read msgError alongside it.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Reset to "" at the start of each search. It then holds either the accumulated RUT messages
    ''' or the single message of a caught exception.
    ''' </summary>
    Private _Error As String = Nothing

    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing

    ''' <summary>
    ''' Buscar expects the header result set as table 0 and the lines as table 1. BuscarMasivo
    ''' leaves its whole result in table 0 for the caller to read.
    ''' </summary>
    Public dsConEstVentas As New Data.DataSet
    ''' <summary>
    ''' Column layout is set in the constructor. Buscar only appends rows, and only
    ''' Inicializar_Tabla_Items removes them.
    ''' </summary>
    Dim _dtDatos As New Data.DataTable
    ''' <summary>
    ''' Owning document for every attribute built by Agregar_Atributo.
    ''' </summary>
    Dim _docxml As New Xml.XmlDocument

    Public Property strConexion() As String
        Get
            Return _strConexion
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

    ''' <summary>
    ''' Defines the detail columns once. Buscar writes each one by name, so renaming a column here
    ''' needs the same change in Buscar's loop.
    ''' </summary>
    Sub New()
        With _dtDatos
            .Columns.Add("UnidMedida", GetType(String))
            .Columns.Add("Codigo", GetType(String))
            .Columns.Add("Descripcion", GetType(String))
            .Columns.Add("Cantidad", GetType(Double))
            .Columns.Add("PUnitario", GetType(Double))
            .Columns.Add("MtoDcto", GetType(Double))
            .Columns.Add("TotalLinea", GetType(Double))
            .Columns.Add("Exento", GetType(Boolean))
        End With
    End Sub

    '| Propiedad : TablaDetalle
    '| Descripcion : Permite obtener el datatable con los datos del detalle
    '|
    '| Fecha : 03-08-2015
    Public Property TablaDetalle() As Data.DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal value As Data.DataTable)
            ' A replacement table must have the same column names with compatible types. Otherwise
            ' the row assignments in Buscar throw, and the error surfaces only through msgError.
            _dtDatos = value
        End Set
    End Property


    Public Sub Inicializar_Tabla_Items()
        ' Buscar appends lines without clearing, so call this before each Buscar. Otherwise the
        ' lines of two documents end up mixed in one table.
        _dtDatos.Rows.Clear()
    End Sub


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

    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property

    Public ReadOnly Property EstadoDocto() As Integer
        Get
            Return _EstadoDocto
        End Get
    End Property

    Public ReadOnly Property SaldoDocto() As Integer
        Get
            ' CInt rounds half to even and throws OverflowException outside the Int32 range: 10.5
            ' gives 10 and 11.5 gives 12.
            Return CInt(_SaldoDocto)
        End Get
    End Property

    Public Property TipoDocto() As String
        Get
            Return _TipoDoc
        End Get
        Set(ByVal Value As String)
            _TipoDoc = Value
        End Set
    End Property

    Public Property NroDocto() As String
        Get
            Return _NroDocto
        End Get
        Set(ByVal Value As String)
            _NroDocto = Value
        End Set
    End Property

    Public Property NroDes() As Integer
        Get
            Return _NroDes
        End Get
        Set(ByVal Value As Integer)
            _NroDes = Value
        End Set
    End Property

    Public Property NroHas() As Integer
        Get
            Return _NroHas
        End Get
        Set(ByVal Value As Integer)
            _NroHas = Value
        End Set
    End Property

    Public Property FechaDesde() As String
        Get
            Return _FechaD
        End Get
        Set(ByVal Value As String)
            _FechaD = Value
        End Set
    End Property

    Public Property FechaHasta() As String
        Get
            Return _FechaH
        End Get
        Set(ByVal Value As String)
            _FechaH = Value
        End Set
    End Property

    Public Property NombreReceptor() As String
        Get
            Return _Receptor
        End Get
        Set(ByVal Value As String)
            _Receptor = Value
        End Set
    End Property

    Public Property RutCliente() As String
        Get
            Return _RutCliente
        End Get
        Set(ByVal Value As String)
            _RutCliente = Value
        End Set
    End Property

    Public Property CodEmpresa() As Integer
        Get
            Return _CodEmpresa
        End Get
        Set(ByVal Value As Integer)
            _CodEmpresa = Value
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

    Public ReadOnly Property TotalDescto() As Long
        Get
            ' Converts the Double field to Long. Buscar fills it with the sum of two Long values,
            ' so no fraction is lost.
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
        Set(ByVal Value As Double)
            _PorIva = Value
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

    Public Property Num_Orden() As String
        Get
            Return _Num_Orden
        End Get
        Set(ByVal Value As String)
            _Num_Orden = Value
        End Set
    End Property

    Public Property Estado() As String
        Get
            ' Exposes the Integer field as text. The setter converts with VB rules, so "3" is
            ' stored as 3, while "abc" throws InvalidCastException.
            Return _Estado
        End Get
        Set(ByVal Value As String)
            _Estado = Value
        End Set
    End Property

    Public Property Giro() As String
        Get
            Return _Giro
        End Get
        Set(ByVal Value As String)
            _Giro = Value
        End Set
    End Property

    Public Property Telefono() As String
        Get
            Return _Telefono
        End Get
        Set(ByVal Value As String)
            _Telefono = Value
        End Set
    End Property

    Public Property Pais() As String
        Get
            Return _Pais
        End Get
        Set(ByVal Value As String)
            _Pais = Value
        End Set
    End Property

    Public Property Cuidad() As String
        Get
            Return _Cuidad
        End Get
        Set(ByVal Value As String)
            _Cuidad = Value
        End Set
    End Property

    Public Property Region() As String
        Get
            Return _Region
        End Get
        Set(ByVal Value As String)
            _Region = Value
        End Set
    End Property

    Public Property Provincia() As String
        Get
            Return _Provincia
        End Get
        Set(ByVal Value As String)
            _Provincia = Value
        End Set
    End Property

    Public Property Comuna() As String
        Get
            Return _Comuna
        End Get
        Set(ByVal Value As String)
            _Comuna = Value
        End Set
    End Property

    Public Property NombPais() As String
        Get
            Return _NombPais
        End Get
        Set(ByVal Value As String)
            _NombPais = Value
        End Set
    End Property

    Public Property NombCuidad() As String
        Get
            Return _NombCuidad
        End Get
        Set(ByVal Value As String)
            _NombCuidad = Value
        End Set
    End Property

    Public Property NombRegion() As String
        Get
            Return _NombRegion
        End Get
        Set(ByVal Value As String)
            _NombRegion = Value
        End Set
    End Property

    Public Property NombProvincia() As String
        Get
            Return _NombProvincia
        End Get
        Set(ByVal Value As String)
            _NombProvincia = Value
        End Set
    End Property

    Public Property NombComuna() As String
        Get
            Return _NombComuna
        End Get
        Set(ByVal Value As String)
            _NombComuna = Value
        End Set
    End Property

    Public Property DescListaPrecio() As String
        Get
            Return _DescListaPrecio
        End Get
        Set(ByVal Value As String)
            _DescListaPrecio = Value
        End Set
    End Property

    Public Property TipDoctoRef() As String
        Get
            Return _TipDoctoRef
        End Get
        Set(ByVal Value As String)
            _TipDoctoRef = Value
        End Set
    End Property

    Public Property NroDoctoRef() As String
        Get
            Return _NroDoctoRef
        End Get
        Set(ByVal Value As String)
            _NroDoctoRef = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads one document: it validates the number and the optional RUT, runs the procedure with a
    ''' one-number range, copies header fields from table 0 and appends each line of table 1 to
    ''' _dtDatos.
    ''' </summary>
    Public Sub Buscar()
        Dim xcf As New clsValviria.RUT
        Dim rutCorrecto As String = ""
        _Error = ""

        Dim dataadap As OleDbDataAdapter
        Dim conexion As Conection.Conexion = Nothing

        ' Val reads leading digits only: "1500" gives 1500, "12abc" gives 12, and "abc" or "" give
        ' 0, which stops here with the message.
        If Val(_NroDocto) = 0 Then
            _Error = "Debe ingresar el Nro del Pedido."
        Else
            If Not Val(_NroDocto) = 0 Then
                ' One document is searched as a range whose ends are equal, so NroDocto "1500"
                ' gives NroDes = NroHas = 1500. These values stay in the fields and become
                ' BuscarMasivo's range unless they are reset.
                _NroDes = CInt(Val(_NroDocto))
                _NroHas = CInt(Val(_NroDocto))
            End If

            _RUT = 0
            If _RutCliente <> "" Then
                ' The validator's formatted RUT replaces what the caller typed, even when the RUT
                ' is rejected.
                xcf.RutValidar(_RutCliente) : _RutCliente = xcf.Rut_Con_Formato 'Pasamos el código del rut
                If Not xcf.RutException = "" Then
                    rutCorrecto = "NO"
                    ' Each message is appended as a tab, "- ", the text and an HTML line break, so
                    ' several messages show as separate lines.
                    _Error &= vbTab & "- " & xcf.RutException & "<BR>"
                Else

                End If
                ' Copied even when the RUT was rejected. That case never reaches the query,
                ' because rutCorrecto is then "NO".
                _RUT = xcf.RUT : _DV = xcf.DV_Rut
                _RutCliente = xcf.Rut_Con_Formato
            End If

            If rutCorrecto = "" Then
                Try
                    conexion = New Conection.Conexion
                    conexion.Str_Conexion = _strConexion
                    _Conn = conexion.AbrirConexion

                    ' Single quotes are doubled because each value is placed inside a quoted
                    ' literal. Parameters are passed by name, so their order differs from
                    ' BuscarMasivo without effect. @RutClte gets _RUT, which is 0 unless a RUT
                    ' is given for this call.
                    dataadap = New OleDbDataAdapter("Fact_Buscar_Ventas @TipoDoc='" & Replace(_TipoDoc, "'", "''") & "', " & _
                                                           "@NroDes='" & Replace(_NroDes, "'", "''") & "', " & _
                                                           "@NroHas='" & Replace(_NroHas, "'", "''") & "', " & _
                                                           "@RutClte='" & Replace(_RUT, "'", "''") & "'", _Conn)

                    ' Empties the rows of the previous search before Fill loads this one.
                    dsConEstVentas.Clear()
                    dataadap.Fill(dsConEstVentas)

                    ' Existence depends on the detail result set (table 1), while the header comes
                    ' from row 0 of table 0. If the procedure returns fewer than two result sets,
                    ' or lines but no header row, the lookup throws and the message lands in
                    ' _Error.
                    If dsConEstVentas.Tables(1).Rows.Count > 0 Then
                        ' Each assignment converts implicitly. A DBNull in any of these columns
                        ' throws InvalidCastException, which is caught below, leaving the fields
                        ' before it updated and the rest with earlier values.
                        _FechaEmision = dsConEstVentas.Tables(0).Rows(0).Item("FACT_FECHA_EMISION")
                        _FechaVcto = dsConEstVentas.Tables(0).Rows(0).Item("FACT_FECHA_VCTO")
                        _RutReceptor.RUT = dsConEstVentas.Tables(0).Rows(0).Item("CLTE_RUT")
                        _RutReceptor.DV_Rut = dsConEstVentas.Tables(0).Rows(0).Item("CLTE_DV")
                        _Num_Orden = dsConEstVentas.Tables(0).Rows(0).Item("FACT_NUM_ORDEN")
                        _SubTotal = dsConEstVentas.Tables(0).Rows(0).Item("DEFA_SUBTOTAL")
                        _PorDescto = dsConEstVentas.Tables(0).Rows(0).Item("DEFA_POR_DESCTO")
                        _PorIva = dsConEstVentas.Tables(0).Rows(0).Item("DEFA_PORIVA")
                        _MontoIVA = dsConEstVentas.Tables(0).Rows(0).Item("DEFA_IVA")
                        _Afecto = dsConEstVentas.Tables(0).Rows(0).Item("DEFA_MONTO_AFECTO")
                        _Exento = dsConEstVentas.Tables(0).Rows(0).Item("DEFA_MONTO_EXENTO")
                        _MtoDesctoAfecto = dsConEstVentas.Tables(0).Rows(0).Item("DEFA_DESCTO_AFECTO")
                        _MtoDesctoExento = dsConEstVentas.Tables(0).Rows(0).Item("DEFA_DESCTO_EXENTO")
                        ' Sum of the two Long discounts, for example 1200 + 300 gives 1500.
                        _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
                        _Neto = dsConEstVentas.Tables(0).Rows(0).Item("DEFA_NETO")
                        _TotalDocto = dsConEstVentas.Tables(0).Rows(0).Item("DEFA_TOTAL_DOCTO")
                        _SaldoDocto = dsConEstVentas.Tables(0).Rows(0).Item("FACT_SALDO_DOCTO")
                        _Telefono = dsConEstVentas.Tables(0).Rows(0).Item("CLTE_Telefono")
                        _Giro = dsConEstVentas.Tables(0).Rows(0).Item("CLTE_Giro")

                        _Direccion_Despacho = dsConEstVentas.Tables(0).Rows(0).Item("DESP_DIREC_DESP")
                        _Direccion_Facturacion = dsConEstVentas.Tables(0).Rows(0).Item("DESP_DIREC_FACT")

                        _Pais = dsConEstVentas.Tables(0).Rows(0).Item("CLTE_Pais")
                        _NombPais = dsConEstVentas.Tables(0).Rows(0).Item("PAIS_DESCRIPCION")
                        _Cuidad = dsConEstVentas.Tables(0).Rows(0).Item("CLTE_Ciudad")
                        _NombCuidad = dsConEstVentas.Tables(0).Rows(0).Item("CIUD_DESCRIPCION")
                        _Region = dsConEstVentas.Tables(0).Rows(0).Item("CLTE_Region")
                        _NombRegion = dsConEstVentas.Tables(0).Rows(0).Item("REGI_DESCRIPCION")
                        _Provincia = dsConEstVentas.Tables(0).Rows(0).Item("CLTE_Provincia")
                        _NombProvincia = dsConEstVentas.Tables(0).Rows(0).Item("PROV_DESCRIPCION")
                        _Comuna = dsConEstVentas.Tables(0).Rows(0).Item("CLTE_Comuna")
                        _NombComuna = dsConEstVentas.Tables(0).Rows(0).Item("COMU_DESCRIPCION")
                        _DescListaPrecio = dsConEstVentas.Tables(0).Rows(0).Item("LPCA_DESCRIPCION")
                        _TipDoctoRef = dsConEstVentas.Tables(0).Rows(0).Item("DTET_DESCRIPCION_REF")

                        _NroDoctoRef = dsConEstVentas.Tables(0).Rows(0).Item("FACT_NRO_REFERENCIA")

                        For Each row As DataRow In dsConEstVentas.Tables(1).Rows

                            Dim drNew As Data.DataRow = _dtDatos.NewRow()
                            drNew("UnidMedida") = row("UNIM_ABREVIACION")
                            drNew("Codigo") = row("PROD_ID_CODIGO")
                            drNew("Descripcion") = row("DEFA_DESCRIPCION")
                            drNew("Cantidad") = row("DEFA_CANTIDAD")
                            drNew("PUnitario") = row("DEFA_PRECIO_UNIT")
                            drNew("MtoDcto") = row("DEFA_MONTO_DESC")
                            ' Math.Round rounds half to even by default, and the added 0.0001
                            ' pushes exact halves up: 5 × 0.5 = 2.5 would give 2, but 2.5001 gives
                            ' 3. The line discount is not subtracted here; it is kept separately
                            ' in MtoDcto.
                            drNew("TotalLinea") = Math.Round((row("DEFA_CANTIDAD") * row("DEFA_PRECIO_UNIT")) + 0.0001, 0)
                            ' Under Option Compare Text a lowercase "s" also marks the line as
                            ' exempt. Any other text gives False.
                            drNew("Exento") = IIf(row("DEFA_EXENTO") = "S", True, False)
                            _dtDatos.Rows.Add(drNew)
                        Next

                        ' Set to True only after every header field and line has been copied
                        ' without an exception.
                        _Existe = True
                    Else
                        _Existe = False
                    End If

                    dsConEstVentas.Dispose()

                Catch exception As System.Exception
                    _Error = exception.Message
                Finally
                    ' Runs on success and on error alike. conexion is Nothing only when creating
                    ' the Conexion object itself failed.
                    If conexion IsNot Nothing Then conexion.CerrarConexion(_Conn)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists documents by number range, type, dates and optional client RUT. It leaves the rows in
    ''' dsConEstVentas and sets Existe from them, without touching _dtDatos or the header fields.
    ''' </summary>
    Public Sub BuscarMasivo()
        ' Clearing before validation means a rejected RUT leaves empty tables rather than the
        ' previous search's rows.
        dsConEstVentas.Clear()
        _Error = ""
        Dim xcf As New clsValviria.RUT
        Dim rutCorrecto As String = ""

        ' A start number without an end becomes open-ended: 150 and 0 give 150 to 999999999. A
        ' zero start leaves the end as given, so 0 and 500 give 0 to 500, and both zero are sent
        ' as 0 and 0.
        If _NroDes <> 0 Then
            If _NroHas = 0 Then
                _NroHas = 999999999
            End If
        Else
            _NroDes = 0
        End If

        _RUT = 0
        If _RutCliente <> "" Then
            xcf.RutValidar(_RutCliente) : _RutCliente = xcf.Rut_Con_Formato 'Pasamos el código del rut
            If Not xcf.RutException = "" Then
                rutCorrecto = "NO"
                _Error &= vbTab & "- " & xcf.RutException & "<BR>"
            Else

            End If
            _RUT = xcf.RUT : _DV = xcf.DV_Rut
            _RutCliente = xcf.Rut_Con_Formato
        End If

        If rutCorrecto = "" Then

            Dim conexion As Conection.Conexion = Nothing
            Try
                conexion = New Conection.Conexion
                Dim dataadap As OleDbDataAdapter

                conexion.Str_Conexion = _strConexion
                _Conn = conexion.AbrirConexion

                ' The dates are sent as text exactly as set, so their format is the caller's
                ' choice. Unlike Buscar, this call adds @FechaD and @FechaH.
                dataadap = New OleDbDataAdapter("Fact_Buscar_Ventas @NroDes='" & Replace(_NroDes, "'", "''") & "', " & _
                                                       "@NroHas='" & Replace(_NroHas, "'", "''") & "', " & _
                                                       "@TipoDoc='" & Replace(_TipoDoc, "'", "''") & "', " & _
                                                       "@FechaD='" & Replace(_FechaD, "'", "''") & "', " & _
                                                       "@FechaH='" & Replace(_FechaH, "'", "''") & "', " & _
                                                       "@RutClte='" & Replace(_RUT, "'", "''") & "'", _Conn)
                dsConEstVentas.Clear()
                dataadap.Fill(dsConEstVentas)
                ' Existence is judged on table 0 here, whereas Buscar judges it on table 1.
                If dsConEstVentas.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                dataadap.Dispose()
                dsConEstVentas.Dispose()

            Catch exception As System.Exception
                _Error = exception.Message
            Finally
                If conexion IsNot Nothing Then conexion.CerrarConexion(_Conn)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Creates an attribute owned by _docxml and returns it without attaching it to any node. It
    ''' can only be added to nodes of that same document, since XmlDocument rejects attributes
    ''' created by another document.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Agregar_Atributo = _docxml.CreateAttribute(nombre)
        Agregar_Atributo.Value = valor
    End Function

End Class
