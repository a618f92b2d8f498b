' Reads and writes the per-profile permissions on program options. Acciones_Opcion loads one
' user's eight action flags for a program into "S"/"N" fields that the Boolean properties expose,
' denying everything when nothing can be read. For editing a profile, Buscar_Opciones_Perfil fills
' a caller's DataSet, and a save is built in order: Inicilizar_XML starts an XML document,
' Agregar_Fila adds one OPCIONPERFIL element per option, and Grabar sends the whole document to a
' stored procedure. Errors are reported through msgError rather than exceptions.
Imports System.Data.OleDb
Imports Conection
Imports System.Xml

Public Class OpcPerfil

#Region "Atributos y Propiedades"

    ''' <summary>
    ''' Each action flag holds "S" for allowed or "N" for denied, as read from the database; the
    ''' Boolean properties below translate to and from these strings.
    ''' </summary>
    Dim _opcGrabar As String
    Dim _opcEliminar As String
    Dim _opcBuscar As String
    Dim _opcImprimir As String
    Dim _opcCancelar As String
    Dim _opcOtro01 As String
    Dim _opcOtro02 As String
    Dim _opcOtro03 As String

    Dim _Existe As Boolean = Nothing
    Dim _Error As String = Nothing

    Dim _strConexion As String = Nothing

    Dim _Conn As OleDbConnection = Nothing

    Public dsOpcPerfil As New DataSet
    ''' <summary>
    ''' Holds the batch built by Inicilizar_XML and Agregar_Fila; it has no root element until
    ''' Inicilizar_XML runs.
    ''' </summary>
    Dim _docxml As New XmlDocument


    Public Property strConexion() As String
        Get
            strConexion = _strConexion
        End Get
        Set(value As String)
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
            msgError = _Error
        End Get
    End Property

    ''' <summary>
    ''' Only the exact string "S" reads as True; "N", Nothing (before any load) or any other text
    ''' reads as False. Setting writes back "S" or "N". The other seven flags follow the same rule.
    ''' </summary>
    Public Property opcGrabar() As Boolean
        Get
            If _opcGrabar = "S" Then
                opcGrabar = True
            Else
                opcGrabar = False
            End If
        End Get
        Set(value As Boolean)
            If value = True Then
                _opcGrabar = "S"
            Else
                _opcGrabar = "N"
            End If
        End Set
    End Property

    Public Property opcEliminar() As Boolean
        Get
            If _opcEliminar = "S" Then
                opcEliminar = True
            Else
                opcEliminar = False
            End If
        End Get
        Set(value As Boolean)
            If value = True Then
                _opcEliminar = "S"
            Else
                _opcEliminar = "N"
            End If
        End Set
    End Property

    Public Property opcBuscar() As Boolean
        Get
            If _opcBuscar = "S" Then
                opcBuscar = True
            Else
                opcBuscar = False
            End If
        End Get
        Set(value As Boolean)
            If value = True Then
                _opcBuscar = "S"
            Else
                _opcBuscar = "N"
            End If
        End Set
    End Property

    Public Property opcImprimir() As Boolean
        Get
            If _opcImprimir = "S" Then
                opcImprimir = True
            Else
                opcImprimir = False
            End If
        End Get
        Set(value As Boolean)
            If value = True Then
                _opcImprimir = "S"
            Else
                _opcImprimir = "N"
            End If
        End Set
    End Property

    Public Property opcCancelar() As Boolean
        Get
            If _opcCancelar = "S" Then
                opcCancelar = True
            Else
                opcCancelar = False
            End If
        End Get
        Set(value As Boolean)
            If value = True Then
                _opcCancelar = "S"
            Else
                _opcCancelar = "N"
            End If
        End Set
    End Property
    Public Property opcOtro01() As Boolean
        Get
            If _opcOtro01 = "S" Then
                opcOtro01 = True
            Else
                opcOtro01 = False
            End If
        End Get
        Set(value As Boolean)
            If value = True Then
                _opcOtro01 = "S"
            Else
                _opcOtro01 = "N"
            End If
        End Set
    End Property

    Public Property opcOtro02() As Boolean
        Get
            If _opcOtro02 = "S" Then
                opcOtro02 = True
            Else
                opcOtro02 = False
            End If
        End Get
        Set(value As Boolean)
            If value = True Then
                _opcOtro02 = "S"
            Else
                _opcOtro02 = "N"
            End If
        End Set
    End Property
    Public Property opcOtro03() As Boolean
        Get
            If _opcOtro03 = "S" Then
                opcOtro03 = True
            Else
                opcOtro03 = False
            End If
        End Get
        Set(value As Boolean)
            If value = True Then
                _opcOtro03 = "S"
            Else
                _opcOtro03 = "N"
            End If
        End Set
    End Property


#End Region

#Region "Funciones y Procedimientos Publicos"
    Public Sub Acciones_Opcion(ByVal Usuario As String, ByVal Sistema As String, ByVal Programa As String)
        Dim appConn As New Conexion

        appConn.Str_Conexion = _strConexion

        _Conn = appConn.AbrirConexion

        ' Apostrophes in each argument are doubled so they stay inside their quoted literals in
        ' the procedure call.
        Dim Adp As New OleDbDataAdapter("admi_Buscar_Opcion_Perfil '" & Replace(Usuario, "'", "''") & "','" & Replace(Sistema, "'", "''") & "','" & Replace(Programa, "'", "''") & "'", _Conn)
        Try
            dsOpcPerfil.Clear()
            Adp.Fill(dsOpcPerfil)

            ' Only the first row is used; any further rows are ignored. No rows means the user has
            ' no permissions for this program, so every flag is set to "N".
            If dsOpcPerfil.Tables(0).Rows.Count > 0 Then
                _opcGrabar = dsOpcPerfil.Tables(0).Rows(0).Item("Grabar")
                _opcEliminar = dsOpcPerfil.Tables(0).Rows(0).Item("Eliminar")
                _opcBuscar = dsOpcPerfil.Tables(0).Rows(0).Item("Buscar")
                _opcImprimir = dsOpcPerfil.Tables(0).Rows(0).Item("Imprimir")
                _opcCancelar = dsOpcPerfil.Tables(0).Rows(0).Item("Cancelar")
                _opcOtro01 = dsOpcPerfil.Tables(0).Rows(0).Item("Otro01")
                _opcOtro02 = dsOpcPerfil.Tables(0).Rows(0).Item("Otro02")
                _opcOtro03 = dsOpcPerfil.Tables(0).Rows(0).Item("Otro03")

            Else
                Denegar_Acciones()
            End If

        Catch ex As Exception
            ' If the read fails, every action is denied.
            Denegar_Acciones()
            _Error = ex.Message
        Finally
            Adp.Dispose()
            dsOpcPerfil.Dispose()
            appConn.CerrarConexion(_Conn)
        End Try

    End Sub

    ''' <summary>
    ''' Sets all eight flags to "N", so every action is denied.
    ''' </summary>
    Private Sub Denegar_Acciones()
        _opcGrabar = "N"
        _opcEliminar = "N"
        _opcBuscar = "N"
        _opcImprimir = "N"
        _opcCancelar = "N"
        _opcOtro01 = "N"
        _opcOtro02 = "N"
        _opcOtro03 = "N"
    End Sub

    ''' <summary>
    ''' Fills the DataSet the caller passes in and sets Existe from the row count of its first
    ''' table; on failure Existe keeps its earlier value and msgError gets the exception text.
    ''' </summary>
    Public Sub Buscar_Opciones_Perfil(ByVal idPerfil As Integer, ByVal idSistema As String, ByRef ds As DataSet)

        Dim appConn As New Conexion

        appConn.Str_Conexion = _strConexion

        _Conn = appConn.AbrirConexion


        ' The profile id is an Integer and goes in unquoted; the system id is quoted with its
        ' apostrophes doubled.
        Dim Adp As New OleDbDataAdapter("admi_Buscar_Perfil_Opciones @IdPerfil=" & idPerfil & ", @IdSistema='" & Replace(idSistema, "'", "''") & "'", _Conn)
        Try
            Adp.Fill(ds)

            If ds.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
        Catch ex As Exception
            _Error = ex.Message
        Finally
            Adp.Dispose()
            ds.Dispose()
            appConn.CerrarConexion(_Conn)
        End Try
    End Sub


    ''' <summary>
    ''' Must run before Agregar_Fila, since a fresh XmlDocument has no DocumentElement to append to.
    ''' LoadXml replaces the whole document, so calling it again also discards rows added for an
    ''' earlier save.
    ''' </summary>
    Public Sub Inicilizar_XML()

        Dim strDatosXML As String = ""
        'Cargar los valores necesario para crear el archivo XML
        strDatosXML = "<?xml version='1.0'?>"
        strDatosXML = strDatosXML & "<ENVIOSQL></ENVIOSQL>"

        'Cargar el valor XML al objeto
        _docxml.LoadXml(strDatosXML)

    End Sub

    ''' <summary>
    ''' Builds one OPCIONPERFIL element whose attributes carry the option id, its validity range and
    ''' the eight action flags exactly as given, and appends it under the ENVIOSQL root. For
    ''' example, passing "5" as the option and "S" only for Buscar yields an element with
    ''' ID_Opcion="5" and Buscar="S" as a child of ENVIOSQL.
    ''' </summary>
    Public Sub Agregar_Fila(ByVal idOpcion As String, ByVal Vigencia As String, ByVal VigenciaDesde As String, ByVal VigenciaHasta As String, ByVal Grabar As String, ByVal Eliminar As String, ByVal Buscar As String, ByVal Imprimir As String, ByVal Cancelar As String, ByVal Otro01 As String, ByVal Otro02 As String, ByVal Otro03 As String)

        Dim Fila As XmlElement

        Fila = _docxml.CreateElement("OPCIONPERFIL")
        Fila.Attributes.Append(Agregar_Atributo("ID_Opcion", idOpcion))
        Fila.Attributes.Append(Agregar_Atributo("Vigencia_Desde", VigenciaDesde))
        Fila.Attributes.Append(Agregar_Atributo("Vigencia_Hasta", VigenciaHasta))
        Fila.Attributes.Append(Agregar_Atributo("Vigencia", Vigencia))
        Fila.Attributes.Append(Agregar_Atributo("Grabar", Grabar))
        Fila.Attributes.Append(Agregar_Atributo("Eliminar", Eliminar))
        Fila.Attributes.Append(Agregar_Atributo("Buscar", Buscar))
        Fila.Attributes.Append(Agregar_Atributo("Imprimir", Imprimir))
        Fila.Attributes.Append(Agregar_Atributo("Cancelar", Cancelar))
        Fila.Attributes.Append(Agregar_Atributo("Otro01", Otro01))
        Fila.Attributes.Append(Agregar_Atributo("Otro02", Otro02))
        Fila.Attributes.Append(Agregar_Atributo("Otro03", Otro03))

        'Cargar la fila al objeto
        _docxml.DocumentElement.AppendChild(Fila)

    End Sub

    ''' <summary>
    ''' Creates the attribute through _docxml so it belongs to the same document as the element it
    ''' is appended to.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim oIC As XmlAttribute = _docxml.CreateAttribute(nombre)
        oIC.Value = valor
        Agregar_Atributo = oIC
    End Function

    Public Sub Grabar(ByVal idPerfil As Integer, ByVal idSistema As String)

        _Error = ""


        'Enviar la data al SP para su actualizacion en la BD
        Try
            Dim appConn As New Conexion

            ' InnerXml serialises the whole document; doubling its apostrophes keeps it inside the
            ' single-quoted @xml literal. All of the call text goes in the first argument of
            ' Execute, with an empty second argument.
            appConn.Execute("admi_Actualiza_Perfil_Opciones @Id_Perfil=" & idPerfil & ", @ID_Sistema='" & Replace(idSistema, "'", "''") & "', @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", "", _strConexion)

            ' A non-empty getError is rethrown so it reaches the same catch and gets the same
            ' prefixed message as any other failure.
            If appConn.getError <> "" Then
                Throw New Exception(appConn.getError)
            End If

        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try

    End Sub

    Public Sub Eliminar(ByVal idPerfil As Integer, ByVal idSistema As String)

        _Error = ""
        Try
            Dim appConn As New Conexion

            ' Here the procedure name and its parameter text are passed as separate arguments to
            ' Execute.
            appConn.Execute("admi_Elimina_Perfil_Opciones", "@Id_Perfil=" & idPerfil & ", @ID_Sistema='" & Replace(idSistema, "'", "''") & "'", _strConexion)

            If appConn.getError <> "" Then
                Throw New Exception(appConn.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub
#End Region

End Class
