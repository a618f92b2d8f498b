' Holds one tax document's header, amounts and detail lines in memory, checks that the totals
' agree with the lines, and saves the document as an XML payload passed to a single database
' command. A caller sets strConexion, the header properties, the entered Afecto, Exento,
' percentages and TotalDocto, and adds lines with AgregarDetalle before calling Grabar. Grabar
' runs Validar_Datos, which recomputes the totals through Calcular_Factura, then builds the XML in
' the shared _docxml via Armar_XML_GrabacionFacturador and Agregar_Atributo. Validation and
' database errors from Grabar and Folio_Disponible are reported through msgError rather than
' thrown, and Clear prepares the object for reuse.
Option Compare Text
Imports System.Data.OleDb
Imports System.Xml

Public Class Factura
    ''' <summary>
    ''' Only 30, 32, 33, 34, 45 and 46 pass Validar_Datos, and the type also selects which amount
    ''' rules apply.
    ''' </summary>
    Private _TipoDocto As Integer = 0
    Private _NroDocto As Integer = 0
    ''' <summary>
    ''' Nothing on a Date gives Date.MinValue, which Validar_Datos treats as not entered.
    ''' </summary>
    Private _FechaEmision As Date = Nothing
    Private _FechaVcto As Date = Nothing
    Private _RutReceptor As New clsValviria.RUT
    Private _NroReferencia As String = ""
    Private _FecReferencia As Date = Nothing
    Private _Direccion_Despacho As Integer
    Private _Num_Orden As Integer


    ''' <summary>
    ''' Amounts are whole Int64 units; SubTotal, the discount amounts, Neto and MontoIva are
    ''' read-only and set only by Calcular_Factura, Validar_Datos or Clear.
    ''' </summary>
    Private _SubTotal As Int64 = 0
    Private _Afecto As Int64 = 0
    Private _Exento As Int64 = 0
    ''' <summary>
    ''' Percentages are whole percents, e.g. 19 for 19%, since every use divides by 100.
    ''' </summary>
    Private _PorDescto As Double = 0
    Private _MtoDesctoAfecto As Int64 = 0
    Private _MtoDesctoExento As Int64 = 0
    Private _TotalDescto As Int64 = 0
    Private _Neto As Int64 = 0
    Private _PorIva As Double = 0
    Private _MontoIVA As Int64 = 0
    Private _TotalDocto As Int64 = 0
    Private _RazSocial As String = ""
    Private _DirEmisor As String = ""
    Private _Ciudad As String = ""
    Private _Comuna As String = ""
    Private _Giro As String = ""
    Private _Telefono As String = ""
    ''' <summary>
    ''' Holds DetalleFactura lines in insertion order; when saved, each position becomes XML_IDLinea
    ''' starting at 1.
    ''' </summary>
    Private _detalle As New ArrayList
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Stays Nothing until a method runs; Validar_Datos and Folio_Disponible start it as an empty
    ''' string, and a failed validation leaves one message per line.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Public dsFacturador As New DataSet
    Public dsNroDocto As New DataSet
    ''' <summary>
    ''' Grabar reloads this document with an empty ENVIOSQL root on each save, so elements from an
    ''' earlier save are discarded.
    ''' </summary>
    Private _docxml As New XmlDocument
    Private _clsGeneraDTETXT As New GeneraDTETXT
    Public Property GeneraDTETXT() As GeneraDTETXT
        Get
            Return _clsGeneraDTETXT
        End Get
        Set(ByVal Value As GeneraDTETXT)
            _clsGeneraDTETXT = Value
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
    ''' True only after Folio_Disponible found a row; Folio_Disponible and Clear set it back to
    ''' False.
    ''' </summary>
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
    Public Property RutReceptor() As clsValviria.RUT
        Get
            Return _RutReceptor
        End Get
        Set(ByVal Value As clsValviria.RUT)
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
    Public Property FecReferencia() As Date
        Get
            Return _FecReferencia
        End Get
        Set(ByVal Value As Date)
            _FecReferencia = Value
        End Set
    End Property
    Public ReadOnly Property SubTotal() As Int64
        Get
            Return _SubTotal
        End Get
    End Property
    Public Property Afecto() As Int64
        Get
            Return _Afecto
        End Get
        Set(ByVal Value As Int64)
            _Afecto = Value
        End Set
    End Property
    Public Property Exento() As Int64
        Get
            Return _Exento
        End Get
        Set(ByVal Value As Int64)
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
    Public ReadOnly Property MtoDesctoAfecto() As Int64
        Get
            Return _MtoDesctoAfecto
        End Get
    End Property
    Public ReadOnly Property MtoDesctoExento() As Int64
        Get
            Return _MtoDesctoExento
        End Get
    End Property
    Public ReadOnly Property TotalDescto() As Int64
        Get
            Return _TotalDescto
        End Get
    End Property
    Public ReadOnly Property Neto() As Int64
        Get
            Return _Neto
        End Get
    End Property
    Public ReadOnly Property MontoIva() As Int64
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
    Public Property TotalDocto() As Int64
        Get
            Return _TotalDocto
        End Get
        Set(ByVal Value As Int64)
            _TotalDocto = Value
        End Set
    End Property
    Public Property Direccion_Despacho() As Integer
        Get
            Return _Direccion_Despacho
        End Get
        Set(ByVal Value As Integer)
            _Direccion_Despacho = Value
        End Set
    End Property
    Public Property Num_Orden() As Integer
        Get
            Return _Num_Orden
        End Get
        Set(ByVal Value As Integer)
            _Num_Orden = Value
        End Set
    End Property

    ''' <summary>
    ''' As the Default property, a Factura can be indexed directly, with f(0) returning the first
    ''' line. An index outside 0 to DetalleCount-1 throws with a fixed message, and the Catch
    ''' rewraps it as a plain Exception.
    ''' </summary>
    Default Public ReadOnly Property LineaDetalle(ByVal i As Integer) As DetalleFactura
        Get
            Try
                If i > _detalle.Count - 1 Or i < 0 Then Throw New Exception("El indice esta fuera de rango.")
                Return _detalle.Item(i)
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try
        End Get
    End Property
    Public ReadOnly Property DetalleCount() As Integer
        Get
            Return _detalle.Count
        End Get
    End Property

    Public Sub AgregarDetalle(ByVal CodigoProducto As String, ByVal DescripcionCorta As String, ByVal DescripcionLarga As String, ByVal Cantidad As Double, ByVal UnidadMedida As String, ByVal PrecioUnitario As Double, ByVal PorcentajeDescto As Double, ByVal TotalDescto As Int64, ByVal TotalLinea As Int64, Optional ByVal LineaExenta As Boolean = False)
        Dim lineadetalle As New DetalleFactura

        ' An empty short description falls back to the first 80 characters of the long one, and
        ' the long one is cut to 1000; Mid returns the whole string when it is shorter. TotalLinea
        ' is stored as given and checked only later, in Validar_Datos.
        If DescripcionCorta = "" Then DescripcionCorta = Mid(DescripcionLarga, 1, 80)
        lineadetalle.DescripcionLarga = Mid(DescripcionLarga, 1, 1000)
        lineadetalle.DescripcionCorta = DescripcionCorta
        lineadetalle.Cantidad = Cantidad
        lineadetalle.PrecioUnitario = PrecioUnitario
        lineadetalle.PorcentajeDescto = PorcentajeDescto
        lineadetalle.TotalDescto = TotalDescto
        lineadetalle.TotalLinea = TotalLinea
        lineadetalle.ExentoImpto = LineaExenta
        lineadetalle.CodigoProducto = CodigoProducto
        lineadetalle.UnidadMedida = UnidadMedida
        _detalle.Add(lineadetalle)
    End Sub
    ''' <summary>
    ''' Resets header, totals, lines and messages to their initial values, clearing the GeneraDTETXT
    ''' helper and the RUT object in place. _Direccion_Despacho, _Num_Orden and dsNroDocto are left
    ''' as they are.
    ''' </summary>
    Public Sub Clear()
        _clsGeneraDTETXT.Clear()
        _TipoDocto = 0
        _NroDocto = 0
        _FechaEmision = Nothing
        _FechaVcto = Nothing
        _RutReceptor.Clear()
        _NroReferencia = ""
        _FecReferencia = Nothing
        _SubTotal = 0
        _Afecto = 0
        _Exento = 0
        _PorDescto = 0
        _MtoDesctoAfecto = 0
        _MtoDesctoExento = 0
        _TotalDescto = 0
        _Neto = 0
        _PorIva = 0
        _MontoIVA = 0
        _TotalDocto = 0
        _RazSocial = ""
        _DirEmisor = ""
        _Ciudad = ""
        _Comuna = ""
        _Giro = ""
        _Telefono = ""
        _detalle.Clear()
        _BOrden = "A"
        _BForma = "A"
        _Existe = False
        _Error = Nothing
        dsFacturador.Clear()
    End Sub
    ''' <summary>
    ''' Derives the totals from the current Afecto, Exento, PorDescto and PorIva. Neto works out to
    ''' Afecto less its discount, and the exempt part is added back net of its own discount. E.g.
    ''' Afecto 1000, Exento 200, 10% discount and 19% IVA give discounts 100 and 20, SubTotal 1200,
    ''' Neto 900, IVA 171 and a total of 1251. Math.Round rounds halves to even by default.
    ''' </summary>
    Public Sub Calcular_Factura()
        _MtoDesctoAfecto = Math.Round(_Afecto * _PorDescto / 100, 0)
        _MtoDesctoExento = Math.Round(_Exento * _PorDescto / 100, 0)
        _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
        _SubTotal = _Afecto + _Exento
        _Neto = _SubTotal - _MtoDesctoAfecto - _Exento
        _MontoIVA = Math.Round(_Neto * _PorIva / 100, 0)
        _TotalDocto = _Neto + _Exento - _MtoDesctoExento + _MontoIVA
    End Sub
    ''' <summary>
    ''' Stores the four inputs and then applies the same formulas as the parameterless overload, so
    ''' both give equal totals for equal values.
    ''' </summary>
    Public Sub Calcular_Factura(ByVal MontoAfecto As Int64, ByVal MontoExento As Int64, ByVal PorcentajeDescto As Double, ByVal PorcentajeIVA As Double)
        _SubTotal = MontoAfecto + MontoExento
        _Afecto = MontoAfecto
        _Exento = MontoExento
        _PorDescto = PorcentajeDescto
        _PorIva = PorcentajeIVA
        _MtoDesctoAfecto = Math.Round(_Afecto * _PorDescto / 100, 0)
        _MtoDesctoExento = Math.Round(_Exento * _PorDescto / 100, 0)
        _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento

        _Neto = _SubTotal - _MtoDesctoAfecto - MontoExento
        _MontoIVA = Math.Round(_Neto * _PorIva / 100, 0)
        _TotalDocto = _Neto + _Exento - _MtoDesctoExento + _MontoIVA
    End Sub

    ''' <summary>
    ''' When validation fails nothing is sent and msgError holds the reasons. Otherwise the XML is
    ''' sent as one single-quoted argument with embedded quotes doubled, and the first row's
    ''' Nro_Docto becomes NroDocto, or 0 when no row comes back.
    ''' </summary>
    Public Sub Grabar()
        If Validar_Datos() Then
            Dim dadPregunta As OleDbDataAdapter = Nothing
            Try
                Dim dsFactura As New DataSet
                Dim Conexion_BD As New Conection.Conexion
                Conexion_BD.Str_Conexion = _strConexion
                _Conn = Conexion_BD.AbrirConexion

                Dim ArchivoDatos As String = ""

                ArchivoDatos = "<?xml version='1.0'?>"
                ArchivoDatos &= "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(ArchivoDatos)
                Armar_XML_GrabacionFacturador()

                dadPregunta = New OleDbDataAdapter("Fact_Actualiza_Facturador '" & Replace(_docxml.InnerXml, "'", "''") & "'", _Conn)
                ' dsFacturador is only emptied here; the result is read from the local dsFactura.
                dsFacturador.Clear()
                dadPregunta.Fill(dsFactura)
                If dsFactura.Tables(0).Rows.Count > 0 Then
                    _NroDocto = dsFactura.Tables(0).Rows(0)("Nro_Docto")
                Else
                    _NroDocto = 0
                End If
                Conexion_BD.CerrarConexion(_Conn)
                dadPregunta.Dispose()
                dsFactura.Dispose()
            Catch ex As Exception
                ' On any failure the adapter and connection are released if they were created.
                ' msgError then gets a fixed text, an HTML line break and the exception message,
                ' and NroDocto keeps its earlier value if the failure came before the result was
                ' read.
                If Not dadPregunta Is Nothing Then dadPregunta.Dispose()
                If Not _Conn Is Nothing Then _Conn.Close()
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when no message was appended. It keeps the caller's Afecto, Exento and
    ''' TotalDocto for comparison and then overwrites them and all derived totals with values
    ''' recomputed from the lines, so these properties reflect the lines after any call.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""

        If _TipoDocto = 0 Then _Error += "- Debe especificar el tipo de documento." + vbCrLf
        ' Type 0 fails both this check and the one above, producing two messages.
        If Not (_TipoDocto = 30 Or _TipoDocto = 32 Or _TipoDocto = 33 Or _TipoDocto = 34 Or _TipoDocto = 45 Or _TipoDocto = 46) Then _Error += "- Tipo de documento no corresponde (30, 32, 33, 34, 45, 46), contactese con su administrador,." + vbCrLf
        If _TipoDocto = 30 Or _TipoDocto = 32 Or _TipoDocto = 45 Then
            If _NroDocto = 0 Then _Error += "- Debe ingresar el Numero de Documento." + vbCrLf
        End If
        If _RutReceptor.RUT = 0 Then _Error += "- Debe ingresar el Rut del Emisor." + vbCrLf
        If _FechaEmision = Date.MinValue Then _Error += "- Debe ingresar la fecha de emisión del documento." + vbCrLf
        If _FechaVcto = Date.MinValue Then _Error += "- Debe ingresar la fecha de vencimiento del documento." + vbCrLf
        ' Types 30, 33, 45 and 46 need an affected amount of at least 1. The other accepted types,
        ' 32 and 34, must have no affected amount and an exempt amount of at least 1.
        If _TipoDocto = 30 Or _TipoDocto = 33 Or _TipoDocto = 46 Or _TipoDocto = 45 Then
            If _Afecto < 1 Then _Error += "- Este tipo de documentos debe contener un monto afecto." + vbCrLf
        Else
            If _Afecto <> 0 Then _Error += "- Este tipo de documentos debe contener un monto afecto." + vbCrLf
            If _Exento < 1 Then _Error += "- Este tipo de documentos debe contener un monto exento." + vbCrLf
        End If
        If _Direccion_Despacho = 0 Then _Error += "- Debe ingresar Direccion Despacho ." + vbCrLf
        If _TotalDocto = 0 Then _Error += "- Debe especificar el monto total del documento." + vbCrLf

        Dim dTotalAfecto As Int64 = _Afecto
        Dim dTotalExento As Int64 = _Exento
        Dim dTotalDocto As Int64 = _TotalDocto

        Dim dTotalLinea As Int64 = 0
        Dim iCont As Integer = 0

        'Recalculando el documento.

        _Afecto = 0
        _Exento = 0
        _TotalDocto = 0
        _SubTotal = 0
        _MtoDesctoAfecto = 0
        _MtoDesctoExento = 0
        _TotalDescto = 0
        _Neto = 0
        _MontoIVA = 0

        For iCont = 0 To _detalle.Count - 1
            Dim Det_fac As DetalleFactura = _detalle.Item(iCont)
            ' The line total is quantity times unit price converted to Int64 (rounded, not
            ' truncated), less the percentage discount rounded to a whole unit. E.g. 2 × 500 with
            ' 5% gives 1000 - 50 = 950, which must equal the stored TotalLinea. The line number in
            ' the message is zero-based.
            dTotalLinea = Det_fac.Cantidad * Det_fac.PrecioUnitario
            dTotalLinea = dTotalLinea - Math.Round((dTotalLinea * Det_fac.PorcentajeDescto / 100), 0)

            If dTotalLinea <> Det_fac.TotalLinea Then
                _Error += "- Monto total de la linea " & iCont & " no cuadra con lo calculado." + vbCrLf
            End If

            If Det_fac.ExentoImpto Then
                _Exento += dTotalLinea
            Else
                _Afecto += dTotalLinea
            End If
        Next
        ' The stored PorDescto and PorIva are applied to the recomputed sums, so the caller's
        ' TotalDocto must match what those percentages give from the lines.
        Calcular_Factura()
        If _Afecto <> dTotalAfecto Then _Error += "- Sumatoria afecta a impuesto no cuadra con detalle del documento." + vbCrLf
        If _Exento <> dTotalExento Then _Error += "- Sumatoria extento de impuesto no cuadra con detalle del documento." + vbCrLf
        If _TotalDocto <> dTotalDocto Then _Error += "- Monto Total del Documento no cuadra." + vbCrLf

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Appends one CreacionCabeceraDocto element with every header value and total, then one
    ''' CreacionDetalleDocto element per line, under the ENVIOSQL root loaded by Grabar. Numbers
    ''' have no thousands separators and any comma becomes a dot, so 12.5 formatted with ###0.00
    ''' under a decimal-comma culture is sent as 12.50.
    ''' </summary>
    Private Sub Armar_XML_GrabacionFacturador()
        Dim xel As XmlElement
        xel = _docxml.CreateElement("CreacionCabeceraDocto")


        xel.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
        xel.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
        xel.Attributes.Append(Agregar_Atributo("XML_FechaEmision", Format(_FechaEmision, "dd/MM/yyyy")))
        xel.Attributes.Append(Agregar_Atributo("XML_RutCliente", _RutReceptor.RUT))
        xel.Attributes.Append(Agregar_Atributo("XML_DigCli", _RutReceptor.DV_Rut))
        xel.Attributes.Append(Agregar_Atributo("XML_FechaVcto", Format(_FechaVcto, "dd/MM/yyyy")))
        xel.Attributes.Append(Agregar_Atributo("XML_NroReferencia", _NroReferencia))

        ' With no reference number, the date is sent as the literal text NULL instead of a
        ' formatted date.
        xel.Attributes.Append(Agregar_Atributo("XML_FecReferencia", IIf(_NroReferencia = "", "NULL", Format(_FecReferencia, "dd/MM/yyyy"))))

        xel.Attributes.Append(Agregar_Atributo("XML_SubTotal", Replace(Format(_SubTotal, "###0"), ",", ".")))
        xel.Attributes.Append(Agregar_Atributo("XML_Afecto", Replace(Format(_Afecto, "###0"), ",", ".")))
        xel.Attributes.Append(Agregar_Atributo("XML_Exento", Replace(Format(_Exento, "###0"), ",", ".")))
        xel.Attributes.Append(Agregar_Atributo("XML_PorDescto", Replace(Format(_PorDescto, "###0.00"), ",", ".")))
        xel.Attributes.Append(Agregar_Atributo("XML_MtoDesctoAfecto", Replace(Format(_MtoDesctoAfecto, "###0"), ",", ".")))
        xel.Attributes.Append(Agregar_Atributo("XML_MtoDesctoExento", Replace(Format(_MtoDesctoExento, "###0"), ",", ".")))
        xel.Attributes.Append(Agregar_Atributo("XML_TotalDescto", Replace(Format(_TotalDescto, "###0"), ",", ".")))
        xel.Attributes.Append(Agregar_Atributo("XML_Neto", Replace(Format(_Neto, "###0"), ",", ".")))
        xel.Attributes.Append(Agregar_Atributo("XML_PorIva", Replace(Format(_PorIva, "###0.00"), ",", ".")))
        xel.Attributes.Append(Agregar_Atributo("XML_MontoIVA", Replace(Format(_MontoIVA, "###0"), ",", ".")))

        ' This is the exempt amount net of its discount; with the figures traced at
        ' Calcular_Factura it is 200 - 20 = 180.
        xel.Attributes.Append(Agregar_Atributo("XML_MontoExento", Replace(Format(_Exento - _MtoDesctoExento, "###0"), ",", ".")))

        xel.Attributes.Append(Agregar_Atributo("XML_TotalDocto", Replace(Format(_TotalDocto, "###0"), ",", ".")))
        xel.Attributes.Append(Agregar_Atributo("XML_DIRECCION_DESPACHO", _Direccion_Despacho))
        xel.Attributes.Append(Agregar_Atributo("XML_NUM_ORDEN", _Num_Orden))
        _docxml.DocumentElement.AppendChild(xel)

        Dim Det_fac As DetalleFactura
        Dim IdLinea As Integer = 1
        For Each Det_fac In _detalle
            xel = _docxml.CreateElement("CreacionDetalleDocto")
            ' Each line repeats the header's number and type; NroDocto is whatever was set before
            ' saving and may be 0 for types that do not require it.
            xel.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
            xel.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
            xel.Attributes.Append(Agregar_Atributo("XML_IDLinea", IdLinea))
            xel.Attributes.Append(Agregar_Atributo("XML_Descripcion", Det_fac.DescripcionLarga))
            xel.Attributes.Append(Agregar_Atributo("XML_Cantidad", Replace(Format(Det_fac.Cantidad, "###0.00"), ",", ".")))
            xel.Attributes.Append(Agregar_Atributo("XML_PrecUnit", Replace(Format(Det_fac.PrecioUnitario, "###0.00"), ",", ".")))
            xel.Attributes.Append(Agregar_Atributo("XML_MontDesc", Replace(Format(Det_fac.TotalDescto, "###0.00"), ",", ".")))
            xel.Attributes.Append(Agregar_Atributo("XML_PorcDesc", Replace(Format(Det_fac.PorcentajeDescto, "###0.00"), ",", ".")))
            xel.Attributes.Append(Agregar_Atributo("XML_Total", Replace(Format(Det_fac.TotalLinea, "###0.00"), ",", ".")))
            xel.Attributes.Append(Agregar_Atributo("XML_Exento", IIf(Det_fac.ExentoImpto, "S", "N")))
            _docxml.DocumentElement.AppendChild(xel)
            IdLinea = IdLinea + 1
        Next
    End Sub

    ''' <summary>
    ''' Attributes are created from _docxml so they can be appended to its elements; numeric
    ''' arguments are converted to text by the String parameter.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As System.Xml.XmlAttribute
        Dim xatr As XmlAttribute
        xatr = _docxml.CreateAttribute(nombre)
        xatr.Value = valor
        Return xatr
    End Function


    Public Sub Folio_Disponible(ByVal _NroDocto)
        _Error = ""
        _Existe = False
        Dim dadPregunta As OleDbDataAdapter = Nothing
        Try
            Dim Conexion_BD As New Conection.Conexion
            Conexion_BD.Str_Conexion = _strConexion
            _Conn = Conexion_BD.AbrirConexion
            dadPregunta = New OleDbDataAdapter("Fact_Buscar_Ultimo_Folio @NroDocto='" & Replace(_NroDocto, "'", "''") & "'", _Conn)
            ' Clearing first leaves Tables(0) holding only this query's rows.
            dsNroDocto.Clear()
            dadPregunta.Fill(dsNroDocto)
            If dsNroDocto.Tables(0).Rows.Count > 0 Then
                Me._NroDocto = dsNroDocto.Tables(0).Rows(0)("DESCBANCO")
                _Existe = True
            Else
                Me._NroDocto = 0
            End If
            Conexion_BD.CerrarConexion(_Conn)
            dadPregunta.Dispose()
            dsNroDocto.Dispose()
        Catch ex As Exception
            If Not dadPregunta Is Nothing Then dadPregunta.Dispose()
            If Not _Conn Is Nothing Then _Conn.Close()
            _Error = ex.Message
        End Try
    End Sub

End Class
