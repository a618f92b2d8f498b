Imports System.Data.OleDb
Imports Telerik.Web.UI
Public Class ConsAlvoto

	''' <summary>
	''' Set by each query to whether its first result table had rows; not changed when a query
	''' throws.
	''' </summary>
	Private _Existe As Boolean = False
	Private _Error As String = Nothing

	Private _strConexion As String = Nothing

	''' <summary>
	''' Shared by BuscarVentasProducto, BuscarDetalleVentasDiarias and BuscarResumenVentasCaja. Each
	''' call clears it, so only the latest of these results is kept.
	''' </summary>
	Public dsConsulta As New DataSet
	Private _Conn As OleDbConnection = Nothing

	Public dsDetalle As DataSet = New DataSet
	Public dscaja As DataSet = New DataSet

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
	''' Fills dsConsulta with product sales for a date range. Both dates are parsed from text and
	''' sent as yyyy-MM-dd, so text that cannot convert to Date throws before any query runs.
	''' </summary>
	Public Sub BuscarVentasProducto(ByVal FechaD As String, ByVal FechaH As String, ByVal codigo As String)
		Try
			Dim _cn As Conection.Conexion = New Conection.Conexion
			_cn.Str_Conexion = _strConexion
			_Conn = _cn.AbrirConexion
               Dim _da As OleDbDataAdapter = New OleDbDataAdapter("Fact_consulta_Ventas_por_Producto @FechaD= '" & Format(CType(FechaD, Date), "yyyy-MM-dd") & "', @FechaH = '" & Format(CType(FechaH, Date), "yyyy-MM-dd") & "',@codigo ='" & Replace(codigo, "'", "''") & "'", _Conn)
               dsConsulta.Clear()
               _da.Fill(dsConsulta)
			If dsConsulta.Tables(0).Rows.Count > 0 Then
				_Existe = True
			Else
				_Existe = False
			End If
			_cn.CerrarConexion(_Conn)
			_da.Dispose()
			dsConsulta.Dispose()
		Catch ex As Exception
			' Records the message, closes the connection, then rethrows with the same text.
			' Callers get both an exception and msgError, but the original exception type and
			' stack are lost.
			_Error = ex.Message
			If _Conn IsNot Nothing Then _Conn.Close()
			Throw New Exception(ex.Message)
		End Try
	End Sub
	''' <summary>
	''' Same flow as BuscarVentasProducto, without the product code argument.
	''' </summary>
	Public Sub BuscarDetalleVentasDiarias(ByVal FechaD As String, ByVal FechaH As String)
		Try
			Dim _cn As Conection.Conexion = New Conection.Conexion
			_cn.Str_Conexion = _strConexion
			_Conn = _cn.AbrirConexion
               Dim _da As OleDbDataAdapter = New OleDbDataAdapter("Fact_Consulta_Detalle_Ventas_Diarias @FechaD= '" & Format(CType(FechaD, Date), "yyyy-MM-dd") & "', @FechaH = '" & Format(CType(FechaH, Date), "yyyy-MM-dd") & "'", _Conn)
               dsConsulta.Clear()
               _da.Fill(dsConsulta)
			If dsConsulta.Tables(0).Rows.Count > 0 Then
				_Existe = True
			Else
				_Existe = False
			End If
			_cn.CerrarConexion(_Conn)
			_da.Dispose()
			dsConsulta.Dispose()
		Catch ex As Exception
			_Error = ex.Message
			If _Conn IsNot Nothing Then _Conn.Close()
			Throw New Exception(ex.Message)
		End Try
	End Sub


	''' <summary>
	''' Fills dsDetalle with the lines of one document. The integer type is inserted unquoted, while
	''' the folio is quoted with its quotes doubled.
	''' </summary>
	Public Sub BuscarDetalleVentasDiariasDocumento(ByVal tpoDocto As Integer, ByVal folio As String)
		Try
			Dim _cn As Conection.Conexion = New Conection.Conexion
			_cn.Str_Conexion = _strConexion
			_Conn = _cn.AbrirConexion
               Dim _da As OleDbDataAdapter = New OleDbDataAdapter("Fact_Detalle_Venta_Prod @tpoDocto = " & tpoDocto & ", @Folio = '" & Replace(folio, "'", "''") & "' ", _Conn)
               dsDetalle.Clear()
               _da.Fill(dsDetalle)
			If dsDetalle.Tables(0).Rows.Count > 0 Then
				_Existe = True
			Else
				_Existe = False
			End If
			_cn.CerrarConexion(_Conn)
			_da.Dispose()
			dsDetalle.Dispose()
		Catch ex As Exception
			_Error = ex.Message
			If _Conn IsNot Nothing Then _Conn.Close()
			Throw New Exception(ex.Message)
		End Try
	End Sub

	''' <summary>
	''' Fills dsConsulta with a per-register sales summary for the date range and register code.
	''' </summary>
	Public Sub BuscarResumenVentasCaja(ByVal FechaD As String, ByVal FechaH As String, ByVal Caja As String)
		Try
			Dim _cn As Conection.Conexion = New Conection.Conexion
			_cn.Str_Conexion = _strConexion
			_Conn = _cn.AbrirConexion
               Dim _da As OleDbDataAdapter = New OleDbDataAdapter("Fact_Resumen_Ventas_Caja  @FechaD= '" & Format(CType(FechaD, Date), "yyyy-MM-dd") & "', @FechaH = '" & Format(CType(FechaH, Date), "yyyy-MM-dd") & "', @CAJA ='" & Replace(Caja, "'", "''") & "'", _Conn)
               dsConsulta.Clear()
               _da.Fill(dsConsulta)
			If dsConsulta.Tables(0).Rows.Count > 0 Then
				_Existe = True
			Else
				_Existe = False
			End If
			_cn.CerrarConexion(_Conn)
			_da.Dispose()
			dsConsulta.Dispose()
		Catch ex As Exception
			_Error = ex.Message
			If _Conn IsNot Nothing Then _Conn.Close()
			Throw New Exception(ex.Message)
		End Try
	End Sub

#Region "Cargar Combo Web"
	''' <summary>
	''' Binds the register list to the combo. Any failure in BuscarCaja or binding is swallowed, so
	''' the combo may end up holding only the placeholder.
	''' </summary>
	Public Sub Llenar_cboCajaWeb(ByRef cbo As RadComboBox)
		dscaja.Clear()
		Try
			BuscarCaja()
               cbo.DataSource = dscaja.Tables(0)
               cbo.DataTextField = "CAJ_DESCRIPCION"
               cbo.DataValueField = "CAJ_ID"
               cbo.DataBind()

           Catch
           Finally
               ' Runs even after a failure, so index 0 always holds "-- vacio --" with value 0,
               ' ahead of any bound items.
               Dim item As New RadComboBoxItem
               item.Text = "-- vacio --"
               cbo.Items.Insert(0, item)
               cbo.Items(0).Value = 0

           End Try
	End Sub
	''' <summary>
	''' Fills dscaja with the register list. It rethrows errors without setting msgError.
	''' </summary>
	Public Sub BuscarCaja()
		Try
			Dim _cn As Conection.Conexion = New Conection.Conexion
			_cn.Str_Conexion = _strConexion
			_Conn = _cn.AbrirConexion
               Dim _da As OleDbDataAdapter = New OleDbDataAdapter("Fact_Buscar_Caja", _Conn)
               dscaja.Clear()
               _da.Fill(dscaja)
			If dscaja.Tables(0).Rows.Count > 0 Then
				_Existe = True
			Else
				_Existe = False
			End If
			_cn.CerrarConexion(_Conn)
			_da.Dispose()
			dscaja.Dispose()
		Catch ex As Exception
			If _Conn IsNot Nothing Then _Conn.Close()
			Throw New Exception(ex.Message)
		End Try
	End Sub
#End Region
End Class
