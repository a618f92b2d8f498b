' Reads, saves and deletes document type records that are identified by an integer Codigo and
' carry a description, an abbreviation and an Electronico flag. Buscar and BuscarMasivo run
' Fact_Buscar_TiposDTE through a Conexion-opened OleDb connection into the public
' dsDatasetTiposDTE, and Buscar also copies the first row into the properties. Grabar and Eliminar
' build an XML document from the fields and send it as one @xml argument to the save or delete
' procedure. Failures from the database methods end up as text in msgError, and Existe reports
' whether the last search returned rows.
Option Compare Text
Imports System.Data.OleDb
Imports Conection
Public Class TiposDTE

    ''' <summary>
    ''' Zero counts as no code: Eliminar and Validar_Datos reject it, and BuscarMasivo always sends
    ''' 0.
    ''' </summary>
    Private _Codigo As Integer = 0
    Private _Descripcion As String = ""
    Private _Abrevia As String = ""
    Private _Electronico As String = ""

    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

    Private _Existe As Boolean = False
    Private _Error As String = Nothing

    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Clear keeps this dataset's tables and only empties their rows, so each Fill reuses Tables(0)
    ''' under its default name.
    ''' </summary>
    Public dsDatasetTiposDTE As New DataSet

    Private _docxml As New Xml.XmlDocument
    ''' <summary>
    ''' Class fields reused by every Genera_XML call, which overwrites both before using them.
    ''' </summary>
    Private StrXML As String
    Private docElemento As Xml.XmlElement

    Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal strConexion As String)
            _strConexion = strConexion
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

    Property Codigo() As Integer
        Get
            Return _Codigo
        End Get
        Set(ByVal Codigo As Integer)
            _Codigo = Codigo
        End Set
    End Property

    Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal Descripcion As String)
            _Descripcion = Descripcion
        End Set
    End Property
    Property Abrevia() As String
        Get
            Return _Abrevia
        End Get
        Set(ByVal Abrevia As String)
            _Abrevia = Abrevia
        End Set
    End Property
    Property Electronico() As String
        Get
            Return _Electronico
        End Get
        Set(ByVal Electronico As String)
            _Electronico = Electronico
        End Set
    End Property

    Sub Buscar()
        Dim oconn As New Conexion

        dsDatasetTiposDTE.Clear()
        _Error = ""
        Try
            oconn.Str_Conexion = _strConexion
            _Conn = oconn.AbrirConexion()
            ' Codigo is an Integer, so it is written into the call unquoted and needs no quote
            ' doubling.
            Dim odapPersona As New OleDb.OleDbDataAdapter("Fact_Buscar_TiposDTE @Codigo=" & _Codigo, _Conn)
            odapPersona.Fill(dsDatasetTiposDTE)

            If dsDatasetTiposDTE.Tables(0).Rows.Count > 0 Then

                _Codigo = IIf(IsDBNull(dsDatasetTiposDTE.Tables(0).Rows(0).Item("DTET_Tipo_Documento")), "", dsDatasetTiposDTE.Tables(0).Rows(0).Item("DTET_Tipo_Documento"))
                ' IIf turns a DBNull column into "", so a record with missing text fields loads as
                ' empty strings rather than failing the assignment.
                _Descripcion = IIf(IsDBNull(dsDatasetTiposDTE.Tables(0).Rows(0).Item("DTET_Descripcion")), "", dsDatasetTiposDTE.Tables(0).Rows(0).Item("DTET_Descripcion"))
                _Abrevia = IIf(IsDBNull(dsDatasetTiposDTE.Tables(0).Rows(0).Item("DTET_Abreviacion")), "", dsDatasetTiposDTE.Tables(0).Rows(0).Item("DTET_Abreviacion"))
                _Electronico = IIf(IsDBNull(dsDatasetTiposDTE.Tables(0).Rows(0).Item("Electronico")), "", dsDatasetTiposDTE.Tables(0).Rows(0).Item("Electronico"))

                _Existe = True
            Else
                _Existe = False
            End If
            oconn.CerrarConexion(_Conn)
            odapPersona.Dispose()
            dsDatasetTiposDTE.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            ' Close is skipped when the connection was never opened or is already closed.
            If _Conn IsNot Nothing AndAlso _Conn.State <> ConnectionState.Closed Then _Conn.Close()
        End Try
    End Sub

    Sub BuscarMasivo()
        Dim oconn As New Conexion
        dsDatasetTiposDTE.Clear()
        _Error = ""
        Try
            oconn.Str_Conexion = _strConexion
            _Conn = oconn.AbrirConexion()
            ' Codigo is fixed at 0 here, so the list depends only on the order, form and search
            ' text, never on the Codigo property.
            Dim odapPersona As New OleDb.OleDbDataAdapter("Fact_Buscar_TiposDTE  @Codigo=0, @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)
            odapPersona.Fill(dsDatasetTiposDTE)

            If dsDatasetTiposDTE.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            oconn.CerrarConexion(_Conn)
            odapPersona.Dispose()
            dsDatasetTiposDTE.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing AndAlso _Conn.State <> ConnectionState.Closed Then _Conn.Close()
        End Try
    End Sub

    'FUNCIONES ADICIONALES... (AGREGARLE atributo)
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim atrib As Xml.XmlAttribute

        atrib = _docxml.CreateAttribute(nombre)
        atrib.Value = valor
        Agregar_Atributo = atrib
    End Function

    Sub Grabar()
        ' When validation fails, msgError lists every missing field and nothing reaches the
        ' database.
        If validar_Datos() Then
            Try
                Dim oConn As New Conexion
                Genera_XML()

                ' Execute's error text is turned into an exception so that it gets the same
                ' prefixed message as other failures.
                oConn.Execute("Fact_Actualiza_TiposDTE", "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                If oConn.getError <> "" Then
                    Throw New System.Exception(oConn.getError)
                End If
            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub

    Private Sub Genera_XML()
        StrXML = ""
        StrXML = "<?xml version='1.0' encoding='iso-8859-1'?>"
        StrXML = StrXML & "<ENVIOSQL></ENVIOSQL>"

        _docxml.LoadXml(StrXML)
        docElemento = _docxml.CreateElement("TiposDTE")
        ' The Integer code becomes its decimal text as an attribute value, so a Codigo of 33 is
        ' sent as Codigo="33".
        docElemento.Attributes.Append(Agregar_Atributo("Codigo", _Codigo))
        docElemento.Attributes.Append(Agregar_Atributo("Descripcion", _Descripcion))
        docElemento.Attributes.Append(Agregar_Atributo("Abrevia", _Abrevia))
        docElemento.Attributes.Append(Agregar_Atributo("Electronico", _Electronico))
        _docxml.DocumentElement.AppendChild(docElemento)
    End Sub

    Sub Eliminar()
        ' A zero code is rejected before any XML is built; every other value, negative ones
        ' included, is sent to the procedure.
        If _Codigo = 0 Then
            _Error = "Debe ingresar código de Tipo DTE(campo numerico de digitos enteros)."
        Else
            _Error = ""
            Try
                Dim oConn As New Conexion
                Dim StrXMLE As String = ""

                StrXMLE = "<?xml version='1.0' encoding='iso-8859-1'?>"
                StrXMLE = StrXMLE & "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(StrXMLE)
                ' The delete uses the same TiposDTE element name as saving but carries only the
                ' Codigo attribute.
                Dim docElementoE As Xml.XmlElement = _docxml.CreateElement("TiposDTE")
                docElementoE.Attributes.Append(Agregar_Atributo("Codigo", _Codigo))
                _docxml.DocumentElement.AppendChild(docElementoE)

                oConn.Execute("fact_Elimina_TiposDTE", " @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                If oConn.getError <> "" Then
                    Throw New System.Exception(oConn.getError)
                End If
            Catch ex As Exception
                _Error = "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub

    Private Function Validar_Datos() As Boolean
        _Error = "" 'Inicializa Variable Error
        '//////////////////Valida Ingreso de Codigo/////////////////////
        If _Codigo = 0 Then
            ' The checks run independently, so a Codigo of 0 with an empty abbreviation produces
            ' two lines; Electronico is not checked.
            _Error &= "- Debe ingresar un codigo numerico." & vbCrLf
        End If
        If _Descripcion = "" Then
            _Error &= "- Debe ingresar la Descripción del Tipo de Documento" & vbCrLf
        End If
        If _Abrevia = "" Then
            _Error &= "- Debe ingresar la Abreviación del Tipo de Documento" & vbCrLf
        End If
        If _Error = "" Then
            Validar_Datos = True
        Else
            Validar_Datos = False
        End If
    End Function

End Class
