Imports Conection

Public Class Login
    ''' <summary>
    ''' _IDUsuario is upper-cased in place by the login methods, so after a call the IDUsuario
    ''' property returns the upper-case form.
    ''' </summary>
    Private _IDUsuario, _Password, _NomUser As String
    Private _IDEmpresa, _RazonSocial, _DVEmpresa As String, _RutEmpresa As Integer
    ''' <summary>
    ''' _IdSucSII is filled only by Buscar_Usuario_V2; Buscar_Usuario leaves it as it was.
    ''' </summary>
    Private _IDSucursal As Integer, _IdSucSII, _Sucursal, _Direccion, _Pais, _Ciudad, _Comuna As String, _Logo, _Giro As String
    ''' <summary>
    ''' _IDPerfilUsuario is held as text and converted by the IDPerfilUsuario property in both
    ''' directions.
    ''' </summary>
    Private _Vigencia, _Titulo_Menu, _PerfilUsuario, _IDPerfilUsuario As String

    ''' <summary>
    ''' _Error is the only outcome signal of the login methods: each resets it to empty at the
    ''' start, and it stays empty only when every check passes and the results are loaded.
    ''' </summary>
    Private _Error, _strConexion As String
    Private _Conn As OleDb.OleDbConnection = Nothing
    Private dsUsuario As New DataSet

#Region "Propiedades"
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(value As String)
            _strConexion = value
        End Set
    End Property

    Public Property IDUsuario() As String
        Get
            Return _IDUsuario
        End Get
        Set(value As String)
            _IDUsuario = value
        End Set
    End Property
    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(value As String)
            _Password = value
        End Set
    End Property
    Public Property NombreUsuario() As String
        Get
            Return _NomUser
        End Get
        Set(value As String)
            _NomUser = value
        End Set
    End Property
    Public Property IDEmpresa() As String
        Get
            Return _IDEmpresa
        End Get
        Set(value As String)
            _IDEmpresa = value
        End Set
    End Property
    Public Property RazonSocial() As String
        Get
            Return _RazonSocial
        End Get
        Set(value As String)
            _RazonSocial = value
        End Set
    End Property
    Public Property RutEmpresa() As Integer
        Get
            Return _RutEmpresa
        End Get
        Set(value As Integer)
            _RutEmpresa = value
        End Set
    End Property
    Public Property DVEmpresa() As String
        Get
            Return _DVEmpresa
        End Get
        Set(value As String)
            _DVEmpresa = value
        End Set
    End Property
    Public Property IDSucursal() As Integer
        Get
            Return _IDSucursal
        End Get
        Set(value As Integer)
            _IDSucursal = value
        End Set
    End Property
    Public Property IdSucSII() As String
        Get
            Return _IdSucSII
        End Get
        Set(value As String)
            _IdSucSII = value
        End Set
    End Property
    Public Property DescripcionSucursal() As String
        Get
            Return _Sucursal
        End Get
        Set(value As String)
            _Sucursal = value
        End Set
    End Property
    Public Property DireccionSucursal() As String
        Get
            Return _Direccion
        End Get
        Set(value As String)
            _Direccion = value
        End Set
    End Property
    Public Property PaisSucursal() As String
        Get
            Return _Pais
        End Get
        Set(value As String)
            _Pais = value
        End Set
    End Property
    Public Property CiudadSucursal() As String
        Get
            Return _Ciudad
        End Get
        Set(value As String)
            _Ciudad = value
        End Set
    End Property
    Public Property ComunaSucursal() As String
        Get
            Return _Comuna
        End Get
        Set(value As String)
            _Comuna = value
        End Set
    End Property
    Public Property LogoEmpresa() As String
        Get
            Return _Logo
        End Get
        Set(value As String)
            _Logo = value
        End Set
    End Property
    Public Property Giro() As String
        Get
            Return _Giro
        End Get
        Set(value As String)
            _Giro = value
        End Set
    End Property
    Public Property Vigencia() As String
        Get
            Return _Vigencia
        End Get
        Set(value As String)
            _Vigencia = value
        End Set
    End Property
    Public Property TituloMenu() As String
        Get
            Return _Titulo_Menu
        End Get
        Set(value As String)
            _Titulo_Menu = value
        End Set
    End Property
    Public Property PerfilUsuario() As String
        Get
            Return _PerfilUsuario
        End Get
        Set(value As String)
            _PerfilUsuario = value
        End Set
    End Property
    ''' <summary>
    ''' Reads go through CInt, so the stored text must hold an integer; writes store the decimal
    ''' text of the value, e.g. 3 is kept as "3".
    ''' </summary>
    Public Property IDPerfilUsuario() As Integer
        Get
            Return CInt(_IDPerfilUsuario)
        End Get
        Set(value As Integer)
            _IDPerfilUsuario = CStr(value)
        End Set
    End Property
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Validates the credentials, compares the entered password with the stored one, then loads the
    ''' user's company, branch and profile data into this object's properties. No exception escapes
    ''' and nothing is returned: the caller tests msgError, which is empty on success and otherwise
    ''' holds the reason.
    ''' </summary>
    Public Sub Buscar_Usuario()
        Dim strMensaje, strPassword As String
        strMensaje = "" : _Error = ""

        ' Both checks run before anything is reported, so a caller who leaves both fields blank
        ' gets both lines in one message.
        If _IDUsuario = "" Then strMensaje = "- Debe ingresar la Identificacion del Usuario." & vbCrLf
        If _Password = "" Then strMensaje &= "- Debe ingresar clave de acceso." & vbCrLf
        If strMensaje = "" Then
            Try
                ' The ID is upper-cased before the password lookup and the access call, so both
                ' procedures receive the same form whatever case was typed.
                _IDUsuario = UCase(_IDUsuario)
                ' If the lookup fails it returns an empty string and sets _Error, but since
                ' _Password is known to be non-empty here the comparison below fails and _Error is
                ' replaced by the denial text.
                strPassword = BuscarPassword(_IDUsuario)
                ' The stored value is compared directly with the entered text, so the caller must
                ' supply Password in the same form that admi_Buscar_Usuario returns.
                If strPassword = _Password Then
                    Dim oConn As New Conection.Conexion
                    Dim oCmd As New OleDb.OleDbCommand
                    oConn.Str_Conexion = _strConexion
                    ' The connection is assigned before Conexion_Exitosa is checked; the Finally
                    ' closes it only when that flag is set.
                    oCmd.Connection = oConn.AbrirConexion

                    Try
                    If oConn.Conexion_Exitosa Then
                        ' The OLE DB provider binds stored-procedure parameters by position rather
                        ' than by name, so the Add calls below must follow the procedure's own
                        ' parameter order; the names serve only the Item lookups after execution.
                        oCmd.CommandType = CommandType.StoredProcedure
                        oCmd.CommandText = "admi_Control_Acceso"
                        'Formar Input Parameters
                        oCmd.Parameters.Add("@USUARIO", OleDb.OleDbType.VarChar, 15).Value = _IDUsuario
                        'Formar Output Parameters
                        oCmd.Parameters.Add("@NomUser", OleDb.OleDbType.VarChar, 75).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Id_Empresa", OleDb.OleDbType.VarChar, 25).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Empresa", OleDb.OleDbType.VarChar, 50).Direction = ParameterDirection.Output
                        ' Rut_Empresa arrives as a decimal and is later narrowed with CInt, which
                        ' throws OverflowException for a value beyond Integer range; the outer
                        ' Catch turns that into msgError.
                        oCmd.Parameters.Add("@Rut_Empresa", OleDb.OleDbType.Decimal, 10).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@DV_Empresa", OleDb.OleDbType.Char, 1).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Id_Sucursal", OleDb.OleDbType.Integer, 4).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Sucursal", OleDb.OleDbType.VarChar, 50).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Direccion", OleDb.OleDbType.VarChar, 100).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Pais", OleDb.OleDbType.VarChar, 35).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Ciudad", OleDb.OleDbType.VarChar, 35).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Comuna", OleDb.OleDbType.VarChar, 35).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Logo", OleDb.OleDbType.VarChar, 255).Direction = ParameterDirection.Output
                        ' Vigencia is a single character; only V and C let the results be loaded,
                        ' any other value gives Acceso Negado.
                        oCmd.Parameters.Add("@Vigencia", OleDb.OleDbType.Char, 1).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Titulo_Menu", OleDb.OleDbType.VarChar, 50).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@PerfilUsuario", OleDb.OleDbType.VarChar, 30).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@IDPerfilUsuario", OleDb.OleDbType.Integer).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Giro", OleDb.OleDbType.VarChar, 100).Direction = ParameterDirection.Output
                        ' STR_ERROR is the procedure's status channel: the exact text OK means the
                        ' lookup succeeded, and any other text is passed on to the caller as
                        ' msgError.
                        oCmd.Parameters.Add("@STR_ERROR", OleDb.OleDbType.VarChar, 255).Direction = ParameterDirection.Output

                        'Ejecutar
                        oCmd.ExecuteNonQuery()

                        ' Results are copied only when the status is OK and Vigencia is V or C; in
                        ' every other case the properties keep whatever values they held before
                        ' the call.
                        If oCmd.Parameters.Item("@STR_ERROR").Value = "OK" Then
                            If oCmd.Parameters.Item("@Vigencia").Value = "V" Or oCmd.Parameters.Item("@Vigencia").Value = "C" Then
                                ' CStr and CInt throw on DBNull, so an output the procedure leaves
                                ' unset ends the copy partway, and the outer Catch records the
                                ' message.
                                _NomUser = CStr(oCmd.Parameters.Item("@NomUser").Value)
                                _IDEmpresa = CStr(oCmd.Parameters.Item("@Id_Empresa").Value)
                                _RazonSocial = CStr(oCmd.Parameters.Item("@Empresa").Value)
                                _RutEmpresa = CInt(oCmd.Parameters.Item("@Rut_Empresa").Value)
                                _DVEmpresa = CStr(oCmd.Parameters.Item("@DV_Empresa").Value)
                                _IDSucursal = CInt(oCmd.Parameters.Item("@Id_Sucursal").Value)
                                _Sucursal = CStr(oCmd.Parameters.Item("@Sucursal").Value)
                                _Direccion = CStr(oCmd.Parameters.Item("@Direccion").Value)
                                _Pais = CStr(oCmd.Parameters.Item("@Pais").Value)
                                _Ciudad = CStr(oCmd.Parameters.Item("@Ciudad").Value)
                                _Comuna = CStr(oCmd.Parameters.Item("@Comuna").Value)
                                _Logo = CStr(oCmd.Parameters.Item("@Logo").Value)
                                _Giro = CStr(oCmd.Parameters.Item("@Giro").Value)
                                _Titulo_Menu = CStr(oCmd.Parameters.Item("@Titulo_Menu").Value)
                                _PerfilUsuario = CStr(oCmd.Parameters.Item("@PerfilUsuario").Value)
                                ' The profile ID is kept as text here and turned back into an
                                ' Integer by the IDPerfilUsuario getter.
                                _IDPerfilUsuario = CStr(oCmd.Parameters.Item("@IDPerfilUsuario").Value)
                            Else
                                _Error = "Acceso Negado."
                            End If
                        Else
                            _Error = CStr(oCmd.Parameters.Item("@STR_ERROR").Value)
                        End If
                    Else
                        _Error = "Error de conexión con la Base de Datos."
                    End If
                    Finally
                        ' This runs even when ExecuteNonQuery or a conversion throws; the
                        ' exception then continues to the outer Catch after the connection is
                        ' closed.
                        If oConn.Conexion_Exitosa Then
                            oConn.CerrarConexion(oCmd.Connection)
                            oCmd.Dispose()
                        End If
                    End Try
                Else
                    _Error = "Acceso Denegado."
                End If
            Catch Ex As Exception
                ' Any exception from the password lookup, the command or a conversion is reduced
                ' to its message, so the caller sees it only through msgError.
                _Error = Ex.Message
            End Try
        Else
            ' Validation messages are reported without any database call being made.
            _Error = strMensaje
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Buscar_Usuario but against admi_Control_Acceso_V2, which also returns the
    ''' branch's IdSucSII; only this method fills that property.
    ''' </summary>
    Public Sub Buscar_Usuario_V2()
        Dim strMensaje, strPassword As String
        strMensaje = "" : _Error = ""

        If _IDUsuario = "" Then strMensaje = "- Debe ingresar la Identificacion del Usuario." & vbCrLf
        If _Password = "" Then strMensaje &= "- Debe ingresar clave de acceso." & vbCrLf
        If strMensaje = "" Then
            Try
                _IDUsuario = UCase(_IDUsuario)
                strPassword = BuscarPassword(_IDUsuario)
                If strPassword = _Password Then
                    Dim oConn As New Conection.Conexion
                    Dim oCmd As New OleDb.OleDbCommand
                    oConn.Str_Conexion = _strConexion
                    oCmd.Connection = oConn.AbrirConexion

                    Try
                    If oConn.Conexion_Exitosa Then
                        oCmd.CommandType = CommandType.StoredProcedure
                        oCmd.CommandText = "admi_Control_Acceso_V2"
                        'Formar Input Parameters
                        oCmd.Parameters.Add("@USUARIO", OleDb.OleDbType.VarChar, 15).Value = _IDUsuario
                        'Formar Output Parameters
                        oCmd.Parameters.Add("@NomUser", OleDb.OleDbType.VarChar, 75).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Id_Empresa", OleDb.OleDbType.VarChar, 25).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Empresa", OleDb.OleDbType.VarChar, 50).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Rut_Empresa", OleDb.OleDbType.Decimal, 10).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@DV_Empresa", OleDb.OleDbType.Char, 1).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Id_Sucursal", OleDb.OleDbType.Integer, 4).Direction = ParameterDirection.Output
                        ' IdSucSII sits right after Id_Sucursal, matching its position in
                        ' admi_Control_Acceso_V2, since the provider binds parameters by order.
                        oCmd.Parameters.Add("@IdSucSII", OleDb.OleDbType.VarChar, 10).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Sucursal", OleDb.OleDbType.VarChar, 50).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Direccion", OleDb.OleDbType.VarChar, 100).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Pais", OleDb.OleDbType.VarChar, 35).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Ciudad", OleDb.OleDbType.VarChar, 35).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Comuna", OleDb.OleDbType.VarChar, 35).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Logo", OleDb.OleDbType.VarChar, 255).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Vigencia", OleDb.OleDbType.Char, 1).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Titulo_Menu", OleDb.OleDbType.VarChar, 50).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@PerfilUsuario", OleDb.OleDbType.VarChar, 30).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@IDPerfilUsuario", OleDb.OleDbType.Integer).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@Giro", OleDb.OleDbType.VarChar, 100).Direction = ParameterDirection.Output
                        oCmd.Parameters.Add("@STR_ERROR", OleDb.OleDbType.VarChar, 255).Direction = ParameterDirection.Output

                        'Ejecutar
                        oCmd.ExecuteNonQuery()

                        If oCmd.Parameters.Item("@STR_ERROR").Value = "OK" Then
                            If oCmd.Parameters.Item("@Vigencia").Value = "V" Or oCmd.Parameters.Item("@Vigencia").Value = "C" Then
                                _NomUser = CStr(oCmd.Parameters.Item("@NomUser").Value)
                                _IDEmpresa = CStr(oCmd.Parameters.Item("@Id_Empresa").Value)
                                _RazonSocial = CStr(oCmd.Parameters.Item("@Empresa").Value)
                                _RutEmpresa = CInt(oCmd.Parameters.Item("@Rut_Empresa").Value)
                                _DVEmpresa = CStr(oCmd.Parameters.Item("@DV_Empresa").Value)
                                _IDSucursal = CInt(oCmd.Parameters.Item("@Id_Sucursal").Value)
                                _IdSucSII = CStr(oCmd.Parameters.Item("@IdSucSII").Value)
                                _Sucursal = CStr(oCmd.Parameters.Item("@Sucursal").Value)
                                _Direccion = CStr(oCmd.Parameters.Item("@Direccion").Value)
                                _Pais = CStr(oCmd.Parameters.Item("@Pais").Value)
                                _Ciudad = CStr(oCmd.Parameters.Item("@Ciudad").Value)
                                _Comuna = CStr(oCmd.Parameters.Item("@Comuna").Value)
                                _Logo = CStr(oCmd.Parameters.Item("@Logo").Value)
                                _Giro = CStr(oCmd.Parameters.Item("@Giro").Value)
                                _Titulo_Menu = CStr(oCmd.Parameters.Item("@Titulo_Menu").Value)
                                _PerfilUsuario = CStr(oCmd.Parameters.Item("@PerfilUsuario").Value)
                                _IDPerfilUsuario = CStr(oCmd.Parameters.Item("@IDPerfilUsuario").Value)
                            Else
                                _Error = "Acceso Negado."
                            End If
                        Else
                            _Error = CStr(oCmd.Parameters.Item("@STR_ERROR").Value)
                        End If
                    Else
                        _Error = "Error de conexión con la Base de Datos."
                    End If
                    Finally
                        If oConn.Conexion_Exitosa Then
                            oConn.CerrarConexion(oCmd.Connection)
                            oCmd.Dispose()
                        End If
                    End Try
                Else
                    ' This denial text differs from Buscar_Usuario's, asking the user to check
                    ' both the ID and the password.
                    _Error = "Acceso Denegado. Favor revise identificación de usuario y password."
                End If
            Catch Ex As Exception
                _Error = Ex.Message
            End Try
        Else
            _Error = strMensaje
        End If
    End Sub

    ''' <summary>
    ''' Fetches the stored password for the current user through an output parameter of
    ''' admi_Buscar_Usuario. It returns an empty string whenever the status is not OK, the
    ''' connection is not reported as successful or an exception occurs, recording the reason in
    ''' _Error instead of throwing.
    ''' </summary>
    Private Function BuscarPassword(ByVal Usuario As String) As String
        Dim oConn As New Conection.Conexion
        Dim oCmd As New OleDb.OleDbCommand
        Dim strPassword As String = ""
        Try
            oConn.Str_Conexion = _strConexion
            oCmd.Connection = oConn.AbrirConexion()
            If oConn.Conexion_Exitosa Then
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandText = "admi_Buscar_Usuario"
                'Formar Input Parameters
                oCmd.Parameters.Add("@USUARIO", OleDb.OleDbType.VarChar, 15).Value = _IDUsuario
                'Formar Output Parameters
                oCmd.Parameters.Add("@PASSWORD", OleDb.OleDbType.VarChar, 40).Direction = ParameterDirection.Output
                oCmd.Parameters.Add("@STR_ERROR", OleDb.OleDbType.VarChar, 255).Direction = ParameterDirection.Output

                'Ejecutar
                oCmd.ExecuteNonQuery()
                ' Only the exact status OK yields a password; any other status text becomes _Error
                ' and the empty default is returned.
                If oCmd.Parameters.Item("@STR_ERROR").Value = "OK" Then
                    strPassword = CStr(oCmd.Parameters.Item("@PASSWORD").Value)
                Else
                    _Error = CStr(oCmd.Parameters.Item("@STR_ERROR").Value)
                End If
            Else
                _Error = "Error de conexión con la Base de Datos."
            End If
        Catch ex As Exception
            _Error = ex.Message
        Finally
            ' Cleanup follows the same rule as the login methods: the connection is closed and the
            ' command disposed only when Conexion_Exitosa is set.
            If oConn.Conexion_Exitosa Then
                oConn.CerrarConexion(oCmd.Connection)
                oCmd.Dispose()
            End If
        End Try
        Return strPassword
    End Function
    ''' <summary>
    ''' Returns the MD5 digest of the input as upper-case hexadecimal. The text is turned into bytes
    ''' with Encoding.Default, the system's ANSI code page, so the same input can hash differently
    ''' on machines with different code pages; the 16 digest bytes always give 32 hex characters.
    ''' </summary>
    Public Function getMd5Hash(ByVal input As String) As String

        ' Create a new instance of the MD5CryptoServiceProvider object.
        Dim md5Hasher As System.Security.Cryptography.MD5CryptoServiceProvider = New System.Security.Cryptography.MD5CryptoServiceProvider()

        ' Convert the input string to a byte array and compute the hash.
        Dim data As Byte() = md5Hasher.ComputeHash(System.Text.Encoding.Default.GetBytes(input))

        ' Create a new Stringbuilder to collect the bytes
        ' and create a string.
        Dim sBuilder As System.Text.StringBuilder = New System.Text.StringBuilder()

        ' Loop through each byte of the hashed data 
        ' and format each one as a hexadecimal string.
        Dim i As Integer
        For i = 0 To data.Length - 1
            ' x2 pads each byte to two lowercase hex digits, e.g. byte 10 becomes 0a and 255
            ' becomes ff; the final UCase turns them into 0A and FF.
            sBuilder.Append(data(i).ToString("x2"))
        Next i
        ' Return the hexadecimal string.
        Return UCase(sBuilder.ToString())
    End Function

End Class
