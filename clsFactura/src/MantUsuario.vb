Option Compare Text

Imports System.Data.SqlClient

''' <summary>
''' Holds one user account. Buscar loads it by ID, BuscarMasivo lists users, Grabar saves it as XML
''' and Eliminar deletes it by ID. The two search methods show any error in a message box as well as
''' in msgError.
''' </summary>
Public Class MantUsuario
    ''' <summary>
    ''' These fields are Strings initialised with 0, so they start as "0", not "". Until ID is set,
    ''' Buscar's empty check passes and it searches for '0'.
    ''' </summary>
    Private _ID As String = 0
    Private _Nombre As String = 0
    Private _Administrador As String = 0
    Private _Vigencia As String = 0
    Private _Desde As String = ""
    Private _Hasta As String = ""
    Private _IngresoPass As String = ""
    Private _ConfirmaPass As String = ""
    Private _Pass As String = ""

    ''' <summary>
    ''' Nothing in the class assigns these, so BuscarMasivo always sends "A", "A" and "".
    ''' </summary>
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing

    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Holds the result of whichever of Buscar or BuscarMasivo ran last; both clear it before Fill.
    ''' </summary>
    Public dsDatasetMantActeco As New System.Data.DataSet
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

    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal Value As String)
            _ID = Value
        End Set
    End Property

    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(ByVal Value As String)
            _Nombre = Value
        End Set
    End Property

    Public Property Administrador() As String
        Get
            Return _Administrador
        End Get
        Set(ByVal Value As String)
            _Administrador = Value
        End Set
    End Property

    Public Property Vigencia() As String
        Get
            Return _Vigencia
        End Get
        Set(ByVal Value As String)
            _Vigencia = Value
        End Set
    End Property
    Public Property Desde() As String
        Get
            Return _Desde
        End Get
        Set(ByVal Value As String)
            _Desde = Value
        End Set
    End Property
    Public Property Hasta() As String
        Get
            Return _Hasta
        End Get
        Set(ByVal Value As String)
            _Hasta = Value
        End Set
    End Property

    Public Property IngresoPass() As String
        Get
            Return _IngresoPass
        End Get
        Set(ByVal Value As String)
            _IngresoPass = Value
        End Set
    End Property

    Public Property ConfirmaPass() As String
        Get
            Return _ConfirmaPass
        End Get
        Set(ByVal Value As String)
            _ConfirmaPass = Value
        End Set
    End Property


    Public Property Pass() As String
        Get
            Return _Pass
        End Get
        Set(ByVal Value As String)
            _Pass = Value
        End Set
    End Property


    ''' <summary>
    ''' Needs a non-empty ID, then copies the first row, including USER_PASSWORD into _Pass. When no
    ''' row is found, _Pass is left unchanged while the other fields and the two password entry
    ''' fields are cleared.
    ''' </summary>
    Public Sub Buscar()
        _Error = ""
        If _ID = "" Then
            _Error = "Debe ingresar Código de la Actividad Economica(campo numerico de  digitos enteros)."
        Else
            Try
                Dim objConn As New Conection.Conexion
                objConn.Str_Conexion = _strConexion
                _Conn = objConn.AbrirConexion
                ' Single quotes in the ID are doubled for the quoted literal, e.g. O'Neil becomes
                ' 'O''Neil'.
                Dim SqlAdapter As New OleDb.OleDbDataAdapter("Fact_Buscar_MantUsuario @ID='" & Replace(_ID, "'", "''") & "'", _Conn)
                dsDatasetMantActeco.Clear()
                SqlAdapter.Fill(dsDatasetMantActeco)
                If dsDatasetMantActeco.Tables(0).Rows.Count > 0 Then
                    ' A DBNull in any of these columns fails the cast and ends in the Catch with
                    ' some fields already updated.
                    _ID = dsDatasetMantActeco.Tables(0).Rows(0)("USER_Cuenta")
                    _Nombre = dsDatasetMantActeco.Tables(0).Rows(0)("USER_NOMBRE")
                    _Administrador = dsDatasetMantActeco.Tables(0).Rows(0)("USER_Administrador")
                    _Pass = dsDatasetMantActeco.Tables(0).Rows(0)("USER_PASSWORD")
                    _Desde = dsDatasetMantActeco.Tables(0).Rows(0)("USER_VIGENCIA_DESDE")
                    _Hasta = dsDatasetMantActeco.Tables(0).Rows(0)("USER_VIGENCIA_HASTA")
                    _Vigencia = dsDatasetMantActeco.Tables(0).Rows(0)("USER_VIGENCIA")
                    _Existe = True
                Else
                    _ID = ""
                    _Nombre = ""
                    _Administrador = ""
                    _Vigencia = ""
                    _Desde = ""
                    _Hasta = ""
                    _IngresoPass = ""
                    _ConfirmaPass = ""
                    _Existe = False
                End If
                objConn.CerrarConexion(_Conn)
                SqlAdapter.Dispose()
                dsDatasetMantActeco.Dispose()
            Catch objException As Exception
                If _Conn IsNot Nothing Then _Conn.Close()
                _Error = objException.Message
                ' 16 is MsgBoxStyle.Critical, so the error both stays in msgError and is shown to
                ' the user.
                MsgBox(_Error, 16, "ERROR")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sends an empty ID plus the order, form and filter values, and only sets Existe. The rows
    ''' remain in dsDatasetMantActeco for the caller to read.
    ''' </summary>
    Public Sub BuscarMasivo()
        _Error = ""
        Try
            Dim objConn As New Conection.Conexion
            objConn.Str_Conexion = _strConexion
            _Conn = objConn.AbrirConexion
            Dim SqlAdapter As New OleDb.OleDbDataAdapter("Fact_Buscar_MantUsuario  @ID='', @Orden='" & _BOrden & "', @Forma='" & _BForma & "', @Buscar='" & _BBuscarTXT & "'", _Conn)
            dsDatasetMantActeco.Clear()
            SqlAdapter.Fill(dsDatasetMantActeco)

            If dsDatasetMantActeco.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            objConn.CerrarConexion(_Conn)
            SqlAdapter.Dispose()
            dsDatasetMantActeco.Dispose()
        Catch objException As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = objException.Message
            MsgBox(_Error, 16, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Only ID is checked. IngresoPass and ConfirmaPass are neither compared here nor sent by
    ''' Genera_XML; the value in _Pass is what gets saved.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""
        If _ID = "" Then
            _Error &= "- Debe ingresar el Código de la Actividad Economica (numerico de enteros distinto de cero)." & vbCrLf
        End If
        If _Error = "" Then
            Return (True)
        Else
            Return (False)
        End If
    End Function

    Private _docxml As New Xml.XmlDocument()
    Private StrXML As String
    Private docElemento As Xml.XmlElement
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim atr As Xml.XmlAttribute = _docxml.CreateAttribute(nombre)
        atr.Value = valor
        Return atr
    End Function
    ''' <summary>
    ''' Saves only when Validar_Datos passes. Errors from the helper or from building the XML end up
    ''' in msgError with the administrator prefix, never thrown.
    ''' </summary>
    Public Sub Grabar()
        If Validar_Datos() Then
            Try
                Dim Conn As New Conection.Conexion
                Call Genera_XML()
                ' Quotes are doubled so the XML text stays inside the single-quoted @xml argument.
                Call Conn.Execute("Fact_Actualiza_MantUsuario ", " @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                If Not Conn.getError = "" Then
                    Throw New Exception(Conn.getError)
                End If
            Catch objException As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & objException.Message
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Each call reloads _docxml with an empty ENVIOSQL root and adds one MantUsuario element
    ''' holding seven attributes.
    ''' </summary>
    Private Sub Genera_XML()
        StrXML = ""
        StrXML = "<?xml version='1.0' encoding='iso-8859-1'?>"
        StrXML &= "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(StrXML)
        docElemento = _docxml.CreateElement("MantUsuario")
        docElemento.Attributes.Append(Agregar_Atributo("ID", _ID))
        docElemento.Attributes.Append(Agregar_Atributo("Nombre", _Nombre))
        docElemento.Attributes.Append(Agregar_Atributo("Administrador", _Administrador))
        docElemento.Attributes.Append(Agregar_Atributo("Pass", _Pass))
        docElemento.Attributes.Append(Agregar_Atributo("Desde", _Desde))
        docElemento.Attributes.Append(Agregar_Atributo("Hasta", _Hasta))
        docElemento.Attributes.Append(Agregar_Atributo("Vigencia", _Vigencia))
        _docxml.DocumentElement.AppendChild(docElemento)

    End Sub
    ''' <summary>
    ''' Builds a document holding only the ID attribute and sends it to fact_Elimina_MantUsuario.
    ''' This reuses _docxml, so any XML from an earlier Genera_XML is replaced.
    ''' </summary>
    Public Sub Eliminar()
        _Error = ""
        If _ID = "" Then
            _Error = "Debe ingresar ID Usuario."
        Else
            Try
                Dim Conn As New Conection.Conexion

                Dim xmlint As String = ""
                xmlint = "<?xml version='1.0' encoding='iso-8859-1'?>"
                xmlint &= "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(xmlint)
                ' This local variable hides the docElemento field, so the field keeps the element
                ' last built by Genera_XML.
                Dim docElemento As System.Xml.XmlElement = _docxml.CreateElement("MantUsuario")
                docElemento.Attributes.Append(Agregar_Atributo("ID", _ID))
                _docxml.DocumentElement.AppendChild(docElemento)

                Call Conn.Execute("fact_Elimina_MantUsuario", " @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                If Not Conn.getError = "" Then
                    Throw New Exception(Conn.getError)
                End If
            Catch objException As Exception
                _Error = "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & objException.Message
            End Try
        End If

    End Sub

End Class
