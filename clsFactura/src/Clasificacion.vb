' Wraps one classification record for a web front end, with searches, saves and deletes. Searches
' run the Fact_Buscar_Clasificacion procedure over OleDb and put the rows in dsClasificacion,
' which the public field exposes to callers and Llenar_cboClasificacion binds to a drop-down.
' Grabar and Eliminar first call Validar_Datos, then rebuild _docxml, add one element built from
' the current fields, and send it as a quoted XML literal through Conexion.Execute. strConexion
' must be set before any database call. Failures go to msgError instead of being thrown, so
' callers must check it after each call.
Option Compare Text

Imports System.Data.OleDb
Imports Conection.Conexion
Imports System.Xml


Public Class Clasificacion
#Region "Atributos"
    ''' <summary>
    ''' Backing fields stay Nothing until set; VB string equality treats Nothing as "", so the
    ''' checks against "" also catch unset values.
    ''' </summary>
    Private _IdClasificacion As String = Nothing
    Private _DescClasificacion As String = Nothing
    Private _Vigencia As String = Nothing
    Private _Usuario As String = Nothing
    ''' <summary>
    ''' "A" is the default for both order and form; Llenar_cboClasificacion resets them to it before
    ''' filling a combo.
    ''' </summary>
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    ''' <summary>
    ''' Existe is only set by a search that reaches the query, so it reflects the last such search.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Public dsClasificacion As New DataSet
    Private _docxml As New XmlDocument
#End Region

#Region "Propiedades"

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    Public Property Usuario() As String
        Get
            Return _Usuario
        End Get
        Set(ByVal Value As String)
            _Usuario = Value
        End Set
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
    Public Property IdClasificacion() As String
        Get
            Return _IdClasificacion
        End Get
        Set(ByVal Value As String)
            _IdClasificacion = Value
        End Set
    End Property
    Public Property DescClasificacion() As String
        Get
            Return _DescClasificacion
        End Get
        Set(ByVal Value As String)
            _DescClasificacion = Value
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
#End Region
#Region "Funciones y Procedimientos Públicos"

    Public Sub Buscar(Optional ByVal Vigencia As String = "")
        Dim dataAdapter As OleDbDataAdapter
        ' The dataset, error and description are reset first, so a failed or empty search leaves
        ' no stale data behind.
        dsClasificacion.Clear()
        _Error = ""
        _DescClasificacion = ""
        ' When no code is given, the method returns without querying and leaves Existe unchanged.
        If _IdClasificacion = "" Then
            _Error = "Debe ingresar código de la Clasificación."
            Exit Sub
        End If
        Try
            '************************************************
            'Abre la conexion
            '************************************************
            Dim conexion As New Conection.Conexion
            conexion.Str_Conexion = Me._strConexion
            _Conn = conexion.AbrirConexion()

            '************************************************
            'Carga los datos de la Clasificación
            '************************************************
            dataAdapter = New OleDbDataAdapter("Fact_Buscar_Clasificacion  @IDClasificacion='" & Replace(_IdClasificacion, "'", "''") & "', @Vigencia='" & Replace(Vigencia, "'", "''") & "'", _Conn)
            dataAdapter.Fill(dsClasificacion)
            If dsClasificacion.Tables(0).Rows.Count > 0 Then
                ' The first row fills the description, and its ESTADO column overwrites the
                ' Vigencia property. A DBNull in either column fails the string conversion and
                ' lands in the Catch.
                _DescClasificacion = dsClasificacion.Tables(0).Rows(0)("CLAS_DESCRIPCION")
                _Vigencia = dsClasificacion.Tables(0).Rows(0)("ESTADO")
                _Existe = True
            Else
                _Existe = False
            End If
            conexion.CerrarConexion(_Conn)
            dataAdapter.Dispose()
            ' Disposing a DataSet does not drop its tables, so callers can still read
            ' dsClasificacion.
            dsClasificacion.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            ' The error path closes the connection directly, because conexion is out of scope in
            ' the Catch.
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Buscar, this needs no code and sends every filter field. The current IdClasificacion
    ''' and Vigencia still narrow the result.
    ''' </summary>
    Public Sub BuscarMasivo()
        Dim dataAdapter As OleDbDataAdapter
        dsClasificacion.Clear()
        _Error = ""

        Try
            '************************************************
            'Abre la conexion
            '************************************************
            Dim conexion As New Conection.Conexion
            conexion.Str_Conexion = Me._strConexion
            _Conn = conexion.AbrirConexion()

            '************************************************
            'Carga los datos de las Clasificaciones
            '************************************************
            dataAdapter = New OleDbDataAdapter("Fact_Buscar_Clasificacion @IDClasificacion='" & Replace(_IdClasificacion, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''''") & "', @Vigencia='" & Replace(_Vigencia, "'", "''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "'", _Conn)
            dsClasificacion.Clear()
            dataAdapter.Fill(dsClasificacion)
            ' Existe only reports whether any row matched; no fields are copied from the rows.
            If dsClasificacion.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            conexion.CerrarConexion(_Conn)
            dataAdapter.Dispose()
            dsClasificacion.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub


    Public Sub Eliminar()
        ' Deletion runs the same validation as saving, so a description must also be set before
        ' deleting.
        If Validar_Datos() = False Then Exit Sub
        Try
            '************************************************
            'Elimina la Clasificación
            '************************************************
            Dim conexion As New Conection.Conexion
            Dim strxml As String = ""

            strxml = "<?xml version='1.0'?>"
            strxml += "<ENVIOSQL></ENVIOSQL>"

            ' LoadXml replaces the whole document, so each call starts from an empty ENVIOSQL root
            ' and elements never pile up across calls.
            _docxml.LoadXml(strxml)
            Call Armar_XML_EliminacionProducto()
            ' The serialized XML is wrapped in single quotes with inner quotes doubled, so it
            ' reaches the procedure as one string parameter.
            conexion.Execute("Fact_Elimina_Clasificacion", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            ' Rethrowing the helper's error sends it through the Catch, which adds the
            ' HTML-formatted admin message.
            If conexion.getError <> "" Then Throw New Exception(conexion.getError)


        Catch ex As Exception
            ' A <BR> in the message means it is meant for HTML display.
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    Public Sub Grabar()
        If Validar_Datos() = False Then Exit Sub
        Try
            '************************************************
            'Graba la Clasificación
            '************************************************
            Dim conexion As New Conection.Conexion
            Dim strxml As String = ""

            strxml = "<?xml version='1.0'?>"
            strxml += "<ENVIOSQL></ENVIOSQL>"

            _docxml.LoadXml(strxml)
            Call Armar_XML_GrabacionProducto()
            conexion.Execute("Fact_Actualiza_Clasificacion", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If conexion.getError <> "" Then Throw New Exception(conexion.getError)

        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Both checks always run, so one call can report both missing fields, each ending in
    ''' &lt;BR&gt;.
    ''' </summary>
    Public Function Validar_Datos() As Boolean
        _Error = ""

        If _IdClasificacion = "" Then
            _Error += "- Debe ingresar el código de la Clasificacion<BR>"
        End If
        If _DescClasificacion = "" Then
            _Error += "- Debe ingresar la descripción de la Clasificacion<BR>"
        End If

        If _Error = "" Then
            Return True
        End If

        Return False
    End Function

#End Region
#Region "Funciones Privadas"
    Private Sub Armar_XML_EliminacionProducto()
        '*****************************************
        'Estructura del archivo XML
        '*****************************************
        '<?xml version='1.0'?>
        '<ENVIOSQL><EliminacionClasificacion XML_IdClasificacion='' XML_Usuario='' /></ENVIOSQL>

        Dim m_elemento As XmlElement
        Dim l_cont As Integer = 0

        ' The element goes under the ENVIOSQL root that Eliminar has just loaded, so this must run
        ' after LoadXml.
        m_elemento = _docxml.CreateElement("EliminacionClasificacion")
        m_elemento.Attributes.Append(Agregar_Atributo("XML_IdClasificacion", _IdClasificacion))
        m_elemento.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))

        _docxml.DocumentElement.AppendChild(m_elemento)

    End Sub

    Private Sub Armar_XML_GrabacionProducto()
        '*****************************************
        'Estructura del archivo XML
        '*****************************************
        '<?xml version='1.0'?>
        '<ENVIOSQL><CreacionClasificacion XML_IdClasificacion='' XML_DescClasificacion='' XML_Vigencia='' XML_Usuario='' /></ENVIOSQL>

        Dim m_elemento As XmlElement
        Dim l_cont As Integer = 0

        ' This builds the save element and carries Vigencia as well as the delete element's
        ' fields.
        m_elemento = _docxml.CreateElement("CreacionClasificacion")
        m_elemento.Attributes.Append(Agregar_Atributo("XML_IdClasificacion", _IdClasificacion))
        m_elemento.Attributes.Append(Agregar_Atributo("XML_DescClasificacion", _DescClasificacion))
        m_elemento.Attributes.Append(Agregar_Atributo("XML_Vigencia", _Vigencia))
        m_elemento.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))

        _docxml.DocumentElement.AppendChild(m_elemento)

    End Sub

    ''' <summary>
    ''' Llena el combo de Clasificacion con los registros de la vigencia indicada
    ''' </summary>
    ''' <param name="cbo">Control que se usará para realizar el llenado.</param>
    Public Sub Llenar_cboClasificacion(ByVal cbo As System.Web.UI.WebControls.DropDownList, Optional ByVal Todos As String = "", Optional ByVal Vigencia As String = "")
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            ' The Vigencia argument overwrites the Vigencia property, and the current
            ' IdClasificacion still filters the list.
            _Vigencia = Vigencia
            ' BuscarMasivo catches its own errors. If its query fails, Tables(0) may not exist,
            ' and the exception on the next line replaces its message in _Error.
            BuscarMasivo()
            cbo.DataSource = dsClasificacion.Tables(0)
            cbo.DataTextField = "CLAS_DESCRIPCION"
            cbo.DataValueField = "CLAS_ID_CLASIFICACION"

            cbo.DataBind()

        Catch ex As Exception
            _Error = ex.Message
        Finally
            ' The Finally adds the leading item even after a failed fill. Under Option Compare
            ' Text, "t" and "v" match as well.
            If Todos = "T" Then
                cbo.Items.Insert(0, "Todos")
                ' Insert with a string sets text and value to that string, so the value is cleared
                ' here to give an empty filter.
                cbo.Items(0).Value = ""
            ElseIf Todos = "V" Then
                cbo.Items.Insert(0, "-- vacio --")
                cbo.Items(0).Value = ""
            End If
        End Try
    End Sub
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim m_atributo As XmlAttribute
        ' The attribute is created from _docxml, because appending an attribute owned by another
        ' XmlDocument raises an exception.
        m_atributo = _docxml.CreateAttribute(nombre)
        m_atributo.Value = valor
        Return m_atributo
    End Function
#End Region
End Class
