' Keeps one user's eight action permissions for a program, stored as "S"/"N" strings and exposed
' as Boolean properties, and reads or saves a user's options through stored procedures.
' Acciones_Opcion loads the flags for one user, system and program, and Buscar_Opciones_Usuario
' fills a caller's DataSet with all of a user's options for a system. To save, call Inicilizar_XML
' first, then Agregar_Fila once per option, then Grabar, which sends the whole XML document as one
' parameter. Eliminar removes a user's options for a system. Failures are reported through
' msgError rather than thrown.
Imports Microsoft.VisualBasic

Public Class OpcUser

#Region "Variables de la Clase"
    ''' <summary>
    ''' The eight flag fields hold "S" or "N" once loaded or set. Until then they are Nothing, which
    ''' every getter reads as False.
    ''' </summary>
    Private _opcGrabar As String
    Private _opcEliminar As String
    Private _opcBuscar As String
    Private _opcImprimir As String
    Private _opcCancelar As String
    Private _opcOtro01 As String
    Private _opcOtro02 As String
    Private _opcOtro03 As String

    ''' <summary>
    ''' Only Grabar and Eliminar reset this. Acciones_Opcion and Buscar_Opciones_Usuario leave an
    ''' earlier message in place.
    ''' </summary>
    Private _Error As String = Nothing
    ''' <summary>
    ''' Connection string handed to each Conection.Conexion, so it must be set before any database
    ''' method is called.
    ''' </summary>
    Private _strConexion As String = Nothing

    ''' <summary>
    ''' Acciones_Opcion and Buscar_Opciones_Usuario both open this connection and close it in their
    ''' Finally blocks.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing

    ''' <summary>
    ''' Reused on every Acciones_Opcion call. It is cleared before each Fill so that rows from an
    ''' earlier lookup cannot be read as the current one.
    ''' </summary>
    Private dsOpcUsuario As New DataSet

    ''' <summary>
    ''' Holds the XML batch that Agregar_Fila builds and Grabar sends. It starts with no root, so
    ''' Inicilizar_XML must run before Agregar_Fila, or DocumentElement is Nothing.
    ''' </summary>
    Private _docxml As New Xml.XmlDocument
#End Region

#Region "Propiedades"
    Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing until the first error, or until Grabar or Eliminar resets it to "".
    ''' </summary>
    ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    ''' <summary>
    ''' The getter returns True only for an exact "S", so "N", Nothing, a lowercase "s" or any other
    ''' text all read as False. The setter writes back only "S" or "N". The other seven flags follow
    ''' the same pattern.
    ''' </summary>
    Property opcGrabar() As Boolean
        Get
            If _opcGrabar = "S" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                _opcGrabar = "S"
            Else
                _opcGrabar = "N"
            End If
        End Set
    End Property
    Property opcEliminar() As Boolean
        Get
            If _opcEliminar = "S" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                _opcEliminar = "S"
            Else
                _opcEliminar = "N"
            End If
        End Set
    End Property
    Property opcBuscar() As Boolean
        Get
            If _opcBuscar = "S" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                _opcBuscar = "S"
            Else
                _opcBuscar = "N"
            End If
        End Set
    End Property
    Property opcImprimir() As Boolean
        Get
            If _opcImprimir = "S" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                _opcImprimir = "S"
            Else
                _opcImprimir = "N"
            End If
        End Set
    End Property
    Property opcCancelar() As Boolean
        Get
            If _opcCancelar = "S" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                _opcCancelar = "S"
            Else
                _opcCancelar = "N"
            End If
        End Set
    End Property
    Property opcOtro01() As Boolean
        Get
            If _opcOtro01 = "S" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                _opcOtro01 = "S"
            Else
                _opcOtro01 = "N"
            End If
        End Set
    End Property
    Property opcOtro02() As Boolean
        Get
            If _opcOtro02 = "S" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                _opcOtro02 = "S"
            Else
                _opcOtro02 = "N"
            End If
        End Set
    End Property
    Property opcOtro03() As Boolean
        Get
            If _opcOtro03 = "S" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                _opcOtro03 = "S"
            Else
                _opcOtro03 = "N"
            End If
        End Set
    End Property

#End Region

#Region "Distintos Metodos"
    ''' <summary>
    ''' Loads the eight flags for one user, system and program from the first returned row. With no
    ''' row, or on an exception, every flag becomes "N", so everything is denied.
    ''' </summary>
    Public Sub Acciones_Opcion(ByVal Usuario As String, ByVal Sistema As String, ByVal Programa As String)
        Dim _cnx As New Conection.Conexion
        Dim daUser As OleDb.OleDbDataAdapter

        _cnx.Str_Conexion = _strConexion
        _Conn = _cnx.AbrirConexion

        ' The arguments are passed by position in the order user, system, program. Doubling each
        ' single quote keeps a value inside its quoted literal, so O'Brien is sent as 'O''Brien'.
        daUser = New OleDb.OleDbDataAdapter("admi_Buscar_Opcion_Usuario '" & Replace(Usuario, "'", "''") & "','" & Replace(Sistema, "'", "''") & "','" & Replace(Programa, "'", "''") & "'", _Conn)
        Try
            dsOpcUsuario.Clear()
            daUser.Fill(dsOpcUsuario)
            ' Only the first row is read, and any further rows are ignored.
            If dsOpcUsuario.Tables(0).Rows.Count > 0 Then
                ' Each column value is converted to String. A DBNull column throws, which denies
                ' every action and leaves the message in msgError.
                Me._opcGrabar = dsOpcUsuario.Tables(0).Rows(0).Item("Grabar")
                Me._opcEliminar = dsOpcUsuario.Tables(0).Rows(0).Item("Eliminar")
                Me._opcBuscar = dsOpcUsuario.Tables(0).Rows(0).Item("Buscar")
                Me._opcImprimir = dsOpcUsuario.Tables(0).Rows(0).Item("Imprimir")
                Me._opcCancelar = dsOpcUsuario.Tables(0).Rows(0).Item("Cancelar")
                Me._opcOtro01 = dsOpcUsuario.Tables(0).Rows(0).Item("Otro01")
                Me._opcOtro02 = dsOpcUsuario.Tables(0).Rows(0).Item("Otro02")
                Me._opcOtro03 = dsOpcUsuario.Tables(0).Rows(0).Item("Otro03")
            Else
                ' A lookup with no matching row grants nothing.
                Denegar_Acciones()
            End If
        Catch ex As Exception
            ' Denying on any failure means flags granted by an earlier successful lookup do not
            ' carry over.
            Denegar_Acciones()
            _Error = ex.Message
        Finally
            daUser.Dispose()
            Me.dsOpcUsuario.Dispose()
            _cnx.CerrarConexion(_Conn)
        End Try

    End Sub

    ''' <summary>
    ''' Sets all eight flags to "N", so every action is denied.
    ''' </summary>
    Private Sub Denegar_Acciones()
        Me._opcGrabar = "N"
        Me._opcEliminar = "N"
        Me._opcBuscar = "N"
        Me._opcImprimir = "N"
        Me._opcCancelar = "N"
        Me._opcOtro01 = "N"
        Me._opcOtro02 = "N"
        Me._opcOtro03 = "N"
    End Sub
    ''' <summary>
    ''' Uses named parameters, unlike Acciones_Opcion. The caller's ds is not cleared first, so Fill
    ''' adds rows to any tables it already holds.
    ''' </summary>
    Public Sub Buscar_Opciones_Usuario(ByVal idUsuario As String, ByVal idSistema As String, ByRef ds As DataSet)
        Dim _cnx As New Conection.Conexion
        Dim _daDatos As OleDb.OleDbDataAdapter

        _cnx.Str_Conexion = _strConexion
        _Conn = _cnx.AbrirConexion

        _daDatos = New OleDb.OleDbDataAdapter("admi_Buscar_Usuario_Opciones @IdUsuario='" & Replace(idUsuario, "'", "''") & "', @IdSistema='" & Replace(idSistema, "'", "''") & "'", _Conn)
        Try
            _daDatos.Fill(ds)
        Catch ex As Exception
            _Error = ex.Message
        Finally
            _daDatos.Dispose()
            ds.Dispose()
            _cnx.CerrarConexion(_Conn)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces any earlier content with an empty ENVIOSQL root, which discards rows added before.
    ''' Call it at the start of each batch.
    ''' </summary>
    Public Sub Inicilizar_XML()
        Dim strXML As String = ""
        strXML = "<?xml version='1.0'?>"
        strXML &= "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(strXML)
    End Sub

    ''' <summary>
    ''' Appends one OPCIONUSUARIO element to the root, with the twelve values stored as given and no
    ''' conversion. For example, idOpcion "10" with Grabar "S" yields an element whose ID_Opcion
    ''' attribute is "10" and whose Grabar attribute is "S". The attributes appear in the order they
    ''' are appended.
    ''' </summary>
    Public Sub Agregar_Fila(ByVal idOpcion As String, ByVal Vigencia As String, ByVal VigenciaDesde As String, ByVal VigenciaHasta As String, _
                            ByVal Grabar As String, ByVal Eliminar As String, ByVal Buscar As String, ByVal Imprimir As String, _
                            ByVal Cancelar As String, ByVal Otro01 As String, ByVal Otro02 As String, ByVal Otro03 As String)
        Dim nodo As Xml.XmlElement
        Dim cantidad As Integer = 0

        nodo = _docxml.CreateElement("OPCIONUSUARIO")
        nodo.Attributes.Append(Agregar_Atributo("ID_Opcion", idOpcion))
        nodo.Attributes.Append(Agregar_Atributo("Vigencia_Desde", VigenciaDesde))
        nodo.Attributes.Append(Agregar_Atributo("Vigencia_Hasta", VigenciaHasta))
        nodo.Attributes.Append(Agregar_Atributo("Vigencia", Vigencia))

        nodo.Attributes.Append(Agregar_Atributo("Grabar", Grabar))
        nodo.Attributes.Append(Agregar_Atributo("Eliminar", Eliminar))
        nodo.Attributes.Append(Agregar_Atributo("Buscar", Buscar))
        nodo.Attributes.Append(Agregar_Atributo("Imprimir", Imprimir))
        nodo.Attributes.Append(Agregar_Atributo("Cancelar", Cancelar))
        nodo.Attributes.Append(Agregar_Atributo("Otro01", Otro01))
        nodo.Attributes.Append(Agregar_Atributo("Otro02", Otro02))
        nodo.Attributes.Append(Agregar_Atributo("Otro03", Otro03))

        _docxml.DocumentElement.AppendChild(nodo)

    End Sub
    ''' <summary>
    ''' The attribute is created by _docxml, so it belongs to that document and can be attached to
    ''' its elements. Markup characters in the value are escaped when the document is serialized.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim attr As Xml.XmlAttribute

        attr = _docxml.CreateAttribute(nombre)
        attr.Value = valor

        Return attr
    End Function

#End Region

#Region "Métodos de Acción"
    ''' <summary>
    ''' Sends the whole batch from Inicilizar_XML and Agregar_Fila in a single call. The complete
    ''' command text goes in the first argument with an empty second one, whereas Eliminar passes
    ''' the procedure name and its parameter list separately.
    ''' </summary>
    Public Sub Grabar(ByVal idUsuario As String, ByVal idSistema As String)
        _Error = ""
        Try
            Dim ope_AddUsuaro As New Conection.Conexion

            ' InnerXml includes the declaration and the root. Its single quotes are doubled
            ' because the XML sits inside a quoted @xml literal.
            ope_AddUsuaro.Execute("admi_Actualiza_Usuaro_Opciones @Id_Usuario='" & Replace(idUsuario, "'", "''") & "', @ID_Sistema='" & Replace(idSistema, "'", "''") & "', " & _
                                  "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", "", _strConexion)

            ' Conexion reports failures through getError rather than by throwing. Throwing here
            ' sends the message to the Catch, so it gets the same prefix as any other failure.
            If ope_AddUsuaro.getError <> "" Then
                Throw New Exception(ope_AddUsuaro.getError)
            End If

        Catch ex As Exception
            ' The <BR> in the prefix puts the details on a second line when the message is shown
            ' in a web page.
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    Public Sub Eliminar(ByVal idUsuario As String, ByVal idSistema As String)
        _Error = ""
        Try
            Dim ope_DelUsuaro As New Conection.Conexion

            ' The user and system are passed as a parameter string, and their quotes are doubled
            ' the same way as in Grabar.
            ope_DelUsuaro.Execute("admi_Elimina_Usuario_Opciones", "@Id_Usuario='" & Replace(idUsuario, "'", "''") & "', @ID_Sistema='" & Replace(idSistema, "'", "''") & "'", _strConexion)

            If ope_DelUsuaro.getError <> "" Then
                Throw New Exception(ope_DelUsuaro.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub
#End Region

End Class
