Imports System.Data
Imports System.Data.OleDb
Imports Conection

''' <summary>
''' Holds one profile's fields plus the criteria for list searches. Failures are not thrown to the
''' caller. They are left in msgError, and searches set Existe.
''' </summary>
Public Class Perfiles
    Private _IDPerfil As Int32 = 0         ' PERF_ID_PERFIL        INTEGER(4)      NOT NULL,
    Private _Descripcion As String = Nothing    ' PERF_DESCRIPCION      VARCHAR(30)     NOT NULL,
    Private _Vigencia As String = Nothing   ' PERF_VIGENCIA         VARCHAR(1)      NOT NULL,
    Private _BOrden As String = "A"     ' Orden Búsqueda de arreglo tsPerfill
    Private _BForma As String = "A"     ' Forma usada para ordenar el arreglo de búsqueda.
    Private _BVigencia As String = ""      ' Vigencia buscada en el arreglo de búsqueda (S/N/A) usada para seleccionar registros de la BD
    Private _BBuscarTXT As String = ""     ' Texto comparado con Perfil en la Búsqueda
    '*****************************************************************************************************
    ' Propiedades Públicas usadas para crear, deplegar y modificar Registros de Perfiles
    '*****************************************************************************************************
    Private _Existe As Boolean = False   ' Indica si el PERFIL a buscar o actualizar ya existe
    '*****************************************************************************************************
    ' Propiedades Públicas Publicas
    '*****************************************************************************************************
    Private _Error As String = Nothing   ' Mensaje de error
    ''' <summary>
    ''' Must be set before any database method is called. Each method builds its own Conexion from
    ''' this string.
    ''' </summary>
    Private _strConexion As String = Nothing  ' hace referencia a la cadena de conexión de la Base de Datos
    ''' <summary>
    ''' Holds the connection of the latest search and is overwritten on every call.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing  ' dato de la conexion a la basse de datos
    '*****************************************************************************************************
    ' dataset publico
    '*****************************************************************************************************
    Public dsPerfil As New DataSet    ' DataSet con el resultado de la Búsqueda

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    '*****************************************************************************************************
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property
    '*****************************************************************************************************
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property
    '*****************************************************************************************************
    Public Property IDPerfil() As Int32
        Get
            Return _IDPerfil
        End Get
        Set(ByVal Value As Int32)
            _IDPerfil = Value
        End Set
    End Property
    '****************************************************************************************************
    '*****************************************************************************************************
    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal Value As String)
            _Descripcion = Value
        End Set
    End Property
    '****************************************************************************************************
    ' Propiedades para Búscar Tablas y Llenar ComboBox con descripciones de Tablas
    '****************************************************************************************************
    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property
    '****************************************************************************************************
    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property
    '****************************************************************************************************
    Public Property BuscarVigencia() As String
        Get
            Return _BVigencia
        End Get
        Set(ByVal Value As String)
            _BVigencia = Value
        End Set
    End Property
    '****************************************************************************************************
    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property
    '****************************************************************************************************
    ' Esta Propiedad convierte los datos "S" o "N" de la BD a Verdadero o Falso
    Public Property Vigencia() As Boolean  ' Se usa esta construcción para homogenizar la troducción TRUE <--> "S" y FALSE <--> "N"
        Get
            ' Any stored value other than "S" reads as False, including Nothing before a search or
            ' an assignment.
            If _Vigencia = "S" Then
                Return (True)
            Else
                Return (False)
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' Only "S" or "N" is ever written, the two values the VARCHAR(1) column holds.
            If Value Then
                _Vigencia = "S"
            Else
                _Vigencia = "N"
            End If
        End Set
    End Property
    '****************************************************************************************************

    '  PROCEDIMIENTO QUE BUSCA UN PERFIL EN EL MANTENEDOR DE PERFILES
    '****************************************************************************************************
    Public Sub Buscar()
        ' Cleared first so that msgError describes only this call. An empty string means no error.
        _Error = ""
        ' Only the values 0 and 99 are refused here. 0 is also the field's default, so an ID that
        ' was never set stops at this check.
        If _IDPerfil = 0 Or _IDPerfil = 99 Then   ' SI el Perfil NO ha sido ingresado
            _Error &= "- Debe ingresar el Código del Perfil (numerico de dos digitos enteros entr 1 y 98 inclusive)." & vbCrLf
        Else   ' sino por lo tanto esta OK el código del Perfil.
            If Not IsNumeric(_IDPerfil) Then  ' SI el Código del Perfil NO es numerico 
                _Error = "El Código del Perfil debe ser un campo numerico de dos digitos."
            Else
                Dim cn As New Conection.Conexion
                Try  'OK SI el Código del Perfil ha sido numerico podemos buscarlo en la BD
                    cn.Str_Conexion = _strConexion
                    _Conn = cn.AbrirConexion()
                    ' The ID is an Int32, so it is placed straight into the command text. For
                    ' example, ID 5 gives "admi_Buscar_Perfiles  @IdPerfil=5".
                    Dim da As New Data.OleDb.OleDbDataAdapter("admi_Buscar_Perfiles  @IdPerfil=" & _IDPerfil, _Conn)
                    ' Fill adds rows to the existing table instead of replacing it, which is why
                    ' the DataSet is cleared before searching.
                    dsPerfil.Clear()
                    da.Fill(dsPerfil)
                    If dsPerfil.Tables(0).Rows.Count > 0 Then   ' si el Perfil ya existe 
                        ' Only the first returned row is read.
                        _Descripcion = dsPerfil.Tables(0).Rows(0)("PERF_DESCRIPCION")
                        _Vigencia = dsPerfil.Tables(0).Rows(0)("PERF_VIGENCIA") ' valor por defecto "S" o  "N"
                        _Existe = True
                    Else                     ' se usan valores por defecto "" o 0 según corresponda
                        ' When nothing is found, the fields are reset so that values from an
                        ' earlier search do not stay behind. Vigencia is set to "N" so the
                        ' Vigencia property reads False.
                        _Descripcion = ""
                        _Vigencia = "N"
                        _Existe = False
                    End If
                    da.Dispose()
                    ' Dispose does not empty the DataSet. Callers still read dsPerfil.Tables(0)
                    ' after a search.
                    dsPerfil.Dispose()
                Catch ex As Exception
                    ' Errors are only recorded. The profile fields and Existe keep whatever values
                    ' they had before the failed query.
                    _Error = ex.Message
                Finally
                    cn.CerrarConexion(_Conn)
                End Try
            End If
        End If
    End Sub
    '****************************************************************************************************
    '  PROCEDIMIENTO QUE BUSCA EL CONJUNTO DE PERFILES QUE SE INDICAN
    '****************************************************************************************************
    Public Sub BuscarMasivo()
        _Error = ""
        Dim cn As New Conection.Conexion
        Try
            cn.Str_Conexion = _strConexion
            _Conn = cn.AbrirConexion()
            ' IdPerfil=0 asks the procedure for a list instead of a single profile. OleDb binds
            ' the ? markers by position, not by name, so the AddWithValue calls below must stay in
            ' the same order as the markers.
            Dim da As New Data.OleDb.OleDbDataAdapter("admi_Buscar_Perfiles  @IdPerfil=0," &
                        " @Orden=?, @Forma=?," &
                        " @Buscar=?, @Vigencia=?", _Conn)
            ' A Nothing property is sent as an empty string instead of a parameter with no value.
            da.SelectCommand.Parameters.AddWithValue("@Orden", If(_BOrden, ""))
            da.SelectCommand.Parameters.AddWithValue("@Forma", If(_BForma, ""))
            da.SelectCommand.Parameters.AddWithValue("@Buscar", If(_BBuscarTXT, ""))
            da.SelectCommand.Parameters.AddWithValue("@Vigencia", If(_BVigencia, ""))
            dsPerfil.Clear()
            da.Fill(dsPerfil)
            ' Existe here only means that at least one row matched the criteria.
            If dsPerfil.Tables(0).Rows.Count > 0 Then    ' si existe el conjunto buscado 
                _Existe = True
            Else
                _Existe = False
            End If
            da.Dispose()
            dsPerfil.Dispose()
        Catch ex As Exception
            _Error = ex.Message
        Finally
            cn.CerrarConexion(_Conn)
        End Try
    End Sub   ' fin procimiento BuscarMasivo
    '*****************************************************************************************************
    Private Function Validar_Datos() As Boolean
        ' All failures are accumulated, one line each, so the user sees every missing field at
        ' once. The function returns True only when no message was added.
        _Error = ""
        If _IDPerfil = 0 Or _IDPerfil = 99 Then  ' SI el Código del Perfil NO ha sido ingresado
            _Error &= "- Debe ingresar el Código del Perfil (numerico de dos digitos enteros entr 1 y 98 inclusive)." & vbCrLf
        End If
        ' In VB a Nothing string compares equal to "", so a description that was never set is
        ' refused as well.
        If _Descripcion = "" Then  ' SI la Descripcion del Perfil NO ha sido ingresada
            _Error &= "- Debe ingresar la Descripción del Perfil" & vbCrLf
        End If
        If _Error = "" Then
            Return (True)
        End If
        Return (False)
    End Function  ' fin funcion Private Validar_Datos()
    '*****************************************************************************************************
    '  PROCEDIMIENTO QUE INGRESA O ACTUALIZA UN Perfil EN EL MANTENEDOR DE Perfil
    '*****************************************************************************************************
    Public Sub Grabar()
        ' PRIMERO VALIDA QUE ESTE OK
        If Validar_Datos() Then    ' si esta todo OK
            ' When validation fails nothing is sent, and msgError keeps the validation messages.
            Try
                Dim cn As New Conection.Conexion()
                Dim cm As New Data.OleDb.OleDbCommand
                cn.Str_Conexion = _strConexion
                cm.Connection = cn.AbrirConexion()
                ' A failed connection is reported through cn.getError instead of an exception.
                If cn.Conexion_Exitosa Then   ' si la conexion es exitosa
                    Try
                        ' With OleDb, stored procedure parameters are matched by position. The
                        ' order of the Add calls must follow the procedure's parameter list.
                        cm.CommandType = Data.CommandType.StoredProcedure
                        cm.CommandText = "admi_Actualiza_Perfil"
                        ' The sizes follow the column definitions at the top of the class: Integer
                        ' 4, VarChar 30, VarChar 1.
                        cm.Parameters.Add("@CODIGO", Data.OleDb.OleDbType.Integer, 4).Value = _IDPerfil
                        cm.Parameters.Add("@DESCRIPCION", Data.OleDb.OleDbType.VarChar, 30).Value = _Descripcion
                        cm.Parameters.Add("@VIGENCIA", Data.OleDb.OleDbType.VarChar, 1).Value = _Vigencia
                        ' The procedure reports its own outcome here, up to 255 characters.
                        cm.Parameters.Add("@STR_ERROR", Data.OleDb.OleDbType.VarChar, 255).Direction = ParameterDirection.Output
                        cm.ExecuteNonQuery()
                        If cm.Parameters("@STR_ERROR").Value <> "OK" Then
                            _Error = cm.Parameters("@STR_ERROR").Value
                        End If
                    Catch ex As Exception
                        _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema." & vbCrLf & ex.Message
                    Finally
                        ' The connection is closed before Dispose, which clears cm.Connection.
                        cn.CerrarConexion(cm.Connection)
                        cm.Dispose()
                    End Try
                Else   ' no es exitosa la conexico a la BD
                    _Error = cn.getError
                End If
            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub
    '*****************************************************************************************************
    '  PROCEDIMIENTO QUE ELIMINA UN Perfil DEL MANTENEDOR DE PERFILES
    '*****************************************************************************************************
    Public Sub Eliminar()
        _Error = ""
        ' Uses the same 0 and 99 guard as Buscar.
        If _IDPerfil = 0 Or _IDPerfil = 99 Then   ' SI no ha sido seleccionado un Perfil
            _Error = "Debe ingresar código del Perfil (campo numerico de dos digitos enteros menor a 99)."
        Else
            Dim cn As New Conection.Conexion()
            Dim cm As New Data.OleDb.OleDbCommand
            'aqui se antendera la eliminacion
            Try
                cn.Str_Conexion = _strConexion
                cm.Connection = cn.AbrirConexion()   ' conexión a la BD
                If cn.Conexion_Exitosa Then   ' si la conexion es exitosa
                    cm.CommandType = Data.CommandType.StoredProcedure
                    cm.CommandText = "admi_Elimina_Perfil"
                    cm.Parameters.Add("@CODIGO", Data.OleDb.OleDbType.Integer, 4).Value = _IDPerfil
                    cm.Parameters.Add("@STR_ERROR", Data.OleDb.OleDbType.VarChar, 255).Direction = ParameterDirection.Output
                    cm.ExecuteNonQuery()
                    ' Any text other than "OK" becomes the error message. When the result is "OK",
                    ' _Error is left as it was.
                    If cm.Parameters("@STR_ERROR").Value <> "OK" Then
                        _Error = cm.Parameters("@STR_ERROR").Value
                    End If
                Else
                    _Error = cn.getError
                End If
            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema." & vbCrLf & ex.Message
            Finally
                cn.CerrarConexion(cm.Connection)
                cm.Dispose()
            End Try
        End If
    End Sub
    '*****************************************************************************************************
    '  PROCEDIMIENTO QUE Llena ComboBox con descripciones de Perfil Ordenadas alfabéticamente
    '*****************************************************************************************************
    Public Sub Llenar_cboPerfilWForms(ByRef cbo As System.Windows.Forms.ComboBox)
        ' Fixed ordering and an empty text filter give the full list. _BVigencia is not reset, so
        ' a Vigencia filter set earlier still applies.
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            ' The DataSource is removed first because a bound ComboBox throws when its Items
            ' collection is modified.
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            ' The table is emptied so that Fill does not append to the previous list.
            dsPerfil.Clear()
            Me.BuscarMasivo()
            ' If no table was filled, Tables(0) throws, and the error is recorded as a ComboBox
            ' error.
            If dsPerfil.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = dsPerfil.Tables(0)
                cbo.DisplayMember = "PERF_DESCRIPCION"
                cbo.ValueMember = "PERF_ID_PERFIL"
            End If
        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
        End Try
    End Sub
    '*****************************************************************************************************
    '  PROCEDIMIENTO QUE Llena ComboBox con descripciones de Perfil Ordenadas alfabéticamente
    '*****************************************************************************************************
    Public Sub Llenar_cboPerfil(ByVal cbo As System.Web.UI.WebControls.DropDownList)
        ' Errors here are swallowed. Only BuscarMasivo's own message reaches msgError.
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            Me.BuscarMasivo()
            cbo.DataSource = dsPerfil.Tables(0)
            cbo.DataTextField = "PERF_DESCRIPCION"
            cbo.DataValueField = "PERF_ID_PERFIL"
            cbo.DataBind()
        Catch
        Finally
            ' Inserted after DataBind because DataBind replaces the existing items. Being in
            ' Finally, the "-- vacio --" entry with value 0 is always at index 0, even when
            ' binding fails. 0 is the same value that Buscar and Validar_Datos refuse as not
            ' entered.
            cbo.Items.Insert(0, "-- vacio --")
            cbo.Items(0).Value = 0
        End Try
    End Sub
    '*****************************************************************************************************
End Class
