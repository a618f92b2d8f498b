' Collects one supplier document's header, totals, line items and per-line tax entries, turns them
' into an XML payload and sends that payload to the database as a single command. Callers set the
' properties, add lines with AgregarDetalle and tax entries with AgregarDetalleImpuesto, set
' strConexion, then call Grabar. Grabar rebuilds the shared _docxml through
' Armar_XML_GrabacionFacturador and Agregar_Atributo before it runs the command. Grabar does not
' throw on failure; the message is left in msgError. Clear resets most state so one instance can
' be reused, and Option Compare Text makes the class's string comparisons case-insensitive.
Option Compare Text

Imports System.Data
Imports System.Data.OleDb
Imports clsValviria
Imports System.Xml
Imports System.Xml.XPath
Imports Conection

Public Class FacturaProveedorCorreos

    Private _TipoDocto As Integer = 0
    Private _NroDocto As Integer = 0
    ''' <summary>
    ''' An unset Date holds Date.MinValue, so an emission date that is never assigned reaches the
    ''' XML as 01/01/0001; the same holds for the other Date fields here.
    ''' </summary>
    Private _FechaEmision As Date = Nothing
    Private _FechaVcto As Date = Nothing
    Private _FechaDeclaracion As Date = Nothing
    ''' <summary>
    ''' Its RUT and DV_Rut parts become the header's XML_RutCliente and XML_DigCli attributes, and
    ''' RUT is also repeated in each tax element's XML_RutReceptor.
    ''' </summary>
    Private _RutReceptor As New clsValviria.RUT
    Private _NroReferencia As String = ""
    Private _TipoDoctoReferencia As String = ""
    Private _FecReferencia As Date = Nothing
    Private _TipoDoctoDescripcion As String = ""
    Private _Direccion_Despacho As String = ""

    Private _DescDoctoReferencia As String = Nothing

    Private _SaldoDocto As Double
    Private _SubTotal As Double = 0
    Private _Afecto As Double
    Private _Exento As Double
    Private _PorDescto As Double
    Private _MtoDesctoAfecto As Long
    Private _MtoDesctoExento As Long
    Private _TotalDescto As Double = 0
    Private _Neto As Double
    Private _PorIva As Double
    Private _MontoIVA As Double = 0
    Private _TotImpto As Double = 0
    Private _PorImpto As Double = 0
    Private _MontoImpto As Double = 0
    Private _TotalDocto As Double = 0
    Private _EstadoDocto As Integer = 0
    Private _frmPago As Integer = 0
    Private _RazSocial As String = ""
    Private _DirEmisor As String = ""
    Private _Ciudad As String = ""
    Private _Comuna As String = ""
    Private _Giro As String = ""
    Private _Telefono As String = ""

    ''' <summary>
    ''' Holds DetalleDTE objects in insertion order, and that order fixes the XML_IDLinea numbers
    ''' that Armar_XML_GrabacionFacturador assigns.
    ''' </summary>
    Private _detalle As New ArrayList
    ''' <summary>
    ''' Holds DetalleImpto objects; each one can expand into several CreacionDTEImpto elements in
    ''' the XML.
    ''' </summary>
    Private _detalleImpto As New ArrayList

    Private _FechaDesde As String = ""
    Private _FechaHasta As String = ""
    Private _Estado As String = ""

    ''' <summary>
    ''' Both start as "A", are exposed through Orden and Forma, and are set back to "A" by Clear.
    ''' </summary>
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _Usuario As String = Nothing
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Holds the last Grabar failure. Only Clear sets it back to Nothing, so an old message can
    ''' still be present after a later successful call on the same instance.
    ''' </summary>
    Private _Error As String = Nothing

    ''' <summary>
    ''' Must be set before Grabar, which hands it to Conexion to open _Conn.
    ''' </summary>
    Private _strConexion As String = Nothing

    ''' <summary>
    ''' Opened at the start of Grabar and closed at its end: through Conexion on success, and
    ''' directly in the catch on failure.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Emptied by both Grabar and Clear; Grabar reads the command result into a local dataset, not
    ''' into this one.
    ''' </summary>
    Public dsFacturador As New DataSet
    Public dsNroDocto As New DataSet
    Public dsDocto As New DataSet
    Public dsVerFactura As New DataSet
    Public dsVerGuia As New DataSet

    ''' <summary>
    ''' Reloaded by each Grabar call through LoadXml, so elements from an earlier call do not pile
    ''' up; Agregar_Atributo also creates its attributes from this document.
    ''' </summary>
    Private _docxml As New XmlDocument()
    ''' <summary>
    ''' Gets its column schema in the constructor and is exposed through TablaDetalle; Clear leaves
    ''' it untouched.
    ''' </summary>
    Private _dtDatos As New DataTable
    Private _RUTCliente As New clsValviria.RUT
    Private _NroOc As String = Nothing
    Private _NroPedido As Integer
    Private _NombreCliente As String


    Public ReadOnly Property EstadoDocto() As Integer
        Get
            Return _EstadoDocto
        End Get
    End Property

    Public ReadOnly Property SaldoDocto() As Integer
        Get
            Return _SaldoDocto
        End Get
    End Property


    Public Property FrmPago() As Integer
        Set(ByVal value As Integer)
            _frmPago = value

        End Set
        Get
            Return _frmPago
        End Get
    End Property

    Public Property NroPedido() As Integer
        Get
            Return _NroPedido
        End Get
        Set(ByVal value As Integer)
            _NroPedido = value
        End Set

    End Property
    Public Property NombreCliente() As String
        Get
            Return _NombreCliente
        End Get
        Set(ByVal value As String)
            _NombreCliente = value

        End Set

    End Property


    Public Property RUTCliente() As RUT
        Get
            Return _RUTCliente
        End Get
        Set(ByVal Value As RUT)
            _RUTCliente = Value
        End Set
    End Property

    Public Property NroOc() As String
        Get
            Return _NroOc
        End Get
        Set(ByVal Value As String)
            _NroOc = Value
        End Set
    End Property


    Public Property Proporcionalidad() As String
        Get
            Return _Proporcionalidad
        End Get
        Set(ByVal Value As String)
            _Proporcionalidad = Value
        End Set
    End Property

    Public Property ActivoFijo() As Boolean
        Get
            Return _ActivoFijo
        End Get
        Set(ByVal Value As Boolean)
            _ActivoFijo = Value
        End Set
    End Property


    Public Property Estado() As String
        Get
            Return _Estado
        End Get
        Set(ByVal Value As String)
            _Estado = Value
        End Set
    End Property

    Public Property FechaHasta() As String
        Get
            Return _FechaHasta
        End Get
        Set(ByVal Value As String)
            _FechaHasta = Value
        End Set
    End Property

    Public Property FechaDesde() As String
        Get
            Return _FechaDesde
        End Get
        Set(ByVal Value As String)
            _FechaDesde = Value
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

    Public Property TipoDocto() As Integer
        Get
            Return _TipoDocto
        End Get
        Set(ByVal Value As Integer)
            _TipoDocto = Value
        End Set
    End Property

    Public Property DescDoctoReferencia() As String
        Get
            Return _DescDoctoReferencia
        End Get

        Set(ByVal Value As String)

            _DescDoctoReferencia = Value

        End Set

    End Property

    Public Property NroDocto() As Integer
        Get
            Return _NroDocto
        End Get
        Set(ByVal Value As Integer)
            _NroDocto = Value
        End Set
    End Property

    Public Property FechaEmision() As Date
        Get
            Return _FechaEmision
        End Get
        Set(ByVal Value As Date)
            _FechaEmision = Value
        End Set
    End Property

    Public Property FechaVcto() As Date
        Get
            Return _FechaVcto
        End Get
        Set(ByVal Value As Date)
            _FechaVcto = Value
        End Set
    End Property

    Public Property FechaDeclaracion() As Date
        Get
            Return _FechaDeclaracion
        End Get
        Set(ByVal Value As Date)
            _FechaDeclaracion = Value
        End Set
    End Property
    Public Property RutReceptor() As RUT
        Get
            Return _RutReceptor
        End Get
        Set(ByVal Value As RUT)
            _RutReceptor = Value
        End Set
    End Property

    Public Property NroReferencia() As String
        Get
            Return _NroReferencia
        End Get
        Set(ByVal Value As String)
            _NroReferencia = Value
        End Set
    End Property
    Public Property TipoDoctoDescripcion() As String
        Get
            Return _TipoDoctoDescripcion
        End Get
        Set(ByVal Value As String)
            _TipoDoctoDescripcion = Value
        End Set
    End Property

    Public Property TipoDoctoReferencia() As String
        Get
            Return _TipoDoctoReferencia
        End Get
        Set(ByVal Value As String)
            _TipoDoctoReferencia = Value
        End Set
    End Property
    Public Property FecReferencia() As Date
        Get
            Return _FecReferencia
        End Get
        Set(ByVal Value As Date)
            _FecReferencia = Value
        End Set
    End Property

    Public ReadOnly Property SubTotal() As Double
        Get
            Return _SubTotal
        End Get
    End Property

    Public ReadOnly Property TotalImpto() As Double
        Get
            Return _TotImpto
        End Get
    End Property
    Public Property Afecto() As Double
        Get
            Return _Afecto
        End Get
        Set(ByVal Value As Double)
            _Afecto = Value
        End Set
    End Property
    Public Property Exento() As Double
        Get
            Return _Exento
        End Get
        Set(ByVal Value As Double)
            _Exento = Value
        End Set
    End Property
    Public Property PorDescto() As Double
        Get
            Return _PorDescto
        End Get
        Set(ByVal Value As Double)
            _PorDescto = Value
        End Set
    End Property
    Public ReadOnly Property MtoDesctoAfecto() As Long
        Get
            Return _MtoDesctoAfecto
        End Get
    End Property
    Public ReadOnly Property MtoDesctoExento() As Long
        Get
            Return _MtoDesctoExento
        End Get
    End Property
    Public ReadOnly Property TotalDescto() As Long
        Get
            Return _TotalDescto
        End Get
    End Property
    Public ReadOnly Property Neto() As Double
        Get
            Return _Neto
        End Get
    End Property
    Public ReadOnly Property MontoIva() As Double
        Get
            Return _MontoIVA
        End Get
    End Property
    Public Property PorIva() As Double
        Get
            Return _PorIva
        End Get
        Set(ByVal Value As Double)
            _PorIva = Value
        End Set
    End Property

    Public Property MontoImpto() As Double
        Get
            Return _MontoImpto
        End Get
        Set(ByVal Value As Double)
            _MontoImpto = Value
        End Set
    End Property
    Public Property PorImpto() As Double
        Get
            Return _PorImpto
        End Get
        Set(ByVal Value As Double)
            _PorImpto = Value
        End Set
    End Property

    Public Property TotalDocto() As Double
        Get
            Return _TotalDocto
        End Get
        Set(ByVal Value As Double)
            _TotalDocto = Value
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

    Public Property Direccion_Despacho() As String
        Get
            Return _Direccion_Despacho
        End Get
        Set(ByVal Value As String)
            _Direccion_Despacho = Value
        End Set
    End Property
    Public Property Num_Orden() As String
        Get
            Return _Num_Orden
        End Get
        Set(ByVal Value As String)
            _Num_Orden = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a table replaces the one built in New, so the columns become whatever the caller's
    ''' table has.
    ''' </summary>
    Public Property TablaDetalle() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(value As DataTable)
            _dtDatos = value
        End Set
    End Property


    ''' <summary>
    ''' Only builds the fourteen-column schema of the detail table. Quantities, prices, discounts,
    ''' totals and the tax percent are typed Double, Exento is Boolean and the rest are strings. No
    ''' rows are added here.
    ''' </summary>
    Public Sub New()
        With _dtDatos
            .Columns.Add("Codigo", Type.GetType("System.String"))
            .Columns.Add("Descripcion", Type.GetType("System.String"))
            .Columns.Add("Observacion", Type.GetType("System.String"))
            .Columns.Add("Cantidad", Type.GetType("System.Double"))
            .Columns.Add("UnidMedida", Type.GetType("System.String"))
            .Columns.Add("CodUnidMedida", Type.GetType("System.String"))
            .Columns.Add("PUnitario", Type.GetType("System.Double"))
            .Columns.Add("MtoDcto", Type.GetType("System.Double"))
            .Columns.Add("TotalLinea", Type.GetType("System.Double"))
            .Columns.Add("Exento", Type.GetType("System.Boolean"))
            .Columns.Add("UnMeDocto", Type.GetType("System.String"))
            .Columns.Add("IdUnMeDocto", Type.GetType("System.String"))
            .Columns.Add("PorcImpto", Type.GetType("System.Double"))
            .Columns.Add("OtrosImpto", Type.GetType("System.String"))

        End With

    End Sub
    ''' <summary>
    ''' This is the default indexed property, so obj(i) returns the i-th line added by
    ''' AgregarDetalle. Valid indexes run from 0 to DetalleCount - 1.
    ''' </summary>
    Default Public ReadOnly Property LineaDetalle(ByVal i As Integer) As DetalleDTE
        Get
            Try
                ' With three lines, i = 3 or i = -1 throws. Or evaluates both sides, which is
                ' harmless here because both are plain comparisons.
                If i > _detalle.Count - 1 Or i < 0 Then
                    Throw New Exception("El indice esta fuera de rango.")
                Else
                    Return CType(_detalle.Item(i), DetalleDTE)
                End If
            Catch ex As Exception
                ' The exception is rethrown as a new plain Exception that carries only the
                ' message, so callers see the range text but lose the original type and stack.
                Throw New Exception(ex.Message)
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Uses the same range rule for the entries added by AgregarDetalleImpuesto, from 0 to that
    ''' entry count minus one.
    ''' </summary>
    Public ReadOnly Property LineaDetalleImpto(ByVal i As Integer) As DetalleImpto
        Get
            Try
                If i > _detalleImpto.Count - 1 Or i < 0 Then
                    Throw New Exception("El indice esta fuera de rango.")
                Else
                    Return CType(_detalleImpto.Item(i), DetalleImpto)
                End If
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Counts line items only, not tax entries.
    ''' </summary>
    Public ReadOnly Property DetalleCount() As Integer
        Get
            Return _detalle.Count
        End Get
    End Property




    ''' <summary>
    ''' Appends one line item, whose position in the list later becomes its XML_IDLinea. Values are
    ''' stored as given; no total is recomputed from quantity, price or discount.
    ''' </summary>
    Public Sub AgregarDetalle(ByVal CodigoProducto As String,
                              ByVal DescripcionCorta As String,
                              ByVal DescripcionLarga As String,
                              ByVal Cantidad As Double,
                              ByVal UnidadMedida As String,
                              ByVal PrecioUnitario As Double,
                              ByVal PorcentajeDescto As Double,
                              ByVal TotalDescto As Long,
                              ByVal TotalLinea As Double,
              Optional ByVal LineaExenta As Boolean = False,
              Optional ByVal ImptoLinea As Double = 0)

        Dim oDetalle As New DetalleDTE

        ' An empty short description is filled from the first 80 characters of the long one. For
        ' example, a 120-character long text yields an 80-character short text.
        If DescripcionCorta = "" Then
            DescripcionCorta = Mid(DescripcionLarga, 1, 80)
        End If
        ' The long description is cut to 1000 characters, and only this long form is written into
        ' the XML.
        oDetalle.DescripcionLarga = Mid(DescripcionLarga, 1, 1000)
        oDetalle.DescripcionCorta = DescripcionCorta
        oDetalle.Cantidad = Cantidad
        oDetalle.PrecioUnitario = PrecioUnitario
        oDetalle.PorcentajeDescto = PorcentajeDescto
        oDetalle.TotalDescto = TotalDescto
        oDetalle.TotalLinea = TotalLinea
        oDetalle.ExentoImpto = LineaExenta
        ' A non-zero ImptoLinea later makes the line's XML_ImptoCarne "1"; zero makes it "0".
        oDetalle.Impto = ImptoLinea

        oDetalle.CodigoProducto = CodigoProducto
        oDetalle.UnidadMedida = UnidadMedida

        _detalle.Add(oDetalle)
    End Sub

    ''' <summary>
    ''' Records one tax entry. _CodPorc_Impto is a "|"-separated list of "code;percent;value" groups
    ''' that Armar_XML_GrabacionFacturador splits, and _LineaDetalle is copied as-is into
    ''' XML_LineaDetalle.
    ''' </summary>
    Public Sub AgregarDetalleImpuesto(ByVal _TipDoctoImpto As String,
                                       ByVal _RutProveedorImpto As String,
                                       ByVal _NroDoctoImpto As String,
                                       ByVal _TotalLinea As Double,
                                       ByVal _CodPorc_Impto As String,
                                       ByVal _LineaDetalle As String)

        Dim oDetalle As New DetalleImpto

        oDetalle.TipDoctoImpto = _TipDoctoImpto
        oDetalle.RutProveedorImpto = _RutProveedorImpto
        oDetalle.NroDoctoImpto = _NroDoctoImpto
        oDetalle.LineaDetalle = _LineaDetalle
        oDetalle.TotalLinea = _TotalLinea
        oDetalle.CodPorc_Impto = _CodPorc_Impto

        _detalleImpto.Add(oDetalle)
    End Sub


    ''' <summary>
    ''' Resets the document for reuse. TipoDoctoReferencia, Direccion_Despacho, Num_Orden,
    ''' Proporcionalidad, ActivoFijo, FrmPago, Usuario, strConexion and _TotImpto are not reset, so
    ''' their values carry into the next Grabar.
    ''' </summary>
    Public Sub Clear()


        _TipoDocto = 0
        _NroDocto = 0
        _FechaEmision = Nothing
        _FechaVcto = Nothing
        _FechaDeclaracion = Nothing
        ' Clears the existing RUT object in place rather than replacing it with a new one.
        _RutReceptor.Clear()
        _NroReferencia = ""
        _FecReferencia = Nothing

        _SubTotal = 0
        _Exento = 0
        _PorDescto = 0
        _MtoDesctoAfecto = 0
        _MtoDesctoExento = 0
        _MontoIVA = 0
        _PorImpto = 0
        _MontoImpto = 0
        _TotalDescto = 0
        _Neto = 0
        _PorIva = 0
        _TotalDocto = 0
        _RazSocial = ""
        _DirEmisor = ""
        _Ciudad = ""
        _Comuna = ""
        _Giro = ""
        _Telefono = ""


        ' Removes the line items added through AgregarDetalle and the tax entries added through
        ' AgregarDetalleImpuesto.
        _detalle.Clear()
        _detalleImpto.Clear()
        _Afecto = 0

        _BOrden = "A"
        _BForma = "A"
        _Existe = False
        _Error = Nothing

        dsFacturador.Clear()

    End Sub

    ''' <summary>
    ''' Builds the XML and sends it in one command. The order is fixed: the connection opens first,
    ''' then _docxml is reset and filled, then the command runs. An exception at any step lands in
    ''' the catch, which records it in msgError instead of throwing.
    ''' </summary>
    Public Sub Grabar()
        Dim da As OleDb.OleDbDataAdapter = Nothing

        Try
            Dim dsExiste As New DataSet
            Dim cnn As Conexion = New Conexion()
            Dim sbsql As String

            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion

            Dim sXML As String = ""
            ' Resets _docxml to an empty ENVIOSQL root, and every element that
            ' Armar_XML_GrabacionFacturador creates is appended under it.
            sXML = "<?xml version='1.0'?>"
            sXML &= "<ENVIOSQL></ENVIOSQL>"
            _docxml.LoadXml(sXML)
            Armar_XML_GrabacionFacturador()

            sbsql = ""
            ' Document types 30, 32, 33, 34, 45, 46, 50, 52, 55, 56, 60 and 61 get a command. For any
            ' other type sbsql stays empty.
            If _TipoDocto = 33 Or _TipoDocto = 30 Or _TipoDocto = 34 Or _TipoDocto = 32 Or _TipoDocto = 45 Or _TipoDocto = 46 Or _TipoDocto = 50 Or _TipoDocto = 52 Or _TipoDocto = 55 Or _TipoDocto = 56 Or _TipoDocto = 60 Or _TipoDocto = 61 Then
                ' The XML is embedded as one quoted SQL string literal, so each apostrophe is
                ' doubled. A description containing it's becomes it''s, which keeps the literal
                ' closed.
                sbsql = "Fact_Actualiza_Facturador_Proveedor_Correo '" & Replace(_docxml.InnerXml, "'", "''") & "'"
            End If

            da = New OleDbDataAdapter(sbsql, _Conn)
            dsFacturador.Clear()
            ' Fill runs the command. The rows it returns go into dsExiste and are thrown away, so
            ' only the command's effect on the database matters.
            da.Fill(dsExiste)
            cnn.CerrarConexion(_Conn)
            da.Dispose()
            dsExiste.Dispose()

        Catch ex As Exception
            ' The message puts an HTML line break before the underlying exception text.
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            If da IsNot Nothing Then da.Dispose()
            ' The connection is closed directly here because cnn is declared inside the Try block
            ' and is not in scope in the Catch.
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Class-level Dim fields are Private; these back Proporcionalidad, ActivoFijo and Num_Orden.
    ''' </summary>
    Dim _Proporcionalidad As String
    Dim _ActivoFijo As Boolean
    Dim _Num_Orden As String

    ''' <summary>
    ''' Appends to _docxml one CreacionCabeceraDocto element, then one CreacionDetalleDocto per line
    ''' item, then one CreacionDTEImpto per non-empty tax group. Every value is an attribute.
    ''' Numbers have no thousands separators, and any comma is turned into a dot so the decimal
    ''' point does not depend on the culture.
    ''' </summary>
    Private Sub Armar_XML_GrabacionFacturador()
        Dim root As XmlElement
        ' linea numbers the line items and j numbers the tax elements; both start at 1 on every
        ' call.
        Dim linea As Integer = 1
        Dim i As Integer
        Dim j As Integer = 1
        Dim Detalle As DetalleDTE
        Dim DetalleImpto As DetalleImpto
        Dim sImptosLinea As String
        Dim cImptosLinea As String


        root = _docxml.CreateElement("CreacionCabeceraDocto")
        root.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
        root.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
        ' The "/" in the pattern is the culture's date separator, so the output matches dd/MM/yyyy
        ' only where that separator is a slash.
        root.Attributes.Append(Agregar_Atributo("XML_FechaEmision", Format(_FechaEmision, "dd/MM/yyyy")))
        root.Attributes.Append(Agregar_Atributo("XML_RutCliente", _RutReceptor.RUT))   'RUT Cliente
        root.Attributes.Append(Agregar_Atributo("XML_DigCli", _RutReceptor.DV_Rut))   'Digito Verificador
        root.Attributes.Append(Agregar_Atributo("XML_FechaVcto", Format(_FechaVcto, "dd/MM/yyyy")))
        root.Attributes.Append(Agregar_Atributo("XML_FechaDeclaracion", Format(_FechaDeclaracion, "dd/MM/yyyy")))
        root.Attributes.Append(Agregar_Atributo("XML_NroReferencia", _NroReferencia))
        root.Attributes.Append(Agregar_Atributo("XML_TipoDoctoReferencia", _TipoDoctoReferencia))
        If _NroReferencia <> "" Then
            ' The attribute is added only when a reference number is present, so the IIf always
            ' takes the formatted-date branch here.
            root.Attributes.Append(Agregar_Atributo("XML_FecReferencia", IIf(_NroReferencia = "", "NULL", Format(_FecReferencia, "dd/MM/yyyy"))))
        End If
        ' The "###0" pattern rounds to a whole number with no grouping, so 1234.6 becomes "1235".
        ' The comma-to-dot Replace only has an effect on the "###0.00" patterns.
        root.Attributes.Append(Agregar_Atributo("XML_SubTotal", Replace(Format(_SubTotal, "###0"), ",", ".")))
        root.Attributes.Append(Agregar_Atributo("XML_Afecto", Replace(Format(_Afecto, "###0"), ",", ".")))
        root.Attributes.Append(Agregar_Atributo("XML_Exento", Replace(Format(_Exento, "###0"), ",", ".")))
        ' Uses two decimals: 19 becomes "19.00", and in a comma-decimal culture "19,00" is
        ' rewritten as "19.00".
        root.Attributes.Append(Agregar_Atributo("XML_PorDescto", Replace(Format(_PorDescto, "###0.00"), ",", ".")))
        root.Attributes.Append(Agregar_Atributo("XML_MtoDesctoAfecto", Replace(Format(_MtoDesctoAfecto, "###0"), ",", ".")))
        root.Attributes.Append(Agregar_Atributo("XML_MtoDesctoExento", Replace(Format(_MtoDesctoExento, "###0"), ",", ".")))
        root.Attributes.Append(Agregar_Atributo("XML_TotalDescto", Replace(Format(_TotalDescto, "###0"), ",", ".")))
        root.Attributes.Append(Agregar_Atributo("XML_Neto", Replace(Format(_Neto, "###0"), ",", ".")))
        root.Attributes.Append(Agregar_Atributo("XML_PorIva", Replace(Format(_PorIva, "###0.00"), ",", ".")))
        root.Attributes.Append(Agregar_Atributo("XML_MontoIVA", Replace(Format(_MontoIVA, "###0"), ",", ".")))
        ' This amount is derived rather than stored: with _Exento 1000 and _MtoDesctoExento 100 it
        ' writes "900".
        root.Attributes.Append(Agregar_Atributo("XML_MontoExento", Replace(Format(_Exento - _MtoDesctoExento, "###0"), ",", ".")))
        root.Attributes.Append(Agregar_Atributo("XML_TotImptoCarne", Replace(Format(_TotImpto, "###0"), ",", ".")))
        root.Attributes.Append(Agregar_Atributo("XML_PorImptoCarne", Replace(Format(_PorImpto, "###0"), ",", ".")))
        root.Attributes.Append(Agregar_Atributo("XML_MontoImptoCarne", Replace(Format(_MontoImpto, "###0"), ",", ".")))
        root.Attributes.Append(Agregar_Atributo("XML_TotalDocto", Replace(Format(_TotalDocto, "###0"), ",", ".")))
        root.Attributes.Append(Agregar_Atributo("XML_DIRECCION_DESPACHO", _Direccion_Despacho))
        root.Attributes.Append(Agregar_Atributo("XML_NUM_ORDEN", _Num_Orden))
        root.Attributes.Append(Agregar_Atributo("XML_Proporcional", _Proporcionalidad))
        ' True is sent as "A" and False as "N".
        root.Attributes.Append(Agregar_Atributo("XML_ActivoFijo", IIf(_ActivoFijo, "A", "N")))
        ' A payment form of 0, the field's default, is sent as 1; any other value passes through
        ' unchanged.
        root.Attributes.Append(Agregar_Atributo("XML_frmPago", IIf(_frmPago = 0, 1, _frmPago)))
        _docxml.DocumentElement.AppendChild(root)


        For Each Detalle In _detalle

            ' Each line carries the header's document number and type alongside its own running
            ' position.
            root = _docxml.CreateElement("CreacionDetalleDocto")
            root.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
            root.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
            root.Attributes.Append(Agregar_Atributo("XML_IDLinea", linea))
            root.Attributes.Append(Agregar_Atributo("XML_CodigoProducto", Detalle.CodigoProducto))
            root.Attributes.Append(Agregar_Atributo("XML_Descripcion", Detalle.DescripcionLarga))
            root.Attributes.Append(Agregar_Atributo("XML_Cantidad", Replace(Format(Detalle.Cantidad, "###0.00"), ",", ".")))
            root.Attributes.Append(Agregar_Atributo("XML_PrecUnit", Replace(Format(Detalle.PrecioUnitario, "###0.00"), ",", ".")))
            root.Attributes.Append(Agregar_Atributo("XML_MontDesc", Replace(Format(Detalle.TotalDescto, "###0.00"), ",", ".")))
            root.Attributes.Append(Agregar_Atributo("XML_PorcDesc", Replace(Format(Detalle.PorcentajeDescto, "###0.00"), ",", ".")))
            ' Line values keep two decimals, unlike the header amounts, which are rounded to whole
            ' numbers.
            root.Attributes.Append(Agregar_Atributo("XML_Total", Replace(Format(Detalle.TotalLinea, "###0.00"), ",", ".")))
            ' The exemption Boolean is sent as "1" or "0".
            root.Attributes.Append(Agregar_Atributo("XML_Exento", IIf(Detalle.ExentoImpto, "1", "0")))
            root.Attributes.Append(Agregar_Atributo("XML_ImptoCarne", IIf(Detalle.Impto = 0, "0", "1")))
            linea += 1
            _docxml.DocumentElement.AppendChild(root)

        Next

        For Each DetalleImpto In _detalleImpto
            sImptosLinea = DetalleImpto.CodPorc_Impto
            ' For example, "A;19;190|B;10;100" splits into two groups and yields two elements
            ' numbered with the running j. Split is re-run on each pass and returns the same
            ' pieces each time.
            For i = 0 To sImptosLinea.Split("|").Length - 1
                cImptosLinea = sImptosLinea.Split("|")(i)
                ' Empty groups, such as the piece after a trailing "|", are skipped and do not use
                ' up a j number.
                If cImptosLinea.Split(";")(0) <> "" Then
                    root = _docxml.CreateElement("CreacionDTEImpto")
                    root.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
                    root.Attributes.Append(Agregar_Atributo("XML_RutReceptor", _RutReceptor.RUT))
                    root.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
                    ' Each group needs three ";"-separated pieces. With fewer, index (1) or (2)
                    ' throws, and Grabar's catch turns that into msgError.
                    root.Attributes.Append(Agregar_Atributo("XML_CodImpto", cImptosLinea.Split(";")(0)))
                    root.Attributes.Append(Agregar_Atributo("XML_LineaDetalle", DetalleImpto.LineaDetalle))
                    ' CDbl reads the percent and the value by the current culture's rules, so
                    ' their decimal separator must match it before they are formatted with a dot.
                    root.Attributes.Append(Agregar_Atributo("XML_PorcImpto", Replace(Format(CDbl(cImptosLinea.Split(";")(1)), "###0.00"), ",", ".")))
                    root.Attributes.Append(Agregar_Atributo("XML_ValImpto", Replace(Format(CDbl(cImptosLinea.Split(";")(2)), "###0.00"), ",", ".")))
                    root.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))
                    ' j keeps counting across all tax entries, so the numbering is unique within
                    ' the document rather than restarting for each line.
                    root.Attributes.Append(Agregar_Atributo("XML_IDLinea", j))
                    j += 1
                    _docxml.DocumentElement.AppendChild(root)
                End If
            Next

        Next
    End Sub

    ''' <summary>
    ''' Creates the attribute from _docxml, which is required for it to be appended to that
    ''' document's elements. Numeric arguments reach valor through implicit conversion to string.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim attr As XmlAttribute
        attr = _docxml.CreateAttribute(nombre)
        attr.Value = valor
        Return attr
    End Function
End Class
