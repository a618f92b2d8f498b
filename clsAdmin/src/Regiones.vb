' Wraps the region records of the database for admin screens: callers set the connection string
' and field properties, then call Buscar, BuscarMasivo, Grabar or Eliminar, and read Existe,
' msgError and dsDataSet afterwards. Each public operation opens its own connection through
' Conection.Conexion, runs a stored procedure and closes it, so no connection stays open between
' calls. Errors are not thrown to the caller; they are stored as text in _Error. The combo-filling
' routines reuse BuscarMasivo and the shared dsDataSet, or a caller's DataSet, to bind region
' lists to Web or Windows controls.
Imports Conection.Conexion
Imports System.Data.OleDb
Imports System.Data
Imports system.web.UI.WebControls

Public Class Regiones
    ''' <summary>
    ''' Zero means no region has been given; Buscar, Validar_Datos and Eliminar reject it, and the
    ''' combo placeholder uses the same value.
    ''' </summary>
    Private _IDRegion As Integer = 0
    Private _Descripcion As String = Nothing
    Private _Nombre As String = Nothing
    Private _Capital As String = Nothing
    ''' <summary>
    ''' Ordering and form filters passed as the first two parameters of the list search; the combo
    ''' routines reset both to "A" before searching.
    ''' </summary>
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BVigencia As String = ""
    Private _BBuscarTXT As String = ""
    ''' <summary>
    ''' Set only by Buscar and BuscarMasivo, to True when their query returned at least one row;
    ''' other calls leave the last value in place.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Holds the message of the last failed operation, and is empty or Nothing after success; most
    ''' public methods reset it at the start, so callers should read msgError right after each call.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Reused by every query method and replaced on each call, so only the most recent connection
    ''' is reachable here for closing in the error paths.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Public result set that Buscar and BuscarMasivo clear and refill; the first table holds the
    ''' rows, and the combo routines bind to it directly.
    ''' </summary>
    Public dsDataSet As New DataSet()

    ''' ATRIBUTOS ---------------------------------------------
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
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

    Public Property IDRegion() As Integer
        Get
            Return _IDRegion
        End Get
        Set(ByVal value As Integer)
            _IDRegion = value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal value As String)
            _Descripcion = value
        End Set
    End Property

    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(ByVal value As String)
            _Nombre = value
        End Set
    End Property

    Public Property Capital() As String
        Get
            Return _Capital
        End Get
        Set(ByVal value As String)
            _Capital = value
        End Set
    End Property

    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal value As String)
            _BOrden = value
        End Set
    End Property

    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal value As String)
            _BForma = value
        End Set
    End Property

    Public Property BuscarVigencia() As String
        Get
            Return _BVigencia
        End Get
        Set(ByVal value As String)
            _BVigencia = value
        End Set
    End Property

    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal value As String)
            _BBuscarTXT = value
        End Set
    End Property

    ''' <summary>
    ''' Loads a single region by _IDRegion into Descripcion, Nombre and Capital, or blanks those
    ''' three when no row matches, with Existe telling which happened.
    ''' </summary>
    Public Sub Buscar()
        _Error = ""
        If _IDRegion = 0 Then
            _Error = "Debe ingresar código de la Región (campo numerico de dos digitos enteros)."
            Exit Sub
        Else
            If Not IsNumeric(_IDRegion) Then
                _Error = "El Código de la Región debe ser un campo numerico de dos digitos."
                Exit Sub
            End If
        End If

        Try
            Dim objConexion As New Conection.Conexion
            objConexion.Str_Conexion = _strConexion
            Me._Conn = objConexion.AbrirConexion()

            ' The region id is placed straight into the command text, so only the numeric value
            ' reaches the procedure, which is called with just @IdRegion.
            Dim da As New OleDbDataAdapter("admi_Buscar_Regiones  @IdRegion=" & _IDRegion, Me._Conn)
            dsDataSet.Clear()
            da.Fill(dsDataSet)
            ' Only the first returned row is copied into the fields, even if the procedure returns
            ' several.
            If dsDataSet.Tables(0).Rows.Count > 0 Then
                _Descripcion = dsDataSet.Tables(0).Rows(0).Item("REGI_DESCRIPCION")
                _Nombre = dsDataSet.Tables(0).Rows(0).Item("REGI_NOMBRE")
                _Capital = dsDataSet.Tables(0).Rows(0).Item("REGI_CAPITAL")
                _Existe = True
            Else
                _Descripcion = ""
                _Nombre = ""
                _Capital = ""
                _Existe = False
            End If
            objConexion.CerrarConexion(Me._Conn)
            da.Dispose()
            dsDataSet.Dispose()
        Catch e As Exception
            _Error = e.Message
            If Me._Conn IsNot Nothing Then Me._Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the list search with the current Orden, Forma, BuscarTXT, Nombre and Capital values as
    ''' filters and leaves all matching rows in dsDataSet.
    ''' </summary>
    Public Sub BuscarMasivo()
        _Error = ""
        Try
            Dim objConexion As New Conection.Conexion
            objConexion.Str_Conexion = _strConexion
            Me._Conn = objConexion.AbrirConexion()

            Dim da As New OleDbDataAdapter("admi_Buscar_Regiones  @IdRegion=0, @Orden=?, @Forma=?, @Buscar=?, @Nombre=?, @Capital=?", Me._Conn)
            ' OleDb binds these by position to the question marks, so they must be added in the
            ' same order as the placeholders in the command text; Nothing is sent as an empty
            ' string.
            da.SelectCommand.Parameters.Add("@Orden", OleDbType.VarChar).Value = If(_BOrden, "")
            da.SelectCommand.Parameters.Add("@Forma", OleDbType.VarChar).Value = If(_BForma, "")
            da.SelectCommand.Parameters.Add("@Buscar", OleDbType.VarChar).Value = If(_BBuscarTXT, "")
            da.SelectCommand.Parameters.Add("@Nombre", OleDbType.VarChar).Value = If(_Nombre, "")
            da.SelectCommand.Parameters.Add("@Capital", OleDbType.VarChar).Value = If(_Capital, "")
            dsDataSet.Clear()
            da.Fill(dsDataSet)
            If dsDataSet.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            objConexion.CerrarConexion(Me._Conn)
            da.Dispose()
            dsDataSet.Dispose()
        Catch e As Exception
            _Error = e.Message
            If Me._Conn IsNot Nothing Then Me._Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Checks the four required fields and collects one line per missing value into _Error, so for
    ''' example an id of 0 and an empty name yield two lines; in VB a Nothing string compares equal
    ''' to "", so unset fields count as empty.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""
        If _IDRegion = 0 Then
            _Error += "- Debe ingresar el Código de la Región (numerico de dos dgitos enteros distinto de cero)." & vbCrLf
        End If
        If _Descripcion = "" Then
            _Error += "- Debe ingresar la Descripción de la Región" & vbCrLf
        End If
        If _Nombre = "" Then
            _Error += "- Debe ingresar el Nombre de la Región" & vbCrLf
        End If
        If _Capital = "" Then
            _Error += "- Debe ingresar la Capital de la Región" & vbCrLf
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Inserts or updates the region through admi_Actualiza_Region, only after Validar_Datos
    ''' passes; when validation fails the collected messages are left in _Error and nothing is sent.
    ''' </summary>
    Public Sub Grabar()
        If Validar_Datos() = True Then
            Try
                Dim objConexion As New Conection.Conexion
                Dim dtCommand As New OleDbCommand

                objConexion.Str_Conexion = _strConexion
                dtCommand.Connection = objConexion.AbrirConexion()
                ' When opening fails, the Conexion object's own error text becomes the message
                ' instead of an exception.
                If objConexion.Conexion_Exitosa Then
                    Try
                        dtCommand.CommandType = CommandType.StoredProcedure
                        dtCommand.CommandText = "admi_Actualiza_Region"
                        dtCommand.Parameters.Add("@CODIGO", OleDbType.Integer, 4).Value = _IDRegion
                        dtCommand.Parameters.Add("@DESCRIPCION", OleDbType.VarChar, 30).Value = _Descripcion
                        dtCommand.Parameters.Add("@Nombre", OleDbType.VarChar, 45).Value = _Nombre
                        dtCommand.Parameters.Add("@Capital", OleDbType.VarChar, 30).Value = _Capital

                        ' The procedure reports its result through this output parameter; any
                        ' value other than "OK" is taken as the error message.
                        dtCommand.Parameters.Add("@STR_ERROR", OleDbType.VarChar, 255).Direction = ParameterDirection.Output

                        dtCommand.ExecuteNonQuery()

                        If dtCommand.Parameters("@STR_ERROR").Value <> "OK" Then
                            _Error = dtCommand.Parameters("@STR_ERROR").Value
                        End If
                    Catch e As Exception
                        _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema." & vbCrLf & e.Message
                    Finally
                        ' Closing in Finally ensures the connection is released whether the
                        ' procedure succeeded, returned an error text or threw.
                        objConexion.CerrarConexion(dtCommand.Connection)
                        dtCommand.Dispose()
                    End Try
                Else
                    _Error = objConexion.getError
                End If
            Catch e As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & e.Message
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Deletes the region with the current _IDRegion through admi_Elimina_Region, reporting the
    ''' procedure's non-"OK" output text the same way as Grabar.
    ''' </summary>
    Public Sub Eliminar()
        _Error = ""
        If _IDRegion = 0 Then
            _Error = "Debe ingresar código de la Región (campo numerico de dos digitos enteros)."
            Exit Sub
        End If

        Dim objConexion As New Conection.Conexion
        Dim dtCommand As New OleDbCommand

        Try
            objConexion.Str_Conexion = _strConexion
            dtCommand.Connection = objConexion.AbrirConexion()
            If objConexion.Conexion_Exitosa Then
                dtCommand.CommandType = CommandType.StoredProcedure
                dtCommand.CommandText = "admi_Elimina_Region"
                dtCommand.Parameters.Add("@Codigo", OleDbType.Integer, 4).Value = _IDRegion
                dtCommand.Parameters.Add("@STR_ERROR", OleDbType.VarChar, 255).Direction = ParameterDirection.Output

                dtCommand.ExecuteNonQuery()

                If dtCommand.Parameters("@STR_ERROR").Value <> "OK" Then
                    _Error = dtCommand.Parameters("@STR_ERROR").Value
                End If
            Else
                _Error = objConexion.getError
            End If
        Catch e As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema." & vbCrLf & e.Message
        Finally
            ' Runs even when the connection could not be opened, so CerrarConexion receives
            ' whatever AbrirConexion returned.
            objConexion.CerrarConexion(dtCommand.Connection)
            dtCommand.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Binds all regions to a Web DropDownList, clearing the name and capital filters first so the
    ''' list is not narrowed by an earlier record.
    ''' </summary>
    Public Sub Llenar_cboRegion(ByVal cbo As DropDownList)
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            _Nombre = ""
            _Capital = ""
            BuscarMasivo()
            ' If BuscarMasivo failed and left no table, this access throws and its message
            ' replaces the one BuscarMasivo stored.
            cbo.DataSource = Me.dsDataSet.Tables(0)
            cbo.DataTextField = "REGI_DESCRIPCION"
            cbo.DataValueField = "REGI_ID_REGION"
            cbo.DataBind()
            ' The placeholder is added after DataBind so the rebinding does not remove it; its
            ' value 0 matches the id that the other methods treat as no region.
            cbo.Items.Insert(0, "-- vacio --")
            cbo.Items(0).Value = 0
        Catch e As Exception
            _Error = e.Message
        End Try
    End Sub

    ''' <summary>
    ''' Fills a Windows combo with plain strings instead of binding; unlike the Web version it keeps
    ''' the current Nombre and Capital filters.
    ''' </summary>
    Public Sub Llenar_cboRegionWinForms(ByRef cbo As ComboBox)
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            cbo.Items.Clear()
            dsDataSet.Clear()
            BuscarMasivo()
            If dsDataSet.Tables(0).Rows.Count > 0 Then
                Dim i As Integer
                For i = 0 To dsDataSet.Tables(0).Rows.Count - 1
                    ' Each item is the description, 200 spaces, a pipe and the id, so the visible
                    ' part shows only the description and the id can be recovered from the text
                    ' after the pipe.
                    cbo.Items.Add(dsDataSet.Tables(0).Rows(i).Item("REGI_DESCRIPCION") & Space(200) & "|" & dsDataSet.Tables(0).Rows(i).Item("REGI_ID_REGION"))
                Next
            End If
        Catch e As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & e.Message
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Binds the Windows combo to dsDataSet through DisplayMember and ValueMember; when no rows
    ''' come back the combo is left empty and unbound.
    ''' </summary>
    Public Sub Llenar_cboRegionWForms(ByRef cbo As ComboBox)
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            ' The data source is cleared before Items.Clear because a bound combo's item list
            ' cannot be changed directly.
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            dsDataSet.Clear()
            BuscarMasivo()
            If dsDataSet.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = Me.dsDataSet.Tables(0)
                cbo.DisplayMember = "REGI_DESCRIPCION"
                cbo.ValueMember = "REGI_ID_REGION"

            End If
        Catch e As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & e.Message
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Same binding as the overload above, but runs the list query itself into the caller's
    ''' DataSet, so the combo's data does not depend on this object's dsDataSet.
    ''' </summary>
    Public Sub Llenar_cboRegionWForms(ByRef cbo As ComboBox, ByRef ds As DataSet)
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            cbo.DataSource = Nothing
            cbo.Items.Clear()
            ds.Clear()

            Dim objConexion As New Conection.Conexion
            objConexion.Str_Conexion = _strConexion
            Me._Conn = objConexion.AbrirConexion()

            Dim da As New OleDbDataAdapter("admi_Buscar_Regiones  @IdRegion=0, @Orden=?, @Forma=?, @Buscar=?, @Nombre=?, @Capital=?", Me._Conn)
            da.SelectCommand.Parameters.Add("@Orden", OleDbType.VarChar).Value = If(_BOrden, "")
            da.SelectCommand.Parameters.Add("@Forma", OleDbType.VarChar).Value = If(_BForma, "")
            da.SelectCommand.Parameters.Add("@Buscar", OleDbType.VarChar).Value = If(_BBuscarTXT, "")
            da.SelectCommand.Parameters.Add("@Nombre", OleDbType.VarChar).Value = If(_Nombre, "")
            da.SelectCommand.Parameters.Add("@Capital", OleDbType.VarChar).Value = If(_Capital, "")
            da.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = ds.Tables(0)
                cbo.DisplayMember = "REGI_DESCRIPCION"
                cbo.ValueMember = "REGI_ID_REGION"
            End If

        Catch e As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & e.Message
        Finally
            ' Closes the connection here because this overload does not go through CerrarConexion.
            If Me._Conn IsNot Nothing Then Me._Conn.Close()
        End Try
    End Sub
End Class
