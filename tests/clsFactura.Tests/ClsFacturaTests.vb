Imports System.IO

Public Class ClsFacturaTests

    <Fact>
    Public Sub GeneraDTETXT_WritesTheDocumentWithItsTotals()
        Dim txt As New clsFactura.GeneraDTETXT
        txt.TipoDocumento = 33
        txt.NroDocumento = 1501
        txt.FechaEmision = New Date(2026, 12, 14)
        txt.FechaVencimiento = New Date(2027, 1, 13)
        txt.RUTEmisor = "76123456-0"
        txt.RazonSocialEmisor = "Emisor Ltda"
        txt.RUTReceptor = "11111111-1"
        txt.RazonSocialReceptor = "Cliente SpA"
        txt.MontoNeto = 3000
        txt.PorcentajeIVA = 19
        txt.MontoIVA = 570
        txt.MontoTotal = 3820
        Dim vino As New clsFactura.DetalleDTE With {.CodigoProducto = "V1", .DescripcionCorta = "Vino", .Cantidad = 2, .UnidadMedida = "UN", .PrecioUnitario = 1250, .TotalLinea = 2500, .Cod_Impto = "25", .Impto = 10}
        Dim pan As New clsFactura.DetalleDTE With {.DescripcionCorta = "Pan", .Cantidad = 1, .UnidadMedida = "0", .PrecioUnitario = 500, .TotalLinea = 500}
        txt.AgregarDetalle(vino)
        txt.AgregarDetalle(pan)
        txt.AgregarReferencia(1, New Date(2026, 12, 1), "88", "Orden de compra", "801")

        Dim lineas() As String = txt.Genera_Archivo().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

        Assert.Equal(6, lineas.Length)
        Assert.Equal({"ENC", "33", "", "1501", "2026-12-14"}, lineas(0).Split("|"c).Take(5).ToArray())
        Assert.Contains("|2027-01-13|76123456-0|Emisor Ltda|", lineas(0))
        Assert.Contains("|3000|||19.00|570||||||3820|||", lineas(0))
        ' The extra tax (code 25, 10%) on the wine line: 2500 * 10 / 100.
        Assert.Equal("IMP|25|10.00|250|", lineas(1))
        Assert.Equal("DET|1||Vino|||||2.000|||UN|1250.00||||||||25|2500|", lineas(2))
        Assert.Equal("ITEM|INTERNO|V1|", lineas(3))
        Assert.Equal("DET|2||Pan|||||1.000||||500.00|||||||||500|", lineas(4))
        Assert.Equal("REF|1|801||88||2026-12-01|1|Orden de compra|", lineas(5))
    End Sub

    ''' <summary>
    ''' Before a DTE is saved, its totals are rebuilt from the detail lines and checked against the
    ''' caller's: 2 x 5000 less 10% plus an exempt 2000, 19% IVA and a 10% extra tax on 9000.
    ''' </summary>
    <Fact>
    Public Sub DTE_Validar_RebuildsTheTotalsFromTheLines()
        Dim dte As New clsFactura.DTE
        dte.TipoDocto = 33
        dte.RutReceptor.Toma_RUT("11111111-1")
        dte.FechaEmision = New Date(2026, 12, 14)
        dte.FechaVcto = New Date(2027, 1, 13)
        dte.Direccion_Despacho = "Av. Uno 123"
        dte.PorIva = 19
        dte.AgregarDetalle("V1", "Vino", "", 2, "UN", "1", 5000, 10, 1000, 9000, CodImpuesto:="25", Impuesto:=10)
        dte.AgregarDetalle("S1", "Servicio", "", 1, "UN", "1", 2000, 0, 0, 2000, LineaExenta:=True)
        dte.Afecto = 9000
        dte.Exento = 2000
        dte.TotalDocto = 9000 + 2000 + 1710 + 900

        Assert.True(dte.Validar_Datos(), dte.msgError)
        Assert.Equal(13610L, dte.TotalDocto)

        dte.TotalDocto = 13000
        Assert.False(dte.Validar_Datos())
        Assert.Equal("- Monto Total del Documento no cuadra." & vbCrLf, dte.msgError)
    End Sub

    ''' <summary>
    ''' The ticket printer's stand-in is the file named by ArchivoImpresoraPOS in App.config.
    ''' </summary>
    <Fact>
    Public Sub POS_TM_U220_PrintsTheOrderTicket()
        Dim archivo As String = Configuration.ConfigurationManager.AppSettings("ArchivoImpresoraPOS")
        File.Delete(archivo)
        Dim pos As New clsFactura.POS_TM_U220
        pos.PuertoImpresora = "COM1"
        pos.NroPedido = 123
        pos.FchaEmision = "14/12/2026"
        pos.CodigoCliente = 45
        pos.RazonSocial = "Cliente SpA"
        pos.NroOC = "OC-9"
        pos.ComunaDesp = "Providencia"
        pos.AgregarDetalle(2.5D, "KG", "Harina", "")
        pos.Imprimir_POS()

        Dim ticket As String = File.ReadAllText(archivo)
        Assert.StartsWith(Chr(27) & "@", ticket)
        Assert.Contains("PEDIDO Nro 00000123", ticket)
        Assert.Contains("Cliente: 45      O/C: OC-9", ticket)
        Assert.Contains("   2.50 KG Harina" & vbLf, ticket)
        Assert.EndsWith(Chr(27) & "i" & vbLf & vbLf, ticket)
    End Sub

    ''' <summary>DTE: an unset issue or due date is reported, not saved as year 0001.</summary>
    <Fact>
    Public Sub DTE_Validar_AsksForUnsetDates()
        Dim dte As New clsFactura.DTE With {.TipoDocto = 33, .Direccion_Despacho = "Av. Uno 123"}
        Assert.False(dte.Validar_Datos())
        Assert.Contains("- Debe ingresar la fecha de emisión del documento.", dte.msgError)
        Assert.Contains("- Debe ingresar la fecha de vencimiento del documento.", dte.msgError)
    End Sub

    ''' <summary>DTE: an item with no short description takes the first 80 characters of the long one.</summary>
    <Fact>
    Public Sub DTE_AgregarDetalle_TakesTheNameFromTheLongDescription()
        Dim dte As New clsFactura.DTE
        dte.AgregarDetalle("P1", "", New String("A"c, 100), 1, "UN", "1", 1000, 0, 0, 1000)
        Assert.Equal(New String("A"c, 80), CType(dte.ArregloDetalle(0), clsFactura.DetalleDTE).DescripcionCorta)
    End Sub

    ''' <summary>Contribuyentes: a line whose resolution number has letters ends with an error instead of looping forever.</summary>
    <Fact>
    Public Sub Contribuyentes_GrabarWEB_EndsOnAResolutionWithLetters()
        Dim c As New clsFactura.Contribuyentes
        Dim fallo As Exception = Nothing
        Dim hilo As New Threading.Thread(Sub()
                                             Try
                                                 c.GrabarContribuyenteWEB({"RUT;NOMBRE;RESOLUCION;FECHA;EMAIL;", "76086428-5;Empresa SpA;A-15;15/03/2014;dte@empresa.cl;"})
                                             Catch ex As Exception
                                                 fallo = ex
                                             End Try
                                         End Sub) With {.IsBackground = True}
        hilo.Start()
        Assert.True(hilo.Join(10000))
        Assert.NotNull(fallo)
    End Sub

    ''' <summary>FacturarGuias: under a comma-decimal culture a payment below the abonos is refused.</summary>
    <Fact>
    Public Sub FacturarGuias_Grabar_RefusesAPaymentBelowTheAbonos()
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-CL")
        Try
            Dim g As New clsFactura.FacturarGuias
            g.MontoPago = 999.5
            g.TablaDDatos.Rows.Add("S", 33, "Factura", "10", "", "1-9", "Cliente", 1000, 1000)
            g.Grabar()
            Assert.Contains("- El Total del Abono ingresado no corresponde", g.msgError)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

    ''' <summary>
    ''' A quantity of 10000 or more fills the 7-character column: the line prints unpadded.
    ''' </summary>
    <Fact>
    Public Sub POS_TM_U220_PrintsAQuantityOfTenThousand()
        Dim archivo As String = Configuration.ConfigurationManager.AppSettings("ArchivoImpresoraPOS")
        File.Delete(archivo)
        Dim pos As New clsFactura.POS_TM_U220
        pos.NroPedido = 124
        pos.AgregarDetalle(12000D, "KG", "Azucar", "")
        pos.Imprimir_POS()

        Assert.Contains(vbLf & "12000.00 KG Azucar" & vbLf, File.ReadAllText(archivo))
    End Sub

    ''' <summary>
    ''' A carrier with no RUT is refused with a message, on delete and on save.
    ''' </summary>
    <Fact>
    Public Sub Transportista_RefusesAMissingRutWithAMessage()
        Dim trans As New clsFactura.Transportista
        trans.Eliminar()
        Assert.Equal("Debe Ingresar el R.U.T. del Transportista", trans.msgError)
        trans.Grabar()
        Assert.StartsWith("- Debe ingresar el Rut del Transportista.", trans.msgError)
    End Sub

    ''' <summary>
    ''' The other tax passed to Calcular_DTE enters the total and is kept with its rate: 1000
    ''' afecto at 19% IVA plus 50 of other tax at 10%.
    ''' </summary>
    <Fact>
    Public Sub NotaCreditoProveedor_Calcular_DTE_AddsTheGivenOtherTax()
        Dim nc As New clsFactura.NotaCreditoProveedor
        nc.TipoDocto = 61
        nc.Calcular_DTE(1000, 0, 0, 19, 50, 10)
        Assert.Equal(1240.0, nc.TotalDocto)
        Assert.Equal(10.0, nc.PorImpto)
    End Sub

    ''' <summary>
    ''' With no units to bind, the blank first item is still added, and no fill error is kept.
    ''' </summary>
    <Fact>
    Public Sub UnidadMedida_AddsTheBlankItemToTheCombo()
        Dim um As New clsFactura.UnidadMedida
        um.dsUnidMedida.Tables.Add()
        Dim cbo As New System.Windows.Forms.ComboBox
        um.Llenar_cboUnidMedidaWForms(cbo, True)
        Assert.Equal(1, cbo.Items.Count)
        Assert.DoesNotContain("ComboBox", um.msgError)
    End Sub
End Class
