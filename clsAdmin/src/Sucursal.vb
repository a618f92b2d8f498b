' Loads branch records through OleDb stored-procedure calls and binds them to web and Windows
' Forms list controls. Callers set the connection string, the optional database prefix, the
' company id and the search fields through the properties, then call a search or fill method. Each
' method opens its own connection through Conection.Conexion, fills either the shared dsSucursal
' DataSet or one the caller passes in, and closes the connection afterwards. Most methods catch
' failures and report them through msgError, so callers should check it after each call.
' LLenar_ComboBox_V2 rethrows instead, and the user-based web fills open the connection outside
' their Try, so errors there reach the caller.
Imports System.IO.File
Imports System.Windows.Forms


Public Class Sucursal
    Private _IDEmpresa As String = ""
    Private _IDSucursal As String = ""
    ''' <summary>
    ''' _BOrden and _BForma default to "A". Every fill method resets them to "A" and _BBuscarTXT to
    ''' empty before querying, so values set through Orden, Forma and BuscarTXT only take effect
    ''' when BuscarMasivo or BuscarMasivo_V2 is called directly.
    ''' </summary>
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    Private _strBD As String = ""
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Starts as Nothing and is reset to "" only by BuscarMasivo and BuscarMasivo_V2. The fill
    ''' methods write it only on failure, so a message from an earlier call can remain after a later
    ''' fill succeeds.
    ''' </summary>
    Private _Error As String = Nothing

    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Holds the connection of the most recent call so that Catch and Finally blocks can close it;
    ''' each call replaces it.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Shared result set. BuscarMasivo, BuscarMasivo_V2, Llenar_cboSucursal, the WinForms fills
    ''' without a DataSet argument and all the web fills read from or write to this same instance.
    ''' </summary>
    Public dsSucursal As DataSet = New DataSet

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(value As String)
            _strConexion = value
        End Set
    End Property
    Public Property IDEmpresa() As String
        Get
            Return _IDEmpresa
        End Get
        Set(ByVal value As String)
            _IDEmpresa = value
        End Set
    End Property
    Public Property IDSucursal() As String
        Get
            Return _IDSucursal
        End Get
        Set(ByVal value As String)
            _IDSucursal = value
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
    Public Property strBD() As String
        Get
            Return _strBD
        End Get
        Set(ByVal Value As String)
            _strBD = Value
        End Set
    End Property
    ''' <summary>
    ''' Runs admi_Buscar_Sucursal with the company, order, form and search text, and always sends an
    ''' empty IdSucursal. The rows go to dsSucursal.Tables(0), and Existe reports whether any came
    ''' back.
    ''' </summary>
    Public Sub BuscarMasivo()
        _Error = ""
        Try
            Dim conexion As New Conection.Conexion
            conexion.Str_Conexion = _strConexion
            _Conn = conexion.AbrirConexion
            ' OleDb binds "?" placeholders by position, not by name. The AddWithValue calls below
            ' must stay in the same order as @IdEmpresa, @IdSucursal, @Orden, @Forma, @Buscar in
            ' this text.
            Dim ComandoSQL As New OleDb.OleDbDataAdapter(_strBD & "admi_Buscar_Sucursal " _
            & " @IdEmpresa=?" _
            & ", @IdSucursal=?" _
            & ", @Orden=?" _
            & ", @Forma=?" _
            & ", @Buscar=?", _Conn)
            ' If(x, "") sends an empty string when a property was set to Nothing.
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdEmpresa", If(_IDEmpresa, ""))
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdSucursal", "")
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@Orden", If(_BOrden, ""))
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@Forma", If(_BForma, ""))
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@Buscar", If(_BBuscarTXT, ""))
            ' Clear removes rows from the previous search but keeps the table, so Fill loads into
            ' the same Tables(0). Existe and bound controls then reflect only this query.
            Me.dsSucursal.Clear()
            ComandoSQL.Fill(Me.dsSucursal)
            ' Tables(0) throws if Fill produced no table. That lands in the Catch, which sets
            ' Existe to False.
            If Me.dsSucursal.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            conexion.CerrarConexion(_Conn)
            ComandoSQL.Dispose()
            Me.dsSucursal.Dispose()
        Catch ex As Exception
            ' Leaves a consistent failed state: the connection is closed, Existe is False,
            ' dsSucursal holds no rows and the message is in msgError. Nothing is rethrown.
            If _Conn IsNot Nothing Then _Conn.Close()
            _Existe = False
            Me.dsSucursal.Clear()
            _Error = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as BuscarMasivo, but it calls admi_Buscar_Sucursal_V2 and passes the IDSucursal
    ''' property instead of an empty value.
    ''' </summary>
    Public Sub BuscarMasivo_V2()
        _Error = ""
        Try
            Dim conexion As New Conection.Conexion
            conexion.Str_Conexion =  _strConexion
            _Conn = conexion.AbrirConexion
            Dim ComandoSQL As New OleDb.OleDbDataAdapter(_strBD & "admi_Buscar_Sucursal_V2 " _
            & " @IdEmpresa=?" _
            & ", @IdSucursal=?" _
            & ", @Orden=?" _
            & ", @Forma=?" _
            & ", @Buscar=?", _Conn)
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdEmpresa", If(_IDEmpresa, ""))
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdSucursal", If(_IDSucursal, ""))
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@Orden", If(_BOrden, ""))
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@Forma", If(_BForma, ""))
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@Buscar", If(_BBuscarTXT, ""))
            Me.dsSucursal.Clear()
            ComandoSQL.Fill(Me.dsSucursal)
            If Me.dsSucursal.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            conexion.CerrarConexion(_Conn)
            ComandoSQL.Dispose()
            Me.dsSucursal.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            _Existe = False
            Me.dsSucursal.Clear()
            _Error = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' The Empresa argument overwrites IDEmpresa, and the search fields are reset. These values
    ''' stay on the instance after the call returns.
    ''' </summary>
    Public Sub Llenar_cboSucursal(ByRef cbo As System.Web.UI.WebControls.DropDownList, ByVal Empresa As String)
        Try
            Me._BOrden = "A"
            Me._BForma = "A"
            Me._BBuscarTXT = ""
            Me._IDEmpresa = Empresa
            ' Buscarmasivo clears dsSucursal first, so rows from an earlier search on this instance
            ' are not bound again along with the new ones.
            Buscarmasivo()

            ' If BuscarMasivo failed, dsSucursal has no rows. When no table was ever created,
            ' Tables(0) throws here, and the Catch below replaces BuscarMasivo's message with this
            ' one.
            cbo.DataSource = Me.dsSucursal.Tables(0)
            cbo.DataTextField = "SUCU_DESCRIPCION"
            cbo.DataValueField = "SUCU_ID_SUCURSAL"
            cbo.DataBind()
        Catch ex As Exception
            _Error = ex.Message
        Finally
            ' This runs in Finally, so the "-- vacio --" entry is added even when the lookup or
            ' binding failed. The error itself is kept in msgError.
            cbo.Items.Insert(0, "-- vacio --")
            ' The integer 0 is converted to the string "0", so the placeholder's value is "0".
            cbo.Items(0).Value = 0
        End Try
    End Sub

    ''' <summary>
    ''' Fills plain string items rather than binding. It uses whatever IDEmpresa was set earlier.
    ''' For the description "Centro" and id 12, the item is "Centro", then 200 spaces, then "|12".
    ''' The id is the text after the last "|", and the padding keeps it far to the right of the
    ''' description.
    ''' </summary>
    Public Sub Llenar_cboSucursalWinForms(ByRef cbo As ComboBox)
        Try
            Me._BOrden = "A"
            Me._BForma = "A"
            Me._BBuscarTXT = ""

            ' Items are cleared before the search, so a failed search leaves the combo empty
            ' rather than showing stale entries.
            cbo.Items.Clear()
            Me.dsSucursal.Clear()
            Me.BuscarMasivo()

            If Me.dsSucursal.Tables(0).Rows.Count > 0 Then
                For i As Integer = 0 To Me.dsSucursal.Tables(0).Rows.Count - 1
                    cbo.Items.Add(Me.dsSucursal.Tables(0).Rows(i).Item("SUCU_DESCRIPCION") & Space(200) & "|" & Me.dsSucursal.Tables(0).Rows(i).Item("SUCU_ID_SUCURSAL"))
                Next
            End If

        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Binds the ComboBox to dsSucursal.Tables(0) instead of adding strings. DataSource is cleared
    ''' first because WinForms does not allow Items.Clear while a data source is set.
    ''' </summary>
    Public Sub Llenar_cboSucursalWForms(ByRef cbo As ComboBox)
        Try
            Me._BOrden = "A"
            Me._BForma = "A"
            Me._BBuscarTXT = ""
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            Me.dsSucursal.Clear()
            Me.BuscarMasivo()

            ' The combo is bound only when rows exist. With no rows it stays unbound and empty,
            ' and no error is recorded.
            If Me.dsSucursal.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = Me.dsSucursal.Tables(0)
                cbo.DisplayMember = "SUCU_DESCRIPCION"
                cbo.ValueMember = "SUCU_ID_SUCURSAL"
            End If

        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Uses the caller's DataSet instead of dsSucursal, so neither dsSucursal nor Existe changes.
    ''' The procedure name has no _strBD prefix. The five parameters mirror BuscarMasivo, with an
    ''' empty IdSucursal.
    ''' </summary>
    Public Sub Llenar_cboSucursalWForms(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Me._BOrden = "A"
            Me._BForma = "A"
            Me._BBuscarTXT = ""
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            ' The caller's DataSet is cleared so that the table it holds after the call contains
            ' only this query's rows.
            ds.Clear()

            Dim conexion As New Conection.Conexion
            conexion.Str_Conexion = Me._strConexion
            _Conn = conexion.AbrirConexion
            Dim ComandoSQL As New OleDb.OleDbDataAdapter("admi_Buscar_Sucursal " _
            & " @IdEmpresa=?" _
            & ", @IdSucursal=?" _
            & ", @Orden=?" _
            & ", @Forma=?" _
            & ", @Buscar=?", _Conn)
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdEmpresa", If(Me._IDEmpresa, ""))
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdSucursal", "")
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@Orden", If(Me._BOrden, ""))
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@Forma", If(Me._BForma, ""))
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@Buscar", If(Me._BBuscarTXT, ""))
            ComandoSQL.Fill(ds)
            conexion.CerrarConexion(_Conn)
            ComandoSQL.Dispose()

            If ds.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = ds.Tables(0)
                cbo.DisplayMember = "SUCU_DESCRIPCION"
                cbo.ValueMember = "SUCU_ID_SUCURSAL"
            End If
            ' A bound combo cannot take direct item inserts. When bound, the placeholder goes into
            ' the table itself as row 0, which also adds it to the caller's DataSet. When unbound
            ' because there were no rows, it is added as a plain string item with no value.
            If AgregaVacio Then
                If cbo.DataSource Is Nothing Then
                    cbo.Items.Insert(0, "-- vacio --")
                Else
                    InsertarVacio(ds.Tables(0))
                End If
            End If
        Catch ex As Exception
            ' On failure the combo keeps whatever state it reached: possibly cleared and unbound.
            ' The prefixed message goes to msgError.
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
        End Try
    End Sub


    ''' <summary>
    ''' Same flow as the DataSet overload of Llenar_cboSucursalWForms, but it fills a
    ''' DataGridViewComboBoxColumn, so every cell in the column draws its choices from ds.Tables(0).
    ''' </summary>
    Public Sub Llenar_cboSucursalIDWForms(ByRef cbo As DataGridViewComboBoxColumn, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Me._BOrden = "A"
            Me._BForma = "A"
            Me._BBuscarTXT = ""
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            ds.Clear()

            Dim conexion As New Conection.Conexion
            conexion.Str_Conexion = Me._strConexion
            _Conn = conexion.AbrirConexion
            Dim ComandoSQL As New OleDb.OleDbDataAdapter("admi_Buscar_Sucursal " _
            & " @IdEmpresa=?" _
            & ", @IdSucursal=?" _
            & ", @Orden=?" _
            & ", @Forma=?" _
            & ", @Buscar=?", _Conn)
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdEmpresa", If(Me._IDEmpresa, ""))
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdSucursal", "")
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@Orden", If(Me._BOrden, ""))
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@Forma", If(Me._BForma, ""))
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@Buscar", If(Me._BBuscarTXT, ""))
            ComandoSQL.Fill(ds)
            conexion.CerrarConexion(_Conn)
            ComandoSQL.Dispose()

            If ds.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = ds.Tables(0)
                cbo.DisplayMember = "SUCU_DESCRIPCION"
                cbo.ValueMember = "SUCU_ID_SUCURSAL"
            End If
            If AgregaVacio Then
                If cbo.DataSource Is Nothing Then
                    cbo.Items.Insert(0, "-- vacio --")
                Else
                    InsertarVacio(ds.Tables(0))
                End If
            End If
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Builds a placeholder row and puts it at index 0 so it is listed first. The id is set to ""
    ''' only for a string column. For any other type it stays DBNull, so the selected value for the
    ''' placeholder is DBNull rather than a number.
    ''' </summary>
    Private Sub InsertarVacio(ByVal tabla As DataTable)
        Dim fila As DataRow = tabla.NewRow()
        fila("SUCU_DESCRIPCION") = "-- vacio --"
        If tabla.Columns("SUCU_ID_SUCURSAL").DataType Is GetType(String) Then fila("SUCU_ID_SUCURSAL") = ""
        tabla.Rows.InsertAt(fila, 0)
    End Sub

    ''' <summary>
    ''' Lists branches by user and company through admi_Buscar_Sucursal_Usuario. It uses its
    ''' arguments instead of the IDEmpresa property. The connection and adapter are created before
    ''' the Try, so a failure there propagates to the caller and none of the Finally cleanup runs.
    ''' </summary>
    Public Sub Llenar_cboWeb(ByVal cbo As Web.UI.WebControls.DropDownList, ByVal Usuario As String, ByVal Empresa As String, ByVal Vacio As Boolean)
        Me.dsSucursal.Clear()
        Dim conexion As New Conection.Conexion
        conexion.Str_Conexion = _strConexion
        _Conn = conexion.AbrirConexion
        Dim ComandoSQL As New OleDb.OleDbDataAdapter("admi_Buscar_Sucursal_Usuario @IdUsuario=?, @IdEmpresa=?", _Conn)
        ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdUsuario", If(Usuario, ""))
        ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdEmpresa", If(Empresa, ""))
        Try
            ComandoSQL.Fill(Me.dsSucursal)
            cbo.DataSource = Me.dsSucursal.Tables(0)
            cbo.DataTextField = "SUCU_DESCRIPCION"
            cbo.DataValueField = "SUCU_ID_SUCURSAL"
            cbo.DataBind()
        Catch ex As Exception
            _Error = ex.Message
        Finally
            ' This is in Finally, so when Vacio is True the placeholder, with value "", is added
            ' even if Fill or binding failed. Cleanup and closing also run on both paths.
            If Vacio Then
                cbo.Items.Insert(0, "-- vacio --")
                cbo.Items(0).Value = ""
            End If
            ComandoSQL.Dispose()
            Me.dsSucursal.Dispose()
            conexion.CerrarConexion(_Conn)
        End Try
    End Sub


    ''' <summary>
    ''' Same as Llenar_cboWeb except that SUCU_COD_SII becomes the item value and the placeholder's
    ''' value is "--".
    ''' </summary>
    Public Sub Llenar_cboWebCODSII(ByVal cbo As Web.UI.WebControls.DropDownList, ByVal Usuario As String, ByVal Empresa As String, ByVal Vacio As Boolean)
        Me.dsSucursal.Clear()
        Dim conexion As New Conection.Conexion
        conexion.Str_Conexion = _strConexion
        _Conn = conexion.AbrirConexion
        Dim ComandoSQL As New OleDb.OleDbDataAdapter("admi_Buscar_Sucursal_Usuario @IdUsuario=?, @IdEmpresa=?", _Conn)
        ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdUsuario", If(Usuario, ""))
        ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdEmpresa", If(Empresa, ""))
        Try
            ComandoSQL.Fill(Me.dsSucursal)
            cbo.DataSource = Me.dsSucursal.Tables(0)
            cbo.DataTextField = "SUCU_DESCRIPCION"
            cbo.DataValueField = "SUCU_COD_SII"
            cbo.DataBind()
        Catch ex As Exception
            _Error = ex.Message
        Finally
            If Vacio Then
                cbo.Items.Insert(0, "-- vacio --")
                cbo.Items(0).Value = "--"
            End If
            ComandoSQL.Dispose()
            Me.dsSucursal.Dispose()
            conexion.CerrarConexion(_Conn)
        End Try
    End Sub

    ''' <summary>
    ''' RadComboBox version of Llenar_cboWebCODSII. The placeholder is built as a RadComboBoxItem,
    ''' and its value 0 is converted to "0".
    ''' </summary>
    Public Sub Llenar_cboWebCODSIIRadWeb(ByVal cbo As Telerik.Web.UI.RadComboBox, ByVal Usuario As String, ByVal Empresa As String, ByVal Vacio As Boolean)
        Me.dsSucursal.Clear()
        Dim conexion As New Conection.Conexion
        conexion.Str_Conexion = _strConexion
        _Conn = conexion.AbrirConexion
        Dim ComandoSQL As New OleDb.OleDbDataAdapter("admi_Buscar_Sucursal_Usuario @IdUsuario=?, @IdEmpresa=?", _Conn)
        ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdUsuario", If(Usuario, ""))
        ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdEmpresa", If(Empresa, ""))
        Try
            ComandoSQL.Fill(Me.dsSucursal)
            cbo.DataSource = Me.dsSucursal.Tables(0)
            cbo.DataTextField = "SUCU_DESCRIPCION"
            cbo.DataValueField = "SUCU_COD_SII"
            cbo.DataBind()
        Catch ex As Exception
            _Error = ex.Message
        Finally
            If Vacio Then
                Dim item As New Telerik.Web.UI.RadComboBoxItem
                item.Text = ""
                item.Text = "-- vacio --"
                cbo.Items.Insert(0, item)
                cbo.Items(0).Value = 0
            End If
            ComandoSQL.Dispose()
            Me.dsSucursal.Dispose()
            conexion.CerrarConexion(_Conn)
        End Try
    End Sub
    ''' <summary>
    ''' Takes a standard DropDownList. It behaves like Llenar_cboWebCODSII except that the
    ''' placeholder's value is "".
    ''' </summary>
    Public Sub Llenar_cboWeb_CODSIIRadWeb(ByVal cbo As System.Web.UI.WebControls.DropDownList, ByVal Usuario As String, ByVal Empresa As String, ByVal Vacio As Boolean)
        Me.dsSucursal.Clear()
        Dim conexion As New Conection.Conexion
        conexion.Str_Conexion = _strConexion
        _Conn = conexion.AbrirConexion
        Dim ComandoSQL As New OleDb.OleDbDataAdapter("admi_Buscar_Sucursal_Usuario @IdUsuario=?, @IdEmpresa=?", _Conn)
        ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdUsuario", If(Usuario, ""))
        ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdEmpresa", If(Empresa, ""))
        Try
            ComandoSQL.Fill(Me.dsSucursal)
            cbo.DataSource = Me.dsSucursal.Tables(0)
            cbo.DataTextField = "SUCU_DESCRIPCION"
            cbo.DataValueField = "SUCU_COD_SII"
            cbo.DataBind()
        Catch ex As Exception
            _Error = ex.Message
        Finally
            If Vacio Then
                cbo.Items.Insert(0, "-- vacio --")
                cbo.Items(0).Value = ""
            End If
            ComandoSQL.Dispose()
            Me.dsSucursal.Dispose()
            conexion.CerrarConexion(_Conn)
        End Try
    End Sub

    Public Sub LLenar_ComboBox_V2(ByRef cbo As Telerik.Web.UI.RadDropDownList)
        Me.dsSucursal.Clear()
        Try
            Me.dsSucursal.Clear()
            Dim conexion As New Conection.Conexion
            conexion.Str_Conexion = _strConexion
            _Conn = conexion.AbrirConexion
            Dim ComandoSQL As New OleDb.OleDbDataAdapter("admi_Buscar_Sucursal " _
            & "@IdEmpresa=?", _Conn)
            ComandoSQL.SelectCommand.Parameters.AddWithValue("@IdEmpresa", If(Me._IDEmpresa, ""))
            ComandoSQL.Fill(Me.dsSucursal)
            cbo.DataSource = Me.dsSucursal.Tables(0)
            cbo.DataTextField = "SUCU_DESCRIPCION"
            cbo.DataValueField = "SUCU_ID_LEGAL"

            cbo.DataBind()
        Catch ex As Exception
            ' Unlike the other fills, errors are rethrown and msgError is left unchanged. The
            ' original exception survives only as text in the new message, whose "<BR>" suits
            ' display in an HTML page.
            Throw New Exception("Empresa.LLenar_ComboBox" & vbCrLf & "Existen problemas en la BD. <BR>" & ex.Message)
        Finally
            ' Closes the connection on both the success and failure paths. It calls _Conn.Close
            ' directly rather than CerrarConexion.
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

End Class
