Imports Conection
Imports System.Data
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml

''' <summary>
''' Manages one user account in the database: Buscar loads a user by code into the properties,
''' BuscarMasivo fills dsDataset with users matching the search filters, Grabar validates the
''' properties and sends them as a single XML string to a stored procedure, Grabar_Clave and
''' Eliminar change the password or remove the account, and BuscarEmpresaSucursal loads a user's
''' company/branch links into a DataSet the caller supplies. The caller sets properties before each
''' call and then reads results back from them. Failures are reported through msgError instead of
''' being thrown. Calling Buscar before Grabar matters because Buscar records the stored password,
''' and Grabar compares against it to decide whether to hash. When Origen is "WIN", grdEmpSuc must
''' be assigned before Grabar.
''' </summary>
Public Class USuarios

#Region "Propiedades"

    ''' <summary>
    ''' Account key used by Buscar, Eliminar and Grabar_Clave, and sent to the database as the
    ''' "Cuenta" value.
    ''' </summary>
    Private _Codigo As String = Nothing
    Private _Nombre As String = Nothing
    Private _ApePat As String = Nothing
    Private _ApeMat As String = Nothing
    ''' <summary>
    ''' Only Buscar fills this, by joining first name and both surnames with single spaces.
    ''' </summary>
    Private _NombreCompleto As String = Nothing
    Private _IDEmpresa As String = Nothing
    Private _IDSucursal As Integer = 0
    Private _IDPerfil As Integer = 0
    Private _Vigencia As Boolean = False
    Private _FechaDesde As Date = Date.MinValue
    Private _FechaHasta As Date = Date.MinValue
    ''' <summary>
    ''' Holds plain text when set by the caller, but after Buscar it holds the stored value read
    ''' from the database.
    ''' </summary>
    Private _Password As String = Nothing
    Private _ConfPWD As String = Nothing
    ''' <summary>
    ''' Armar_XML_Grabacion compares _Password to this value, so a password left unchanged since
    ''' Buscar is written back as is rather than hashed a second time.
    ''' </summary>
    Private _PasswordBD As String = Nothing 'Password tal como viene almacenada en la BD
    Private _BOrden As String = "A" 'Campo por el cual se va a ordenar al realizar la búsqueda
    Private _BForma As String = "A" 'Formato por el cual se va a ordenar al realizar la búsqueda
    Private _BBuscarTXT As String = "" 'string a buscar dentro del resultado de la búsqueda
    ''' <summary>
    ''' Read only when _Origen is "WIN": column 0 is the selection checkbox, column 3 the company id
    ''' and column 4 the branch id.
    ''' </summary>
    Private _grdEmpSuc As DataGridView
    Private _Origen As String = "WIN"
    Private _Rut As Decimal = 0
    Private _DV As Char = Nothing
    ''' <summary>
    ''' Only Buscar and BuscarMasivo set this, and only when the query succeeds, so after an
    ''' exception it keeps its previous value.
    ''' </summary>
    Private _Existe As Boolean = False 'para informar si la búsqueda arrojó resultados
    ''' <summary>
    ''' Most public methods reset this to an empty string on entry. Grabar resets it through
    ''' Validar_Datos. BuscarEmpresaSucursal only writes it when an error occurs.
    ''' </summary>
    Private _Error As String = Nothing 'Para comunicar un error durante la ejecución de algún método
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Kept as a field so each Catch block can close the connection that the Try block opened.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Grabar reloads this with an empty ENVIOSQL root each time. Attributes must be created by
    ''' this same document, which is why Agregar_Atributo uses it.
    ''' </summary>
    Private _docxml As New XmlDocument

    ''' <summary>
    ''' Cleared before each fill. After BuscarMasivo the caller reads the matching users from
    ''' Tables(0).
    ''' </summary>
    Public dsDataset As New DataSet 'para almacenar los registros obtenidos en una búsqueda

    Public Property Origen() As String
        Get
            Return _Origen
        End Get
        Set(ByVal value As String)
            _Origen = value
        End Set
    End Property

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

    Public Property RUT() As Decimal
        Get
            Return _Rut
        End Get
        Set(ByVal value As Decimal)
            _Rut = value
        End Set
    End Property

    Public Property DV() As Char
        Get
            Return _DV
        End Get
        Set(ByVal value As Char)
            _DV = value
        End Set
    End Property

    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    Public ReadOnly Property NombreCompleto() As String
        Get
            Return _NombreCompleto
        End Get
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

    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal value As String)
            _BBuscarTXT = value
        End Set
    End Property

    Public Property grdEmpSuc() As DataGridView
        Get
            Return _grdEmpSuc
        End Get
        Set(ByVal value As DataGridView)
            _grdEmpSuc = value
        End Set
    End Property

    Public Property Codigo() As String
        Get
            Return _Codigo
        End Get
        Set(ByVal value As String)
            _Codigo = value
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

    Public Property ApePat() As String
        Get
            Return _ApePat
        End Get
        Set(ByVal value As String)
            _ApePat = value
        End Set
    End Property

    Public Property ApeMat() As String
        Get
            Return _ApeMat
        End Get
        Set(ByVal value As String)
            _ApeMat = value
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

    Public Property IDSucursal() As Integer
        Get
            Return _IDSucursal
        End Get
        Set(ByVal value As Integer)
            _IDSucursal = value
        End Set
    End Property

    Public Property IDPerfil() As Integer
        Get
            Return _IDPerfil
        End Get
        Set(ByVal value As Integer)
            _IDPerfil = value
        End Set
    End Property

    Public Property Vigencia() As Boolean
        Get
            Return _Vigencia
        End Get
        Set(ByVal value As Boolean)
            _Vigencia = value
        End Set
    End Property

    Public Property FechaDesde() As Date
        Get
            Return _FechaDesde
        End Get
        Set(ByVal value As Date)
            _FechaDesde = value
        End Set
    End Property

    Public Property FechaHasta() As Date
        Get
            Return _FechaHasta
        End Get
        Set(ByVal value As Date)
            _FechaHasta = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only so the value can only be read back through Buscar's stored copy, never through
    ''' this property.
    ''' </summary>
    Public WriteOnly Property Password() As String
        Set(ByVal value As String)
            _Password = value
        End Set
    End Property

    Public WriteOnly Property ConfPWD() As String
        Set(ByVal value As String)
            _ConfPWD = value
        End Set
    End Property

#End Region

#Region "Metodos"

    Public Sub Buscar()
        '**** Descripción: Busca un usuario por su código y carga sus datos en las propiedades
        '**** Parámetros: La propiedad _Codigo ya seteada
        '**** Retorno   : Mensaje de Error en la Propiedad _Error

        _Error = ""
        ' In VB, comparing Nothing with "" gives True, so an unset code is rejected here too.
        If _Codigo = "" Then
            _Error = "Debe ingresar el código del Usuario."
        Else
            Try
                Dim objConexion As New Conection.Conexion
                objConexion.Str_Conexion = _strConexion
                _Conn = objConexion.AbrirConexion
                ' Single quotes are doubled so the code stays inside the SQL literal. For example,
                ' O'Neil is sent as 'O''Neil'.
                Dim dataAdapter As New OleDbDataAdapter("admi_Buscar_Usuario_M  @idUsuario='" & Replace(_Codigo, "'", "''") & "'", _Conn)
                dsDataset.Clear()
                dataAdapter.Fill(dsDataset)

                ' When the procedure returns several rows, only the first one is read.
                If dsDataset.Tables(0).Rows.Count > 0 Then
                    _Nombre = CStr(dsDataset.Tables(0).Rows(0).Item("USER_NOMBRE"))
                    _ApePat = CStr(dsDataset.Tables(0).Rows(0).Item("USER_APELLIDO_PATERNO"))
                    _ApeMat = CStr(dsDataset.Tables(0).Rows(0).Item("USER_APELLIDO_MATERNO"))
                    _NombreCompleto = _Nombre & " " & _ApePat & " " & _ApeMat
                    _IDPerfil = CInt(dsDataset.Tables(0).Rows(0).Item("PERF_ID_PERFIL"))
                    _IDEmpresa = CStr(dsDataset.Tables(0).Rows(0).Item("EMPR_ID_EMPRESA"))
                    _IDSucursal = CInt(dsDataset.Tables(0).Rows(0).Item("SUCU_ID_SUCURSAL"))
                    ' Only the value "V" means the user is active. Any other value gives False.
                    _Vigencia = CBool(IIf(dsDataset.Tables(0).Rows(0).Item("USER_VIGENCIA") = "V", True, False))
                    _FechaDesde = CDate(dsDataset.Tables(0).Rows(0).Item("USER_VIGENCIA_DESDE"))
                    _FechaHasta = CDate(dsDataset.Tables(0).Rows(0).Item("USER_VIGENCIA_HASTA"))
                    _Password = CStr(dsDataset.Tables(0).Rows(0).Item("USER_PASSWORD"))
                    ' The confirmation is set to the stored value too, so Validar_Datos passes
                    ' unless the caller changes one of the two.
                    _ConfPWD = CStr(dsDataset.Tables(0).Rows(0).Item("USER_PASSWORD"))
                    _PasswordBD = _Password
                    _Rut = CDec(dsDataset.Tables(0).Rows(0).Item("USER_RUT"))
                    _DV = CChar(dsDataset.Tables(0).Rows(0).Item("USER_DV"))
                    _Existe = True
                Else
                    _Nombre = ""
                    _ApePat = ""
                    _ApeMat = ""
                    _IDPerfil = 0
                    _IDEmpresa = ""
                    _IDSucursal = 0
                    _Vigencia = False
                    _FechaDesde = Now
                    _FechaHasta = Now
                    _Rut = 0
                    _DV = Nothing
                    _Existe = False
                End If

                'Cerramos la conexión
                objConexion.CerrarConexion(_Conn)

                'Liberar recursos
                dataAdapter.Dispose()
                dsDataset.Dispose()

            Catch ex As Exception
                _Error = ex.Message
                ' The connection is closed here because the CerrarConexion call above is skipped
                ' when an exception occurs.
                If _Conn IsNot Nothing Then _Conn.Close()
            End Try
        End If
    End Sub

    Public Sub BuscarMasivo()
        '**** Descripción: Busca los usuarios según los filtros y el orden indicados
        '**** Parámetros: Las propiedades de búsqueda ya seteadas
        '**** Retorno   : Mensaje de Error en la Propiedad _Error

        _Error = ""
        Try
            Dim objConexion As New Conection.Conexion
            objConexion.Str_Conexion = _strConexion
            _Conn = objConexion.AbrirConexion
            ' An empty idUsuario tells the procedure to apply the filters. The numeric ids are
            ' sent unquoted; for example, a _IDPerfil of 0 is sent as @idPerfil=0.
            Dim dataAdapter As New OleDbDataAdapter("admi_Buscar_Usuario_M  @idUsuario='', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "', @idPerfil=" & CStr(_IDPerfil) & ", @idEmpresa='" & Replace(_IDEmpresa, "'", "''") & "', @idSucursal=" & CStr(_IDSucursal), _Conn)
            dsDataset.Clear()
            dataAdapter.Fill(dsDataset)

            ' Only _Existe is set here; the rows themselves stay in dsDataset for the caller.
            If dsDataset.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            'Cerramos la conexión
            objConexion.CerrarConexion(_Conn)

            'Liberar recursos
            dataAdapter.Dispose()
            dsDataset.Dispose()

        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

    Private Function Validar_Datos() As Boolean
        '**** Descripción: Metodo que valida la existencia de todos los datos necesarios para realizar la grabación de un usuario
        '**** Parámetros: las propiedades ya seteadas
        '**** Retorno   : Mensaje de Error en la Propiedad _Error

        _Error = ""

        ' Messages build up with a CRLF after each one, so every missing field is reported
        ' together instead of only the first.
        If _Codigo = "" Then
            _Error &= "- Debe ingresar el Código del Usuario." & vbCrLf
        End If

        If _Nombre = "" Then
            _Error &= "- Debe ingresar el nombre del Usuario." & vbCrLf
        End If

        ' The RUT must be non-zero; DV is not checked.
        If _Rut = 0 Then
            _Error &= "- Debe ingresar el R.U.T." & vbCrLf
        End If

        If _IDEmpresa = "" Then
            _Error &= "- Debe ingresar la Empresa." & vbCrLf
        End If

        If Not (_IDSucursal > 0) Then
            _Error &= "- Debe ingresar la Sucursal." & vbCrLf
        End If

        If Not (_IDPerfil > 0) Then
            _Error &= "- Debe ingresar el Perfil." & vbCrLf
        End If

        ' Two Nothing values count as equal here, so a record with no password typed in either
        ' field still passes.
        If _Password <> _ConfPWD Then
            _Error &= "- La Confirmación de la Password no corresponde." & vbCrLf
        End If

        ' Returns True only when no check added a message.
        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub Grabar()
        '**** Descripción: Guarda el usuario y sus empresas/sucursales en la BD
        '**** Parámetros: Las propiedades ya seteadas
        '**** Retorno   : Mensaje de error en la propiedad _Error

        If Validar_Datos() Then
            Try
                Dim objConexion As New Conection.Conexion
                Dim strXml As String = ""
                ' The root element is ENVIOSQL. Armar_XML_Grabacion adds one USUARIO element and
                ' zero or more EMPRESA elements under it.
                strXml = "<?xml version='1.0'?>"
                strXml &= "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(strXml)
                Armar_XML_Grabacion()
                ' The whole XML document is passed as one quoted string argument, with single
                ' quotes doubled inside it.
                objConexion.Execute("admi_Actualiza_Usuario", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                ' Execute reports failure through getError, so it is rethrown here to reach the
                ' same Catch as other exceptions.
                If objConexion.getError <> "" Then
                    Throw New Exception(objConexion.getError)
                End If
            Catch ex As Exception
                ' The message includes an HTML line-break tag before the underlying exception
                ' text.
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub

    Private Sub Armar_XML_Grabacion()
        '**** Descripción: Arma el XML con los datos del usuario y las empresas/sucursales seleccionadas

        Dim nodo As XmlElement

        nodo = _docxml.CreateElement("USUARIO")
        nodo.Attributes.Append(Agregar_Atributo("Cuenta", _Codigo))
        nodo.Attributes.Append(Agregar_Atributo("ID_Perfil", CStr(_IDPerfil)))
        nodo.Attributes.Append(Agregar_Atributo("ID_Empresa", _IDEmpresa))
        nodo.Attributes.Append(Agregar_Atributo("ID_Sucursal", CStr(_IDSucursal)))
        nodo.Attributes.Append(Agregar_Atributo("Nombre", _Nombre))
        nodo.Attributes.Append(Agregar_Atributo("ApePat", _ApePat))
        nodo.Attributes.Append(Agregar_Atributo("ApeMat", _ApeMat))
        ' The password is hashed only when it is non-empty and differs from the stored value.
        ' After Buscar it matches, so the stored hash is resent as is. A newly set "abc" is sent
        ' as its uppercase MD5 hex. An empty password is sent empty.
        nodo.Attributes.Append(Agregar_Atributo("Passwd", If(_Password <> "" AndAlso _Password <> _PasswordBD, getMd5Hash(_Password), _Password)))
        ' CStr formats the dates with the current culture, so the procedure receives
        ' culture-dependent date text.
        nodo.Attributes.Append(Agregar_Atributo("VigDesde", CStr(_FechaDesde)))
        nodo.Attributes.Append(Agregar_Atributo("VigHasta", CStr(_FechaHasta)))
        nodo.Attributes.Append(Agregar_Atributo("RUT", CStr(_Rut)))
        nodo.Attributes.Append(Agregar_Atributo("DV", CStr(_DV)))
        ' Writes the same "V"/"N" convention that Buscar reads.
        nodo.Attributes.Append(Agregar_Atributo("Vigencia", CStr(IIf(_Vigencia, "V", "N"))))
        _docxml.DocumentElement.AppendChild(nodo)

        ' Any origin other than "WIN" sends no EMPRESA elements.
        If _Origen = "WIN" Then
            For Each fila As DataGridViewRow In _grdEmpSuc.Rows
                ' An empty checkbox cell holds Nothing, and CBool(Nothing) is False, so that row
                ' is skipped.
                If CBool(fila.Cells(0).Value) Then
                    nodo = _docxml.CreateElement("EMPRESA")
                    nodo.Attributes.Append(Agregar_Atributo("ID_Empresa", CStr(fila.Cells(3).Value)))
                    nodo.Attributes.Append(Agregar_Atributo("ID_Sucursal", CStr(fila.Cells(4).Value)))
                    _docxml.DocumentElement.AppendChild(nodo)
                End If
            Next
        End If
    End Sub

    Public Sub Grabar_Clave()
        '**** Descripción: Cambia la password del usuario
        '**** Parámetros: Las propiedades _Codigo y _Password ya seteadas
        '**** Retorno   : Mensaje de error en la propiedad _Error

        _Error = ""
        Try
            Dim objConexion As New Conection.Conexion
            ' The password is always hashed here, so _Password must hold plain text. This differs
            ' from Grabar, which can resend a stored hash.
            objConexion.Execute("admi_Cambio_Password", "@Cuenta='" & Replace(_Codigo, "'", "''") & "', @Password='" & getMd5Hash(_Password) & "'", _strConexion)
            If objConexion.getError <> "" Then
                Throw New Exception(objConexion.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Returns the MD5 of the input as 32 uppercase hex characters, two for each of the 16 bytes.
    ''' For example, a byte of 10 becomes "0a" and then "0A". The text is encoded with
    ''' Encoding.Default, the system's ANSI code page, so characters outside that code page hash
    ''' according to how they are encoded.
    ''' </summary>
    Public Function getMd5Hash(ByVal input As String) As String
        Dim md5Hasher As New MD5CryptoServiceProvider
        Dim data As Byte() = md5Hasher.ComputeHash(Encoding.Default.GetBytes(input))
        Dim sBuilder As New StringBuilder
        Dim i As Integer
        For i = 0 To data.Length - 1
            sBuilder.Append(data(i).ToString("x2"))
        Next
        Return UCase(sBuilder.ToString())
    End Function

    ''' <summary>
    ''' Creates an attribute owned by _docxml, ready to append to an element of that document.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim atributo As XmlAttribute = _docxml.CreateAttribute(nombre)
        atributo.Value = valor
        Return atributo
    End Function

    Public Sub Eliminar()
        '**** Descripción: Elimina el usuario de la BD
        '**** Parámetros: La propiedad _Codigo ya seteada
        '**** Retorno   : Mensaje de Error en la Propiedad _Error

        _Error = ""
        Try
            ' The check sits inside the Try so that its message gets the same prefix as database
            ' errors.
            If _Codigo = "" Then
                Throw New Exception("Debe ingresar código del Usuario.")
            End If
            Dim objConexion As New Conection.Conexion
            objConexion.Execute("admi_Elimina_Usuario", "@Cuenta='" & Replace(_Codigo, "'", "''") & "'", _strConexion)
            If objConexion.getError <> "" Then
                Throw New Exception(objConexion.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' The DataSet is not cleared here, so rows are added to whatever it already contains. _Error
    ''' is changed only if an exception occurs.
    ''' </summary>
    Public Sub BuscarEmpresaSucursal(ByVal idUsuario As String, ByRef ds As DataSet)
        '**** Descripción: Obtiene las empresas y sucursales asociadas a un usuario
        '**** Parámetros: idUsuario y el DataSet donde se cargan los datos
        '**** Retorno   : Mensaje de Error en la Propiedad _Error

        Try
            Dim objConexion As New Conection.Conexion
            objConexion.Str_Conexion = _strConexion
            _Conn = objConexion.AbrirConexion
            ' Quotes in idUsuario are doubled, the same as in Buscar.
            Dim dataAdapter As New OleDbDataAdapter("admi_Buscar_Empresa_Sucursal_Usuario  @idUsuario='" & Replace(idUsuario, "'", "''") & "'", _Conn)
            dataAdapter.Fill(ds)

            'Cerramos la conexión
            objConexion.CerrarConexion(_Conn)

            'Liberar recursos
            dataAdapter.Dispose()
        Catch ex As Exception
            ' The connection is closed here because CerrarConexion is not reached after an
            ' exception.
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

#End Region

End Class
