' Looks up purchase documents through the Fact_Buscar_Compras stored procedure over OLE DB and
' exposes what it finds as properties. Buscar fetches one document by number: it copies the first
' row of result table 0 into the header fields and appends every row of table 1 to _dtDatos, the
' line table whose columns the constructor defines. BuscarMasivo runs the same procedure with a
' number range, dates and supplier, and leaves the raw result tables in dsConEstCompras. Callers
' set strConexion and the filter properties first, then read Existe and msgError. Database
' exceptions end up in msgError instead of reaching the caller. Option Compare Text makes the
' string comparisons below case-insensitive, so a test against "A" also matches "a".
Option Compare Text
Imports clsValviria
Imports System.Data.OleDb

Public Class ConEstCompras

    Private _RutProveedor As String = ""
    Private _CodEmpresa As Integer = 0
    ''' <summary>
    ''' The integer literal is converted, so the starting value is the string "0".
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
    Private _RutReceptor As New clsValviria.RUT
    Private _NroReferencia As String = ""
    Private _TipoDoctoReferencia As String = ""
    Private _FecReferencia As Date = Nothing
    Private _TipoDoctoDescripcion As String = ""
    Private _Direccion_Despacho As String = ""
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
    Private _TotImptoCarne As Double = 0
    Private _PorImptoCarne As Double = 0
    Private _MontoImptoCarne As Double = 0
    Private _TotalDocto As Double = 0
    Private _Proporcionalidad As String
    Private _ActivoFijo As Boolean
    Private _SaldoDocto As Double
    Private _EstadoDocto As Integer = Nothing
    Private _detalle As New ArrayList
    Private _RUT As Long
    Private _DV As String
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Private _docxml As New System.Xml.XmlDocument
    Private _dtDatos As New DataTable
    ''' <summary>
    ''' Holds the tables returned by the last search, and callers can read it. Buscar expects table
    ''' 0 to hold the header and table 1 the detail lines.
    ''' </summary>
    Public dsConEstCompras As New DataSet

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
    ''' Buscar fills these columns by name, so renaming one here breaks the copy of each detail
    ''' line.
    ''' </summary>
    Public Sub New()
        _dtDatos.Columns.Add("Codigo", GetType(System.String))
        _dtDatos.Columns.Add("Descripcion", GetType(System.String))
        _dtDatos.Columns.Add("Cantidad", GetType(System.Double))
        _dtDatos.Columns.Add("PUnitario", GetType(System.Double))
        _dtDatos.Columns.Add("MtoDcto", GetType(System.Double))
        _dtDatos.Columns.Add("TotalLinea", GetType(System.Double))
        _dtDatos.Columns.Add("Exento", GetType(System.Boolean))
        _dtDatos.Columns.Add("ImptoCarne", GetType(System.Boolean))
    End Sub

    ''' <summary>
    ''' A replacement table must carry the same column names, because Buscar adds its rows to
    ''' whatever table is set here.
    ''' </summary>
    Public Property TablaDetalle() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal value As DataTable)
            _dtDatos = value
        End Set
    End Property

    ''' <summary>
    ''' Buscar appends to _dtDatos without clearing it, so call this before each Buscar or the lines
    ''' of earlier documents stay mixed in.
    ''' </summary>
    Public Sub Inicializar_Tabla_Items()
        _dtDatos.Rows.Clear()
    End Sub

#Region "PROPIEDADES"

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

    ''' <summary>
    ''' The Double field is narrowed to Integer with round-half-to-even, so a balance of 1234.5
    ''' reads as 1234 and 1235.5 as 1236.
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

    Public Property RutProveedor() As String
        Get
            Return _RutProveedor
        End Get
        Set(ByVal value As String)
            _RutProveedor = value
        End Set
    End Property

    Public Property CodEmpresa() As Integer
        Get
            Return _CodEmpresa
        End Get
        Set(ByVal value As Integer)
            _CodEmpresa = value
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
        Set(ByVal value As String)
            _TipoDoctoDescripcion = value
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

    Public ReadOnly Property TotalImptoCarne() As Double
        Get
            Return _TotImptoCarne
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
    ''' Narrows the Double field to Long with the same round-half-to-even rule.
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
        Set(ByVal Value As Double)
            _PorIva = Value
        End Set
    End Property

    Public Property MontoImptoCarne() As Double
        Get
            Return _MontoImptoCarne
        End Get
        Set(ByVal Value As Double)
            _MontoImptoCarne = Value
        End Set
    End Property

    Public Property PorImptocarne() As Double
        Get
            Return _PorImptoCarne
        End Get
        Set(ByVal Value As Double)
            _PorImptoCarne = Value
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
        Set(ByVal value As String)
            _Direccion_Despacho = value
        End Set
    End Property

    Public Property Num_Orden() As String
        Get
            Return _Num_Orden
        End Get
        Set(ByVal value As String)
            _Num_Orden = value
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

    ''' <summary>
    ''' Backed by an Integer field, so the string is converted on set: "3" is stored as 3 and read
    ''' back as "3", while non-numeric text throws InvalidCastException.
    ''' </summary>
    Public Property Estado() As String
        Get
            Return _Estado
        End Get
        Set(ByVal Value As String)
            _Estado = Value
        End Set
    End Property
#End Region

#Region "METODOS"
    ''' <summary>
    ''' Loads one purchase document chosen by NroDocto, TipoDocto and an optional supplier RUT. It
    ''' fills the header properties and appends the detail lines to TablaDetalle, then reports the
    ''' result through Existe and msgError.
    ''' </summary>
    Public Sub Buscar()

        Dim objData As Conection.Conexion
        Dim adpDatos As OleDbDataAdapter
        Dim row As DataRow
        Dim rutFAC As New clsValviria.RUT
        Dim err_RutFAC As String = ""

        ' Both outcomes are reset first, so a stale success or message from an earlier call never
        ' survives this one.
        _Error = ""
        _Existe = False

        ' Val reads only the leading number: "125abc" gives 125, while "" or "abc" give 0 and stop
        ' here with the message.
        If Val(_NroDocto) = 0 Then
            _Error = "Debe ingresar el Nro del Pedido."
            Exit Sub
        Else
            If Val(_NroDocto) <> 0 Then
                ' The single number becomes both bounds of the range the procedure searches, and
                ' it overwrites any NroDes/NroHas the caller set. A value beyond the Integer range
                ' makes CInt throw OverflowException, and that exception reaches the caller
                ' because it is raised before the Try.
                _NroDes = CInt(Val(_NroDocto))
                _NroHas = CInt(Val(_NroDocto))
            End If
            ' An empty supplier skips validation. _RUT is then reset to 0, and that value is sent
            ' as @RutProveedor.
            If _RutProveedor <> "" Then
                '
                '   VALIDAPERSONALIZADA V10.DTE.xsd
                '
                rutFAC.RutValidar(_RutProveedor)
                ' From here on the caller's supplier text is replaced by the formatted form that
                ' the RUT object reports.
                _RutProveedor = rutFAC.Rut_Con_Formato
                ' Each validation message is appended as a tab-prefixed line ending in "<BR>". The
                ' copy kept in err_RutFAC is what later decides whether the query runs.
                If Not rutFAC.RutException = "" Then
                    _Error = _Error & vbTab & "- " & rutFAC.RutException & "<BR>"
                    err_RutFAC = _Error
                End If

                ' The numeric RUT and check digit are taken even when validation reported an
                ' error, but in that case no query is sent.
                _RUT = rutFAC.RUT
                _DV = rutFAC.DV_Rut
                _RutProveedor = rutFAC.Rut_Con_Formato
            Else
                _RUT = 0
            End If

            ' The database is queried only when the supplier check added no message.
            If err_RutFAC = "" Then
                Try

                    objData = New Conection.Conexion
                    objData.Str_Conexion = _strConexion
                    _Conn = objData.AbrirConexion()
                    ' Each value is sent as a quoted literal with its single quotes doubled. The
                    ' supplier goes as the numeric _RUT, not as the formatted text.
                    adpDatos = New OleDbDataAdapter("Fact_Buscar_Compras @TipoDoc='" & Replace(_TipoDoc, "'", "''") & "', " & _
                                                                                      "@NroDes='" & Replace(_NroDes, "'", "''") & "', " & _
                                                                                      "@NroHas='" & Replace(_NroHas, "'", "''") & "', " & _
                                                                                      "@RutProveedor='" & Replace(_RUT, "'", "''") & "'", _Conn)

                    ' Clearing before Fill keeps Tables(0) and Tables(1) limited to this call's
                    ' results.
                    dsConEstCompras.Clear()
                    adpDatos.Fill(dsConEstCompras)

                    ' Success depends on the detail table, so a header with no lines counts as not
                    ' found. If the procedure returns fewer than two tables, Tables(1) throws and
                    ' the message lands in msgError.
                    If dsConEstCompras.Tables(1).Rows.Count > 0 Then
                        ' Only the first header row is read, even if the procedure returns
                        ' several.
                        _FechaEmision = dsConEstCompras.Tables(0).Rows(0)("DTEP_Fecha_dte")
                        _FechaVcto = dsConEstCompras.Tables(0).Rows(0)("DTEP_FECHA_VCTO")
                        _RutReceptor.RUT = dsConEstCompras.Tables(0).Rows(0)("DTEP_RUT")
                        _RutReceptor.DV_Rut = dsConEstCompras.Tables(0).Rows(0)("CLTE_DV")
                        ' The flag becomes True only for "A", which with Option Compare Text also
                        ' covers "a". Any other value gives False.
                        _ActivoFijo = IIf(dsConEstCompras.Tables(0).Rows(0)("DTEP_IND_FACTURA_ACTIVO") = "A", True, False)
                        ' A single-space indicator is stored as "1"; any other value is kept as it
                        ' comes, for example "2" stays "2".
                        _Proporcionalidad = IIf(dsConEstCompras.Tables(0).Rows(0)("DTEP_IND_IVA_RECUPERABLE") = " ", 1, dsConEstCompras.Tables(0).Rows(0)("DTEP_IND_IVA_RECUPERABLE"))
                        _Num_Orden = dsConEstCompras.Tables(0).Rows(0)("DTEP_NUM_ORDEN")
                        _SubTotal = dsConEstCompras.Tables(0).Rows(0)("DTEP_SUBTOTAL")
                        _PorDescto = dsConEstCompras.Tables(0).Rows(0)("DTEP_POR_DESCTO")
                        _PorIva = dsConEstCompras.Tables(0).Rows(0)("DTEP_PORIVA")
                        _MontoIVA = dsConEstCompras.Tables(0).Rows(0)("DTEP_IVA")
                        _TotImptoCarne = dsConEstCompras.Tables(0).Rows(0)("DTEP_TOTAL_IMPTO_CARNES")
                        _PorImptoCarne = dsConEstCompras.Tables(0).Rows(0)("DTEP_POR_IMPTO_CARNES")
                        _MontoImptoCarne = dsConEstCompras.Tables(0).Rows(0)("DTEP_MONTO_IMPTO_CARNES")
                        _Afecto = dsConEstCompras.Tables(0).Rows(0)("DTEP_MONTO_AFECTO")
                        _Exento = dsConEstCompras.Tables(0).Rows(0)("DTEP_MONTO_EXENTO")
                        ' These fields are Long, so fractional amounts from the row are rounded
                        ' half-to-even on assignment.
                        _MtoDesctoAfecto = dsConEstCompras.Tables(0).Rows(0)("DTEP_DESCTO_AFECTO")
                        _MtoDesctoExento = dsConEstCompras.Tables(0).Rows(0)("DTEP_DESCTO_EXENTO")
                        _Neto = dsConEstCompras.Tables(0).Rows(0)("DTEP_NETO")
                        _TotalDocto = dsConEstCompras.Tables(0).Rows(0)("DTEP_TOTAL_DOCTO")
                        _SaldoDocto = dsConEstCompras.Tables(0).Rows(0)("DTEP_SALDO_DOCTO")

                        For Each item As DataRow In dsConEstCompras.Tables(1).Rows
                            row = _dtDatos.NewRow
                            row("Codigo") = item("PROD_ID_CODIGO")
                            row("Descripcion") = item("DETD_Descripcion")
                            row("Cantidad") = item("DETD_Cantidad")
                            row("PUnitario") = item("DETD_Precio")
                            row("MtoDcto") = item("DETD_Monto_Descto")
                            ' The line total is recomputed from quantity and price only; the line
                            ' discount stays in MtoDcto. Adding 0.0001 pushes exact halves up,
                            ' past Math.Round's default half-to-even: 3 × 1.5 = 4.5 would round to
                            ' 4, but 4.5001 rounds to 5.
                            row("TotalLinea") = Math.Round((item("DETD_Cantidad") * item("DETD_Precio")) + 0.0001, 0)
                            ' Only an indicator equal to 1 gives True; 0 or any other value gives
                            ' False.
                            row("Exento") = IIf(item("DETD_Indicador_Exento") = 1, True, False)
                            row("ImptoCarne") = IIf(item("DETD_Indicador_Impto_Carne") = 1, True, False)

                            _dtDatos.Rows.Add(row)
                        Next
                        _Existe = True
                    Else
                        _Existe = False
                    End If

                    ' The success path closes through the connection helper. The Catch below
                    ' closes _Conn directly.
                    objData.CerrarConexion(_Conn)
                    dsConEstCompras.Dispose()

                Catch ex As Exception
                    _Error = ex.Message
                    If _Conn IsNot Nothing Then _Conn.Close()
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the purchase search over a number range, an optional date range, a document type and a
    ''' supplier. It leaves every result table in dsConEstCompras and does not fill TablaDetalle or
    ''' the header properties.
    ''' </summary>
    Public Sub BuscarMasivo()

        Dim objData As Conection.Conexion
        Dim adpDatos As OleDbDataAdapter
        Dim rutFAC As New clsValviria.RUT
        Dim err_RutFAC As String = ""

        ' The dataset is emptied before validation, so a failed supplier check leaves it empty.
        ' _Existe is not reset, though, and in that case it keeps the value from the previous
        ' search.
        dsConEstCompras.Clear()
        _Error = ""

        ' An open upper bound is widened: NroDes = 100 with NroHas = 0 searches 100 to 999999999
        ' and writes that bound back to NroHas. With NroDes = 0 the caller's NroHas is sent
        ' unchanged.
        If _NroDes <> 0 Then
            If _NroHas = 0 Then
                _NroHas = 999999999
            End If
        Else
            _NroDes = 0
        End If
        If _RutProveedor <> "" Then
            '
            '   VALIDAPERSONALIZADA V10.DTE.xsd
            '
            rutFAC.RutValidar(_RutProveedor)
            _RutProveedor = rutFAC.Rut_Con_Formato
            If Not rutFAC.RutException = "" Then
                _Error = _Error & vbTab & "- " & rutFAC.RutException & "<BR>"
                err_RutFAC = _Error
            End If

            _RUT = rutFAC.RUT
            _DV = rutFAC.DV_Rut
            _RutProveedor = rutFAC.Rut_Con_Formato
        Else
            _RUT = 0
        End If

        If err_RutFAC = "" Then
            Try

                objData = New Conection.Conexion
                objData.Str_Conexion = _strConexion
                _Conn = objData.AbrirConexion()
                ' The parameters are named, so their order differs from Buscar's with no effect.
                ' Here the dates also go to the procedure as the strings the caller set.
                adpDatos = New OleDbDataAdapter("Fact_Buscar_Compras @NroDes='" & Replace(_NroDes, "'", "''") & "', " & _
                                                                                  "@NroHas='" & Replace(_NroHas, "'", "''") & "', " & _
                                                                                  "@TipoDoc='" & Replace(_TipoDoc, "'", "''") & "', " & _
                                                                                  "@FechaD='" & Replace(_FechaD, "'", "''") & "', " & _
                                                                                  "@FechaH='" & Replace(_FechaH, "'", "''") & "', " & _
                                                                                  "@RutProveedor='" & Replace(_RUT, "'", "''") & "'", _Conn)
                dsConEstCompras.Clear()
                adpDatos.Fill(dsConEstCompras)
                ' Unlike Buscar, success here depends on table 0.
                If dsConEstCompras.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                objData.CerrarConexion(_Conn)
                adpDatos.Dispose()
                dsConEstCompras.Dispose()
            Catch ex As Exception
                _Error = ex.Message
                If _Conn IsNot Nothing Then _Conn.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns an attribute created by _docxml with its value set but not attached anywhere. The
    ''' caller must append it to an element of that same document.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As System.Xml.XmlAttribute

        Agregar_Atributo = _docxml.CreateAttribute(nombre)
        Agregar_Atributo.Value = valor
    End Function

#End Region
End Class
