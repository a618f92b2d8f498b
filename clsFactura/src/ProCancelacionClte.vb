' Loads, checks and saves customer payment receipts that cancel one or more documents, reaching
' the database only through stored-procedure text built with single quotes doubled. Buscar reads
' one receipt by number into the payment fields and copies its lines into TablaDDatos.
' BuscarMasivo fills the public dataset with candidate documents filtered by number range, date
' range, RUT, document type and amount. Grabar validates the payment fields against TablaDDatos,
' serialises both into an XML document and sends it to the save procedure, which returns the
' receipt number. Each operation opens and closes the shared connection itself and reports
' problems through msgError, which is empty on success.
Option Compare Text
Imports Conection
Imports System.Data.OleDb
Public Class ProCancelacionClte

    ''' <summary>
    ''' Number range for BuscarMasivo, which writes its defaults back here, so a later call reuses
    ''' them.
    ''' </summary>
    Private _NroDes As Integer = 0
    Private _NroHas As Integer = 0
    ''' <summary>
    ''' Date range for BuscarMasivo, as dd/mm/yyyy text; an empty or Nothing value is replaced by a
    ''' wide default and kept.
    ''' </summary>
    Private _FchaDes As String = Nothing
    Private _FchaHas As String = Nothing

    Private _RUTCliente As New clsValviria.RUT
    Private _RutClte As String
    Private _CodCliente As Integer
    Private _NombreCliente As String
    ''' <summary>
    ''' Kept as text so Buscar can reject anything Val reads as 0; Grabar overwrites it with the
    ''' number the save procedure returns.
    ''' </summary>
    Private _NroComprobante As String = Nothing
    Private _TipoDocumento As Integer
    Private _MontoFact As Double = 0
    Private _IdTipoDoctoPago As Integer
    Private _IdBanco As String
    Private _FchPago As String
    Private _FchCobro As String
    Private _NroDoctoPago As String
    Private _MontoPago As Double = 0
    Private _TipoBusqueda As String = Nothing


    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    ''' <summary>
    ''' Set only when a search query completes; after an exception it keeps its previous value, so
    ''' read msgError first.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Empty after a successful Buscar, BuscarMasivo or validation; otherwise holds the message, or
    ''' for validation one line per failed rule.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Opened by Buscar, BuscarMasivo and Grabar, and closed through Conexion on success or
    ''' directly in each Catch.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing

    ''' <summary>
    ''' BuscarMasivo and Buscar clear this before filling.
    ''' </summary>
    Public dsProCancelacionClte As New DataSet
    ''' <summary>
    ''' Lines of the receipt being viewed or saved; Validar_Datos and Armar_XML_CancelacionCliente
    ''' read it by column position, not by name.
    ''' </summary>
    Private _dtDatos As New DataTable
    ''' <summary>
    ''' Rebuilt from scratch by each Grabar, since LoadXml replaces any previous content.
    ''' </summary>
    Private _docxml As New Xml.XmlDocument
    Dim StrXML As String
    Dim docElemento As Xml.XmlElement

    ''' <summary>
    ''' Fixes the column order the rest of the class depends on: 0 Sel, 1 TIPO_DOCTO, 3 NRO_DOCTO, 4
    ''' FACT_FECHA_VCTO, 5 CLTE_RUT, 7 MONTO_DOCTO, 8 MontoAbono. Adding or moving a column shifts
    ''' those indices.
    ''' </summary>
    Public Sub New()
        _dtDatos.Columns.Add("Sel", Type.GetType("System.String"))
        _dtDatos.Columns.Add("TIPO_DOCTO", Type.GetType("System.Int32"))
        _dtDatos.Columns.Add("DESC_DOCTO", Type.GetType("System.String"))
        _dtDatos.Columns.Add("NRO_DOCTO", Type.GetType("System.String"))
        _dtDatos.Columns.Add("FACT_FECHA_VCTO", Type.GetType("System.String"))
        _dtDatos.Columns.Add("CLTE_RUT", Type.GetType("System.String"))
        _dtDatos.Columns.Add("DESC_CLTE", Type.GetType("System.String"))
        _dtDatos.Columns.Add("MONTO_DOCTO", Type.GetType("System.Double"))
        _dtDatos.Columns.Add("MontoAbono", Type.GetType("System.Double"))
        _dtDatos.Columns.Add("NUM_ORDEN", Type.GetType("System.String"))
        _dtDatos.Columns.Add("NUM_GUIA", Type.GetType("System.String"))
        _dtDatos.Columns.Add("DIRECCION_DESPACHO", Type.GetType("System.String"))
    End Sub

#Region "Propiedades"

    ''' <summary>
    ''' A replacement table must keep the constructor's column positions, because index 8 is summed
    ''' as the abono and indices 1 to 8 go into the XML.
    ''' </summary>
    Public Property TablaDDatos() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal value As DataTable)
            _dtDatos = value
        End Set
    End Property

    Public Property NroDes() As Integer
        Get
            Return _NroDes
        End Get
        Set(ByVal Value As Integer)
            _NroDes = Value
        End Set
    End Property

    Public Property NroHas() As Integer
        Get
            Return _NroHas
        End Get
        Set(ByVal Value As Integer)
            _NroHas = Value
        End Set
    End Property

    Public Property FchaDes() As String
        Get
            Return _FchaDes
        End Get
        Set(ByVal Value As String)
            _FchaDes = Value
        End Set
    End Property

    Public Property FchaHas() As String
        Get
            Return _FchaHas
        End Get
        Set(ByVal Value As String)
            _FchaHas = Value
        End Set
    End Property

    Public Property RUTCliente() As clsValviria.RUT
        Get
            Return _RUTCliente
        End Get
        Set(ByVal Value As clsValviria.RUT)
            _RUTCliente = Value
        End Set
    End Property

    Public Property RutClte() As String
        Get
            Return _RutClte
        End Get
        Set(ByVal Value As String)
            _RutClte = Value
        End Set
    End Property

    Public Property CodCliente() As Integer
        Get
            Return _CodCliente
        End Get
        Set(ByVal Value As Integer)
            _CodCliente = Value
        End Set
    End Property

    Public Property Nombre_Cliente() As String
        Get
            Return _NombreCliente
        End Get
        Set(ByVal Value As String)
            _NombreCliente = Value
        End Set
    End Property

    ''' <summary>
    ''' Buscar requires a value that Val reads as non-zero: "00123" passes as 123, while "abc" or ""
    ''' fails before any query.
    ''' </summary>
    Public Property NroComprobante() As String
        Get
            Return _NroComprobante
        End Get
        Set(ByVal Value As String)
            _NroComprobante = Value
        End Set
    End Property

    Public Property TipoDocumento() As Integer
        Get
            Return _TipoDocumento
        End Get
        Set(ByVal Value As Integer)
            _TipoDocumento = Value
        End Set
    End Property

    Public Property MontoFact() As Double
        Get
            Return _MontoFact
        End Get
        Set(ByVal Value As Double)
            _MontoFact = Value
        End Set
    End Property

    ''' <summary>
    ''' Validar_Datos rejects 0, so a payment type must be chosen before Grabar.
    ''' </summary>
    Public Property IdTipoDoctoPago() As Integer
        Get
            Return _IdTipoDoctoPago
        End Get
        Set(ByVal Value As Integer)
            _IdTipoDoctoPago = Value
        End Set
    End Property

    Public Property IdBanco() As String
        Get
            Return _IdBanco
        End Get
        Set(ByVal Value As String)
            _IdBanco = Value
        End Set
    End Property

    Public Property FchPago() As String
        Get
            Return _FchPago
        End Get
        Set(ByVal Value As String)
            _FchPago = Value
        End Set
    End Property

    Public Property FchCobro() As String
        Get
            Return _FchCobro
        End Get
        Set(ByVal Value As String)
            _FchCobro = Value
        End Set
    End Property

    Public Property NroDoctoPago() As String
        Get
            Return _NroDoctoPago
        End Get
        Set(ByVal Value As String)
            _NroDoctoPago = Value
        End Set
    End Property

    Public Property MontoPago() As Double
        Get
            Return _MontoPago
        End Get
        Set(ByVal Value As Double)
            _MontoPago = Value
        End Set
    End Property

    Public Property TipoBusqueda() As String
        Get
            Return _TipoBusqueda
        End Get
        Set(ByVal Value As String)
            _TipoBusqueda = Value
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

    ''' <summary>
    ''' Loads an existing receipt. The procedure is expected to return the header in table 0 and its
    ''' lines in table 1; only the first header row is used.
    ''' </summary>
    Public Sub Buscar()
        _Error = ""

        If Val(_NroComprobante) = 0 Then
            _Error = "Debe ingresar el Nro del Comprobante."
            Exit Sub
        End If

        Try

            Dim cnn As New Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion

            ' Doubling single quotes keeps the receipt number inside one SQL string literal passed
            ' as the named procedure argument.
            Dim dta As New OleDbDataAdapter("Fact_Buscar_DoctosCancelados @NroComprobante='" & Replace(_NroComprobante, "'", "''") & "'", _Conn)
            dsProCancelacionClte.Clear()
            dta.Fill(dsProCancelacionClte)

            If dsProCancelacionClte.Tables(0).Rows.Count > 0 Then
                ' These conversions run without checks, so a NULL in any header column throws and
                ' ends up in msgError with Existe unchanged.
                _NroComprobante = dsProCancelacionClte.Tables(0).Rows(0).Item("NRO_COMPROBANTE")
                _IdTipoDoctoPago = dsProCancelacionClte.Tables(0).Rows(0).Item("TIP_DOCTO_PAGO")
                _IdBanco = dsProCancelacionClte.Tables(0).Rows(0).Item("ID_BANCO")
                _FchPago = dsProCancelacionClte.Tables(0).Rows(0).Item("FCHA_EMISION")
                _FchCobro = dsProCancelacionClte.Tables(0).Rows(0).Item("FCHA_COBRO")
                _NroDoctoPago = dsProCancelacionClte.Tables(0).Rows(0).Item("NRO_DOCTO_PAGO")
                _MontoPago = dsProCancelacionClte.Tables(0).Rows(0).Item("MONTO_PAGO")


                Dim r As DataRow
                ' Earlier rows are removed before the lines of this receipt are added.
                _dtDatos.Rows.Clear()
                For Each row As DataRow In dsProCancelacionClte.Tables(1).Rows
                    r = _dtDatos.NewRow()
                    r.Item("TIPO_DOCTO") = row.Item("TIPO_DOCTO")
                    r.Item("DESC_DOCTO") = row.Item("DESC_DOCTO")
                    r.Item("NRO_DOCTO") = row.Item("NRO_DOCTO")
                    r.Item("FACT_FECHA_VCTO") = row.Item("FACT_FECHA_VCTO")
                    ' Joins number and check digit, e.g. 12345678 and K give "12345678-K";
                    ' Armar_XML_CancelacionCliente removes them again when saving.
                    r.Item("CLTE_RUT") = Convert.ToString(row.Item("CLTE_RUT")) & "-" & row.Item("CLTE_DV")
                    r.Item("DESC_CLTE") = row.Item("DESC_CLTE")
                    r.Item("MONTO_DOCTO") = row.Item("MONTO_DOCTO")
                    r.Item("MontoAbono") = row.Item("MontoAbono")
                    r.Item("NUM_ORDEN") = row.Item("NUM_ORDEN")
                    r.Item("NUM_GUIA") = row.Item("NUM_GUIA")
                    r.Item("DIRECCION_DESPACHO") = row.Item("DIRECCION_DESPACHO")
                    _dtDatos.Rows.Add(r)
                Next

                _Existe = True
            Else
                _Existe = False
            End If
            cnn.CerrarConexion(_Conn)
            dsProCancelacionClte.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Results stay in dsProCancelacionClte and are not copied into TablaDDatos, which is the only
    ''' table Grabar reads.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsProCancelacionClte.Clear()
        _Error = ""
        ' With a start number and no end, the end becomes 999999999, e.g. 500 and 0 search 500 to
        ' 999999999. With no start, the end is sent as given.
        If _NroDes <> 0 Then
            If _NroHas = 0 Then
                _NroHas = 999999999
            End If
        Else
            _NroDes = 0
        End If

        ' Empty dates widen to 01/01/1900 through 31/12/2050, so a search with no dates covers
        ' every date in that span.
        If _FchaDes = "" Then
            _FchaDes = "01/01/1900"
        End If
        If _FchaHas = "" Then
            _FchaHas = "31/12/2050"
        End If

        Try
            Dim cnn As New Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion
            ' Numeric fields are turned into text by concatenation or Replace, so every argument
            ' reaches the procedure as a quoted string.
            Dim dta As New OleDbDataAdapter("Fact_Buscar_CancelarDoctos @NroDes='" & Replace(_NroDes, "'", "''") & "', @NroHas='" & Replace(_NroHas, "'", "''") & "', @FchaDes='" & Replace(_FchaDes, "'", "''") & "', @FchaHas='" & Replace(_FchaHas, "'", "''") & "', @RutClte='" & Replace(_RutClte, "'", "''") & "', @TipoDocumento='" & _TipoDocumento & "', @TipoBusqueda='" & Replace(_TipoBusqueda, "'", "''") & "', @MontoFact='" & _MontoFact & "'", _Conn)
            dsProCancelacionClte.Clear()
            dta.Fill(dsProCancelacionClte)
            If dsProCancelacionClte.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            cnn.CerrarConexion(_Conn)
            dta.Dispose()
            dsProCancelacionClte.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Saves only when Validar_Datos passes; otherwise msgError lists the failed rules and nothing
    ''' is sent. On success the new receipt number is in NroComprobante, or 0 if the procedure
    ''' returned no row.
    ''' </summary>
    Public Sub Grabar()

        If Validar_Datos() Then

            Try
                Dim dts As New DataSet
                Dim cnn As New Conexion
                cnn.Str_Conexion = _strConexion
                _Conn = cnn.AbrirConexion

                ' Built after the connection opens but inside the Try, so an error while building
                ' the XML is also reported through msgError.
                Armar_XML_CancelacionCliente()

                Dim dta As New OleDbDataAdapter("Fact_Actualiza_CancelacionCliente '" & Replace(_docxml.InnerXml, "'", "''") & "'", _Conn)
                dsProCancelacionClte.Clear()
                dta.Fill(dts)

                If dts.Tables(0).Rows.Count > 0 Then
                    _NroComprobante = dts.Tables(0).Rows(0).Item("Nro_Comprobante")
                Else
                    _NroComprobante = 0
                End If
                cnn.CerrarConexion(_Conn)
                dta.Dispose()
                dts.Dispose()
                ' Conexion may record an error instead of throwing; rethrowing sends it through
                ' the Catch so it gets the same prefix.
                If cnn.getError <> "" Then
                    Throw New Exception(cnn.getError)
                End If

            Catch ex As Exception
                ' The message carries an HTML line break ahead of the technical detail, for
                ' display on a web page.
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
                If _Conn IsNot Nothing Then _Conn.Close()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Collects every failing rule instead of stopping at the first, and returns True only when
    ''' none failed.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""

        If _IdTipoDoctoPago = "0" Then
            _Error &= "- Debe ingresar el Tipo de Docto Pago." & vbCrLf
        End If

        ' IsDate fails on empty or Nothing, so a missing date produces the format message.
        If Not IsDate(_FchPago) Then
            _Error &= "- Fecha de Emisión es inconsistente (dd/mm/aaaa)." & vbCrLf
        Else
            If _FchPago = "" Then
                _Error &= "- Debe ingresar la fecha de Emisión." & vbCrLf
            End If
        End If

        If Not IsDate(_FchCobro) Then
            _Error &= "- Fecha del Cobro es inconsistente (dd/mm/aaaa)." & vbCrLf
        Else
            If _FchCobro = "" Then
                _Error &= "- Debe ingresar la fecha del Cobro." & vbCrLf
            End If
        End If

        ' Zero and negative amounts are rejected here.
        If _MontoPago <= 0 Then
            _Error &= "- El Monto de pago debe ser mayor a 0." & vbCrLf
        End If

        'Validar que El total del abono sea igual al Monto de Pago
        Dim Cont As Integer
        Dim TotalAbono As Double
        ' Sums column 8 (MontoAbono) over all rows, walking indices from last to first; each cell
        ' is converted by Funciones.nVal.
        If _dtDatos.Rows.Count > 0 Then

            Cont = _dtDatos.Rows.Count - 1
            For Each dr As DataRow In _dtDatos.Rows
                TotalAbono = TotalAbono + Funciones.nVal(_dtDatos.Rows(Cont).Item(8), False, -1)

                Cont = Cont - 1
            Next
        End If

        ' Only an abono total above the payment fails: a 400 payment against abonos of 300 and 200
        ' reports a difference of $-100, while a 600 payment against the same rows passes.
        If _MontoPago < TotalAbono Then
            Dim MontoDiff As Double = _MontoPago - TotalAbono
            _Error &= "- El Total del Abono ingresado no corresponde con el Monto de Pago registrado. Se encuentra una diferencia de $" & Format(MontoDiff, "###0") & ".-" & vbCrLf
        End If


        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Produces one CancelacionPago header element followed by one CancelacionDocto per TablaDDatos
    ''' row under the ENVIOSQL root, each carrying the receipt number so the procedure can link
    ''' them. XML_LINEA numbers the rows 1, 2, 3 in table order.
    ''' </summary>
    Private Sub Armar_XML_CancelacionCliente()
        Dim mTXT As String = ""

        mTXT = "<?xml version='1.0' encoding='iso-8859-1'?>"
        mTXT &= "<ENVIOSQL></ENVIOSQL>"

        _docxml.LoadXml(mTXT)

        Dim docEnc As Xml.XmlElement = _docxml.CreateElement("CancelacionPago")
        docEnc.Attributes.Append(Agregar_Atributo("XML_NRO_COMPROBANTE", _NroComprobante))
        docEnc.Attributes.Append(Agregar_Atributo("XML_ID_DOCTO_PAGO", _IdTipoDoctoPago))
        docEnc.Attributes.Append(Agregar_Atributo("XML_FCHA_PAGO", _FchPago))
        docEnc.Attributes.Append(Agregar_Atributo("XML_ID_BANCO", _IdBanco))
        docEnc.Attributes.Append(Agregar_Atributo("XML_NRO_DOCTO_PAGO", _NroDoctoPago))
        ' Removes dots, then turns commas into dots, so with a comma-decimal culture 1234,5 is
        ' sent as "1234.5".
        docEnc.Attributes.Append(Agregar_Atributo("XML_MONTO_PAGO", Replace(Replace(_MontoPago, ".", ""), ",", ".")))
        docEnc.Attributes.Append(Agregar_Atributo("XML_FCHA_COBRO", _FchCobro))
        _docxml.DocumentElement.AppendChild(docEnc)

        Dim Linea As Integer = 1
        For Each row As DataRow In _dtDatos.Rows
            docEnc = _docxml.CreateElement("CancelacionDocto")
            docEnc.Attributes.Append(Agregar_Atributo("XML_NRO_COMPROBANTE", _NroComprobante))
            docEnc.Attributes.Append(Agregar_Atributo("XML_LINEA", Linea))
            docEnc.Attributes.Append(Agregar_Atributo("XML_TIPO_DOCTO", row(1)))
            docEnc.Attributes.Append(Agregar_Atributo("XML_NRO_DOCTO", row(3)))
            docEnc.Attributes.Append(Agregar_Atributo("XML_FACT_FECHA_VCTO", row(4)))
            ' Sends CLTE_RUT without its hyphen and final character.
            docEnc.Attributes.Append(Agregar_Atributo("XML_CLTE_RUT", Mid(Replace(row(5), "-", ""), 1, Len(Replace(row(5), "-", "")) - 1)))
            ' Amounts are turned into text by the current culture, and any decimal comma becomes a
            ' dot.
            docEnc.Attributes.Append(Agregar_Atributo("XML_MONTO_DOCTO", Replace(row(7), ",", ".")))
            docEnc.Attributes.Append(Agregar_Atributo("XML_MONTO_ABONO", Replace(row(8), ",", ".")))
            Linea += 1
            _docxml.DocumentElement.AppendChild(docEnc)
        Next
    End Sub

    ''' <summary>
    ''' Creates the attribute from _docxml because XmlDocument only accepts nodes from the same
    ''' document; non-string values are converted to String when passed in.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim attr As Xml.XmlAttribute = _docxml.CreateAttribute(nombre)
        attr.Value = valor
        Return (attr)
    End Function

#End Region

End Class
