' Loads one delivery run and renders it as an HTML sheet, and adds documents to a run.
' BuscarReparto reads three result sets from Fact_Buscar_Reparto, copies the header into the
' fields and builds ImpresionReparto from the document and product lists. AgragarDocto checks the
' repartidor, document type and number, sends them with NroReparto as XML to
' Fact_Actualizar_Reparto, and stores the run number the procedure returns. strConexion must be
' set first, and errors go to msgError instead of being thrown.
Option Compare Text

Imports System.Xml
Imports System.Data.OleDb
Imports clsValviria

Public Class Reparto
    Dim _NroReparto As Long
    Public Property NroReparto() As Long
        Get
            Return _NroReparto
        End Get
        Set(ByVal value As Long)
            _NroReparto = value
        End Set
    End Property

    Dim _IDRepartidor As Integer
    Public Property IDRepartidor As Integer
        Get
            Return _IDRepartidor
        End Get
        Set(ByVal value As Integer)
            _IDRepartidor = value
        End Set
    End Property

    Dim _TipoDocumento As Integer
    Public Property TipoDocumento As Integer
        Get
            Return _TipoDocumento
        End Get
        Set(ByVal value As Integer)
            _TipoDocumento = value
        End Set
    End Property

    Dim _FechaReparto As String
    Public Property FechaReparto() As String
        Get
            Return _FechaReparto
        End Get
        Set(ByVal value As String)
            _FechaReparto = value
        End Set
    End Property

    Dim _NroDocto As Long
    Public Property NroDocto() As Long
        Get
            Return _NroDocto
        End Get
        Set(ByVal value As Long)
            _NroDocto = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the HTML built by BuscarReparto; apart from the public setter, nothing else in this
    ''' class writes it.
    ''' </summary>
    Dim _Print As String
    Public Property ImpresionReparto() As String
        Get
            Return _Print
        End Get
        Set(ByVal value As String)
            _Print = value
        End Set
    End Property

    ''' <summary>
    ''' BuscarReparto and AgragarDocto both open their connection through Conection.Conexion with
    ''' this value.
    ''' </summary>
    Dim _strConexion As String = Nothing
    Public Property strConexion As String
        Get
            Return _strConexion
        End Get
        Set(value As String)
            _strConexion = value
        End Set
    End Property

    Dim _Conn As OleDb.OleDbConnection = Nothing
    Public dsReparto As DataSet = New DataSet
    Dim _Existe As Boolean = False
    Dim _Error As String = Nothing

    Dim _docxml As XmlDocument = New XmlDocument

    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property


    ''' <summary>
    ''' Expects three tables from the procedure: the run header (0), its documents (1) and its
    ''' products with quantities (2). Existe reports whether the header had a row.
    ''' </summary>
    Sub BuscarReparto()
        dsReparto.Clear()
        _Error = ""

        Try
            Dim conx As New Conection.Conexion
            conx.Str_Conexion = _strConexion
            _Conn = conx.AbrirConexion
            ' The number is concatenated without quotes, so the procedure receives it as a numeric
            ' argument.
            Dim da As New OleDbDataAdapter("Fact_Buscar_Reparto @NroReparto=" & _NroReparto, _Conn)
            dsReparto.Clear()
            da.Fill(dsReparto)

            If dsReparto.Tables(0).Rows.Count > 0 Then
                _Existe = True
                ' The fields are overwritten with the stored values, and FechaReparto keeps the
                ' date column as VB converts it to text.
                _NroReparto = dsReparto.Tables(0).Rows(0).Item("RPTO_ID")
                _IDRepartidor = dsReparto.Tables(0).Rows(0).Item("REPA_ID")
                _FechaReparto = dsReparto.Tables(0).Rows(0).Item("RPTO_FECHA")

                ' _Print starts over here. If a later step throws, the part built so far stays in
                ' ImpresionReparto and msgError holds the reason.
                _Print = "<html><head></head><body style=""font-size:10px; font-family: Verdana, Arial;"">"
                _Print &= "Nº Reparto: " & _NroReparto & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Fecha :" & CodificarHtml(_FechaReparto) & "<br>"
                _Print &= "Repartidor: " & CodificarHtml(dsReparto.Tables(0).Rows(0).Item("REPA_NOMBRE"))
                _Print &= "<br><br>"

                _Print &= "<table border=1 style=""font-size:10px; font-family: Verdana, Arial;"">"

                _Print &= "<tr>"
                _Print &= "<td width=100px>Tipo Docto.</td>"
                _Print &= "<td width=150px>Folio</td>"
                _Print &= "<td width=120px>Fecha</td>"
                _Print &= "<td width=150px>Monto Docto</td>"
                _Print &= "</tr>"

                ' Format "#,##0" shows whole numbers with the current culture's group separators,
                ' for example 1234.6 as 1,235 under en-US.
                Dim MontoTotal As Decimal = 0
                For Each dr As DataRow In dsReparto.Tables(1).Rows
                    _Print &= "<tr>"
                    _Print &= "<td aling=left>" & CodificarHtml(dr.Item("DTET_Descripcion")) & "</td>"
                    _Print &= "<td align=center>" & CodificarHtml(dr.Item("DTEE_Folio")) & "</td>"
                    _Print &= "<td aling=left>" & CodificarHtml(dr.Item("FACT_FECHA_EMISION")) & "</td>"
                    _Print &= "<td align=right>" & Format(dr.Item("DEFA_TOTAL_DOCTO"), "#,##0") & "</td>"
                    _Print &= "</tr>"

                    ' The total adds the raw amounts, not the rounded ones shown. Two rows of 10.4
                    ' each display as 10 and 10, but the total shows 21.
                    MontoTotal += dr.Item("DEFA_TOTAL_DOCTO")
                Next

                _Print &= "<tr>"
                _Print &= "<td aling=right colspan=2> TOTAL --> </td>"
                _Print &= "<td align=right colspan=2>" & Format(MontoTotal, "#,##0") & "</td>"
                _Print &= "</tr>"

                _Print &= "</table>"
                _Print &= "<br><br>"

                _Print &= "<table border=1 style=""font-size:10px; font-family: Verdana, Arial;"">"

                _Print &= "<tr>"
                _Print &= "<td width=50px>Cod.</td>"
                _Print &= "<td width=370px>Descripcion</td>"
                _Print &= "<td width=100px align=right>Cantidad</td>"
                _Print &= "</tr>"

                ' The same accumulator is reset and reused to sum Cantidad for the TOTAL BULTOS
                ' row.
                MontoTotal = 0
                For Each dr As DataRow In dsReparto.Tables(2).Rows
                    _Print &= "<tr>"
                    _Print &= "<td aling=left>" & CodificarHtml(dr.Item("Codigo")) & "</td>"
                    _Print &= "<td align=left>" & CodificarHtml(dr.Item("Descripcion")) & "</td>"
                    _Print &= "<td align=right>" & Format(dr.Item("Cantidad"), "#,##0") & "</td>"
                    _Print &= "</tr>"

                    MontoTotal += dr.Item("Cantidad")
                Next

                _Print &= "<tr>"
                _Print &= "<td aling=right colspan=2> TOTAL BULTOS --> </td>"
                _Print &= "<td align=right>" & Format(MontoTotal, "#,##0") & "</td>"
                _Print &= "</tr>"

                _Print &= "</table>"
                _Print &= "<br><br><br><br>"
                _Print &= "</body></html>"


            Else
                _Existe = False
            End If
            conx.CerrarConexion(_Conn)
            da.Dispose()
            dsReparto.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Concatenating with "" turns Nothing or a database null into an empty string before encoding.
    ''' HtmlEncode then escapes markup characters, so a value A&amp;B prints as A&amp;amp;B.
    ''' </summary>
    Private Function CodificarHtml(ByVal valor As Object) As String
        Dim texto As String = "" & valor
        Return System.Net.WebUtility.HtmlEncode(texto)
    End Function

#Region " XML "
    ''' <summary>
    ''' Builds &lt;ENVIOSQL&gt;&lt;Reparto .../&gt;&lt;/ENVIOSQL&gt; with the run number, repartidor
    ''' ID, document type and document number as text attributes. LoadXml first drops the previous
    ''' document.
    ''' </summary>
    Private Sub Armar_XML_GrabacionListaPrecio()
        Dim Cadena As String = ""
        Cadena = "<?xml version='1.0' encoding='iso-8859-1'?>"
        Cadena &= "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(Cadena)

        Dim Body As XmlElement
        Body = _docxml.CreateElement("Reparto")

        Body.Attributes.Append(Agregar_Atributo("XML_NROREPARTO", _NroReparto))
        Body.Attributes.Append(Agregar_Atributo("XML_IDREPARTIDOR", _IDRepartidor))
        Body.Attributes.Append(Agregar_Atributo("XML_TIPODOCTO", _TipoDocumento))
        Body.Attributes.Append(Agregar_Atributo("XML_NRODOCTO", _NroDocto))
        _docxml.DocumentElement.AppendChild(Body)
    End Sub

    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim Atributo As XmlAttribute
        Atributo = _docxml.CreateAttribute(nombre)
        Atributo.Value = valor
        Agregar_Atributo = Atributo
    End Function
#End Region

#Region "MANTENCION"
    ''' <summary>
    ''' Unlike Repartidor.Grabar, this runs the procedure through a data adapter so the row it
    ''' returns can be read: its NroReparto column replaces _NroReparto, and Existe is set. If
    ''' validation fails nothing is sent and msgError holds the messages.
    ''' </summary>
    Sub AgragarDocto()
        If Validar_Datos() = True Then
            Try
                Dim conx As New Conection.Conexion
                Armar_XML_GrabacionListaPrecio()

                conx.Str_Conexion = _strConexion
                _Conn = conx.AbrirConexion
                ' Any single quote in the XML text is doubled so the quoted @xml literal is not
                ' cut short.
                Dim da As New OleDb.OleDbDataAdapter("Fact_Actualizar_Reparto @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _Conn)
                dsReparto.Clear()
                da.Fill(dsReparto)

                If dsReparto.Tables(0).Rows.Count > 0 Then
                    _NroReparto = dsReparto.Tables(0).Rows(0).Item("NroReparto")
                    _Existe = True
                Else
                    _Existe = False
                End If

                conx.CerrarConexion(_Conn)
                da.Dispose()
                dsReparto.Dispose()

            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
                If _Conn IsNot Nothing Then _Conn.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each zero check adds one HTML line ending in &lt;br&gt;. NroReparto is not checked, so 0 can
    ''' be sent. Returns true only if no message was added.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""
        Dim _msgerror As String = ""

        If _IDRepartidor = 0 Then _Error &= "Debe seleccionar un repartidor. <br>"
        If _TipoDocumento = 0 Then _Error &= "Debe seleccionar un tipo de documento.<br>" & vbCrLf
        If _NroDocto = 0 Then _Error &= "Debe ingresar un numero de documento numerico.<br>" & vbCrLf

        If _Error = "" Then
            Return True

        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Resets only the four values that go into the XML. FechaReparto, ImpresionReparto, msgError
    ''' and dsReparto keep their contents.
    ''' </summary>
    Sub Limpiar()
        _NroReparto = 0
        _IDRepartidor = 0
        _TipoDocumento = 0
        _NroDocto = 0
    End Sub
#End Region

End Class
