' Reads and writes the state of a point-of-sale cash register ("caja") through stored procedures.
' The four Grabar methods serialize a dtoCaja to XML and send it as one quoted argument to a
' different procedure each, turning any error reported by the connection helper into an exception.
' Buscar and BuscarID run a search procedure, fill the public dsCAJA with nine result tables and
' rebuild a dtoCaja from them, while BuscarCierreCajas only fills dsCierreCAJA. The search methods
' share the _Conn field and set Existe, every call uses strConexion as its connection string, and
' Buscar reads the caja name from Nombre.
Imports System.Data.OleDb

Public Class Caja

    ''' <summary>
    ''' Starts as an empty string. Buscar sends it as the caja name, and both Buscar and BuscarID
    ''' copy it into the returned dto's Nombre.
    ''' </summary>
    Private _Nombre As String = ""
    ''' <summary>
    ''' Each search sets it to whether its first result table had rows. It keeps its previous value
    ''' if a search throws before reaching that check, and starts as False.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Connection string handed to Conexion: through Str_Conexion for the searches, and as an
    ''' argument to Execute for the writes.
    ''' </summary>
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Holds the connection opened by the most recent search, which closes it in its Finally block.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing

    ''' <summary>
    ''' Filled by Buscar and BuscarID and left public so callers can read the raw tables. Tables 0
    ''' to 8 are read by position, so the procedures must return their result sets in that order.
    ''' </summary>
    Public dsCAJA As New DataSet
    ''' <summary>
    ''' Filled only by BuscarCierreCajas, and that search's rows are read from here.
    ''' </summary>
    Public dsCierreCAJA As New DataSet

    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(ByVal Value As String)
            _Nombre = Value
        End Set
    End Property

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only to callers; only the three search methods change it.
    ''' </summary>
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ''' <summary>
    ''' Serializes dto to XML and passes it as a single string literal to
    ''' POS_Actualiza_Ventas_Detalle, giving the procedure name and the quoted argument to Execute
    ''' separately. Any failure surfaces as an Exception whose message is the fixed database-problem
    ''' text, then "&lt;BR&gt;", then the underlying message.
    ''' </summary>
    Sub GrabarVentas(ByVal dto As dtoCaja)
        Try
            Try
                Dim oconexion As New Conection.Conexion
                Dim strXMLDto As String = Conection.Serializar.SerializeObjeto(Of dtoCaja)(dto)

                ' Doubling each single quote keeps a quote inside the XML from ending the
                ' surrounding '...' literal early; for example, it's becomes it''s.
                strXMLDto = Replace(strXMLDto, "'", "''")

                oconexion.Execute("POS_Actualiza_Ventas_Detalle ", "'" & strXMLDto & "'", _strConexion)

                ' Conexion reports failures through getError rather than only by throwing. A
                ' non-empty value is therefore turned into an exception here and wrapped by the
                ' Catch below.
                If oconexion.getError <> "" Then
                    Throw New Exception(oconexion.getError)
                End If
            Catch ex As Exception
                ' The inner Catch prefixes every error with the fixed text, whether it comes from
                ' serialization, Execute or getError. The outer Catch only rethrows that message
                ' as a new plain Exception, so callers see one message and lose the original
                ' exception type.
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same serialize, quote and execute sequence as GrabarVentas, sent to
    ''' POS_Actualiza_Caja_AP_CI, with identical error handling and message format.
    ''' </summary>
    Sub GrabarCaja(ByVal dto As dtoCaja)
        Try
            Try
                Dim oconexion As New Conection.Conexion
                Dim strXMLDto As String = Conection.Serializar.SerializeObjeto(Of dtoCaja)(dto)

                strXMLDto = Replace(strXMLDto, "'", "''")

                oconexion.Execute("POS_Actualiza_Caja_AP_CI ", "'" & strXMLDto & "'", _strConexion)

                If oconexion.getError <> "" Then
                    Throw New Exception(oconexion.getError)
                End If
            Catch ex As Exception
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same serialize, quote and execute sequence as GrabarVentas, sent to
    ''' POS_Actualiza_Gastos, with the same error message format.
    ''' </summary>
    Sub GrabarGastos(ByVal dto As dtoCaja)
        Try
            Try
                Dim oconexion As New Conection.Conexion
                Dim strXMLDto As String = Conection.Serializar.SerializeObjeto(Of dtoCaja)(dto)

                strXMLDto = Replace(strXMLDto, "'", "''")

                oconexion.Execute("POS_Actualiza_Gastos ", "'" & strXMLDto & "'", _strConexion)

                If oconexion.getError <> "" Then
                    Throw New Exception(oconexion.getError)
                End If
            Catch ex As Exception
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same serialize, quote and execute sequence as GrabarVentas, sent to
    ''' Fact_Actualiza_ClientesPOS, with the same error message format.
    ''' </summary>
    Sub GrabarCobranzas(ByVal dto As dtoCaja)
        Try
            Try
                Dim oconexion As New Conection.Conexion
                Dim strXMLDto As String = Conection.Serializar.SerializeObjeto(Of dtoCaja)(dto)

                strXMLDto = Replace(strXMLDto, "'", "''")

                oconexion.Execute("Fact_Actualiza_ClientesPOS ", "'" & strXMLDto & "'", _strConexion)

                If oconexion.getError <> "" Then
                    Throw New Exception(oconexion.getError)
                End If
            Catch ex As Exception
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the caja named by Nombre and rebuilds a full dtoCaja from the result tables: header
    ''' from table 0, opening cash from 1, closing cash from 2, sales from 3 with their payments
    ''' from 4, products from 5, expenses from 6, collections from 7 and cheques from 8. If table 0
    ''' is empty, it returns a dto with only default members and sets Existe to False.
    ''' </summary>
    Function Buscar() As dtoCaja
        Dim dto As New dtoCaja
        Try
            Dim oConexion As New Conection.Conexion
            ' The searches open their own connection through AbrirConexion, unlike the write
            ' methods, which hand the string to Execute.
            oConexion.Str_Conexion = strConexion
            _Conn = oConexion.AbrirConexion()
            Try
                Dim DAComprobante As OleDbDataAdapter
                ' OleDb parameters are positional, so the ? is bound by the order of Parameters,
                ' not by the name "@NombreCaja". Any added or reordered parameter must keep the
                ' placeholders and the Parameters list in step.
                DAComprobante = New OleDbDataAdapter("POS_Buscar_CAJA " & " @NombreCaja=?", _Conn)
                ' A Nothing name is sent as an empty string, because If returns "" when _Nombre is
                ' Nothing.
                DAComprobante.SelectCommand.Parameters.AddWithValue("@NombreCaja", If(_Nombre, ""))
                ' Clear removes the rows of any earlier search, so Fill does not append the new
                ' rows to them.
                dsCAJA.Clear()
                DAComprobante.Fill(dsCAJA)
                ' Only the first row of table 0 is used; extra header rows are ignored.
                If dsCAJA.Tables(0).Rows.Count > 0 Then
                    dto.Estado = dsCAJA.Tables(0).Rows(0).Item("CAJ_ESTADO")
                    dto.Nombre = _Nombre
                    dto.APERTURA = New CAJAAPERTURA
                    dto.APERTURA.FECHA_AP = dsCAJA.Tables(0).Rows(0).Item("CAJ_FECHA_AP")
                    ' ReDim to -1 leaves an empty, non-null array. Its Length is 0 on the first
                    ' pass of the loop below, and it stays empty if table 1 has no rows.
                    ReDim dto.APERTURA.Tipo_Efectivo(-1)

                    Dim dr0 As DataRow
                    For Each dr0 In dsCAJA.Tables(1).Rows
                        ' Every loop here grows its array this way. With Length 0, index is 1, so
                        ' ReDim Preserve (0) gives one slot and the row goes to position 0. With
                        ' Length 1, index is 2 and the row goes to position 1. Rows thus keep the
                        ' table's order.
                        Dim index As Integer = dto.APERTURA.Tipo_Efectivo.Length + 1

                        ReDim Preserve dto.APERTURA.Tipo_Efectivo(index - 1)

                        ' ReDim Preserve adds a slot holding Nothing, so a new object must be
                        ' created before its fields are set.
                        dto.APERTURA.Tipo_Efectivo(index - 1) = New CAJAAPERTURATipo_Efectivo

                        dto.APERTURA.Tipo_Efectivo(index - 1).ID = dr0.Item("EFE_ID")
                        dto.APERTURA.Tipo_Efectivo(index - 1).DESCRIPCION = dr0.Item("EFE_DESCRIPCION")
                        ' Column values come out as Object and are converted implicitly to the dto
                        ' members. A failing conversion, or a missing column, ends the search
                        ' through the Catch below.
                        dto.APERTURA.Tipo_Efectivo(index - 1).Cantidad = dr0.Item("CJO_CANTIDAD")
                    Next

                    dto.CIERRE = New CAJACIERRE
                    ' The closing date comes from the same header row as the opening date, table 0
                    ' row 0.
                    dto.CIERRE.FECHA = dsCAJA.Tables(0).Rows(0).Item("CAJ_FECHA_CI")
                    ReDim dto.CIERRE.Tipo_Efectivo(-1)
                    Dim dr1 As DataRow
                    For Each dr1 In dsCAJA.Tables(2).Rows
                        Dim index As Integer = dto.CIERRE.Tipo_Efectivo.Length + 1

                        ReDim Preserve dto.CIERRE.Tipo_Efectivo(index - 1)

                        dto.CIERRE.Tipo_Efectivo(index - 1) = New CAJACIERRETipo_Efectivo

                        dto.CIERRE.Tipo_Efectivo(index - 1).ID = dr1.Item("EFE_ID")
                        dto.CIERRE.Tipo_Efectivo(index - 1).DESCRIPCION = dr1.Item("EFE_DESCRIPCION")
                        dto.CIERRE.Tipo_Efectivo(index - 1).Cantidad = dr1.Item("CJO_CANTIDAD")
                    Next

                    ' The empty array literal plays the same role as ReDim (-1): a zero-length
                    ' start for the growth step.
                    dto.CIERRE.VentasDetalle = New CAJACIERREVentasDetalle() {}
                    Dim dr2 As DataRow
                    For Each dr2 In dsCAJA.Tables(3).Rows

                        Dim index As Integer

                        index = dto.CIERRE.VentasDetalle.Length + 1
                        ReDim Preserve dto.CIERRE.VentasDetalle(index - 1)
                        dto.CIERRE.VentasDetalle(index - 1) = New CAJACIERREVentasDetalle

                        dto.CIERRE.VentasDetalle(index - 1).TipoDocto = dr2.Item("DEV_TIPO_DOCUMENTO")
                        dto.CIERRE.VentasDetalle(index - 1).Folio = dr2.Item("DEV_FOLIO")
                        dto.CIERRE.VentasDetalle(index - 1).Monto_Docto = dr2.Item("DEV_MONTO")

                        ' Each sale starts with an empty payment list, so a sale with no matching
                        ' rows in table 4 still has a non-null MedioPago.
                        dto.CIERRE.VentasDetalle(index - 1).MedioPago = New CAJACIERREVentasDetalleMedioPago() {}


                        Dim dr3 As DataRow

                        ' Table 4 is scanned in full once per sale, collecting that sale's
                        ' payments in table order.
                        For Each dr3 In dsCAJA.Tables(4).Rows
                            ' A payment belongs to a sale when both folio and document type match
                            ' as text. For example, a sale with folio 120 and type 33 takes
                            ' payment rows with folio 120 and type 33, but not a row with folio
                            ' 120 and type 39. VB's And evaluates both comparisons.
                            If dr2.Item("DEV_FOLIO").ToString = dr3.Item("DEV_FOLIO").ToString And dr2.Item("DEV_TIPO_DOCUMENTO").ToString = dr3.Item("DEV_TIPO_DOCUMENTO").ToString Then

                                ' indexM follows the same growth step as index, applied to this
                                ' sale's own payment array.
                                Dim indexM As Integer = dto.CIERRE.VentasDetalle(index - 1).MedioPago.Length + 1
                                ReDim Preserve dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1)
                                dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1) = New CAJACIERREVentasDetalleMedioPago


                                dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1).TipoPago = dr3.Item("DEV_TIPOPAO")
                                dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1).Monto = dr3.Item("DEV_MONTO")
                                dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1).NroCheque = dr3.Item("DEV_NROCHEQUE")
                                dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1).IDBanco = dr3.Item("BAN_ID_BANCO")
                                dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1).Banco = dr3.Item("BAN_DESCRIPCION")
                                dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1).NroOperacion = dr3.Item("DEV_NROOPERACION")

                            End If
                        Next

                    Next

                    ' Products, expenses, collections and cheques are flat lists, each filled from
                    ' its own table with no matching against the sales.
                    dto.CIERRE.ProductosDetalle = New CAJACIERREProductosDetalle() {}
                    Dim dr4 As DataRow
                    For Each dr4 In dsCAJA.Tables(5).Rows
                        Dim index As Integer = dto.CIERRE.ProductosDetalle.Length + 1

                        ReDim Preserve dto.CIERRE.ProductosDetalle(index - 1)
                        dto.CIERRE.ProductosDetalle(index - 1) = New CAJACIERREProductosDetalle

                        dto.CIERRE.ProductosDetalle(index - 1).Codigo = dr4.Item("PROD_ID_CODIGO")
                        dto.CIERRE.ProductosDetalle(index - 1).Descripcion = dr4.Item("PROD_DESCRIPCION")
                        dto.CIERRE.ProductosDetalle(index - 1).Cantidad = dr4.Item("DTP_CANTIDAD")

                    Next

                    dto.CIERRE.GastosDetalle = New CAJACIERREGastosDetalle() {}
                    Dim dr5 As DataRow
                    For Each dr5 In dsCAJA.Tables(6).Rows
                        Dim index As Integer

                        index = dto.CIERRE.GastosDetalle.Length + 1
                        ReDim Preserve dto.CIERRE.GastosDetalle(index - 1)
                        dto.CIERRE.GastosDetalle(index - 1) = New CAJACIERREGastosDetalle

                        dto.CIERRE.GastosDetalle(index - 1).Descripcion = dr5.Item("GAS_DESCRIPCION")
                        dto.CIERRE.GastosDetalle(index - 1).Monto = dr5.Item("GAS_MONTO")
                        dto.CIERRE.GastosDetalle(index - 1).NroDocto = dr5.Item("GAS_NRO_DOCTO")
                        dto.CIERRE.GastosDetalle(index - 1).TipoDocto = dr5.Item("GAS_TIPO_DOCUMENTO")
                    Next

                    dto.CIERRE.CobranzasDetalle = New CAJACIERRECobranzasDetalle() {}
                    Dim dr6 As DataRow
                    For Each dr6 In dsCAJA.Tables(7).Rows
                        Dim index As Integer

                        index = dto.CIERRE.CobranzasDetalle.Length + 1
                        ReDim Preserve dto.CIERRE.CobranzasDetalle(index - 1)
                        dto.CIERRE.CobranzasDetalle(index - 1) = New CAJACIERRECobranzasDetalle

                        dto.CIERRE.CobranzasDetalle(index - 1).TipoDocto = dr6.Item("COB_TIPO_DOCUMENTO")
                        dto.CIERRE.CobranzasDetalle(index - 1).Folio = dr6.Item("COB_FOLIO")
                        dto.CIERRE.CobranzasDetalle(index - 1).TipoPago = dr6.Item("COB_TIPOPAO")
                        dto.CIERRE.CobranzasDetalle(index - 1).Monto = dr6.Item("COB_MONTO")
                        dto.CIERRE.CobranzasDetalle(index - 1).NroCheque = dr6.Item("COB_NROCHEQUE")
                        dto.CIERRE.CobranzasDetalle(index - 1).IDBanco = dr6.Item("BAN_ID_BANCO")
                        dto.CIERRE.CobranzasDetalle(index - 1).Banco = dr6.Item("BAN_DESCRIPCION")
                        dto.CIERRE.CobranzasDetalle(index - 1).NroOperacion = dr6.Item("COB_NROOPERACION")
                    Next

                    dto.CIERRE.ChequesDetalle = New CAJACIERREChequesDetalle() {}

                    Dim dr7 As DataRow
                    For Each dr7 In dsCAJA.Tables(8).Rows
                        Dim index As Integer

                        index = dto.CIERRE.ChequesDetalle.Length + 1
                        ReDim Preserve dto.CIERRE.ChequesDetalle(index - 1)
                        dto.CIERRE.ChequesDetalle(index - 1) = New CAJACIERREChequesDetalle

                        dto.CIERRE.ChequesDetalle(index - 1).Banco = dr7.Item("DescripcionBanco")
                        dto.CIERRE.ChequesDetalle(index - 1).Monto = dr7.Item("Monto")
                        dto.CIERRE.ChequesDetalle(index - 1).NroCheque = dr7.Item("NroCheque")

                    Next
                    ' Existe becomes True only after every table has been read without error.
                    _Existe = True
                Else
                    _Existe = False
                End If

                ' Disposing the adapter does not close _Conn; the Finally block does that.
                DAComprobante.Dispose()
                dsCAJA.Dispose()

            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                ' Runs on success and on failure, so the connection opened above is released even
                ' when a table or column is missing.
                oConexion.CerrarConexion(_Conn)
            End Try

            ' Returned only after the Finally block has closed the connection.
            Return dto
        Catch ex As Exception
            ' Every error is rethrown as a plain Exception carrying only the message, without the
            ' prefix the Grabar methods add.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Runs POS_Buscar_Cierre_CAJA for the given caja name and date and leaves its rows in
    ''' dsCierreCAJA; callers learn whether anything was found from Existe. Unlike Buscar, it takes
    ''' the name from the argument rather than the Nombre property, and it builds no dto.
    ''' </summary>
    Function BuscarCierreCajas(ByVal Fecha As String, ByVal Nombre As String) As dtoCaja
        Try
            Dim oConexion As New Conection.Conexion
            oConexion.Str_Conexion = strConexion
            _Conn = oConexion.AbrirConexion()
            Try
                Dim DAComprobante As OleDbDataAdapter
                ' There are two positional placeholders, bound to the name and the date in the
                ' order the parameters are added below.
                DAComprobante = New OleDbDataAdapter("POS_Buscar_Cierre_CAJA " & " @NombreCaja=?, @Fecha=?", _Conn)
                DAComprobante.SelectCommand.Parameters.AddWithValue("@NombreCaja", If(Nombre, ""))
                ' The date travels as a string, with Nothing becoming "", so its format is
                ' whatever the procedure accepts.
                DAComprobante.SelectCommand.Parameters.AddWithValue("@Fecha", If(Fecha, ""))
                dsCierreCAJA.Clear()
                DAComprobante.Fill(dsCierreCAJA)
                ' Existe depends only on whether table 0 has rows; any other tables are left as
                ' filled for the caller.
                If dsCierreCAJA.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If

                DAComprobante.Dispose()
                dsCierreCAJA.Dispose()

            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                ' Closes the connection opened above whether the fill succeeded or threw.
                oConexion.CerrarConexion(_Conn)
            End Try

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Does the same reconstruction as Buscar, but selects the caja by numeric id through
    ''' POS_Buscar_CAJAID. Results go into the same dsCAJA, replacing whatever Buscar left there.
    ''' The dto's name is still taken from the Nombre property, so callers that want it filled must
    ''' set Nombre first.
    ''' </summary>
    Function BuscarID(ByVal idCaja As Integer) As dtoCaja
        Dim dto As New dtoCaja
        Try
            Dim oConexion As New Conection.Conexion
            oConexion.Str_Conexion = strConexion
            _Conn = oConexion.AbrirConexion()
            Try
                Dim DAComprobante As OleDbDataAdapter
                ' The integer id is written straight into the command text, so no parameter is
                ' added to SelectCommand. For example, 15 gives "POS_Buscar_CAJAID  @IDCaja=15".
                DAComprobante = New OleDbDataAdapter("POS_Buscar_CAJAID " & " @IDCaja=" & idCaja, _Conn)
                dsCAJA.Clear()
                DAComprobante.Fill(dsCAJA)
                ' From here to the end of the row loops, the mapping matches Buscar column for
                ' column, so a change to one should be mirrored in the other.
                If dsCAJA.Tables(0).Rows.Count > 0 Then
                    dto.Estado = dsCAJA.Tables(0).Rows(0).Item("CAJ_ESTADO")
                    dto.Nombre = _Nombre
                    dto.APERTURA = New CAJAAPERTURA
                    dto.APERTURA.FECHA_AP = dsCAJA.Tables(0).Rows(0).Item("CAJ_FECHA_AP")
                    ReDim dto.APERTURA.Tipo_Efectivo(-1)

                    Dim dr0 As DataRow
                    For Each dr0 In dsCAJA.Tables(1).Rows
                        Dim index As Integer = dto.APERTURA.Tipo_Efectivo.Length + 1

                        ReDim Preserve dto.APERTURA.Tipo_Efectivo(index - 1)

                        dto.APERTURA.Tipo_Efectivo(index - 1) = New CAJAAPERTURATipo_Efectivo

                        dto.APERTURA.Tipo_Efectivo(index - 1).ID = dr0.Item("EFE_ID")
                        dto.APERTURA.Tipo_Efectivo(index - 1).DESCRIPCION = dr0.Item("EFE_DESCRIPCION")
                        dto.APERTURA.Tipo_Efectivo(index - 1).Cantidad = dr0.Item("CJO_CANTIDAD")
                    Next

                    dto.CIERRE = New CAJACIERRE
                    dto.CIERRE.FECHA = dsCAJA.Tables(0).Rows(0).Item("CAJ_FECHA_CI")
                    ReDim dto.CIERRE.Tipo_Efectivo(-1)
                    Dim dr1 As DataRow
                    For Each dr1 In dsCAJA.Tables(2).Rows
                        Dim index As Integer = dto.CIERRE.Tipo_Efectivo.Length + 1

                        ReDim Preserve dto.CIERRE.Tipo_Efectivo(index - 1)

                        dto.CIERRE.Tipo_Efectivo(index - 1) = New CAJACIERRETipo_Efectivo

                        dto.CIERRE.Tipo_Efectivo(index - 1).ID = dr1.Item("EFE_ID")
                        dto.CIERRE.Tipo_Efectivo(index - 1).DESCRIPCION = dr1.Item("EFE_DESCRIPCION")
                        dto.CIERRE.Tipo_Efectivo(index - 1).Cantidad = dr1.Item("CJO_CANTIDAD")
                    Next

                    dto.CIERRE.VentasDetalle = New CAJACIERREVentasDetalle() {}
                    Dim dr2 As DataRow
                    For Each dr2 In dsCAJA.Tables(3).Rows

                        Dim index As Integer

                        index = dto.CIERRE.VentasDetalle.Length + 1
                        ReDim Preserve dto.CIERRE.VentasDetalle(index - 1)
                        dto.CIERRE.VentasDetalle(index - 1) = New CAJACIERREVentasDetalle

                        dto.CIERRE.VentasDetalle(index - 1).TipoDocto = dr2.Item("DEV_TIPO_DOCUMENTO")
                        dto.CIERRE.VentasDetalle(index - 1).Folio = dr2.Item("DEV_FOLIO")
                        dto.CIERRE.VentasDetalle(index - 1).Monto_Docto = dr2.Item("DEV_MONTO")

                        dto.CIERRE.VentasDetalle(index - 1).MedioPago = New CAJACIERREVentasDetalleMedioPago() {}


                        Dim dr3 As DataRow

                        ' As in Buscar, table 4 is rescanned for every sale and matched on folio
                        ' and document type compared as text.
                        For Each dr3 In dsCAJA.Tables(4).Rows
                            If dr2.Item("DEV_FOLIO").ToString = dr3.Item("DEV_FOLIO").ToString And dr2.Item("DEV_TIPO_DOCUMENTO").ToString = dr3.Item("DEV_TIPO_DOCUMENTO").ToString Then

                                Dim indexM As Integer = dto.CIERRE.VentasDetalle(index - 1).MedioPago.Length + 1
                                ReDim Preserve dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1)
                                dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1) = New CAJACIERREVentasDetalleMedioPago


                                dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1).TipoPago = dr3.Item("DEV_TIPOPAO")
                                dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1).Monto = dr3.Item("DEV_MONTO")
                                dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1).NroCheque = dr3.Item("DEV_NROCHEQUE")
                                dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1).IDBanco = dr3.Item("BAN_ID_BANCO")
                                dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1).Banco = dr3.Item("BAN_DESCRIPCION")
                                dto.CIERRE.VentasDetalle(index - 1).MedioPago(indexM - 1).NroOperacion = dr3.Item("DEV_NROOPERACION")

                            End If
                        Next

                    Next

                    dto.CIERRE.ProductosDetalle = New CAJACIERREProductosDetalle() {}
                    Dim dr4 As DataRow
                    For Each dr4 In dsCAJA.Tables(5).Rows
                        Dim index As Integer = dto.CIERRE.ProductosDetalle.Length + 1

                        ReDim Preserve dto.CIERRE.ProductosDetalle(index - 1)
                        dto.CIERRE.ProductosDetalle(index - 1) = New CAJACIERREProductosDetalle

                        dto.CIERRE.ProductosDetalle(index - 1).Codigo = dr4.Item("PROD_ID_CODIGO")
                        dto.CIERRE.ProductosDetalle(index - 1).Descripcion = dr4.Item("PROD_DESCRIPCION")
                        dto.CIERRE.ProductosDetalle(index - 1).Cantidad = dr4.Item("DTP_CANTIDAD")

                    Next

                    dto.CIERRE.GastosDetalle = New CAJACIERREGastosDetalle() {}
                    Dim dr5 As DataRow
                    For Each dr5 In dsCAJA.Tables(6).Rows
                        Dim index As Integer

                        index = dto.CIERRE.GastosDetalle.Length + 1
                        ReDim Preserve dto.CIERRE.GastosDetalle(index - 1)
                        dto.CIERRE.GastosDetalle(index - 1) = New CAJACIERREGastosDetalle

                        dto.CIERRE.GastosDetalle(index - 1).Descripcion = dr5.Item("GAS_DESCRIPCION")
                        dto.CIERRE.GastosDetalle(index - 1).Monto = dr5.Item("GAS_MONTO")
                        dto.CIERRE.GastosDetalle(index - 1).NroDocto = dr5.Item("GAS_NRO_DOCTO")
                        dto.CIERRE.GastosDetalle(index - 1).TipoDocto = dr5.Item("GAS_TIPO_DOCUMENTO")
                    Next

                    dto.CIERRE.CobranzasDetalle = New CAJACIERRECobranzasDetalle() {}
                    Dim dr6 As DataRow
                    For Each dr6 In dsCAJA.Tables(7).Rows
                        Dim index As Integer

                        index = dto.CIERRE.CobranzasDetalle.Length + 1
                        ReDim Preserve dto.CIERRE.CobranzasDetalle(index - 1)
                        dto.CIERRE.CobranzasDetalle(index - 1) = New CAJACIERRECobranzasDetalle

                        dto.CIERRE.CobranzasDetalle(index - 1).TipoDocto = dr6.Item("COB_TIPO_DOCUMENTO")
                        dto.CIERRE.CobranzasDetalle(index - 1).Folio = dr6.Item("COB_FOLIO")
                        dto.CIERRE.CobranzasDetalle(index - 1).TipoPago = dr6.Item("COB_TIPOPAO")
                        dto.CIERRE.CobranzasDetalle(index - 1).Monto = dr6.Item("COB_MONTO")
                        dto.CIERRE.CobranzasDetalle(index - 1).NroCheque = dr6.Item("COB_NROCHEQUE")
                        dto.CIERRE.CobranzasDetalle(index - 1).IDBanco = dr6.Item("BAN_ID_BANCO")
                        dto.CIERRE.CobranzasDetalle(index - 1).Banco = dr6.Item("BAN_DESCRIPCION")
                        dto.CIERRE.CobranzasDetalle(index - 1).NroOperacion = dr6.Item("COB_NROOPERACION")
                    Next

                    dto.CIERRE.ChequesDetalle = New CAJACIERREChequesDetalle() {}

                    Dim dr7 As DataRow
                    For Each dr7 In dsCAJA.Tables(8).Rows
                        Dim index As Integer

                        index = dto.CIERRE.ChequesDetalle.Length + 1
                        ReDim Preserve dto.CIERRE.ChequesDetalle(index - 1)
                        dto.CIERRE.ChequesDetalle(index - 1) = New CAJACIERREChequesDetalle

                        dto.CIERRE.ChequesDetalle(index - 1).Banco = dr7.Item("DescripcionBanco")
                        dto.CIERRE.ChequesDetalle(index - 1).Monto = dr7.Item("Monto")
                        dto.CIERRE.ChequesDetalle(index - 1).NroCheque = dr7.Item("NroCheque")

                    Next
                    ' Set only after all nine tables have been read; a failure above leaves the
                    ' previous value.
                    _Existe = True
                Else
                    _Existe = False
                End If

                DAComprobante.Dispose()
                dsCAJA.Dispose()

            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                ' Releases the connection opened for this search on both success and failure.
                oConexion.CerrarConexion(_Conn)
            End Try

            Return dto
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
