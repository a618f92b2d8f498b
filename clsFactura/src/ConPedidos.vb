Option Compare Text
Imports System.Data.OleDb
Imports clsValviria
Imports Conection.Conexion
Imports System.Xml
Public Class ConPedidos

	Private _NroPedido As String = Nothing
	Private _RUTCliente As New RUT
	Private _RUTClienteInf As String
	Private _CodCliente As Integer
	Private _NombreCliente As String
	Private _FchaPedido As String = Nothing
	Private _NroOc As String = Nothing
       Private _EstPedido As String
       Private _NroDocGuia As String
       Private _TipoDocGuia As String
       Private _NroDocFact As String
       Private _TipoDocFact As String
	Private _DirecFact As String
	Private _DirDespacho As String
	Private _FechaPedidoDesde As String
	Private _FechaPedidoHasta As String
	Private _Usuario As String = Nothing
	Private _BOrden As String = "A"
	Private _BForma As String = "A"
	Private _BBuscarTXT As String = ""
	''' <summary>
	''' Existe only changes after a query completes. Buscar's early return and every Catch leave it
	''' at its previous value, so read msgError first.
	''' </summary>
	Private _Existe As Boolean = False
	Private _Error As String = Nothing
	Private _strConexion As String = Nothing
	Private _Conn As OleDbConnection = Nothing

	''' <summary>
	''' Buscar and BuscarMasivo both fill this DataSet. Buscar reads the order header from table 0
	''' and its lines from table 1.
	''' </summary>
	Public dsPedido As DataSet = New DataSet
	Public dsPedido2 As DataSet = New DataSet
	''' <summary>
	''' The constructor defines no columns here. Before Buscar, the caller must assign through
	''' TablaDetalle a table with columns Codigo, Descripcion, Observacion, Cantidad, UnidMedida,
	''' CodUnidMedida, PUnitario, Total, Exento, UnMeDocto and IdUnMeDocto. Otherwise the row
	''' assignments fail and the error lands in msgError.
	''' </summary>
	Private _dtDatos As DataTable = New DataTable
	''' <summary>
	''' Result grid for Buscar_inf_pedido; its seven columns are defined in the constructor and
	''' filled row by row there.
	''' </summary>
	Private _dtDatosPedido As DataTable = New DataTable

	Public dsNroDocto As New DataSet

	''' <summary>
	''' Owner document for the attributes Agregar_Atributo creates.
	''' </summary>
	Private _docxml As New System.Xml.XmlDocument

	''' <summary>
	''' Builds the schema of the order list table so Buscar_inf_pedido can add rows to it directly.
	''' </summary>
	Public Sub New()

		_dtDatosPedido.Columns.Add("NumPedido", GetType(String))
		_dtDatosPedido.Columns.Add("Fecha", GetType(String))
		_dtDatosPedido.Columns.Add("ClienteProveedor", GetType(String))
		_dtDatosPedido.Columns.Add("ordCompra", GetType(String))
		_dtDatosPedido.Columns.Add("GuiaDespacho", GetType(String))
		_dtDatosPedido.Columns.Add("Factura", GetType(String))
		_dtDatosPedido.Columns.Add("DireccionDespacho", GetType(String))
	End Sub

	Public Property TablaDetalle() As DataTable
		Get
			Return _dtDatos
		End Get
		Set(ByVal Value As DataTable)
			_dtDatos = Value
		End Set
	End Property

	Public Property TablaDetallePedido() As DataTable
		Get
			Return _dtDatosPedido
		End Get
		Set(ByVal Value As DataTable)
			_dtDatosPedido = Value
		End Set
	End Property

	''' <summary>
	''' Clears only the rows; the columns the caller supplied stay in place.
	''' </summary>
	Public Sub Inicializar_Tabla_Items()
		_dtDatos.Rows.Clear()
	End Sub
	''' <summary>
	''' Clears only the rows, keeping the columns defined in the constructor.
	''' </summary>
	Public Sub Inicializar_Tabla_Pedido()
		_dtDatosPedido.Rows.Clear()
	End Sub
	Public Property RUTClienteInf() As String
		Get
			Return _RUTClienteInf
		End Get
		Set(ByVal Value As String)
			_RUTClienteInf = Value
		End Set
	End Property
	Public Property FechaPedidoDesde() As String
		Get
			Return _FechaPedidoDesde
		End Get
		Set(ByVal Value As String)
			_FechaPedidoDesde = Value
		End Set
	End Property
	Public Property FechaPedidoHasta() As String
		Get
			Return _FechaPedidoHasta
		End Get
		Set(ByVal Value As String)
			_FechaPedidoHasta = Value
		End Set
	End Property
	Public Property NroPedido() As String
		Get
			Return _NroPedido
		End Get
		Set(ByVal Value As String)
			_NroPedido = Value
		End Set
	End Property

	Public Property RUTCliente() As RUT
		Get
			Return _RUTCliente
		End Get
		Set(ByVal Value As RUT)
			_RUTCliente = Value
		End Set
	End Property

	Public Property CodCliente() As Integer
		Get
			Return _CodCliente
		End Get
		Set(ByVal Value As Integer)
			_CodCliente = Value
		End Set
	End Property

	Public Property Nombre_Cliente() As String
		Get
			Return _NombreCliente
		End Get
		Set(ByVal Value As String)
			_NombreCliente = Value
		End Set
	End Property

	Public Property FchaPedido() As String
		Get
			Return _FchaPedido
		End Get
		Set(ByVal Value As String)
			_FchaPedido = Value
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

	Public Property DirecFact() As String
		Get
			Return _DirecFact
		End Get
		Set(ByVal Value As String)
			_DirecFact = Value
		End Set
	End Property
	Public Property DirDespacho() As String
		Get
			Return _DirDespacho
		End Get
		Set(ByVal Value As String)
			_DirDespacho = Value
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
	Public Property BuscarTXT() As String
		Get
			Return _BBuscarTXT
		End Get
		Set(ByVal Value As String)
			_BBuscarTXT = Value
		End Set
	End Property

	Public ReadOnly Property Existe() As Boolean
		Get
			Return _Existe
		End Get
	End Property


	''' <summary>
	''' Empty after a query that completed, or the message of the first failure.
	''' </summary>
	Public ReadOnly Property msgError() As String
		Get
			Return _Error
		End Get
	End Property
	Public Property EstPedido() As String
		Get
			Return _EstPedido
		End Get
		Set(ByVal Value As String)
			_EstPedido = Value
		End Set
	End Property
       Public Property NroDocGuia() As String
           Get
               Return _NroDocGuia
           End Get
           Set(ByVal Value As String)
               _NroDocGuia = Value
           End Set
       End Property
       Public Property NroDocFact() As String
           Get
               Return _NroDocFact
           End Get
           Set(ByVal Value As String)
               _NroDocFact = Value
           End Set
       End Property
       Public Property TipoDocGuia() As String
           Get
               Return _TipoDocGuia
           End Get
           Set(ByVal Value As String)
               _TipoDocGuia = Value
           End Set
       End Property
       Public Property TipoDocFact() As String
           Get
               Return _TipoDocFact
           End Get
           Set(ByVal Value As String)
               _TipoDocFact = Value
           End Set
       End Property
       ''' <summary>
       ''' Loads one order by NroPedido. It copies the header fields of the first row of result
       ''' table 0 into the properties and appends one row to TablaDetalle for each line in table 1.
       ''' The connection string must be set first through strConexion.
       ''' </summary>
       Public Sub Buscar()
           _Error = ""
           ' Val reads leading digits only: "12abc" gives 12 and the search goes ahead, while
           ' "abc" or empty text gives 0 and stops with a message.
           If Val(_NroPedido) = 0 Then
               _Error = "Debe ingresar el Nro del Pedido."
               Return
           End If
           Try
               Dim _cn As Conection.Conexion = New Conection.Conexion
               _cn.Str_Conexion = _strConexion
               ' The connection is kept in _Conn so the Catch block can close it when any later
               ' step throws.
               _Conn = _cn.AbrirConexion

               Dim _da As OleDbDataAdapter
               ' Single quotes are doubled so the order number stays inside the quoted literal of
               ' the procedure call.
               _da = New OleDbDataAdapter("Fact_Buscar_Pedido @NroPedido='" & Replace(_NroPedido, "'", "''") & "'", _Conn)
               ' Both are cleared before filling so rows from an earlier search do not mix with
               ' the new ones.
               dsPedido.Clear()
               _dtDatos.Rows.Clear()

               _da.Fill(dsPedido)

               If dsPedido.Tables(0).Rows.Count > 0 Then

                   _NroPedido = dsPedido.Tables(0).Rows(0).Item("PEDI_NRO_PEDIDO")
                   ' RUT number and check digit are joined with no separator before being handed
                   ' to the RUT object.
                   _RUTCliente.Rut_Con_Formato = dsPedido.Tables(0).Rows(0).Item("CLTE_RUT") & dsPedido.Tables(0).Rows(0).Item("CLTE_DV")
                   _NombreCliente = dsPedido.Tables(0).Rows(0).Item("CLTE_Razon_Social")
                   _CodCliente = dsPedido.Tables(0).Rows(0).Item("CLTE_CODIGO")
                   ' These columns are assigned to String and Integer fields. A DBNull value in
                   ' any of them throws an InvalidCastException, which ends up in msgError and
                   ' leaves the remaining fields unset.
                   _FchaPedido = dsPedido.Tables(0).Rows(0).Item("PEDI_FECHA_PEDIDO")
                   _NroOc = dsPedido.Tables(0).Rows(0).Item("PEDI_NRO_ORDE_COMPRA")
                   _EstPedido = dsPedido.Tables(0).Rows(0).Item("ESTADO")
                   _NroDocGuia = dsPedido.Tables(0).Rows(0).Item("PEDI_NRO_REFERENCIA_GUIA")
                   _TipoDocGuia = dsPedido.Tables(0).Rows(0).Item("TIPO_DOCTO_GUIA")
                   _NroDocFact = dsPedido.Tables(0).Rows(0).Item("PEDI_NRO_REFERENCIA_FACT")
                   _TipoDocFact = dsPedido.Tables(0).Rows(0).Item("TIPO_DOCTO_FACT")
				' DirecFact receives the DESP_ID_DESPACHO column, while DirDespacho receives the
				' DIR_DESPACHO text.
				_DirecFact = dsPedido.Tables(0).Rows(0).Item("DESP_ID_DESPACHO")
				_DirDespacho = dsPedido.Tables(0).Rows(0).Item("DIR_DESPACHO")
				Dim row As DataRow
				For Each rowq As DataRow In dsPedido.Tables(1).Rows
					row = _dtDatos.NewRow()
					row("Codigo") = rowq("PROD_ID_CODIGO")
					row("Descripcion") = rowq("PROD_DESCRIPCION")
					' Observation is copied only when not null, turning doubled quotes back into
					' single ones; otherwise the column keeps its default.
					If Not IsDBNull(rowq("PEDE_OBSERVACION")) Then row("Observacion") = Replace(rowq("PEDE_OBSERVACION"), "''", "'")
					row("Cantidad") = rowq("PEDE_CANTIDAD")
					row("UnidMedida") = rowq("UNIM_ABREVIACION")
					row("CodUnidMedida") = rowq("UNIM_ID_UNIDAD_MEDIDA")
					row("PUnitario") = rowq("PREC_VENTA")
					' Total and Exento get fixed starting values rather than being taken from the
					' query.
					row("Total") = 0
					row("Exento") = "N"
					row("UnMeDocto") = rowq("ABREV_DOCTO")
					row("IdUnMeDocto") = rowq("ID_UNI_MED")
					_dtDatos.Rows.Add(row)
				Next

				_Existe = True
               Else
                   _Existe = False
               End If


               ' Closes through the same helper that opened the connection; this is reached only
               ' when nothing above threw.
               _cn.CerrarConexion(_Conn)
               dsPedido.Dispose()
           Catch ex As Exception
               _Error = ex.Message
               ' Closes the connection directly; the exception is not rethrown, so callers must
               ' inspect msgError.
               If Not _Conn Is Nothing Then _Conn.Close()
           End Try
       End Sub
	''' <summary>
	''' Lists orders matching the filter properties into TablaDetallePedido, one row per row of
	''' result table 0, and sets Existe when any match.
	''' </summary>
	Public Sub Buscar_inf_pedido()
		_Error = ""
		Try
			Dim _cn As Conection.Conexion = New Conection.Conexion
			_cn.Str_Conexion = _strConexion
			_Conn = _cn.AbrirConexion

			Dim _da As OleDbDataAdapter
			' @EstPedido is always sent as an empty string. The Integer CodCliente is converted to
			' text, so an unset code is sent as '0'.
			_da = New OleDbDataAdapter("Fact_Buscar_InfPedido @NroPedido='" & Replace(_NroPedido, "'", "''") & "', @EstPedido='" & Replace("", "'", "''") & "', @RutCliente='" & Replace(_RUTClienteInf, "'", "''") & "',@FechaDesde='" & Replace(_FechaPedidoDesde, "'", "''") & "',@FechaHasta='" & Replace(_FechaPedidoHasta, "'", "''") & "', @OrdCompra='" & Replace(NroOc, "'", "''") & "',@CodCliente='" & Replace(_CodCliente, "'", "''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "' ", _Conn)

			' dsPedido2 and the list table are cleared so a search with no matches leaves both
			' empty.
			dsPedido2.Clear()
			_dtDatosPedido.Rows.Clear()
			_da.Fill(dsPedido2)

			If dsPedido2.Tables(0).Rows.Count > 0 Then
				Dim row As DataRow
				' Maps the database column names onto the seven display columns defined in the
				' constructor.
				For Each rowq As DataRow In dsPedido2.Tables(0).Rows
					row = _dtDatosPedido.NewRow()
					row("NumPedido") = rowq("PEDI_NRO_PEDIDO")
					row("Fecha") = rowq("PEDI_FECHA_PEDIDO")
					row("ClienteProveedor") = rowq("CLTE_Razon_Social")
					row("ordCompra") = rowq("PEDI_NRO_ORDE_COMPRA")
					row("GuiaDespacho") = rowq("PEDI_NRO_REFERENCIA_GUIA")
					row("Factura") = rowq("PEDI_NRO_REFERENCIA_FACT")
					row("DireccionDespacho") = rowq("DIR_DESPACHO")
					_dtDatosPedido.Rows.Add(row)
				Next
				_Existe = True
			Else
				_Existe = False
			End If

			_cn.CerrarConexion(_Conn)
			dsPedido.Dispose()

		Catch ex As Exception
			_Error = ex.Message
			If Not _Conn Is Nothing Then _Conn.Close()
		End Try
	End Sub
	''' <summary>
	''' Runs the order search with the free-text filter and leaves the raw results in dsPedido.
	''' Unlike Buscar, it copies nothing into properties or TablaDetalle; it only sets Existe.
	''' </summary>
	Public Sub BuscarMasivo()
           dsPedido.Clear()
           _Error = ""
           Try
               Dim _cn As Conection.Conexion = New Conection.Conexion
               _cn.Str_Conexion = _strConexion
               _Conn = _cn.AbrirConexion
               ' Quotes in @Buscar and @CodCliente are quadrupled rather than doubled. One quote
               ' in the search text becomes four characters here, which the server reads as two
               ' quote characters inside the literal.
               Dim _da As OleDbDataAdapter = New OleDbDataAdapter("Fact_Buscar_Pedido @NroPedido='" & Replace(_NroPedido, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''''") & "', @CodCliente='" & Replace(_CodCliente, "'", "''''") & "', @EstPedido='" & Replace(_EstPedido, "'", "''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "'", _Conn)

               dsPedido.Clear()
               _da.Fill(dsPedido)

               If dsPedido.Tables(0).Rows.Count > 0 Then
                   _Existe = True
               Else
                   _Existe = False
               End If

               _cn.CerrarConexion(_Conn)
               _da.Dispose()
               dsPedido.Dispose()

           Catch ex As Exception
               _Error = ex.Message
               If Not _Conn Is Nothing Then _Conn.Close()
           End Try
       End Sub
       ''' <summary>
       ''' Validates only the order date and collects each message on its own line in _Error. It
       ''' returns True only when no message was added.
       ''' </summary>
       Private Function Validar_Datos() As Boolean
           _Error = ""
           ' Under VB string comparison, Nothing equals "", so an unset date also takes this
           ' branch.
           If _FchaPedido = "" Then
               _Error &= "- Debe ingresar la fecha del Pedido." & vbCrLf
           Else
               ' IsDate parses with the current culture, so whether a day/month order is accepted
               ' depends on the machine settings.
               If Not IsDate(_FchaPedido) Then
                   _Error &= "- Fecha del Pedido es inconsistente (dd/mm/aaaa)." & vbCrLf
               End If
           End If

		If _Error = "" Then Return True Else Return False
       End Function


#Region "Auxiliares"
       ''' <summary>
       ''' The attribute belongs to _docxml and can only be appended to elements of that same
       ''' document.
       ''' </summary>
       Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As System.Xml.XmlAttribute
           Dim x As System.Xml.XmlAttribute = _docxml.CreateAttribute(nombre)
           x.Value = valor
           Return x

       End Function

#End Region
   End Class
