' Looks up, saves, deletes and reports on sellers through stored procedures, reached over OleDb
' via Conection.Conexion. Each query method builds the procedure call as text, doubling single
' quotes in string arguments. It fills one of the public DataSets and sets Existe from whether the
' first table has rows. Buscar also copies the first row into the DTO, which Grabar and Eliminar
' serialize to XML for the update and delete procedures. strConexion must be set before any query
' method runs. Option Compare Text makes the string = and <> tests below case-insensitive.
Option Compare Text

Imports System.Web.UI.WebControls

Public Class Vendedor

    Private _rutVendedor As String = ""
    Private _RUT As Int64
    Private _DV As String
    Private _CodigoVendedor As String = ""
    Private _NombreVendedor As String = ""
    ''' <summary>
    ''' Outcome of the most recent query: True when its first result table had at least one row.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Shared by every query method and replaced on each call; closed in the catch blocks when an
    ''' error interrupts a query.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing
    Public dsVendedor As New DataSet
    ''' <summary>
    ''' Replaced by Buscar, checked by Validar_Datos and serialized by Grabar and Eliminar.
    ''' </summary>
    Private _dtoVendedor As New dtoVendedor
    Public Property DTOVendedor() As dtoVendedor
        Get
            Return _dtoVendedor
        End Get
        Set(ByVal value As dtoVendedor)
            _dtoVendedor = value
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
    Public Property NombreVendedor() As String
        Get
            Return _NombreVendedor
        End Get
        Set(ByVal Value As String)
            _NombreVendedor = Value
        End Set
    End Property
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property
    Public Property CodigoVendedor() As String
        Get
            Return _CodigoVendedor
        End Get
        Set(ByVal Value As String)
            _CodigoVendedor = Value
        End Set
    End Property
    Public Property RutVendedor() As String
        Get
            Return _rutVendedor
        End Get
        Set(ByVal Value As String)
            _rutVendedor = Value
        End Set
    End Property
    ''' <summary>
    ''' Requires a non-empty CodigoVendedor. The inner catch closes the connection and rethrows only
    ''' the message, so callers see the generic prefix once.
    ''' </summary>
    Public Sub Buscar()
        Try
            dsVendedor.Clear()
            If _CodigoVendedor = "" Then
                Throw New Exception("Debe ingresar el Codigo Vendedor")
            End If
            Try
                Dim x As New Conection.Conexion
                x.Str_Conexion = _strConexion
                _Conn = x.AbrirConexion
                ' Quote doubling keeps the literal intact, e.g. a code O'B is sent as @Codigo=
                ' 'O''B'.
                Dim da As New OleDb.OleDbDataAdapter("Fact_Buscar_Vendedor @Codigo= '" & Replace(_CodigoVendedor, "'", "''") & "'", _Conn)
                da.Fill(dsVendedor)
                ' Only the first row is read; further rows are ignored. When no row matches, the
                ' DTO keeps whatever it held before.
                If dsVendedor.Tables(0).Rows.Count > 0 Then
                    ' A fresh DTO is built so no field from an earlier search survives a
                    ' successful one.
                    _dtoVendedor = New dtoVendedor
                    _dtoVendedor.VEND_ID_CODIGO = dsVendedor.Tables(0).Rows(0).Item("VEND_ID_CODIGO")
                    _dtoVendedor.VEND_RUT = dsVendedor.Tables(0).Rows(0).Item("VEND_RUT")
                    _dtoVendedor.VEND_DV = dsVendedor.Tables(0).Rows(0).Item("VEND_DV")
                    _dtoVendedor.VEND_NOMBRE = dsVendedor.Tables(0).Rows(0).Item("VEND_NOMBRE")
                    _dtoVendedor.VEND_DIRECCION = dsVendedor.Tables(0).Rows(0).Item("VEND_DIRECCION")
                    _dtoVendedor.VEND_PAIS = dsVendedor.Tables(0).Rows(0).Item("VEND_PAIS")
                    _dtoVendedor.VEND_CIUDAD = dsVendedor.Tables(0).Rows(0).Item("VEND_CIUDAD")
                    _dtoVendedor.VEND_REGION = dsVendedor.Tables(0).Rows(0).Item("VEND_REGION")
                    _dtoVendedor.VEND_PROVINCIA = dsVendedor.Tables(0).Rows(0).Item("VEND_PROVINCIA")
                    _dtoVendedor.VEND_COMUNA = dsVendedor.Tables(0).Rows(0).Item("VEND_COMUNA")
                    _dtoVendedor.VEND_MAIL = dsVendedor.Tables(0).Rows(0).Item("VEND_MAIL")
                    _dtoVendedor.VEND_TELEFONO = dsVendedor.Tables(0).Rows(0).Item("VEND_TELEFONO")
                    _dtoVendedor.LICT_NOMBRE_EQUIPO = dsVendedor.Tables(0).Rows(0).Item("LICT_NOMBRE_EQUIPO")
                    _dtoVendedor.VEND_VIGENCIA = dsVendedor.Tables(0).Rows(0).Item("VEND_VIGENCIA")
                    _Existe = True
                Else
                    _Existe = False
                End If
                x.CerrarConexion(_Conn)
                da.Dispose()
                dsVendedor.Dispose()

            Catch ex As Exception
                If _Conn IsNot Nothing Then _Conn.Close()
                Throw New Exception(ex.Message)
            End Try
        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Searches by code, name and RUT together and leaves the rows in dsVendedor without touching
    ''' the DTO.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsVendedor.Clear()
        Try
            Dim x As New Conection.Conexion
            x.Str_Conexion = _strConexion
            _Conn = x.AbrirConexion
            ' The text RUT is turned into its numeric part by clsValviria.RUT; an empty
            ' RutVendedor sends 0.
            If Me.RutVendedor <> "" Then
                Dim Rut As New clsValviria.RUT
                Rut.Rut_Sin_Formato = _rutVendedor
                _RUT = Rut.RUT
            Else
                _RUT = 0
            End If
            ' @Rut is concatenated unquoted because _RUT is an Int64, so it cannot carry quotes.
            Dim da As New OleDb.OleDbDataAdapter("Fact_Buscar_Vendedor @Codigo= '" & Replace(_CodigoVendedor, "'", "''") & "' , @Nombre ='" & Replace(_NombreVendedor, "'", "''") & "',@Rut=" & _RUT & "" & "", _Conn)
            dsVendedor.Clear()
            da.Fill(dsVendedor)
            If dsVendedor.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            x.CerrarConexion(_Conn)
            da.Dispose()
            dsVendedor.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Validar_Datos either returns True or throws. Because it is called outside the Try, its
    ''' validation messages reach the caller without the database prefix.
    ''' </summary>
    Public Sub Grabar()
        If Validar_Datos() Then
            Try
                Dim x As New Conection.Conexion
                Dim sXML As String = clsSII.Serializar.SerializeObjeto(_dtoVendedor)
                ' The whole DTO travels as one quoted XML string argument, with its quotes doubled
                ' like the search parameters.
                x.Execute("Fact_Actualiza_Vendedor", "'" & Replace(sXML, "'", "''") & "'", _strConexion)
                ' Execute reports failure through getError rather than by throwing, so the text is
                ' checked and turned into an exception here.
                If x.getError <> "" Then Throw New Exception(x.getError)
            Catch ex As Exception
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Only the literal code "0" is rejected here. The record actually sent is the serialized DTO,
    ''' so the DTO must already describe the seller to remove, e.g. after Buscar.
    ''' </summary>
    Public Sub Eliminar()
        Try
            If _CodigoVendedor <> "0" Then
                Try
                    Dim x As New Conection.Conexion
                    Dim sXML As String = clsSII.Serializar.SerializeObjeto(_dtoVendedor)
                    x.Execute("Fact_Elimina_Vendedor", "'" & Replace(sXML, "'", "''") & "'", _strConexion)
                    If x.getError <> "" Then Throw New Exception(x.getError)
                Catch ex As Exception
                    Throw New Exception(ex.Message)
                End Try
            Else
                Throw New Exception("Debe Ingresar el Codigo del vendedor.")
            End If
        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Collects every problem before throwing once. For example, with RUT 0 and Comuna 0 the
    ''' message is "- Debe ingresar el R.U.T.&lt;BR&gt;- Debe ingresar el Comuna.&lt;BR&gt;", one
    ''' line per missing field.
    ''' </summary>
    Private Function Validar_Datos() As Boolean

        Try
            Dim MsgError As String = ""
            Dim rut As New clsValviria.RUT
            If _dtoVendedor.VEND_RUT <> 0 Then
                ' Number and check digit are joined without a separator, e.g. 12345678 and "5"
                ' become "123456785".
                rut.RutValidar(_dtoVendedor.VEND_RUT & _dtoVendedor.VEND_DV)
                ' Side effect: RutVendedor now holds the formatted RUT, which later searches will
                ' parse back into _RUT.
                _rutVendedor = rut.Rut_Con_Formato
                If rut.RutException <> "" Then
                    MsgError &= "- " & rut.RutException & "<BR>"
                End If
            Else
                MsgError &= "- Debe ingresar el R.U.T.<BR>"
            End If
            If _dtoVendedor.VEND_COMUNA = 0 Then
                MsgError &= "- Debe ingresar el Comuna.<BR>"
            End If
            If _dtoVendedor.VEND_CIUDAD = 0 Then
                MsgError &= "- Debe ingresar el Ciudad.<BR>"
            End If

            If MsgError <> "" Then
                Throw New Exception(MsgError)
            End If
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Result of SincronizacionVendedor; kept apart from dsVendedor so a seller search does not
    ''' overwrite it.
    ''' </summary>
    Public dsSincronizacionVendedor As New DataSet
    ''' <summary>
    ''' FechaI and FechaT are parsed by CDate under the current culture and re-sent as dd/MM/yyyy.
    ''' An unparseable date throws inside the Try and comes out wrapped in the generic message.
    ''' </summary>
    Public Sub SincronizacionVendedor(ByVal FechaI As String, ByVal FechaT As String, ByVal Codigo As String, ByVal Nombre As String)
        dsSincronizacionVendedor.Clear()
        Try

            Dim x As New Conection.Conexion
            x.Str_Conexion = _strConexion
            _Conn = x.AbrirConexion
            If Me.RutVendedor <> "" Then
                Dim Rut As New clsValviria.RUT
                Rut.Rut_Sin_Formato = _rutVendedor
                _RUT = Rut.RUT
            Else
                _RUT = 0
            End If
            ' Besides the dates, the filters are the Codigo and Nombre arguments and the RUT taken
            ' from RutVendedor.
            Dim da As New OleDb.OleDbDataAdapter("Fact_Sincronizacion_x_Vendedor @Fecha_Inicio='" & Format(CDate(FechaI), "dd/MM/yyyy") & "', @Fecha_Termino='" & Format(CDate(FechaT), "dd/MM/yyyy") & "', @Id_Codigo='" & Replace(Codigo, "'", "''") & "', @Nombre ='" & Replace(Nombre, "'", "''") & "',@Rut=" & _RUT, _Conn)
            dsSincronizacionVendedor.Clear()
            da.Fill(dsSincronizacionVendedor)
            If dsSincronizacionVendedor.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            x.CerrarConexion(_Conn)
            da.Dispose()
            dsSincronizacionVendedor.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Holds the same procedure output as dsSincronizacionVendedor in a separate DataSet, so both
    ''' results can be held at once.
    ''' </summary>
    Public dsSincronizacionVendedorExcel As New DataSet
    ''' <summary>
    ''' Runs the same call as SincronizacionVendedor but fills dsSincronizacionVendedorExcel.
    ''' </summary>
    Public Sub SincronizacionVendedorExcel(ByVal FechaI As String, ByVal FechaT As String, ByVal Codigo As String, ByVal Nombre As String)
        dsSincronizacionVendedorExcel.Clear()
        Try

            Dim x As New Conection.Conexion
            x.Str_Conexion = _strConexion
            _Conn = x.AbrirConexion
            If Me.RutVendedor <> "" Then
                Dim Rut As New clsValviria.RUT
                Rut.Rut_Sin_Formato = _rutVendedor
                _RUT = Rut.RUT
            Else
                _RUT = 0
            End If
            Dim da As New OleDb.OleDbDataAdapter("Fact_Sincronizacion_x_Vendedor @Fecha_Inicio='" & Format(CDate(FechaI), "dd/MM/yyyy") & "', @Fecha_Termino='" & Format(CDate(FechaT), "dd/MM/yyyy") & "', @Id_Codigo='" & Replace(Codigo, "'", "''") & "', @Nombre ='" & Replace(Nombre, "'", "''") & "',@Rut=" & _RUT, _Conn)
            dsSincronizacionVendedorExcel.Clear()
            da.Fill(dsSincronizacionVendedorExcel)
            If dsSincronizacionVendedorExcel.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            x.CerrarConexion(_Conn)
            da.Dispose()
            dsSincronizacionVendedorExcel.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try


    End Sub

    Public dsEstVendedor As New DataSet
    ''' <summary>
    ''' Like the synchronization query but without a code filter; results go to dsEstVendedor.
    ''' </summary>
    Public Sub EstVendedor(ByVal FechaI As String, ByVal FechaT As String, ByVal Nombre As String)
        dsEstVendedor.Clear()
        Try

            Dim x As New Conection.Conexion
            x.Str_Conexion = _strConexion
            _Conn = x.AbrirConexion
            If Me.RutVendedor <> "" Then
                Dim Rut As New clsValviria.RUT
                Rut.Rut_Sin_Formato = _rutVendedor
                _RUT = Rut.RUT
            Else
                _RUT = 0
            End If
            Dim da As New OleDb.OleDbDataAdapter("Fact_Est_Vendedor @Fecha_Inicio='" & Format(CDate(FechaI), "dd/MM/yyyy") & "', @Fecha_Termino='" & Format(CDate(FechaT), "dd/MM/yyyy") & "', @Nombre ='" & Replace(Nombre, "'", "''") & "',@Rut=" & _RUT, _Conn)
            dsEstVendedor.Clear()
            da.Fill(dsEstVendedor)
            If dsEstVendedor.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            x.CerrarConexion(_Conn)
            da.Dispose()
            dsEstVendedor.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the drop-down with the mobile licence list, using LICT_NOMBRE_EQUIPO as both text and
    ''' value, and puts a placeholder at index 0.
    ''' </summary>
    Public Sub Llenar_cboMovil(ByRef cbo As DropDownList)
        Try
            Dim ds As New DataSet
            Try

                ds.Clear()
                Dim x As New Conection.Conexion
                x.Str_Conexion = _strConexion
                _Conn = x.AbrirConexion

                Dim da As New OleDb.OleDbDataAdapter("Fact_Buscar_LicenciasMovil", _Conn)

                ds.Clear()
                da.Fill(ds)
                ' This sets Existe only briefly; the BuscarMasivo call below overwrites it.
                If ds.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                x.CerrarConexion(_Conn)
                da.Dispose()
                ds.Dispose()

            Catch ex As Exception
                If _Conn IsNot Nothing Then _Conn.Close()
                Throw New Exception(ex.Message)
            End Try

            ' Runs a seller search with the current filters, refilling dsVendedor and setting
            ' Existe from that search rather than from the licence list.
            Me.BuscarMasivo()
            ' Binding happens after the inner Try, so the licence rows are already loaded when the
            ' list is bound.
            cbo.DataSource = ds.Tables(0)
            cbo.DataTextField = "LICT_NOMBRE_EQUIPO"
            cbo.DataValueField = "LICT_NOMBRE_EQUIPO"
            cbo.DataBind()
        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)

        Finally

            ' Runs in Finally, so the placeholder is added whether or not binding succeeded. Each
            ' call inserts another one at the top of the existing items.
            cbo.Items.Insert(0, "-- vacio --")

            ' The Integer 0 is stored as the string "0", the value the placeholder posts back.
            cbo.Items(0).Value = 0

        End Try
    End Sub
End Class
