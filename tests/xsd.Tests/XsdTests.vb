Imports xsdDTE_V10
Imports xsdLibroCV_v10
Imports xsdenvioBOLETA_V11

' Each document is written and read back through Conection.Serializar, as the program does.
Public Class XsdTests
    ''' <summary>
    ''' Every element name checked below is an XName in the SII namespace; a bare name such as "DTE"
    ''' would never match, because XName equality includes the namespace.
    ''' </summary>
    Private Shared ReadOnly Sii As XNamespace = "http://www.sii.cl/SiiDte"

    ''' <summary>
    ''' Returns the local names of an element's direct children in document order, so the assertions
    ''' check presence and order but not namespace or content; for the invoice's IdDoc it yields
    ''' TipoDTE, Folio, FchEmis.
    ''' </summary>
    Private Shared Function Hijos(e As XElement) As String()
        Return e.Elements().Select(Function(c) c.Name.LocalName).ToArray()
    End Function

    <Fact>
    Public Sub Factura33_WritesSiiOrderAndReadsBack()
        ' TmstFirma is set here, first, yet the Documento check below expects it as the last
        ' child, after Referencia: assignment order does not decide the written order.
        Dim doc As New DTEDefTypeDocumento With {.ID = "F33T1", .TmstFirma = #1/15/2024 10:00:00 AM#}
        ' TasaIVASpecified is set because TasaIVA is a value type; without it the serializer
        ' leaves TasaIVA out and the Totales check would see only MntNeto, IVA, MntTotal.
        doc.Encabezado = New DTEDefTypeDocumentoEncabezado With {
            .IdDoc = New DTEDefTypeDocumentoEncabezadoIdDoc With {.TipoDTE = xsdDTE_V10.DTEType.Item33, .Folio = "15", .FchEmis = #1/15/2024#},
            .Emisor = New DTEDefTypeDocumentoEncabezadoEmisor With {.RUTEmisor = "76123456-0", .RznSoc = "Emisor SpA", .GiroEmis = "Comercio", .Acteco = {"523930"}, .DirOrigen = "Calle 1", .CmnaOrigen = "Santiago"},
            .Receptor = New DTEDefTypeDocumentoEncabezadoReceptor With {.RUTRecep = "11111111-1", .RznSocRecep = "Cliente", .GiroRecep = "Giro", .DirRecep = "Calle 2", .CmnaRecep = "Maipu"},
            .Totales = New DTEDefTypeDocumentoEncabezadoTotales With {.MntNeto = "1000", .TasaIVA = 19, .TasaIVASpecified = True, .IVA = "190", .MntTotal = "1190"}}
        ' The Specified flags make QtyItem and PrcItem appear in the line; the read-back below
        ' checks only header, totals and reference values.
        doc.Detalle = {New DTEDefTypeDocumentoDetalle With {.NroLinDet = "1", .NmbItem = "Producto", .QtyItem = 1, .QtyItemSpecified = True, .PrcItem = 1000, .PrcItemSpecified = True, .MontoItem = "1000"}}
        ' One reference line of type 801; reading it back below checks that TpoDocRef survives as
        ' the same text.
        doc.Referencia = {New DTEDefTypeDocumentoReferencia With {.NroLinRef = "1", .TpoDocRef = "801", .FolioRef = "9", .FchRef = #1/10/2024#}}

        ' The Documento goes in through Item of DTEDefType; the root checked next is named DTE,
        ' not after the class.
        Dim xml As String = Conection.Serializar.SerializeObjeto(New DTEDefType With {.Item = doc})

        ' Parsing with LINQ to XML checks the written text itself, apart from how
        ' DesSerializeObjeto later reads it.
        Dim raiz As XElement = XDocument.Parse(xml).Root
        Assert.Equal(Sii + "DTE", raiz.Name)
        Dim documento As XElement = raiz.Element(Sii + "Documento")
        ' The expected list is the schema's order of Documento children; the written order follows
        ' the generated class, so this fails if its members are reordered.
        Assert.Equal({"Encabezado", "Detalle", "Referencia", "TmstFirma"}, Hijos(documento))
        Dim enc As XElement = documento.Element(Sii + "Encabezado")
        Assert.Equal({"IdDoc", "Emisor", "Receptor", "Totales"}, Hijos(enc))
        Assert.Equal({"TipoDTE", "Folio", "FchEmis"}, Hijos(enc.Element(Sii + "IdDoc")))
        ' The enum member Item33 is written as the text "33".
        Assert.Equal("33", enc.Element(Sii + "IdDoc").Element(Sii + "TipoDTE").Value)
        Assert.Equal({"MntNeto", "TasaIVA", "IVA", "MntTotal"}, Hijos(enc.Element(Sii + "Totales")))

        ' Round trip: a value lost in either direction shows up in the three assertions that
        ' follow.
        Dim leido As DTEDefType = Conection.Serializar.DesSerializeObjeto(Of DTEDefType)(xml)
        ' DirectCast throws InvalidCastException if the read Item holds anything other than a
        ' DTEDefTypeDocumento.
        Dim d As DTEDefTypeDocumento = DirectCast(leido.Item, DTEDefTypeDocumento)
        Assert.Equal(xsdDTE_V10.DTEType.Item33, d.Encabezado.IdDoc.TipoDTE)
        Assert.Equal("1190", d.Encabezado.Totales.MntTotal)
        Assert.Equal("801", d.Referencia(0).TpoDocRef)
    End Sub

    <Fact>
    Public Sub EnvioBoleta_WritesSiiOrderAndReadsBack()
        ' The ID attribute carries the same type 39 and folio 7 that the IdDoc below sets.
        Dim bol As New BOLETADefTypeDocumento With {.ID = "B_39_0000000007"}
        bol.Encabezado = New BOLETADefTypeDocumentoEncabezado With {
            .IdDoc = New BOLETADefTypeDocumentoEncabezadoIdDoc With {.TipoDTE = xsdenvioBOLETA_V11.DTEType.Item39, .Folio = "7", .FchEmis = #2/1/2024#, .IndServicio = BOLETADefTypeDocumentoEncabezadoIdDocIndServicio.Item3},
            .Emisor = New BOLETADefTypeDocumentoEncabezadoEmisor With {.RUTEmisor = "76123456-0", .RznSocEmisor = "Emisor SpA", .GiroEmisor = "Comercio"},
            .Receptor = New BOLETADefTypeDocumentoEncabezadoReceptor With {.RUTRecep = "66666666-6", .RznSocRecep = "CLIENTE GENERICO"},
            .Totales = New BOLETADefTypeDocumentoEncabezadoTotales With {.MntTotal = "1190"}}
        ' The program sets IndMntNeto from the file's text as CInt(field).
        bol.Encabezado.IdDoc.IndMntNeto = CInt("2")
        ' No PrcItem is set, so the line goes out with quantity and amount only; the read-back
        ' checks just NmbItem.
        bol.Detalle = {New BOLETADefTypeDocumentoDetalle With {.NroLinDet = "1", .NmbItem = "Pan", .QtyItem = 2, .QtyItemSpecified = True, .MontoItem = "1190"}}
        ' The DTE array holds a single BOLETADefType whose Documento is the boleta built above.
        Dim envio As New EnvioBOLETA With {.SetDTE = New EnvioBOLETASetDTE With {.ID = "ENVBOL-1", .DTE = {New BOLETADefType With {.Documento = bol}}}}
        ' Caratula is assigned after DTE, but the SetDTE check still expects Caratula first, since
        ' the written order comes from the class and not from assignment.
        envio.SetDTE.Caratula = New EnvioBOLETASetDTECaratula With {.RutEmisor = "76123456-0", .RutEnvia = "11111111-1", .RutReceptor = "60803000-K", .FchResol = #1/1/2024#, .NroResol = "0", .TmstFirmaEnv = #2/1/2024 10:00:00 AM#,
            .SubTotDTE = {New EnvioBOLETASetDTECaratulaSubTotDTE With {.TpoDTE = xsdenvioBOLETA_V11.DTEType.Item39, .NroDTE = "1"}}}

        Dim xml As String = Conection.Serializar.SerializeObjeto(envio)

        Dim raiz As XElement = XDocument.Parse(xml).Root
        Assert.Equal(Sii + "EnvioBOLETA", raiz.Name)
        Dim setDte As XElement = raiz.Element(Sii + "SetDTE")
        Assert.Equal({"Caratula", "DTE"}, Hijos(setDte))
        Assert.Equal({"RutEmisor", "RutEnvia", "RutReceptor", "FchResol", "NroResol", "TmstFirmaEnv", "SubTotDTE"}, Hijos(setDte.Element(Sii + "Caratula")))
        Dim idDoc As XElement = setDte.Element(Sii + "DTE").Element(Sii + "Documento").Element(Sii + "Encabezado").Element(Sii + "IdDoc")
        ' IndServicio and IndMntNeto must both appear after FchEmis and in this order.
        Assert.Equal({"TipoDTE", "Folio", "FchEmis", "IndServicio", "IndMntNeto"}, Hijos(idDoc))
        ' FchEmis is written as a date without time, 2024-02-01; IndServicio.Item3 becomes "3" and
        ' the integer IndMntNeto 2 becomes "2".
        Assert.Equal({"39", "7", "2024-02-01", "3", "2"}, idDoc.Elements().Select(Function(e) e.Value).ToArray())

        Dim leido As EnvioBOLETA = Conection.Serializar.DesSerializeObjeto(Of EnvioBOLETA)(xml)
        ' SetDTE.DTE(0).Documento reaches the one boleta that was written.
        Dim b As BOLETADefTypeDocumento = leido.SetDTE.DTE(0).Documento
        Assert.Equal(xsdenvioBOLETA_V11.DTEType.Item39, b.Encabezado.IdDoc.TipoDTE)
        Assert.Equal("Pan", b.Detalle(0).NmbItem)
        ' NroDTE is a string and must come back as "1" unchanged.
        Assert.Equal("1", leido.SetDTE.Caratula.SubTotDTE(0).NroDTE)
    End Sub

    <Fact>
    Public Sub LibroCompraVenta_WritesSiiOrderAndReadsBack()
        ' ID is written as an attribute of EnvioLibro, so it is absent from the child list checked
        ' below.
        Dim libro As New LibroCompraVenta With {.EnvioLibro = New LibroCompraVentaEnvioLibro With {.ID = "LCV_2024-01"}}
        ' TipoEnvioSpecified is True, so TipoEnvio is written as the last Caratula child; with
        ' False the Caratula list would end at TipoLibro.
        libro.EnvioLibro.Caratula = New LibroCompraVentaEnvioLibroCaratula With {.RutEmisorLibro = "76123456-0", .RutEnvia = "11111111-1", .PeriodoTributario = "2024-01",
            .FchResol = #1/1/2024#, .NroResol = "0", .TipoOperacion = LibroCompraVentaEnvioLibroCaratulaTipoOperacion.VENTA,
            .TipoLibro = LibroCompraVentaEnvioLibroCaratulaTipoLibro.MENSUAL, .TipoEnvio = LibroCompraVentaEnvioLibroCaratulaTipoEnvio.TOTAL, .TipoEnvioSpecified = True}
        ' The summary array's items are expected as TotalesPeriodo elements inside one
        ' ResumenPeriodo element, as the TpoDoc check reads them.
        libro.EnvioLibro.ResumenPeriodo = {New LibroCompraVentaEnvioLibroTotalesPeriodo With {.TpoDoc = DoctoType.Item33, .TotDoc = "1", .TotMntNeto = "1000", .TotMntIVA = "190", .TotMntTotal = "1190"}}
        libro.EnvioLibro.Detalle = {New LibroCompraVentaEnvioLibroDetalle With {.TpoDoc = DoctoType.Item33, .NroDoc = "15", .RUTDoc = "11111111-1", .MntNeto = "1000", .MntTotal = "1190"}}
        ' TmstFirma is set last and expected as the last child of EnvioLibro.
        libro.EnvioLibro.TmstFirma = #2/1/2024 10:00:00 AM#

        Dim xml As String = Conection.Serializar.SerializeObjeto(libro)

        Dim raiz As XElement = XDocument.Parse(xml).Root
        Assert.Equal(Sii + "LibroCompraVenta", raiz.Name)
        Dim envio As XElement = raiz.Element(Sii + "EnvioLibro")
        Assert.Equal({"Caratula", "ResumenPeriodo", "Detalle", "TmstFirma"}, Hijos(envio))
        Assert.Equal({"RutEmisorLibro", "RutEnvia", "PeriodoTributario", "FchResol", "NroResol", "TipoOperacion", "TipoLibro", "TipoEnvio"}, Hijos(envio.Element(Sii + "Caratula")))
        ' Item33 of DoctoType is again written as "33", here at ResumenPeriodo, TotalesPeriodo,
        ' TpoDoc.
        Assert.Equal("33", envio.Element(Sii + "ResumenPeriodo").Element(Sii + "TotalesPeriodo").Element(Sii + "TpoDoc").Value)

        Dim leido As LibroCompraVenta = Conection.Serializar.DesSerializeObjeto(Of LibroCompraVenta)(xml)
        ' The operation type must come back as the same enum member, VENTA.
        Assert.Equal(LibroCompraVentaEnvioLibroCaratulaTipoOperacion.VENTA, leido.EnvioLibro.Caratula.TipoOperacion)
        Assert.Equal(DoctoType.Item33, leido.EnvioLibro.Detalle(0).TpoDoc)
        ' The summary total is text and must come back as "1190".
        Assert.Equal("1190", leido.EnvioLibro.ResumenPeriodo(0).TotMntTotal)
    End Sub
End Class
