' Loads and saves a customer's payment cancellation against billing documents through OLE DB
' stored procedures, and adds a helper that turns loose values into numbers. Buscar reads a
' payment by voucher number: its first result set fills the payment header fields and its second
' fills _dtDatos, which callers see through TablaDDatos. BuscarMasivo runs a number, date and
' customer search and leaves the result sets in the public dsProFacturarcionGuia. Grabar checks
' the header and the abono total, builds one XML document from the header and the rows of
' _dtDatos, and sends it in one call. Errors caught in these methods are stored for msgError, and
' Existe reports whether the last search found rows.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Conection.Conexion

Public Class FacturarGuias
    Private _NroDes As Integer = 0
    Private _NroHas As Integer = 0
    Private _FchaDes As String = Nothing
    Private _FchaHas As String = Nothing
    Private _RUTCliente As New clsValviria.RUT
    Private _RutClte As String
    Private _CodCliente As Integer
    Private _CodDirDesp As Integer
    Private _CodDirFact As Integer
    Private _NombreCliente As String
    Private _NroComprobante As String = Nothing
    Private _TipoDocumento As Integer
    Private _IdTipoDoctoPago As Integer
    Private _IdBanco As String
    Private _FchPago As String
    Private _FchCobro As String
    Private _NroDoctoPago As String
    Private _MontoPago As Double = 0
    Private _MontoFact As Double = 0
    Private _TipoBusqueda As String = Nothing
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

#Disable Warning BC42105 ' La función del tipo '...' no devuelve un valor en todos los caminos de acceso al código
#Disable Warning BC42105 ' La función del tipo '...' no devuelve un valor en todos los caminos de acceso al código
    ''' <summary>
    ''' Returns the same table that Buscar fills and that Validar_Datos and
    ''' Armar_XML_CancelacionCliente read. A table assigned here must keep the constructor's column
    ''' order, because those methods read columns by position (1, 3, 4, 5, 7, 8).
    ''' </summary>
    Public Property TablaDDatos() As DataTable
        Get
            Return (_dtDatos)
        End Get
        Set(ByVal value As DataTable)
            _dtDatos = value
        End Set
    End Property
#Enable Warning BC42105 ' La función del tipo '...' no devuelve un valor en todos los caminos de acceso al código
#Enable Warning BC42105 ' La función del tipo '...' no devuelve un valor en todos los caminos de acceso al código
    Private _RUT As Long
    Private _DV As String
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Filled by both searches. After BuscarMasivo, callers read the results from this dataset,
    ''' since that method does not copy them into _dtDatos.
    ''' </summary>
    Public dsProFacturarcionGuia As New DataSet
    Private _dtDatos As New DataTable
    ''' <summary>
    ''' Rebuilt by every call to Armar_XML_CancelacionCliente and used to create every attribute
    ''' added to it.
    ''' </summary>
    Private _docxml As New Xml.XmlDocument
    Private StrXML As String
    Private docElemento As Xml.XmlElement

    ''' <summary>
    ''' Fixes the column positions used elsewhere: 1 TIPO_DOCTO, 3 NRO_DOCTO, 4 FACT_FECHA_VCTO, 5
    ''' CLTE_RUT, 7 MONTO_DOCTO, 8 MontoAbono. Buscar never fills Sel, so it stays null unless the
    ''' caller sets it.
    ''' </summary>
    Public Sub New()
        _dtDatos.Columns.Add("Sel", GetType(String))
        _dtDatos.Columns.Add("TIPO_DOCTO", GetType(Integer))
        _dtDatos.Columns.Add("DESC_DOCTO", GetType(String))
        _dtDatos.Columns.Add("NRO_DOCTO", GetType(String))
        _dtDatos.Columns.Add("FACT_FECHA_VCTO", GetType(String))
        _dtDatos.Columns.Add("CLTE_RUT", GetType(String))
        _dtDatos.Columns.Add("DESC_CLTE", GetType(String))
        _dtDatos.Columns.Add("MONTO_DOCTO", GetType(Double))
        _dtDatos.Columns.Add("MontoAbono", GetType(Double))
    End Sub

#Region "Propiedades del Proceso a realizar"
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
    Public Property CodDirDesp() As Integer
        Get
            Return _CodDirDesp
        End Get
        Set(ByVal Value As Integer)
            _CodDirDesp = Value
        End Set
    End Property
    Public Property CodDirFact() As Integer
        Get
            Return _CodDirFact
        End Get
        Set(ByVal Value As Integer)
            _CodDirFact = Value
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
    ''' <summary>
    ''' The backing field is a String, so Option Strict Off converts here in both directions. A
    ''' non-numeric bank id read by Buscar fails only when this getter runs.
    ''' </summary>
    Public Property IdBanco() As Integer
        Get
            Return _IdBanco
        End Get
        Set(ByVal Value As Integer)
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
    Public Property MontoFact() As Double
        Get
            Return _MontoFact
        End Get
        Set(ByVal Value As Double)
            _MontoFact = Value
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
    ''' <summary>
    ''' Only the searches set this. An early exit or a caught exception leaves the value from the
    ''' previous search.
    ''' </summary>
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property
    Public ReadOnly Property msgError() As String
        Get
            Return (_Error)
        End Get
    End Property

#End Region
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
            Return (_BForma)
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
    ''' Val reads only leading digits. "abc" gives 0 and stops here without touching the database,
    ''' while "12abc" passes as 12.
    ''' </summary>
    Public Sub Buscar()
        Dim oConn As Conection.Conexion
        Dim daDatos As OleDbDataAdapter
        Dim drw As DataRow
        _Error = ""

        If Val(_NroComprobante) = 0 Then
            _Error = "Debe ingresar el Nro del Comprobante."
            Exit Sub
        End If

        Try
            oConn = New Conection.Conexion
            oConn.Str_Conexion = _strConexion
            _Conn = oConn.AbrirConexion

            ' Doubling single quotes keeps the voucher number inside the one quoted literal of the
            ' command text.
            daDatos = New OleDbDataAdapter("Fact_Buscar_DoctosCancelados @NroComprobante='" & Replace(_NroComprobante, "'", "''") & "'", _Conn)
            ' Both are cleared before the fill, so rows from an earlier search cannot mix with
            ' this one.
            dsProFacturarcionGuia.Clear()
            _dtDatos.Clear()
            daDatos.Fill(dsProFacturarcionGuia)

            ' When the first result set has rows, the second is read as well, so the procedure
            ' must then return at least two tables.
            If dsProFacturarcionGuia.Tables(0).Rows.Count > 0 Then
                ' Replaces the typed number with the one the database stores.
                _NroComprobante = dsProFacturarcionGuia.Tables(0).Rows(0)("NRO_COMPROBANTE")
                _IdTipoDoctoPago = dsProFacturarcionGuia.Tables(0).Rows(0)("TIP_DOCTO_PAGO")
                _IdBanco = dsProFacturarcionGuia.Tables(0).Rows(0)("ID_BANCO")
                _FchPago = dsProFacturarcionGuia.Tables(0).Rows(0)("FCHA_EMISION")
                _FchCobro = dsProFacturarcionGuia.Tables(0).Rows(0)("FCHA_COBRO")
                _NroDoctoPago = dsProFacturarcionGuia.Tables(0).Rows(0)("NRO_DOCTO_PAGO")
                _MontoPago = dsProFacturarcionGuia.Tables(0).Rows(0)("MONTO_PAGO")

                ' Copies each detail row field by field into the fixed layout of _dtDatos.
                For Each dr As DataRow In dsProFacturarcionGuia.Tables(1).Rows()
                    drw = _dtDatos.NewRow
                    drw("TIPO_DOCTO") = dr("TIPO_DOCTO")
                    drw("DESC_DOCTO") = dr("DESC_DOCTO")
                    drw("NRO_DOCTO") = dr("NRO_DOCTO")
                    drw("FACT_FECHA_VCTO") = dr("FACT_FECHA_VCTO")
                    drw("CLTE_RUT") = dr("CLTE_RUT")
                    drw("DESC_CLTE") = dr("DESC_CLTE")
                    drw("MONTO_DOCTO") = dr("MONTO_DOCTO")
                    drw("MontoAbono") = dr("MontoAbono")
                    _dtDatos.Rows.Add(drw)
                Next

                _Existe = True
            Else
                _Existe = False
            End If
            ' Closes through the helper on success; the Catch block closes the connection directly
            ' instead.
            oConn.CerrarConexion(_Conn)
            dsProFacturarcionGuia.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
    Public Sub BuscarMasivo()
        Dim oConn As Conection.Conexion
        Dim daDatos As OleDbDataAdapter
        Dim drw As DataRow

        dsProFacturarcionGuia.Clear()
        _Error = ""

        ' With only a lower bound, the upper bound becomes 999999999, e.g. NroDes=500, NroHas=0
        ' searches 500..999999999. The value is written back into the field, so a later call keeps
        ' it.
        If _NroDes <> 0 Then
            If _NroHas = 0 Then _NroHas = 999999999
        Else
            _NroDes = 0
        End If

        Try
            oConn = New Conection.Conexion
            oConn.Str_Conexion = _strConexion
            _Conn = oConn.AbrirConexion

            ' Under Option Strict Off, Replace converts the integer bounds to strings. CodDirDesp
            ' and TipoDocumento are joined without quote doubling because they are integers.
            daDatos = New OleDbDataAdapter("Fact_Buscar_Guias @NroDes='" & Replace(_NroDes, "'", "''") & "', @NroHas='" & Replace(_NroHas, "'", "''") & "', @FchaDes='" & Replace(_FchaDes, "'", "''") & "', @FchaHas='" & Replace(_FchaHas, "'", "''") & "', @RutClte='" & Replace(_RutClte, "'", "''") & "', @CodDirDesp='" & _CodDirDesp & "', @TipoDocumento='" & _TipoDocumento & "', @TipoBusqueda='" & Replace(_TipoBusqueda, "'", "''") & "'", _Conn)
            dsProFacturarcionGuia.Clear()
            daDatos.Fill(dsProFacturarcionGuia)

            ' Existe looks only at the first result set.
            If dsProFacturarcionGuia.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            oConn.CerrarConexion(_Conn)
            daDatos.Dispose()
            dsProFacturarcionGuia.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' When validation fails, no connection is opened, and msgError holds every problem found, one
    ''' per line.
    ''' </summary>
    Public Sub Grabar()
        If Not Validar_Datos() Then
            Exit Sub
        End If

        Try
            Dim ds As New DataSet
            Dim oConn As New Conection.Conexion
            oConn.Str_Conexion = _strConexion
            _Conn = oConn.AbrirConexion

            Call Armar_XML_CancelacionCliente()

            ' The whole XML document goes to the procedure as a single quoted string argument.
            Dim da As New OleDb.OleDbDataAdapter("Fact_Actualiza_CancelacionCliente '" & Replace(_docxml.InnerXml, "'", "''") & "'", _Conn)
            dsProFacturarcionGuia.Clear()
            da.Fill(ds)

            ' The procedure's first row supplies the saved voucher number. With no rows, the
            ' number becomes "0".
            If ds.Tables(0).Rows.Count > 0 Then
                _NroComprobante = ds.Tables(0).Rows(0).Item("Nro_Comprobante")
            Else
                _NroComprobante = 0
            End If

            oConn.CerrarConexion(_Conn)

            da.Dispose()
            ds.Dispose()

            ' The helper's own error is checked after closing and rethrown, so it reaches _Error
            ' with the same prefix as other failures.
            If oConn.getError <> "" Then
                Throw New Exception(oConn.getError)
            End If

        Catch ex As Exception
            ' The message starts with an HTML line break, followed by the exception text.
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Collects every problem instead of stopping at the first, and returns True only when none was
    ''' found.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        Dim TotalDocumento As Double
        _Error = ""

        ' Option Strict Off compares the integer with "0" numerically.
        If _IdTipoDoctoPago = "0" Then _Error += "- Debe ingresar el Tipo de Docto Pago." & vbCrLf
        ' IsDate("") is False, so an empty date gets the "inconsistente" message.
        If Not IsDate(_FchPago) Then
            _Error += "- Fecha de Emisión es inconsistente (dd/mm/aaaa)." & vbCrLf
        Else
            If _FchPago = "" Then _Error += "- Debe ingresar la fecha de Emisión." & vbCrLf
        End If
        If Not IsDate(_FchCobro) Then
            _Error += "- Fecha del Cobro es inconsistente (dd/mm/aaaa)." & vbCrLf
        Else
            If _FchCobro = "" Then _Error += "- Debe ingresar la fecha del Cobro." & vbCrLf
        End If
        ' Zero passes; only a negative amount is reported.
        If _MontoPago < 0 Then _Error += "- El Monto de pago debe ser mayor a 0." & vbCrLf

        If _dtDatos.Rows.Count > 0 Then
            ' Sums column 8 (MontoAbono). nVal counts blank or non-numeric cells as 0.
            For i As Integer = _dtDatos.Rows.Count - 1 To 0 Step -1
                Dim dr As DataRow = _dtDatos.Rows(i)
                TotalDocumento += nVal(_dtDatos.Rows(i).Item(8))
            Next
        End If

        ' Only abonos above the payment are rejected, while a larger payment passes. E.g. payment
        ' 100000 with abonos 60000 + 50000 = 110000 gives a difference of -10000, shown as
        ' "$-10000.-".
        If _MontoPago < TotalDocumento Then
            Dim MontoDiferencia As Double = _MontoPago - TotalDocumento
            _Error += "- El Total del Abono ingresado no corresponde con el Monto de Pago registrado. Se encuentra una diferencia de $" & Format(MontoDiferencia, "###0") & ".-" & vbCrLf
        End If

        If _Error = "" Then
            Validar_Datos = True
        Else
            Validar_Datos = False
        End If

    End Function
    ''' <summary>
    ''' Produces an ENVIOSQL root holding one CancelacionPago element for the header, then one
    ''' CancelacionDocto per row with XML_LINEA numbered from 1.
    ''' </summary>
    Private Sub Armar_XML_CancelacionCliente()
        Dim StrXML As String = ""

        StrXML = "<?xml version='1.0' encoding='iso-8859-1'?>"
        StrXML += "<ENVIOSQL></ENVIOSQL>"

        ' LoadXml replaces the earlier content, so repeated Grabar calls do not pile up elements.
        _docxml.LoadXml(StrXML)
        Dim docElemento As Xml.XmlElement

        docElemento = _docxml.CreateElement("CancelacionPago")
        docElemento.Attributes.Append(Agregar_Atributo("XML_NRO_COMPROBANTE", _NroComprobante))
        docElemento.Attributes.Append(Agregar_Atributo("XML_ID_DOCTO_PAGO", _IdTipoDoctoPago))
        docElemento.Attributes.Append(Agregar_Atributo("XML_FCHA_PAGO", _FchPago))
        docElemento.Attributes.Append(Agregar_Atributo("XML_ID_BANCO", _IdBanco))
        docElemento.Attributes.Append(Agregar_Atributo("XML_NRO_DOCTO_PAGO", _NroDoctoPago))
        ' The Double is first turned into a culture-formatted string. Where the culture uses a
        ' decimal comma, 1234.5 becomes "1234,5" and then "1234.5".
        docElemento.Attributes.Append(Agregar_Atributo("XML_MONTO_PAGO", Replace(Replace(_MontoPago, ".", ""), ",", ".")))
        docElemento.Attributes.Append(Agregar_Atributo("XML_FCHA_COBRO", _FchCobro))
        _docxml.DocumentElement.AppendChild(docElemento)

        Dim x As Integer = 1

        For Each dr As DataRow In _dtDatos.Rows()
            docElemento = _docxml.CreateElement("CancelacionDocto")
            docElemento.Attributes.Append(Agregar_Atributo("XML_NRO_COMPROBANTE", _NroComprobante))
            docElemento.Attributes.Append(Agregar_Atributo("XML_LINEA", x))
            docElemento.Attributes.Append(Agregar_Atributo("XML_TIPO_DOCTO", dr(1)))
            docElemento.Attributes.Append(Agregar_Atributo("XML_NRO_DOCTO", dr(3)))
            docElemento.Attributes.Append(Agregar_Atributo("XML_FACT_FECHA_VCTO", dr(4)))
            ' Drops the last character of the RUT, e.g. "123456789" becomes "12345678". An empty
            ' RUT gives Mid a negative length, which raises an error that Grabar catches.
            docElemento.Attributes.Append(Agregar_Atributo("XML_CLTE_RUT", Mid(dr(5), 1, Len(dr(5)) - 1)))
            ' Commas in the amount become dots, matching the header amount's format.
            docElemento.Attributes.Append(Agregar_Atributo("XML_MONTO_DOCTO", Replace(dr(7), ",", ".")))
            docElemento.Attributes.Append(Agregar_Atributo("XML_MONTO_ABONO", Replace(dr(8), ",", ".")))
            x += 1
            _docxml.DocumentElement.AppendChild(docElemento)
        Next

    End Sub
    ''' <summary>
    ''' Attributes must be created by the same document that owns the element they join, so this
    ''' always uses _docxml. Callers passing numbers rely on implicit conversion to String.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim atributo As Xml.XmlAttribute
        atributo = _docxml.CreateAttribute(nombre)
        atributo.Value = valor
        Return (atributo)
    End Function
End Class

Module Funciones
    ''' <summary>
    ''' Returns a Double for numeric input. Blank, non-numeric or zero input gives "0" as 0, or an
    ''' empty string when fBlanco is True. For example, nVal("abc") gives 0, nVal(0, True) gives "",
    ''' and nVal(3.456, False, 2) gives 3.46.
    ''' </summary>
    Public Function nVal(ByVal fData As Object, Optional ByVal fBlanco As Boolean = False, Optional ByVal fRound As Integer = -1) As Object
        If Not IsNumeric(fData) Then fData = IIf(fBlanco, "", "0")
        If fData Is Nothing Then fData = IIf(fBlanco, "", "0")
        If Trim(fData) = "" Then fData = IIf(fBlanco, "", "0")
        If Trim(fData) = "0" And fBlanco = True Then fData = ""
        ' In VB string comparison Nothing equals "", so this branch runs for any non-empty value.
        If Trim(fData) <> Nothing Then
            nVal = CDbl(fData)
            If fRound > -1 Then
                nVal = Math.Round(CDbl(fData), fRound)
            End If
        Else
            nVal = ""
        End If
    End Function
End Module
