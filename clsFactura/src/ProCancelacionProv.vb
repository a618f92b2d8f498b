' Keeps one supplier payment (comprobante) and the documents it settles, and moves them between
' the object and the database through stored procedures. Buscar loads a saved comprobante by
' number: it copies the header into the payment fields and the document lines into _dtDatos.
' BuscarMasivo only fills dsProCancelacionProv with candidate documents that match the number,
' date, RUT, type and search filters. Grabar runs Validar_Datos, serializes the header and every
' _dtDatos row into _docxml, sends that XML as one argument and keeps the returned comprobante
' number. All three methods catch their exceptions and report through msgError, while Existe tells
' whether the last search found rows.
Option Compare Text
Imports Conection.Conexion
Imports System.Data.OleDb
Public Class ProCancelacionProv


    ''' <summary>
    ''' Number range for BuscarMasivo. A zero _NroDes means no lower bound. A nonzero _NroDes with a
    ''' zero _NroHas is widened to 999999999.
    ''' </summary>
    Private _NroDes As Integer = 0
    Private _NroHas As Integer = 0
    ''' <summary>
    ''' Date bounds kept as text. BuscarMasivo replaces an empty or unset value with 01/01/1900 or
    ''' 31/12/2050 and writes that default back into the field.
    ''' </summary>
    Private _FchaDes As String = Nothing
    Private _FchaHas As String = Nothing
    Private _RUTCliente As New clsValviria.RUT
    ''' <summary>
    ''' RUT text sent to Fact_Buscar_CancelarDoctosProv. It is separate from the clsValviria.RUT
    ''' object above.
    ''' </summary>
    Private _RutClte As String
    Private _CodCliente As Integer
    Private _NombreCliente As String
    ''' <summary>
    ''' Held as text. Buscar requires a nonzero numeric value and then overwrites it with the stored
    ''' number. Grabar overwrites it with the number the database returns, or 0 when no row comes
    ''' back.
    ''' </summary>
    Private _NroComprobante As String = Nothing
    Private _TipoDocumento As Integer


    ''' <summary>
    ''' Payment header. Buscar fills these from the first row of result table 0. Validar_Datos
    ''' checks them, and Armar_XML_CancelacionCliente writes them as attributes of CancelacionPago.
    ''' </summary>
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
    ''' Set by both searches from the row count of result table 0. It keeps its previous value when
    ''' a search throws or Buscar rejects its input.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Each public method clears this at its start, or through Validar_Datos in Grabar. Callers
    ''' must treat any non-empty text as a failure.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Reassigned by every method from AbrirConexion and closed through CerrarConexion on both the
    ''' success path and the error path.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing


    ''' <summary>
    ''' Raw result of the last database call. Buscar expects table 0 to hold the header and table 1
    ''' the document lines.
    ''' </summary>
    Public dsProCancelacionProv As New DataSet
    ''' <summary>
    ''' Document lines of the payment. Validar_Datos and Armar_XML_CancelacionCliente read its
    ''' columns by position, so the column order set in New must not change.
    ''' </summary>
    Private _dtDatos As New DataTable


    ''' <summary>
    ''' Rebuilt on each Grabar. Agregar_Atributo creates its attributes from this same document so
    ''' that they can be appended to its elements.
    ''' </summary>
    Dim _docxml As New Xml.XmlDocument
    Private StrXML As String
    Private docElemento As Xml.XmlElement

    ''' <summary>
    ''' Column order fixes the positional reads elsewhere: 1 TIPO_DOCTO, 3 NRO_DOCTO, 4
    ''' DTEP_Fecha_dte, 5 CLTE_RUT, 7 MONTO_DOCTO, 8 MontoAbono. Buscar never fills Sel, so it stays
    ''' DBNull there.
    ''' </summary>
    Public Sub New()
        _dtDatos.Columns.Add("Sel", GetType(String))
        _dtDatos.Columns.Add("TIPO_DOCTO", GetType(Integer))
        _dtDatos.Columns.Add("DESC_DOCTO", GetType(String))
        _dtDatos.Columns.Add("NRO_DOCTO", GetType(String))
        _dtDatos.Columns.Add("DTEP_Fecha_dte", GetType(String))
        _dtDatos.Columns.Add("CLTE_RUT", GetType(String))
        _dtDatos.Columns.Add("DESC_CLTE", GetType(String))
        _dtDatos.Columns.Add("MONTO_DOCTO", GetType(Double))
        _dtDatos.Columns.Add("MontoAbono", GetType(Double))
        _dtDatos.Columns.Add("NUM_ORDEN", GetType(String))
        _dtDatos.Columns.Add("NUM_GUIA", GetType(String))
        _dtDatos.Columns.Add("DIRECCION_DESPACHO", GetType(String))
    End Sub

    'Datatable usado como Buffer de las operaciones de añadir, borrar editar.
    Public Property TablaDDatos() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal value As DataTable)
            ' A replacement table must keep the same column order, because Grabar reads the
            ' columns by index.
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

    ' Conexión
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property

    ' Propiedad de lectura "Existe" 
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ' Propiedad de lectura "Error" 
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    ' Propiedad de lectura/escritura "Orden" 
    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property

    ' Propiedad de lectura/escritura "Forma" 
    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property

    ' Propiedad de lectura/escritura "BuscarTXT" 
    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads an existing comprobante. The header goes to the payment fields and the lines are
    ''' rebuilt in _dtDatos, so a later Grabar can resend them.
    ''' </summary>
    Public Sub Buscar()

        Dim conn As Conexion

        _Error = ""

        ' Val returns 0 for empty or non-numeric text, so "" or "abc" stops here before any
        ' connection opens. "12x" passes as 12.
        If Val(_NroComprobante) = 0 Then
            _Error = "Debe ingresar el Nro del Comprobante."
            Exit Sub
        End If

        Try

            conn = New Conexion()
            conn.Str_Conexion = _strConexion
            _Conn = conn.AbrirConexion()

            Dim da As OleDbDataAdapter = New OleDbDataAdapter("Fact_Buscar_DoctosCanceladosProv @NroComprobante='" & Replace(_NroComprobante, "'", "''") & "'", _Conn)
            ' Both the dataset and the line buffer are emptied first, so a search that finds
            ' nothing leaves no lines from an earlier comprobante.
            dsProCancelacionProv.Clear()
            _dtDatos.Rows.Clear()
            da.Fill(dsProCancelacionProv)
            Dim dr As DataRow

            ' A DBNull in any header column below makes its string assignment throw. The catch
            ' then stores the message, and _dtDatos stays empty.
            If dsProCancelacionProv.Tables(0).Rows.Count > 0 Then

                _NroComprobante = dsProCancelacionProv.Tables(0).Rows(0)("NRO_COMPROBANTE")
                _IdTipoDoctoPago = dsProCancelacionProv.Tables(0).Rows(0)("TIP_DOCTO_PAGO")
                _IdBanco = dsProCancelacionProv.Tables(0).Rows(0)("ID_BANCO")
                _FchPago = dsProCancelacionProv.Tables(0).Rows(0)("FCHA_EMISION")
                _FchCobro = dsProCancelacionProv.Tables(0).Rows(0)("FCHA_COBRO")
                _NroDoctoPago = dsProCancelacionProv.Tables(0).Rows(0)("NRO_DOCTO_PAGO")
                _MontoPago = dsProCancelacionProv.Tables(0).Rows(0)("MONTO_PAGO")


                ' Rows are appended to _dtDatos, which is cleared before the search.
                For Each odr As DataRow In dsProCancelacionProv.Tables(1).Rows
                    dr = _dtDatos.NewRow()

                    dr("TIPO_DOCTO") = odr("TIPO_DOCTO")
                    dr("DESC_DOCTO") = odr("DESC_DOCTO")
                    dr("NRO_DOCTO") = odr("NRO_DOCTO")
                    dr("DTEP_Fecha_dte") = odr("DTEP_Fecha_dte")
                    ' Stores the RUT as "number-DV".
                    dr("CLTE_RUT") = odr("CLTE_RUT") & "-" & odr("CLTE_DV")
                    dr("DESC_CLTE") = odr("DESC_CLTE")
                    dr("MONTO_DOCTO") = odr("MONTO_DOCTO")
                    dr("MontoAbono") = odr("MontoAbono")

                    dr("NUM_ORDEN") = odr("NUM_ORDEN")
                    dr("NUM_GUIA") = odr("NUM_GUIA")
                    dr("DIRECCION_DESPACHO") = odr("DIRECCION_DESPACHO")

                    _dtDatos.Rows.Add(dr)
                Next

                ' True as soon as the header exists, even when table 1 has no lines.
                _Existe = True
            Else
                _Existe = False
            End If

            ' The connection is closed on success. The filled tables remain readable after the
            ' dataset's Dispose.
            conn.CerrarConexion(_Conn)
            dsProCancelacionProv.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            ' conn is Nothing only when the Conexion constructor itself failed, so no connection
            ' is open to close in that case.
            If conn IsNot Nothing Then conn.CerrarConexion(_Conn)
        End Try

    End Sub

    ''' <summary>
    ''' Fills dsProCancelacionProv with the documents that match the filters. Unlike Buscar, it
    ''' neither reads the result into _dtDatos nor clears _dtDatos.
    ''' </summary>
    Public Sub BuscarMasivo()

        dsProCancelacionProv.Clear()

        _Error = ""

        ' For example, NroDes=100 with NroHas=0 searches 100 to 999999999. NroDes=0 leaves both
        ' bounds as given.
        If _NroDes <> 0 Then
            If _NroHas = 0 Then
                _NroHas = 999999999
            End If
        Else
            _NroDes = 0
        End If

        If _FchaDes = "" Then
            _FchaDes = "01/01/1900"
        End If

        If _FchaHas = "" Then
            _FchaHas = "31/12/2050"
        End If

        Dim conn As Conection.Conexion = Nothing
        Try

            conn = New Conection.Conexion()
            conn.Str_Conexion = _strConexion
            _Conn = conn.AbrirConexion()

            ' Every parameter, numbers included, is sent as a quoted string with inner quotes
            ' doubled. Replace turns the integer range values into text.
            Dim da As New OleDb.OleDbDataAdapter("Fact_Buscar_CancelarDoctosProv @NroDes='" & Replace(_NroDes, "'", "''") & "', @NroHas='" & Replace(_NroHas, "'", "''") & "', @FchaDes='" & Replace(_FchaDes, "'", "''") & "', @FchaHas='" & Replace(_FchaHas, "'", "''") & "', @RutClte='" & Replace(_RutClte, "'", "''") & "', @TipoDocumento='" & _TipoDocumento & "', @TipoBusqueda='" & Replace(_TipoBusqueda, "'", "''") & "'", _Conn)
            dsProCancelacionProv.Clear()
            da.Fill(dsProCancelacionProv)

            ' Existe reflects only result table 0.
            If dsProCancelacionProv.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            conn.CerrarConexion(_Conn)
            da.Dispose()
            dsProCancelacionProv.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If conn IsNot Nothing Then conn.CerrarConexion(_Conn)
        End Try

    End Sub

    ''' <summary>
    ''' Steps in order: validate, open the connection, build the XML, run the procedure, and read
    ''' the new comprobante number. A validation failure returns before any connection opens, with
    ''' the list of problems in _Error.
    ''' </summary>
    Public Sub Grabar()
        Dim dsCancelacionPago As DataSet
        If Not Validar_Datos() Then Exit Sub
        Dim conn As Conection.Conexion = Nothing
        Try
            dsCancelacionPago = New DataSet()
            conn = New Conection.Conexion()

            conn.Str_Conexion = _strConexion
            _Conn = conn.AbrirConexion()
            'aqui armar el XML
            Armar_XML_CancelacionCliente()


            ' The whole XML document, including its declaration, travels as one quoted string
            ' literal, with every single quote doubled.
            Dim da As New OleDb.OleDbDataAdapter("Fact_Actualiza_CancelacionProveedor '" & Replace(_docxml.InnerXml, "'", "''") & "'", _Conn)
            dsProCancelacionProv.Clear()
            da.Fill(dsCancelacionPago)
            ' The number comes from Nro_Comprobante in the first returned row. An empty result
            ' stores 0 in the text field.
            If dsCancelacionPago.Tables(0).Rows.Count > 0 Then
                _NroComprobante = dsCancelacionPago.Tables(0).Rows(0)("Nro_Comprobante")
            Else
                _NroComprobante = 0
            End If
            conn.CerrarConexion(_Conn)
            da.Dispose()
            dsCancelacionPago.Dispose()

            ' getError is checked after closing. A non-empty value is rethrown, so the catch below
            ' reports it with the standard prefix.
            If conn.getError <> "" Then
                Throw New Exception(conn.getError)
            End If

        Catch ex As Exception
            If conn IsNot Nothing Then conn.CerrarConexion(_Conn)
            ' The <BR> in the text is meant for HTML display of msgError.
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Collects every problem rather than stopping at the first. Each message starts with "- " and
    ''' ends with vbCrLf, and the function returns True only when _Error stays empty.
    ''' </summary>
    Private Function Validar_Datos() As Boolean


        _Error = ""

        ' The integer is compared numerically with "0", so an unchosen payment type (0) is
        ' reported.
        If _IdTipoDoctoPago = "0" Then
            _Error &= "- Debe ingresar el Tipo de Docto Pago." & vbCrLf
        End If


        ' IsDate follows the current culture. An empty or unparsable date gets the "inconsistente"
        ' message.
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


        ' Zero and negative amounts are rejected.
        If _MontoPago <= 0 Then
            _Error &= "- El Monto de pago debe ser mayor a 0." & vbCrLf

        End If
        'Esto se hace para que se actualice la tabla y no pase cosas raras que a veces pasan
        Dim i As Integer
        Dim MontoTotalAbono As Double

        ' Sums column 8 (MontoAbono) over all rows. The index runs from the last row to the first
        ' while For Each supplies the count, so each row is added once, with the values converted
        ' by Funciones.nVal.
        If _dtDatos.Rows.Count > 0 Then
            i = _dtDatos.Rows.Count - 1
            For Each odr As DataRow In _dtDatos.Rows
                MontoTotalAbono += Funciones.nVal(_dtDatos.Rows(i).Item(8), False, -1)
                i -= 1
            Next
        End If


        ' Only a payment smaller than the total abono is rejected. With a payment of 100000 and
        ' abonos of 60000 and 50000, the difference is -10000 and the message shows $-10000.
        If _MontoPago < MontoTotalAbono Then
            Dim Diferencia As Double
            Diferencia = _MontoPago - MontoTotalAbono
            _Error &= "- El Total del Abono ingresado no corresponde con el Monto de Pago registrado. Se encuentra una diferencia de $" & Format(Diferencia, "###0") & ".-" & vbCrLf
        End If


        If _Error = "" Then
            Return True
        Else
            Return False
        End If


    End Function

#Region "AUXILIARES"
    ''' <summary>
    ''' Builds ENVIOSQL with one CancelacionPago element, followed by one CancelacionDocto element
    ''' per _dtDatos row, numbered from 1 in XML_LINEA.
    ''' </summary>
    Private Sub Armar_XML_CancelacionCliente()
        Dim sXMLEns As String = ""

        sXMLEns = "<?xml version='1.0' encoding='iso-8859-1'?>"
        sXMLEns &= "<ENVIOSQL></ENVIOSQL>"
        ' LoadXml replaces the previous contents, so repeated Grabar calls do not accumulate
        ' elements.
        _docxml.LoadXml(sXMLEns)

        Dim eTemp As Xml.XmlElement = _docxml.CreateElement("CancelacionPago")
        eTemp.Attributes.Append(Agregar_Atributo("XML_NRO_COMPROBANTE", _NroComprobante))
        eTemp.Attributes.Append(Agregar_Atributo("XML_ID_DOCTO_PAGO", _IdTipoDoctoPago))
        eTemp.Attributes.Append(Agregar_Atributo("XML_FCHA_PAGO", _FchPago))
        eTemp.Attributes.Append(Agregar_Atributo("XML_ID_BANCO", _IdBanco))
        eTemp.Attributes.Append(Agregar_Atributo("XML_NRO_DOCTO_PAGO", _NroDoctoPago))
        ' The amount is first turned into text under the current culture. Dots are removed and
        ' commas become dots, so a culture that writes "1234,5" sends 1234.5.
        eTemp.Attributes.Append(Agregar_Atributo("XML_MONTO_PAGO", Replace(Replace(_MontoPago, ".", ""), ",", ".")))
        eTemp.Attributes.Append(Agregar_Atributo("XML_FCHA_COBRO", _FchCobro))
        _docxml.DocumentElement.AppendChild(eTemp)

        Dim sNroLinea As Integer = 1
        For Each Docto_Row As DataRow In _dtDatos.Rows

            eTemp = _docxml.CreateElement("CancelacionDocto")
            ' Every line repeats the header's comprobante number.
            eTemp.Attributes.Append(Agregar_Atributo("XML_NRO_COMPROBANTE", _NroComprobante))
            eTemp.Attributes.Append(Agregar_Atributo("XML_LINEA", sNroLinea))
            ' Columns 0, 2, 6 and 9 to 11 are not sent. Only the positions used here reach the
            ' database.
            eTemp.Attributes.Append(Agregar_Atributo("XML_TIPO_DOCTO", Docto_Row(1)))
            eTemp.Attributes.Append(Agregar_Atributo("XML_NRO_DOCTO", Docto_Row(3)))
            eTemp.Attributes.Append(Agregar_Atributo("XML_DTEP_Fecha_dte", Docto_Row(4)))
            ' Drops the hyphen and the final character of "RUT-DV" as built in Buscar, so
            ' "12345678-9" is sent as "12345678". An empty value makes Mid receive length -1 and
            ' throw, which Grabar reports through _Error.
            eTemp.Attributes.Append(Agregar_Atributo("XML_CLTE_RUT", Mid(Replace(Docto_Row(5), "-", ""), 1, Len(Replace(Docto_Row(5), "-", "")) - 1)))
            ' Here only commas become dots. No dots are removed, unlike in the header amount.
            eTemp.Attributes.Append(Agregar_Atributo("XML_MONTO_DOCTO", Replace(Docto_Row(7), ",", ".")))
            eTemp.Attributes.Append(Agregar_Atributo("XML_MONTO_ABONO", Replace(Docto_Row(8), ",", ".")))
            sNroLinea += 1

            _docxml.DocumentElement.AppendChild(eTemp)
        Next

    End Sub

    ''' <summary>
    ''' The attribute is created by _docxml but is not attached. The caller appends it. Non-string
    ''' values are converted to text when passed to the String parameter.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim eTemp As Xml.XmlAttribute

        eTemp = _docxml.CreateAttribute(nombre)
        eTemp.Value = valor

        Agregar_Atributo = eTemp
    End Function

#End Region
End Class
