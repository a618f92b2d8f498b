Imports Conection
Imports System.Data
Imports System.Data.OleDb

Public Class V2_Paises

#Region "Propiedades"

    '**** Tablas que se van a utilizar
    Private _DTO As New SQLPaises 'Tabla principal
    Private _BOrden As String = "A" 'Campo por el cual se va a ordenar al realizar la búsqueda (A = Código; B = Descripción)
    Private _BForma As String = "A" 'Formato por el cual se va a ordenar al realizar la búsqueda(A = Ascendente; D = Descendente)
    Private _BBuscarTXT As String = "" 'string a buscar dentro del resultado de la búsqueda
    Private _Existe As Boolean = False 'para informar si la búsqueda arrojó resultados
    Private _Error As String = Nothing 'Para comunicar un error durante la ejecución de algún método
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing

    Public dsDatos As New DataSet  'para almacenar los registros obtenidos en una búsqueda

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

    Public Property regPaises() As SQLPaises
        Get
            Return _DTO
        End Get
        Set(ByVal value As SQLPaises)
            _DTO = value
        End Set
    End Property

#End Region

#Region "Metodos"

    Public Sub Buscar()
        '**** Descripción: Método que instancia la clase conexión, busca y obtiene los datos del parámetros ingresados 
        '**** Parámetros: No tiene 
        '**** Retorno   : No tiene

        Dim objConexion As New Conection.Conexion
        _Conn = Nothing
        Try
            dsDatos.Clear()
            objConexion.Str_Conexion = _strConexion
            _Conn = objConexion.AbrirConexion
            Dim dataAdapter As New OleDbDataAdapter("admi_Buscar_Buscar_Paises_V2 @Codigo='" & Replace(_DTO.Pais.Codigo, "'", "''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)
            dataAdapter.Fill(dsDatos)

            If dsDatos.Tables(0).Rows.Count > 0 Then
                _Existe = True
                If dsDatos.Tables(0).Rows.Count = 1 Then
                    'Si en la buqueda retorna un unico resultado, infromamos el hash
                    _DTO = New SQLPaises
                    _DTO.Pais = New SQLPaisesPais
                    _DTO.Pais.Codigo = dsDatos.Tables(0).Rows(0).Item("PAIS_ID_PAIS")
                    _DTO.Pais.Descripcion = dsDatos.Tables(0).Rows(0).Item("PAIS_DESCRIPCION")
                    _DTO.Pais.Region = dsDatos.Tables(0).Rows(0).Item("PAIS_REGION")
                    _DTO.Pais.Estado = dsDatos.Tables(0).Rows(0).Item("PAIS_ESTADO")
                    _DTO.Pais.Provincia = dsDatos.Tables(0).Rows(0).Item("PAIS_PROVINCIA")
                End If
            Else
                _Existe = False
            End If

            'Liberar recursos
            dataAdapter.Dispose()
            dsDatos.Dispose()

        Catch ex As Exception
            Throw New Exception("V2_Paises.Buscar" & vbNewLine & ex.Message)
        Finally
            'Cerramos la conexión
            If Not _Conn Is Nothing Then
                objConexion.CerrarConexion(_Conn)
            End If
        End Try

    End Sub

    Public Sub Grabar()
        '**** Descripción: Guarda un registro en la BD, si el código existe realiza un UPDATE, sino existe realiza un INSERT  
        '**** Parámetros: Las pripiedades ya seteadas en el WS 
        '**** Retorno   : Mensaje de error en la propiedad _Error

        If Validar_Datos() Then
            Try
                Dim objConexion As New Conection.Conexion
                Dim xml As String
                _DTO.Operacion = "G"
                xml = Conection.Serializar.SerializeObjeto(_DTO)
                objConexion.Execute("admi_Actualiza_Pais_V2", "@xml='" & Replace(xml, "'", "''") & "'", _strConexion)
                If objConexion.getError <> "" Then
                    Throw New Exception(objConexion.getError)
                End If
            Catch ex As Exception
                Throw New Exception("V2_Paises.Grabar" & vbNewLine & "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema." & vbNewLine & ex.Message)
            End Try
        Else
            Throw New Exception("V2_Paises.Grabar" & vbNewLine & _Error)
        End If
    End Sub

    Private Function Validar_Datos() As Boolean
        '**** Descripción: Metodo que valida la existencia de todos los datos necesarios para realizar la grabación de un país
        '**** Parámetros: las propiedades ya seteadas
        '**** Retorno   : Mensaje de Error en la Propiedad _Error

        _Error = ""

        'Validacion para la query que inserta el país
        If _DTO.Pais.Codigo = "" Then
            _Error &= "- Debe ingresar el Código del País." & vbNewLine
        End If

        If _DTO.Pais.Descripcion = "" Then
            _Error &= "- Debe ingresar la Descripción del País." & vbNewLine
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub Eliminar()
        '**** Descripción: Elimina un dato ingresado en la BD (cambia estado = B)
        '**** Parámetros: El código del país ya seteado
        '**** Retorno   : Mensaje de Error en la Propiedad _Error

        If _DTO.Pais.Codigo = "" Then
            _Error = "Debe ingresar el codigo del Banco."
            Throw New Exception("V2_Paises.Eliminar" & vbNewLine & _Error)
        Else
            Try
                Dim objConexion As New Conection.Conexion
                Dim xml As String
                _DTO.Operacion = "E"
                xml = Conection.Serializar.SerializeObjeto(_DTO)
                objConexion.Execute("admi_Elimina_Pais_V2", "@xml='" & Replace(xml, "'", "''") & "'", _strConexion)
                If objConexion.getError <> "" Then
                    Throw New Exception(objConexion.getError)
                End If
            Catch ex As Exception
                Throw New Exception("V2_Paises.Eliminar" & vbNewLine & "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            End Try
        End If
    End Sub

#End Region

End Class
