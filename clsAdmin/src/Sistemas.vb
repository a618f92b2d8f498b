' Holds one "system" record in private fields and reads and writes it through database stored
' procedures, run over OleDb connections opened by Conection.Conexion with the string in
' strConexion. Buscar loads a single record by code into the fields. BuscarMasivo, the user
' searches and the list fillers return or bind whole result sets instead, either in dsDataset or
' in a DataSet the caller passes in. To save, a caller sets the record fields and calls Genera_XML
' to start a document. It then sets the Opcion properties and calls Agregar_Opcion_XML once per
' option, and finally calls Grabar, which sends the code and the document text. Most methods catch
' their exceptions and leave the message in msgError instead of rethrowing.
Imports System.Xml
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Web.UI.WebControls

Public Class Sistemas
    Private _Codigo As String = vbNullString
    Private _Descripcion As String = vbNullString
    Private _FechaCreacion As Date = CDate("01/01/0001")
    Private _Version As String = vbNullString
    Private _FechaUltVersion As Date = CDate("01/01/0001")
    Private _FechaUltActualizacion As Date = CDate("01/01/0001")
    Private _ServidorPruebas As String = vbNullString
    Private _ServidorProduccion As String = vbNullString
    Private _Imagen As String = vbNullString
    'Opciones detalle XML
    Private _IDOpcion As String = vbNullString
    Private _DescripcionOpcion As String = vbNullString
    Private _ModuloOpcion As String = vbNullString
    Private _ProgramaOpcion As String = vbNullString
    Private _ObservacionOpcion As String = vbNullString
    Private _FUCOpcion As String = vbNullString
    'Buscar sistema
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    '------------------------------------------------------------------
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Shared error text for every method. Some methods clear it on entry, while Validar_Datos
    ''' rebuilds it line by line, so read msgError right after the call it belongs to.
    ''' </summary>
    Private _Error As String = vbNullString
    Private _strConexion As String = vbNullString
    ''' <summary>
    ''' One connection field reused by every query method. Each call opens a new connection into it,
    ''' overwriting the one from the previous call.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Shared by Genera_XML, Agregar_Opcion_XML and Grabar, so the three must run on the same
    ''' instance in that order.
    ''' </summary>
    Private _docxml As New XmlDocument
    ''' <summary>
    ''' Search methods replace this with a new DataSet before each Fill. They call Dispose
    ''' afterwards, yet the code still reads its tables later, as Llenar_cboSistemas does after
    ''' BuscarMasivo.
    ''' </summary>
    Public dsDataset As New DataSet

#Region "Propiedades"
    ''' <summary>
    ''' Must be set before any database method runs. It is copied into Conexion.Str_Conexion, or
    ''' passed straight to Execute in Grabar and Eliminar.
    ''' </summary>
    Public Property strConexion() As String
        Get
            strConexion = _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property

    ''' <summary>
    ''' Only Buscar and BuscarMasivo set this, and each call replaces it. Every other method leaves
    ''' the value from an earlier search.
    ''' </summary>
    ReadOnly Property Existe() As Boolean
        Get
            Existe = _Existe
        End Get
    End Property

    ReadOnly Property msgError() As String
        Get
            msgError = _Error
        End Get
    End Property
    Property Codigo() As String
        Get
            Codigo = _Codigo
        End Get
        Set(ByVal value As String)
            _Codigo = value
        End Set
    End Property
    Property Descripcion() As String
        Get
            Descripcion = _Descripcion
        End Get
        Set(ByVal value As String)
            _Descripcion = value
        End Set
    End Property
    Property FechaCreacion() As Date
        Get
            FechaCreacion = _FechaCreacion
        End Get
        Set(ByVal value As Date)
            _FechaCreacion = value
        End Set
    End Property
    Property Version() As String
        Get
            Version = _Version
        End Get
        Set(ByVal value As String)
            _Version = value
        End Set
    End Property
    Property FechaUltVersion() As Date
        Get
            FechaUltVersion = _FechaUltVersion
        End Get
        Set(ByVal value As Date)
            _FechaUltVersion = value
        End Set
    End Property
    Property FechaUltActualizacion() As Date
        Get
            FechaUltActualizacion = _FechaUltActualizacion
        End Get
        Set(ByVal value As Date)
            _FechaUltActualizacion = value
        End Set
    End Property
    Property ServidorPruebas() As String
        Get
            ServidorPruebas = _ServidorPruebas
        End Get
        Set(ByVal value As String)
            _ServidorPruebas = value
        End Set
    End Property
    Property ServidorProduccion() As String
        Get
            ServidorProduccion = _ServidorProduccion
        End Get
        Set(ByVal value As String)
            _ServidorProduccion = value
        End Set
    End Property
    Property Imagen() As String
        Get
            Imagen = _Imagen
        End Get
        Set(ByVal value As String)
            _Imagen = value
        End Set
    End Property
    Property Orden() As String
        Get
            Orden = _BOrden
        End Get
        Set(ByVal value As String)
            _BOrden = value
        End Set
    End Property
    Property Forma() As String
        Get
            Forma = _BForma
        End Get
        Set(ByVal value As String)
            _BForma = value
        End Set
    End Property
    Property BuscarTXT() As String
        Get
            BuscarTXT = _BBuscarTXT
        End Get
        Set(ByVal value As String)
            _BBuscarTXT = value
        End Set
    End Property
    ''' <summary>
    ''' The six Opcion values are write-only and are read only by Agregar_Opcion_XML. They keep
    ''' their values between calls, so an option whose properties are not all set again repeats the
    ''' previous option's values.
    ''' </summary>
    Public WriteOnly Property IDOpcion() As String
        Set(ByVal value As String)
            _IDOpcion = value
        End Set
    End Property
    Public WriteOnly Property DescripcionOpcion() As String
        Set(ByVal value As String)
            _DescripcionOpcion = value
        End Set
    End Property
    Public WriteOnly Property ModuloOpcion() As String
        Set(ByVal value As String)
            _ModuloOpcion = value
        End Set
    End Property
    Public WriteOnly Property ProgramaOpcion() As String
        Set(ByVal value As String)
            _ProgramaOpcion = value
        End Set
    End Property
    Public WriteOnly Property ObservacionOpcion() As String
        Set(ByVal value As String)
            _ObservacionOpcion = value
        End Set
    End Property
    Public WriteOnly Property FUCOpcion() As String
        Set(ByVal value As String)
            _FUCOpcion = value
        End Set
    End Property
#End Region

#Region "Metodos Publicos"
    Public Sub Buscar()
        _Error = ""

        ' With an empty code nothing is queried, and Existe keeps its previous value.
        If _Codigo = "" Then
            _Error = "Debe ingresar código del Sistema."
        Else
            Try
                Dim objConection As New Conection.Conexion
                objConection.Str_Conexion = _strConexion
                _Conn = objConection.AbrirConexion

                ' Apostrophes are doubled so the value stays inside the quoted literal. For
                ' example, a code of O'K is sent as 'O''K'.
                Dim demiDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("admi_Buscar_Sistema_M  @IdSistema='" & Replace(_Codigo, "'", "''") & "'", _Conn)
                dsDataset = New DataSet
                demiDataAdapter.Fill(dsDataset)

                ' Only the first row is read. dsDataset is renewed just before Fill, so it holds
                ' only the tables of this search.
                If dsDataset.Tables(0).Rows.Count > 0 Then
                    ' Item returns Object, and each assignment relies on implicit conversion. A
                    ' DBNull in any column throws and goes to the Catch, which leaves the fields
                    ' assigned before it already changed.
                    _Codigo = dsDataset.Tables(0).Rows(0).Item("SIST_ID_SISTEMA")
                    _Descripcion = dsDataset.Tables(0).Rows(0).Item("SIST_DESCRIPCION")
                    _FechaCreacion = dsDataset.Tables(0).Rows(0).Item("SIST_FECHA_CREACION")
                    _Version = dsDataset.Tables(0).Rows(0).Item("SIST_VERSION")
                    _FechaUltVersion = dsDataset.Tables(0).Rows(0).Item("SIST_FECHA_ULTIMA_VERSION")
                    _FechaUltActualizacion = dsDataset.Tables(0).Rows(0).Item("SIST_FECHA_ULTIMA_ACTUALIZACION")
                    _ServidorPruebas = dsDataset.Tables(0).Rows(0).Item("SIST_SERVIDOR_DESARROLLO")
                    _ServidorProduccion = dsDataset.Tables(0).Rows(0).Item("SIST_SERVIDOR_PRODUCCION")
                    _Imagen = dsDataset.Tables(0).Rows(0).Item("SIST_URL_IMAGEN")
                    _Existe = True
                Else
                    ' The code is cleared too, so after a miss Codigo no longer holds the value
                    ' that was searched for.
                    _Codigo = ""
                    _Descripcion = ""
                    _FechaCreacion = Now
                    _Version = ""
                    _FechaUltVersion = Now
                    _FechaUltActualizacion = Now
                    _ServidorPruebas = ""
                    _ServidorProduccion = ""
                    _Imagen = ""

                    _Existe = False
                End If
                objConection.CerrarConexion(_Conn)
                demiDataAdapter.Dispose()
                dsDataset.Dispose()
            Catch ex As Exception
                _Error = ex.Message
                ' The Catch closes the connection directly, because it may fail before
                ' CerrarConexion is reached.
                If _Conn IsNot Nothing Then _Conn.Close()
            End Try
        End If
    End Sub
    Public Sub BuscarMasivo()
        _Error = ""
        Try
            Dim objConection As New Conection.Conexion
            objConection.Str_Conexion = _strConexion
            _Conn = objConection.AbrirConexion

            Dim demiDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("admi_Buscar_Sistema_M  @IdSistema='', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)
            dsDataset = New DataSet
            demiDataAdapter.Fill(dsDataset)

            If dsDataset.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            objConection.CerrarConexion(_Conn)
            demiDataAdapter.Dispose()
            dsDataset.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new document with LoadXml, which discards any options appended before, and adds one
    ''' SISTEMA element built from the record fields. Agregar_Opcion_XML appends to DocumentElement,
    ''' so this method must run first. The result has the form ENVIOSQL &gt; SISTEMA, OPCION,
    ''' OPCION. The date fields are passed to a String parameter, so they are written in the current
    ''' culture's date format.
    ''' </summary>
    Public Sub Genera_XML()
        Dim Xml As String = ""

        'Creación del nodo principal del documento
        Xml = "<?xml version='1.0' encoding='iso-8859-1'?>"
        Xml = Xml & "<ENVIOSQL></ENVIOSQL>"
        'Carga el texto del documento xml
        _docxml.LoadXml(Xml)
        'Crea un elemento desde el documento xml
        Dim nodo As XmlElement = _docxml.CreateElement("SISTEMA")
        'Agrega atributos a la etiqueta creada
        nodo.Attributes.Append(Agregar_Atributo("id_sistema", _Codigo))
        nodo.Attributes.Append(Agregar_Atributo("descripcion", _Descripcion))
        nodo.Attributes.Append(Agregar_Atributo("fechacreacion", _FechaCreacion))
        nodo.Attributes.Append(Agregar_Atributo("Version", _Version))
        nodo.Attributes.Append(Agregar_Atributo("fechaultimaversion", _FechaUltVersion))
        nodo.Attributes.Append(Agregar_Atributo("fechaultimaactualizacion", _FechaUltActualizacion))
        nodo.Attributes.Append(Agregar_Atributo("servidorprueba", _ServidorPruebas))
        nodo.Attributes.Append(Agregar_Atributo("servidorproduccion", _ServidorProduccion))
        nodo.Attributes.Append(Agregar_Atributo("Imagen", _Imagen))

        'Agrega el elemento creado al nodo principal
        _docxml.DocumentElement.AppendChild(nodo)

    End Sub
    ''' <summary>
    ''' Appends one OPCION element from the current Opcion values. Before the first Genera_XML, the
    ''' document has no root, so DocumentElement is Nothing and the append throws.
    ''' </summary>
    Public Sub Agregar_Opcion_XML()
        'Crea un elemento desde el documento xml
        Dim nodo As XmlElement = _docxml.CreateElement("OPCION")
        'Agrega atributos a la etiqueta creada
        nodo.Attributes.Append(Agregar_Atributo("id_Opcion", _IDOpcion))
        nodo.Attributes.Append(Agregar_Atributo("descripcion", _DescripcionOpcion))
        nodo.Attributes.Append(Agregar_Atributo("Modulo", _ModuloOpcion))
        nodo.Attributes.Append(Agregar_Atributo("Programa", _ProgramaOpcion))
        nodo.Attributes.Append(Agregar_Atributo("Observacion", _ObservacionOpcion))
        nodo.Attributes.Append(Agregar_Atributo("Fecha_Actualizacion", _FUCOpcion))
        'Agrega el elemento creado al nodo principal
        _docxml.DocumentElement.AppendChild(nodo)

    End Sub
    ''' <summary>
    ''' Sends the record only when Validar_Datos passes. When it fails, msgError holds the list of
    ''' missing fields and nothing reaches the database. Failures reported through getError are
    ''' turned into exceptions, so that both paths produce the same message, which carries a BR tag
    ''' for web display.
    ''' </summary>
    Public Sub Grabar()
        If Validar_Datos() Then
            Try
                Dim objConection As New Conection.Conexion
                ' InnerXml is the whole document text, XML declaration included. Its apostrophes,
                ' such as those around the encoding name, are doubled along with any inside
                ' attribute values.
                objConection.Execute("admi_Actualiza_Sistemas", "@ID_Sistema='" & Replace(_Codigo, "'", "''") & "', @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                If objConection.getError <> "" Then
                    Throw New Exception(objConection.getError)
                End If
            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try

        End If
    End Sub
    ''' <summary>
    ''' The attribute is created by _docxml itself so it can be appended to that document's
    ''' elements. XmlDocument escapes its value when the document text is produced.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        'Crea un atributo desde el documento xml
        Dim atributo As XmlAttribute = _docxml.CreateAttribute(nombre)
        'Agrega el valor al atributo creado
        atributo.Value = valor
        'Retorna el atributo creado
        Return atributo
    End Function

    ''' <summary>
    ''' Deletes the system in Codigo using admi_Elimina_Sistema. An empty code and database errors
    ''' both end up as the prefixed message in msgError.
    ''' </summary>
    Public Sub Eliminar()
        _Error = ""
        Try
            If _Codigo = "" Then
                Throw New Exception("Debe ingresar código del Sistema.")
            End If

            Dim objConection As New Conection.Conexion
            objConection.Execute("admi_Elimina_Sistema", "@id_sistema='" & Replace(_Codigo, "'", "''") & "'", _strConexion)
            If objConection.getError <> "" Then
                Throw New Exception(objConection.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub
    Public Function Buscar_Sistemas_Usuario(ByVal Usuario As String, ByVal Empresa As String, ByVal sucursal As Integer, ByVal Sistema As String, Optional ByVal Plataforma As String = "WIN") As DataSet
        Dim objConection As New Conection.Conexion
        objConection.Str_Conexion = _strConexion
        _Conn = objConection.AbrirConexion
        Dim Comando As String = ""

        If Sistema = "" Then
            Comando = "admi_Buscar_Sistemas @Usuario='" & Replace(Usuario, "'", "''") & "', @PlataForma='" & Replace(Plataforma, "'", "''") & "'"
        Else
            Comando = "admi_Buscar_Sistemas @Usuario='" & Replace(Usuario, "'", "''") & "', @ID_Sistema='" & Replace(Sistema, "'", "''") & "', @PlataForma='" & Replace(Plataforma, "'", "''") & "', @IDEmpresa='" & Replace(Empresa, "'", "''") & "'"
        End If
        Dim demiDataAdapter As OleDbDataAdapter = New OleDbDataAdapter(Comando, _Conn)

        Try
            dsDataset = New DataSet
            demiDataAdapter.Fill(dsDataset)
        Catch ex As Exception
            _Error = ex.Message
        Finally
            ' Set in Finally, so the caller gets a DataSet even when Fill failed. In that case it
            ' may have no tables, and callers should check msgError.
            Buscar_Sistemas_Usuario = dsDataset

            demiDataAdapter.Dispose()
            dsDataset.Dispose()
            objConection.CerrarConexion(_Conn)
        End Try
    End Function
    ''' <summary>
    ''' Same two command forms as Buscar_Sistemas_Usuario, but against admi_Buscar_Sistemas_V2. Here
    ''' sucursal is typed as String.
    ''' </summary>
    Public Function Buscar_Sistemas_Usuario_V2(ByVal Usuario As String, ByVal Empresa As String, ByVal sucursal As String, ByVal Sistema As String, Optional ByVal Plataforma As String = "WIN") As DataSet
        Dim objConection As New Conection.Conexion
        ' A fresh DataSet per call keeps earlier results out of this one.
        dsDataset = New Data.DataSet
        objConection.Str_Conexion = _strConexion
        _Conn = objConection.AbrirConexion
        Dim Comando As String = ""

        If Sistema = "" Then
            Comando = "admi_Buscar_Sistemas_V2 @Usuario='" & Replace(Usuario, "'", "''") & "', @PlataForma='" & Replace(Plataforma, "'", "''") & "'"
        Else
            Comando = "admi_Buscar_Sistemas_V2 @Usuario='" & Replace(Usuario, "'", "''") & "', @ID_Sistema='" & Replace(Sistema, "'", "''") & "', @PlataForma='" & Replace(Plataforma, "'", "''") & "', @IDEmpresa='" & Replace(Empresa, "'", "''") & "'"
        End If
        Dim demiDataAdapter As OleDbDataAdapter = New OleDbDataAdapter(Comando, _Conn)

        Try
            demiDataAdapter.Fill(dsDataset)
        Catch ex As Exception
            _Error = ex.Message
        Finally
            Buscar_Sistemas_Usuario_V2 = dsDataset

            demiDataAdapter.Dispose()
            dsDataset.Dispose()
            objConection.CerrarConexion(_Conn)
        End Try
    End Function
    Public Function Buscar_Sistemas_Usuario_Menu(ByVal Usuario As String, ByVal Empresa As String, ByVal sucursal As Integer, Optional ByVal Ambiente As String = "WEB") As DataSet
        Dim objConection As New Conection.Conexion
        objConection.Str_Conexion = _strConexion
        _Conn = objConection.AbrirConexion
        Dim Comando As String = "admi_Buscar_Sistemas_Menu @Usuario='" & Replace(Usuario, "'", "''") & "', @Plataforma='" & Replace(Ambiente, "'", "''") & "'"
        Dim demiDataAdapter As OleDbDataAdapter = New OleDbDataAdapter(Comando, _Conn)

        Try
            dsDataset = New DataSet
            demiDataAdapter.Fill(dsDataset)
        Catch ex As Exception
            _Error = ex.Message
        Finally
            Buscar_Sistemas_Usuario_Menu = dsDataset

            demiDataAdapter.Dispose()
            dsDataset.Dispose()
            objConection.CerrarConexion(_Conn)
        End Try
    End Function
    ''' <summary>
    ''' Fills the caller's DataSet in place and binds table 0 to a WinForms ComboBox, showing
    ''' SIST_DESCRIPCION and returning SIST_ID_SISTEMA. The query is the same unfiltered list as
    ''' BuscarMasivo, after resetting the search fields. The DataSet is not replaced, so the
    ''' caller's reference stays the one that is bound.
    ''' </summary>
    Public Sub Llenar_cboSistemaWForms(ByRef cbo As ComboBox, ByRef ds As DataSet)
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            ' A ComboBox that has a DataSource does not allow its Items to be cleared, so the
            ' binding is dropped before Items.Clear.
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            ' Clearing removes only rows, and the tables stay. Fill then adds the new rows into
            ' the same table 0.
            ds.Clear()

            Dim objConection As New Conection.Conexion
            Dim demiDataAdapter As OleDbDataAdapter = Nothing
            objConection.Str_Conexion = _strConexion
            _Conn = objConection.AbrirConexion

            demiDataAdapter = New OleDbDataAdapter("admi_Buscar_Sistema_M  @IdSistema='', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)
            demiDataAdapter.Fill(ds)
            objConection.CerrarConexion(_Conn)
            demiDataAdapter.Dispose()

            ' With no rows the combo is left unbound and empty.
            If ds.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = ds.Tables(0)
                cbo.DisplayMember = "SIST_DESCRIPCION"
                cbo.ValueMember = "SIST_ID_SISTEMA"
            End If
        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Like Llenar_cboSistemaWForms, but filters through admi_Buscar_Sistema_M2 by Codigo and
    ''' Descripcion. It leaves the Orden, Forma and BuscarTXT fields untouched.
    ''' </summary>
    Public Sub Llenar_cboSistemaWForms_MasUno(ByRef cbo As ComboBox, ByRef ds As DataSet, ByVal Codigo As String, ByVal Descripcion As String)
        Try
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            ds.Clear()

            Dim objConection As New Conection.Conexion
            Dim demiDataAdapter As OleDbDataAdapter = Nothing
            objConection.Str_Conexion = _strConexion
            _Conn = objConection.AbrirConexion

            demiDataAdapter = New OleDbDataAdapter("admi_Buscar_Sistema_M2  @Codigo='" & Replace(Codigo, "'", "''") & "', @Descripcion='" & Replace(Descripcion, "'", "''") & "'", _Conn)
            demiDataAdapter.Fill(ds)
            objConection.CerrarConexion(_Conn)
            demiDataAdapter.Dispose()

            If ds.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = ds.Tables(0)
                cbo.DisplayMember = "SIST_DESCRIPCION"
                cbo.ValueMember = "SIST_ID_SISTEMA"
            End If
        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Binds the unfiltered list from BuscarMasivo to a web DropDownList. The Finally always
    ''' inserts the "-- vacio --" entry at index 0, so after a failed fill the list still has that
    ''' one item. The error text is then in msgError from BuscarMasivo.
    ''' </summary>
    Public Sub Llenar_cboSistemas(ByVal cbo As DropDownList)
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            BuscarMasivo()
            cbo.DataSource = dsDataset.Tables(0)
            cbo.DataTextField = "SIST_DESCRIPCION"
            cbo.DataValueField = "SIST_ID_SISTEMA"
            cbo.DataBind()
        Catch
        Finally
            cbo.Items.Insert(0, "-- vacio --")
            ' The integer 0 is converted to the string "0", so the placeholder's value is "0".
            cbo.Items(0).Value = 0
        End Try
    End Sub

#End Region

#Region "Metodos Privados"
    ''' <summary>
    ''' Adds one line to msgError for each required field that is empty, and returns True only when
    ''' no line was added. For example, an empty Descripcion and an empty Version give two lines and
    ''' False. The dates and Imagen are not checked.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""
        If _Codigo = "" Then _Error = _Error & "- Debe ingresar el Código del Sistema." & vbNewLine
        If _Descripcion = "" Then _Error = _Error & "- Debe ingresar la Descripción del Sistema." & vbNewLine
        If _Version = "" Then _Error = _Error & "- Debe ingresar la Versión del Sistema." & vbNewLine
        If _ServidorPruebas = "" Then _Error = _Error & "- Debe ingresar el nombre o IP del servidor de pruebas." & vbNewLine
        If _ServidorProduccion = "" Then _Error = _Error & "- Debe ingresar el nombre o IP del servidor de producción." & vbNewLine

        If _Error = "" Then Return True Else Return False
    End Function

#End Region

End Class
