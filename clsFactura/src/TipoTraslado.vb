' Moves one TipoTraslado record (ID, description, Vigencia and user) between the database and this
' object's properties, and fills drop-down lists with all records. Buscar and BuscarMasivo run
' Fact_Buscar_TipoTraslado over a connection opened through Conexion and load the public
' dsTipoTraslado; Buscar also copies the first row into the properties. Grabar and Eliminar
' instead pack the fields into the shared XML document and send it as one @xml argument to the
' update or delete procedure. The database methods report failures as text in msgError rather than
' throwing, so set strConexion first and check msgError after each call.
Option Compare Text
Imports System.Data.OleDb
Imports Conection
''' <summary>
''' Clase de TipoTraslado, Permite Consultas a la BD.
''' </summary>
''' <remarks></remarks>
Public Class TipoTraslado

    Private _IDTipoTraslado As String = Nothing
    Private _DescTipoTraslado As String = Nothing
    Private _Vigencia As String = Nothing
    Private _Usuario As String = Nothing

    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

    ''' <summary>
    ''' Only Buscar and BuscarMasivo assign this, and only after the query succeeds, so a failed
    ''' call leaves the previous value in place.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _Error As String = Nothing

    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Holds the last opened connection so that the Catch blocks can close it after a failure
    ''' partway through a search.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Each search replaces this dataset's tables, and callers and the Llenar methods read the
    ''' result from Tables(0).
    ''' </summary>
    Public dsTipoTraslado As New DataSet

    ''' <summary>
    ''' Reused by Genera_XML and Eliminar, which reload it on every call; Agregar_Atributo creates
    ''' its attributes from this same document so they can be appended to its elements.
    ''' </summary>
    Private _docxml As New Xml.XmlDocument
    ''' <summary>
    ''' No database method here reads or fills this table; only TablaDetalle and
    ''' Inicializar_Tabla_Items use it.
    ''' </summary>
    Dim _dtDatos As New System.Data.DataTable

    Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal strConexion As String)
            _strConexion = strConexion
        End Set
    End Property

    Property Usuario() As String
        Get
            Return _Usuario
        End Get
        Set(ByVal IDusuario As String)
            _Usuario = IDusuario
        End Set
    End Property
    ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    Property IDTipoTraslado() As String
        Get
            Return _IDTipoTraslado
        End Get
        Set(ByVal IDTipoTraslado As String)
            _IDTipoTraslado = IDTipoTraslado
        End Set
    End Property
    Property DescTipoTraslado() As String
        Get
            Return _DescTipoTraslado
        End Get
        Set(ByVal DescTipoTraslado As String)
            _DescTipoTraslado = DescTipoTraslado
        End Set
    End Property

    Property Vigencia() As String
        Get
            Return _Vigencia
        End Get
        Set(ByVal Vigencia As String)
            _Vigencia = Vigencia
        End Set
    End Property

    Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Orden As String)
            _BOrden = Orden
        End Set
    End Property

    Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Forma As String)
            _BForma = Forma
        End Set
    End Property

    Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal BuscarTXT As String)
            _BBuscarTXT = BuscarTXT
        End Set
    End Property

    Property TablaDetalle() As Data.DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal dtDatos As Data.DataTable)
            _dtDatos = dtDatos
        End Set
    End Property

    Sub Inicializar_Tabla_Items()
        ' Removes the rows but keeps the columns, so a caller can refill the table with the same
        ' layout.
        _dtDatos.Rows.Clear()
    End Sub

    Sub Buscar()
        Dim oconTipoTraslado As New Conexion

        _Error = ""
        ' Under VB string comparison an ID left as Nothing also equals "", so an unset ID is
        ' rejected here before any connection is opened.
        If _IDTipoTraslado = "" Then
            _Error = "Debe ingresar El Código del TipoTraslado."
        Else
            Try
                oconTipoTraslado.Str_Conexion = _strConexion
                _Conn = oconTipoTraslado.AbrirConexion()
                ' Doubling single quotes keeps the value inside the quoted literal; for example an
                ' ID of a'b is sent as 'a''b'.
                Dim odapTipoTraslado As New OleDb.OleDbDataAdapter("Fact_Buscar_TipoTraslado @IDTipoTraslado='" & Replace(_IDTipoTraslado, "'", "''") & "'", _Conn)
                ' Dropping the old tables makes Tables(0) the result of this query rather than a
                ' table kept from an earlier call.
                dsTipoTraslado.Tables.Clear()
                odapTipoTraslado.Fill(dsTipoTraslado)

                If dsTipoTraslado.Tables(0).Rows.Count > 0 Then
                    ' Only the first returned row is copied, read from the DESCTipoTraslado and
                    ' ESTADO columns.
                    _DescTipoTraslado = dsTipoTraslado.Tables(0).Rows(0).Item("DESCTipoTraslado")
                    _Vigencia = dsTipoTraslado.Tables(0).Rows(0).Item("ESTADO")
                    _Existe = True
                Else
                    _DescTipoTraslado = ""
                    ' A code that is not found clears the description and sets Vigencia to "SI",
                    ' so a following Grabar sends that value unless the caller changes it.
                    _Vigencia = "SI"
                    _Existe = False
                End If
                oconTipoTraslado.CerrarConexion(_Conn)
                odapTipoTraslado.Dispose()
                ' The tables stay readable after this call, and the Llenar methods read Tables(0)
                ' afterwards.
                dsTipoTraslado.Dispose()
            Catch ex As Exception
                _Error = ex.Message
                If _Conn IsNot Nothing Then _Conn.Close()
            End Try
        End If
    End Sub

    Sub BuscarMasivo()
        Dim oconTipoTraslado As New Conexion
        _Error = ""
        Try
            oconTipoTraslado.Str_Conexion = _strConexion
            _Conn = oconTipoTraslado.AbrirConexion()
            ' The current IDTipoTraslado is sent as well, so any ID left over from Buscar or set
            ' by the caller also goes to the procedure along with the order, form and search text.
            Dim odapTipoTraslado As New OleDb.OleDbDataAdapter("Fact_Buscar_TipoTraslado @IDTipoTraslado='" & Replace(_IDTipoTraslado, "'", "''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)
            dsTipoTraslado.Tables.Clear()
            odapTipoTraslado.Fill(dsTipoTraslado)

            ' Only the row count is recorded here; the rows themselves are read from
            ' dsTipoTraslado.Tables(0).
            If dsTipoTraslado.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            oconTipoTraslado.CerrarConexion(_Conn)
            odapTipoTraslado.Dispose()
            dsTipoTraslado.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

    Private Function Validar_Datos() As Boolean
        ' Messages build up one per line, so a record missing both ID and description gets two
        ' lines in msgError.
        _Error = "" 'Inicializa Variable Error
        '//////////////////Valida Ingreso de Codigo/////////////////////
        If _IDTipoTraslado = "" Then
            _Error &= "- Debe ingresar el Código del TipoTraslado." & vbCrLf
        End If
        If _DescTipoTraslado = "" Then
            _Error &= "- Debe ingresar la Descripción del TipoTraslado" & vbCrLf
        End If
        If _Error = "" Then
            Validar_Datos = True
        Else
            Validar_Datos = False
        End If
    End Function
    'FUNCIONES ADICIONALES...
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim atrib As Xml.XmlAttribute

        ' The attribute's value is escaped when the document is written out, so characters such as
        ' & or quotes in a field do not break the XML.
        atrib = _docxml.CreateAttribute(nombre)
        atrib.Value = valor
        Agregar_Atributo = atrib
    End Function

    Sub Grabar()
        ' When validation fails nothing is sent and msgError holds the list of missing fields;
        ' because validation clears msgError first, it is empty after a successful save.
        If validar_Datos() Then
            Try
                Dim oConn As New Conexion
                Genera_XML()

                ' The XML text is quoted as a single string argument, with its single quotes
                ' doubled in the same way as the search parameters.
                oConn.Execute("Fact_Actualiza_TipoTraslado", "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                ' Execute reports its failure through getError; turning that into an exception
                ' sends it through the same Catch and prefixed message as other failures.
                If oConn.getError <> "" Then
                    Throw New System.Exception(oConn.getError)
                End If
            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub

    Private Sub Genera_XML()
        Dim StrXML As String = ""
        ' The result is an ENVIOSQL root holding one TipoTraslado element whose XML_ attributes
        ' carry the ID, description, Vigencia and user.
        StrXML = "<?xml version='1.0' encoding='iso-8859-1'?>"
        StrXML = StrXML & "<ENVIOSQL></ENVIOSQL>"

        _docxml.LoadXml(StrXML)
        Dim docElemento As Xml.XmlElement = _docxml.CreateElement("TipoTraslado")
        docElemento.Attributes.Append(Agregar_Atributo("XML_IDTipoTraslado", _IDTipoTraslado))
        docElemento.Attributes.Append(Agregar_Atributo("XML_DescTipoTraslado", _DescTipoTraslado))
        docElemento.Attributes.Append(Agregar_Atributo("XML_Vigencia", _Vigencia))
        docElemento.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))
        _docxml.DocumentElement.AppendChild(docElemento)
    End Sub

    Sub Eliminar()
        _Error = ""
        ' Only the ID is checked here; the description is not needed to delete a record.
        If _IDTipoTraslado = "" Then
            _Error = "Debe ingresar el Código del TipoTraslado."
        Else
            Try
                Dim oConn As New Conexion
                Dim StrXMLE As String = ""

                StrXMLE = "<?xml version='1.0' encoding='iso-8859-1'?>"
                StrXMLE = StrXMLE & "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(StrXMLE)
                ' The delete element carries only the ID and the user, unlike the TipoTraslado
                ' element built for saving.
                Dim docElementoE As Xml.XmlElement = _docxml.CreateElement("EliminaTipoTraslado")
                docElementoE.Attributes.Append(Agregar_Atributo("XML_IDTipoTraslado", _IDTipoTraslado))
                docElementoE.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))
                _docxml.DocumentElement.AppendChild(docElementoE)

                oConn.Execute("Fact_Elimina_TipoTraslado", "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                If oConn.getError <> "" Then
                    Throw New System.Exception(oConn.getError)
                End If
            Catch ex As Exception
                _Error = "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub

    Sub Llenar_cboTipoTraslado(ByRef cbo As System.Web.UI.WebControls.DropDownList)
        Try
            ' The search settings are reset so that the list always comes out in default order
            ' with no filter; they stay reset for later BuscarMasivo calls.
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            BuscarMasivo()
            ' The list shows the TITR_DESCRIPCION column and posts back TITR_ID_TIPO_TRASLADO.
            cbo.DataSource = dsTipoTraslado.Tables(0)
            cbo.DataTextField = "TITR_DESCRIPCION"
            cbo.DataValueField = "TITR_ID_TIPO_TRASLADO"
            cbo.DataBind()
        Catch ex As Exception
        Finally
            ' This runs in Finally, so the "-- vacio --" entry with value 0 is added at the top
            ' even when the search or binding fails; any such failure is swallowed here and only
            ' BuscarMasivo's own error stays in msgError.
            cbo.Items.Insert(0, "-- vacio --")
            cbo.Items(0).Value = 0
        End Try
    End Sub

    ''' <summary>
    ''' Does exactly the same as Llenar_cboTipoTraslado, binding the same columns and adding the
    ''' same first entry.
    ''' </summary>
    Sub Llenar_cboTipoTrasladoNom(ByRef cbo As System.Web.UI.WebControls.DropDownList)
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            BuscarMasivo()
            cbo.DataSource = dsTipoTraslado.Tables(0)
            cbo.DataTextField = "TITR_DESCRIPCION"
            cbo.DataValueField = "TITR_ID_TIPO_TRASLADO"
            cbo.DataBind()
        Catch ex As Exception
        Finally
            cbo.Items.Insert(0, "-- vacio --")
            cbo.Items(0).Value = 0
        End Try
    End Sub

End Class
