' Builds, lists and deletes a receipt book (LibroBoleta) through stored procedures over an OleDb
' connection, and signs the book's XML before storing it back. GenerarLibroBoleta has the database
' generate the book, then deserializes the returned XML, stamps the signing time, rewrites the
' namespace declarations, signs the result and saves it under the returned correlativo.
' BuscarMasivo fills dsLibroBoleta and sets Existe, and Eliminar_Libro sends an XML deletion
' request built in _docxml. strConexion must be set before any database call, and ClaveCertificado
' and Certificado must be set before generating.
Imports System.Xml
Imports xsdLibroBoleta

Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml

Public Class LibroBoleta

    ''' <summary>
    ''' Replaced by the deserialized book in GenerarLibroBoleta, and its EnvioLibro.ID selects the
    ''' element that gets signed.
    ''' </summary>
    Private _clsLibroBoleta As xsdLibroBoleta.LibroBoleta = New xsdLibroBoleta.LibroBoleta
    Private _Periodo As String = Nothing
    Private _TipoLibro As String

    ''' <summary>
    ''' Sent to the search and deletion procedures, and overwritten by GenerarLibroBoleta with the
    ''' correlativo the database returns. A value of 0 fails Validar_Datos.
    ''' </summary>
    Private _Correlativo As Integer = 0
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    ''' <summary>
    ''' Given to Conection.Criptografia as Dato_Encriptado, and the value read back from
    ''' Dato_DesEncriptado is what the signer receives.
    ''' </summary>
    Private _ClaveCertificado As String = ""
    Private _Certificado As String = ""
    ''' <summary>
    ''' GenerarLibroBoleta takes parameters with these names, and with _TipoLibro, which hide the
    ''' fields inside it, so that call neither reads nor fills them.
    ''' </summary>
    Private _FechaD As String = Nothing
    Private _FechaH As String = Nothing
    Private _RUTEmisor As String
    Private _RUTEnvia As String
    Private _FechaResolucion As String
    Private _NroResolucion As Integer = 0
    Private _TasaIVA As Double = 0

    Private _Existe As Boolean = False
    ''' <summary>
    ''' Reset to an empty string at the start of each public operation. Validar_Datos leaves its
    ''' message here without throwing.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing

    Private _Conn As OleDb.OleDbConnection = Nothing
    Public dsLibroBoleta As New DataSet
    Public dsLibBol As New DataSet

    '*******************************************************
    Private _docxml As XmlDocument = New XmlDocument()
    '*******************************************************

    WriteOnly Property ClaveCertificado() As String
        Set(ByVal Value As String)
            _ClaveCertificado = Value
        End Set
    End Property

    WriteOnly Property Certificado() As String
        Set(ByVal Value As String)
            _Certificado = Value
        End Set
    End Property

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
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

    Public Property Periodo() As String
        Get
            Return _Periodo
        End Get
        Set(ByVal Value As String)
            _Periodo = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed as String but backed by an Integer, so a non-numeric value throws InvalidCastException
    ''' in the setter.
    ''' </summary>
    Public Property Correlativo() As String
        Get
            Return _Correlativo
        End Get
        Set(ByVal Value As String)
            _Correlativo = Value
        End Set
    End Property

    Public Property TipoLibro() As String
        Get
            Return _TipoLibro
        End Get
        Set(ByVal Value As String)
            _TipoLibro = Value
        End Set
    End Property

    Public Sub BuscarMasivo()

        dsLibroBoleta.Clear()
        _Error = ""

        Try

            Dim xdb As New Conection.Conexion
            Dim strPeriodo As String
            If _Periodo <> "" Then
                ' Turns "MM?YYYY" into "YYYY-MM", whatever the third character is. The field
                ' keeps the caller's form, so a repeated search converts the same period.
                strPeriodo = Mid(_Periodo, 4, 4) & "-" & Mid(_Periodo, 1, 2)
            Else
                ' This sentinel text becomes a SQL null through the Replace on the command below.
                strPeriodo = "NULL"
            End If
            xdb.Str_Conexion = _strConexion
            _Conn = xdb.AbrirConexion()

            ' Single quotes are doubled so each text value stays inside its quoted literal. The
            ' final Replace runs on the whole command, so any parameter whose value is exactly
            ' NULL is sent as an unquoted null, not just the period.
            Dim ds As New OleDb.OleDbDataAdapter(("Fact_Buscar_LibroBoleta @Correlativo=" & _Correlativo & ", @Periodo='" & Replace(strPeriodo, "'", "''") & "', @TipoLibro='" & Replace(_TipoLibro, "'", "''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "'").Replace("'NULL'", "null"), _Conn)

            dsLibroBoleta.Clear()
            ds.Fill(dsLibroBoleta)
            ' Only the first result table decides Existe. An empty result gives False without an
            ' error.
            If dsLibroBoleta.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            xdb.CerrarConexion(_Conn)
            ds.Dispose()
            dsLibroBoleta.Dispose()

        Catch ex As Exception
            _Error = ex.Message
            ' Closes the connection opened above, then rethrows with only the message, which
            ' msgError also holds.
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub Eliminar_Libro()

        _Error = ""

        ' When the correlativo is 0, nothing is sent and no exception is raised, so the caller
        ' learns of it only from msgError.
        If Validar_Datos() Then

            Try

                Dim dbConn As New Conection.Conexion
                '******************************************************
                Dim StrXML As String = ""
                StrXML = "<?xml version='1.0'?>"
                StrXML = StrXML & "<ENVIOSQL></ENVIOSQL>"
                ' Reloading discards whatever an earlier call left in _docxml, so each request
                ' carries a single deletion element.
                _docxml.LoadXml(StrXML)

                Armar_XML_EliminacionDoctos()
                '*******************************************************

                dbConn.Execute("Fact_Elimina_LibroBoleta", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                ' Execute reports failure through getError instead of throwing. This turns it into
                ' an exception, which the Catch below wraps with the administrator message.
                If dbConn.getError <> "" Then Throw (New Exception(dbConn.getError))

            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            End Try

        End If

    End Sub

    Private Function Validar_Datos() As Boolean

        _Error = ""
        ' Each failed check appends a line ending in vbCrLf, so further checks would build up into
        ' one message.
        If _Correlativo = 0 Then _Error = _Error & "- Debe ingresar el correlativo del Libro de Boletas" & vbCrLf
        If _Error = "" Then Return True Else Return False

    End Function

    Private Sub Armar_XML_EliminacionDoctos()

        Dim child As XmlElement
        Dim i As Integer = 0

        ' Adds one element carrying the correlativo under the ENVIOSQL root. Eliminar_Libro must
        ' load that root first, because DocumentElement is used here.
        child = _docxml.CreateElement("EliminacionLibroBoleta")
        child.Attributes.Append(Agregar_Atributo("XML_Correlativo", _Correlativo))
        _docxml.DocumentElement.AppendChild(child)

    End Sub

    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute

        Dim Attr As XmlAttribute
        ' Created by _docxml so the attribute belongs to that document and can be appended to its
        ' elements. The Integer correlativo arrives as text through the String parameter.
        Attr = _docxml.CreateAttribute(nombre)
        Attr.Value = valor
        Return Attr

    End Function


    Public Sub GenerarLibroBoleta(ByVal _RUTEmisor As String, ByVal _RUTEnvia As String, ByVal _FechaResolucion As String, ByVal _NroResolucion As Integer, ByVal _FechaD As String, ByVal _FechaH As String, _
                                 ByVal _TipoLibro As String, ByVal _FolNotificacion As Long, ByVal _TasaIVA As Double)

        dsLibBol.Clear()
        _Error = ""

        Try
            Dim xdb As New Conection.Conexion
            xdb.Str_Conexion = _strConexion
            _Conn = xdb.AbrirConexion()

            Dim Query As String = ""

            ' An empty TipoLibro and a FolNotificacion of 0 become SQL null. The tax rate uses the
            ' invariant culture, so 19.5 is written 19.5, never 19,5, whose comma would split the
            ' parameter list.
            Query = "Fact_Libro_Boletas @RutEmisor='" & Replace(_RUTEmisor, "'", "''") & "', @RutEnvia='" & Replace(_RUTEnvia, "'", "''") & "', @FchResol='" & Replace(_FechaResolucion, "'", "''") & "', @NroResol=" & _NroResolucion & ", @FchInicio='" & Replace(_FechaD, "'", "''") & "', @FchFinal='" & Replace(_FechaH, "'", "''") & "', @TipoLibro=" & IIf(_TipoLibro = "", "null", "'" & Replace(_TipoLibro, "'", "''") & "'") & ", @FolioNotificacion=" & IIf(_FolNotificacion = 0, "null", _FolNotificacion) & ", @TasaIVA=" & _TasaIVA.ToString(System.Globalization.CultureInfo.InvariantCulture)

            Dim ds As New OleDb.OleDbDataAdapter(Query, _Conn)
            dsLibBol.Clear()
            ds.Fill(dsLibBol)
            If dsLibBol.Tables(0).Rows.Count > 0 Then

                ' The first row supplies both the correlativo and the unsigned book in LBOL_XML.
                ' Storing it in _Correlativo makes a later search or deletion target this book.
                Dim Correlativo As Integer = dsLibBol.Tables(0).Rows(0).Item("Correlativo")
                _Correlativo = Correlativo

                Dim oCriptografia As New Conection.Criptografia
                oCriptografia.Dato_Encriptado = _ClaveCertificado
                Dim xd As New XmlDocument
                ' Set before loading so the document keeps its whitespace as loaded, since the
                ' signature covers the text exactly as it is stored.
                xd.PreserveWhitespace = True
                _clsLibroBoleta = Conection.Serializar.DesSerializeObjeto(Of xsdLibroBoleta.LibroBoleta)(dsLibBol.Tables(0).Rows(0).Item("LBOL_XML"))
                ' Local signing time, set before serialization so it lies inside the signed
                ' content.
                _clsLibroBoleta.EnvioLibro.TmstFirma = Format(Now, "yyyy-MM-ddTHH:mm:ss")
                Dim xmlbol As String = Conection.Serializar.SerializeObjeto(Of xsdLibroBoleta.LibroBoleta)(_clsLibroBoleta)

                ' Namespace declarations are stripped wherever the serializer put them, then
                ' written once onto the root start tag with a schemaLocation. This needs the root
                ' to begin exactly with LibroBoleta version="1.0"; otherwise the declarations are
                ' lost.
                xmlbol = xmlbol.Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" ", "")
                xmlbol = xmlbol.Replace("xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" ", "")
                xmlbol = xmlbol.Replace(" xmlns=""http://www.sii.cl/SiiDte""", "")
                xmlbol = xmlbol.Replace("LibroBoleta version=""1.0""", "LibroBoleta version=""1.0"" xmlns=""http://www.sii.cl/SiiDte"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.sii.cl/SiiDte LibroBOLETA_v10.xsd""")

                '*******************************************************
                xd.LoadXml(xmlbol)
                xd.PreserveWhitespace = True
                '*******************************************************

                clsSII.FirmaElectronica.SignXml(xd, oCriptografia.Dato_DesEncriptado, "#" & _clsLibroBoleta.EnvioLibro.ID, _Certificado)
                '-------------------------------------------------------------------------------------------
                'GUARDAR LIBRO XLM FIRMADO 
                Query = "Fact_Actualiza_Libro_Boletas @Corr=" & Correlativo & ", @XML='" & Replace(xd.InnerXml, "'", "''") & "'"
                ' The signed markup goes back over the same connection under the correlativo read
                ' above.
                ds = New OleDb.OleDbDataAdapter(Query, _Conn)
                dsLibBol.Clear()
                ds.Fill(dsLibBol)

                ds.Dispose()
                dsLibBol.Dispose()
            End If
            '-------------------------------------------------------------------------------------------

        Catch ex As Exception
            ' Only the message is kept, and unlike in BuscarMasivo, msgError is not set. The
            ' connection is closed in Finally.
            Throw New Exception(ex.Message)
        Finally
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub

End Class
