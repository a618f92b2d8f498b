Imports xsdenvioBOLETA_V11

''' <summary>
''' The members frmPOS's other files call and its designer wires: the menu and button handlers,
''' the till opening, the line total, and the issuing of a factura (33/34) or a boleta (39/41).
''' </summary>
Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

    ''' <summary>Opens the till through the Caja form; an accepted opening unlocks the sale.</summary>
    Private Sub Apertura_Caja()
        ' The sale is locked before the dialog opens, so closing or cancelling Caja without
        ' "Aceptar" leaves it locked.
        bloqueoCaja()
        Dim frm As New Caja
        frm.TipoCaja = "Apertura"
        frm.ShowDialog()
        ' Respuesta is compared as exact text, so any other answer, including one with different
        ' casing, does not unlock.
        If frm.Respuesta = "Aceptar" Then desbloqueoCaja()
    End Sub

    Private Sub AperturaDeCajaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AperturaDeCajaToolStripMenuItem.Click
        Apertura_Caja()
    End Sub

    Private Sub CierreDeCajaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CierreDeCajaToolStripMenuItem.Click
        Dim frm As New Caja
        ' Only a "Cerrar" answer locks the till. Any other answer leaves the lock state as it was
        ' before the dialog.
        frm.TipoCaja = "Cierre"
        frm.ShowDialog()
        If frm.Respuesta = "Cerrar" Then bloqueoCaja()
    End Sub

    Private Sub CobranzaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CobranzaToolStripMenuItem.Click
        Dim frm As New DoctosxVencer
        frm.ShowDialog()
    End Sub

    Private Sub IngresoGastosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IngresoGastosToolStripMenuItem.Click
        Dim frm As New Gastos
        frm.ShowDialog()
    End Sub

    Private Sub DetalleVentasCajaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DetalleVentasCajaToolStripMenuItem.Click
        Try
            ' Nombre must be set to this machine's IDEquipo before Buscar runs. Buscar's result
            ' goes straight to the printout along with the configured printer. Any failure is
            ' shown in a message box.
            _clsCaja.Nombre = _dtoEmpresa.IDEquipo
            Dim imp As New ImpDetalleVentaCaja
            imp.Comprobante(_clsCaja.Buscar, _dtoEmpresa.Impresora)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub InformeDetalleDeChequesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InformeDetalleDeChequesToolStripMenuItem.Click
        Try
            ' Same sequence as the sales report: set Nombre first, then Buscar, then print.
            _clsCaja.Nombre = _dtoEmpresa.IDEquipo
            Dim imp As New ImpChequesCaja
            imp.Comprobante(_clsCaja.Buscar, _dtoEmpresa.Impresora)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub SincronizarInformaciónToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SincronizarInformaciónToolStripMenuItem.Click
        Dim frm As New frmSincronizar
        frm.ShowDialog()
    End Sub

    Private Sub SolicitarFoliosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SolicitarFoliosToolStripMenuItem.Click
        Dim frm As New SolicitarFolios
        frm.ShowDialog()
    End Sub

    Private Sub SalirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalirToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>"Boleta General": a receipt to the generic customer 66666666.</summary>
    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        ' These values repeat the generic-customer defaults in limpiar_campos. If one copy
        ' changes, the other must change to match.
        clt_RUT = 66666666
        clt_DV = "6"
        clt_RazonSocial = "CLIENTE GENERICO"
        clt_Direccion = ""
        clt_IDComuna = ""
        clt_IDCiudad = ""
        clt_Comuna = ""
        clt_Ciudad = ""
        clt_Giro = ""
        clt_IDLPrecio = 1
        clt_LPrecio = "Lista General"
        Modo_Boleta()
    End Sub

    ''' <summary>A receipt to the customer picked in MaesClientes.</summary>
    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click
        Dim frm As New MaesClientes()
        frm.ShowDialog()
        ' Modo_Boleta runs however the dialog closes, so it always shows whatever clt_ values are
        ' current afterwards.
        Modo_Boleta()
    End Sub

    ''' <summary>Receipt mode as limpiar_campos sets it, keeping the lines already entered.</summary>
    Private Sub Modo_Boleta()
        grl_EsBoleta = True
        If _dtoEmpresa.RUT = "" Then
            lblTipoDocto.Text = "BOLETA ELECTRÓNICA"
        Else
            _RUT.Rut_Con_Formato = _dtoEmpresa.RUT
            lblTipoDocto.Text = _RUT.Rut_Con_Formato & vbNewLine & "BOLETA ELECTRÓNICA"
        End If
        lbOtrimp.Visible = False
        txtOtImpuestos.Visible = False
        btnRef.Visible = False
        ' LabelCliente builds the label from the clt_ fields, so the caller must set them before
        ' Modo_Boleta runs.
        LabelCliente()
        dgvDetalle.Columns("Cantidad").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalCantidadBOL
        dgvDetalle.Columns("PreUnitNet").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalPrecioBOL
        dgvDetalle.Columns("PreUnit").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalPrecioBOL
        dgvDetalle.Columns("PreUnitNet").Visible = False
        dgvDetalle.Columns("PreUnit").Visible = True
        ' Calcular_Totales is always used here because the label now names a receipt. The invoice
        ' branch is never taken.
        Calcular_Totales()
        dgvDetalle.Focus()
    End Sub

    Private Sub btnOtros_Click(sender As Object, e As EventArgs) Handles btnOtros.Click
        menuPOS.Show(btnOtros, New Point(0, 0))
    End Sub

    ''' <summary>The password is set once (pnlPassword writes Key.xml); after that pnlAcceso asks for it.</summary>
    Private Sub cmdConfig_Click(sender As Object, e As EventArgs) Handles cmdConfig.Click
        ' Panel1 is disabled here and is not re-enabled anywhere in this method.
        Me.Panel1.Enabled = False
        ' Only the file's existence chooses the panel. Its contents are not read here.
        If IO.File.Exists(grl_DirectorioAplicacion & "\Key.xml") Then
            txtPasswordAcceso.Text = ""
            pnlAcceso.Visible = True
            pnlAcceso.BringToFront()
            txtPasswordAcceso.Focus()
        Else
            txtPassword.Text = ""
            txtConfirmar.Text = ""
            pnlPassword.Visible = True
            pnlPassword.BringToFront()
            txtPassword.Focus()
        End If
    End Sub

    Private Sub cmdDesctRec_Click(sender As Object, e As EventArgs) Handles cmdDesctRec.Click
        Dim frm As New DesctoyRecargos
        frm.txtTotal.Text = txtTotal.Text
        ' The totals are recalculated however the dialog closes. The routine is picked by the
        ' label text, as in the other handlers.
        frm.ShowDialog()
        If InStr(lblTipoDocto.Text, "FACTURA ELECTRÓNICA") > 0 Then
            Calcular_totalesDTE()
        Else
            Calcular_Totales()
        End If
    End Sub

    ''' <summary>
    ''' The line's total as Calcular_Totales works it out: quantity by unit price (the net one on an
    ''' invoice shown net), less the line's discount percentage, each rounded half up.
    ''' </summary>
    Public Sub TotalLinea(ByVal Fila As Integer)
        ' A row outside the grid is ignored. For example, btnProd_Click passes RowCount - 2, which
        ' is -1 on an empty grid.
        If Fila < 0 OrElse Fila >= dgvDetalle.Rows.Count Then Exit Sub
        Dim Linea As DataGridViewRow = dgvDetalle.Rows(Fila)
        Dim Precio As Object = Linea.Cells("PreUnit").Value
        ' The net price is used only when the label names an invoice and MontosBrutos is 0. These
        ' are the same conditions under which limpiar_campos shows the PreUnitNet column.
        If InStr(lblTipoDocto.Text, "FACTURA ELECTRÓNICA") > 0 And _dtoEmpresa.MontosBrutos = 0 Then Precio = Linea.Cells("PreUnitNet").Value
        ' Adding 0.0001 before rounding to 0 decimals rounds halves up instead of to even. For
        ' example, 2 × 1.25 = 2.5 becomes 3, not 2.
        Dim Bruto As Decimal = Math.Round(CDec(Val(Linea.Cells("Cantidad").Value)) * CDec(Val(Precio)) + 0.0001D, 0)
        ' Example: Bruto 5 with Descto 10 gives 0.5, which rounds to 1, so the line total is 4.
        Dim Descuento As Decimal = Math.Round(Bruto * CDec(Val(Linea.Cells("Descto").Value)) / 100 + 0.0001D, 0)
        Linea.Cells("MontoDescto").Value = Descuento
        Linea.Cells("Total").Value = Bruto - Descuento
    End Sub

    ''' <summary>
    ''' Issues the invoice: the sale goes to clsFactura.DTE, which works out its totals and saves it
    ''' (the database gives the folio); clsFactura then holds its header and totals for the till.
    ''' </summary>
    Private Sub Factura(ByVal TipoDocto As Integer)
        ' A new DTE is created on every call, so nothing from an earlier invoice carries into this
        ' one.
        _clsFactura = New Global.clsFactura.DTE
        _clsFactura.strConexion = _dtoEmpresa.ConexionSQL
        _clsFactura.TipoDocto = TipoDocto
        _clsFactura.FechaEmision = Now.Date
        _clsFactura.FechaVcto = Now.Date
        ' RUT and DV are joined with no hyphen, e.g. 66666666 and "6" give "666666666".
        ' Rut_Con_Formato receives it in that form.
        _clsFactura.RutReceptor.Rut_Con_Formato = clt_RUT & clt_DV
        _clsFactura.Receptor_RazonSocial = clt_RazonSocial
        _clsFactura.Receptor_Giro = clt_Giro
        _clsFactura.Receptor_Direccion = clt_Direccion
        _clsFactura.Receptor_Comuna = clt_Comuna
        _clsFactura.Receptor_Ciudad = clt_Ciudad
        _clsFactura.Direccion_Despacho = clt_Direccion
        _clsFactura.TipoDoctoReferencia = "0"
        ' IndMntoBruto is 1 only when MontosBrutos is -1. Any other setting sends 0, matching the
        ' price column chosen per line below.
        _clsFactura.IndMntoBruto = IIf(_dtoEmpresa.MontosBrutos = -1, 1, 0)
        _clsFactura.PorIva = _dtoEmpresa.TasaIVA
        ' The bound stops one short of Rows.Count, so the grid's last row is skipped, as in
        ' Calcular_totalesDTE.
        For i As Integer = 0 To dgvDetalle.Rows.Count - 2
            With dgvDetalle.Rows(i)
                ' Arguments are positional and must follow AgregarDetalle's parameter order.
                ' Appending & "" turns empty (Nothing) cells into empty strings.
                _clsFactura.AgregarDetalle(.Cells("Codigo").Value & "", .Cells("Descripcion").Value & "", .Cells("DescLarga").Value & "",
                    Val(.Cells("Cantidad").Value), .Cells("UniMed").Value & "", "",
                    Val(IIf(_dtoEmpresa.MontosBrutos = -1, .Cells("PreUnit").Value, .Cells("PreUnitNet").Value)),
                    Val(.Cells("Descto").Value), CLng(Val(.Cells("MontoDescto").Value)), Val(.Cells("Total").Value),
                    .Cells("Exento").Value = True, , , , , .Cells("CodigoImpto").Value & "", Val(.Cells("PctImptoFijo").Value), CLng(Val(.Cells("TotalImptoFijo").Value)))
                ' Exento and Afecto are summed from the grid's Total column. That column must
                ' already be up to date before Calcular_DTE runs.
                If .Cells("Exento").Value = True Then _clsFactura.Exento += Val(.Cells("Total").Value) Else _clsFactura.Afecto += Val(.Cells("Total").Value)
            End With
        Next
        _clsFactura.Calcular_DTE()
        _clsFactura.Grabar(grl_vendedor)
        ' Failures of Calcular_DTE or Grabar are reported only through msgError. Raising an
        ' exception here stops the header below from being built for an unsaved invoice.
        If _clsFactura.msgError <> "" Then Throw New Exception(_clsFactura.msgError)

        Dim Documento As New xsdDTE_V10.DTEDefTypeDocumento
        Documento.Encabezado = New xsdDTE_V10.DTEDefTypeDocumentoEncabezado
        Documento.Encabezado.IdDoc = New xsdDTE_V10.DTEDefTypeDocumentoEncabezadoIdDoc
        ' The enum member name is built from the type, e.g. 33 gives "Item33". A type with no
        ' matching member makes Enum.Parse throw.
        Documento.Encabezado.IdDoc.TipoDTE = [Enum].Parse(GetType(xsdDTE_V10.DTEType), "Item" & TipoDocto)
        ' This is read after Grabar, so it carries the folio of the saved document.
        Documento.Encabezado.IdDoc.Folio = _clsFactura.NroDocto
        Documento.Encabezado.IdDoc.FchEmis = _clsFactura.FechaEmision
        Documento.Encabezado.Totales = New xsdDTE_V10.DTEDefTypeDocumentoEncabezadoTotales
        Documento.Encabezado.Totales.MntNeto = _clsFactura.Neto
        Documento.Encabezado.Totales.MntExe = _clsFactura.Exento
        Documento.Encabezado.Totales.IVA = _clsFactura.MontoIva
        Documento.Encabezado.Totales.MntTotal = _clsFactura.TotalDocto
        ' clsFactura is a separate field from _clsFactura. It is replaced on every invoice.
        clsFactura = New xsdDTE_V10.DTEDefType
        clsFactura.Item = Documento
    End Sub

    ''' <summary>
    ''' Issues the receipt: the sale is written as a DTE (issuer from Empresa.xml, receiver the
    ''' customer, one line per grid row, the totals shown), stamped, signed and printed by
    ''' Procesadte; clsBoleta then holds the signed envelope.
    ''' </summary>
    Public Sub Boleta(ByVal TipoDocto As Integer)
        Dim Doc As New BOLETADefType
        Doc.Documento = New BOLETADefTypeDocumento
        Doc.Documento.Encabezado = New BOLETADefTypeDocumentoEncabezado
        With Doc.Documento.Encabezado
            .IdDoc = New BOLETADefTypeDocumentoEncabezadoIdDoc
            ' Any type other than 41 is issued as 39.
            .IdDoc.TipoDTE = IIf(TipoDocto = 41, DTEType.Item41, DTEType.Item39)
            .IdDoc.FchEmis = Now.Date
            .IdDoc.IndServicio = BOLETADefTypeDocumentoEncabezadoIdDocIndServicio.Item3
            .Emisor = New BOLETADefTypeDocumentoEncabezadoEmisor
            .Emisor.RUTEmisor = _dtoEmpresa.RUT
            .Emisor.RznSocEmisor = _dtoEmpresa.RazonSocial
            ' Mid keeps at most the first 80 characters of the business line.
            .Emisor.GiroEmisor = Mid(_dtoEmpresa.Giro, 1, 80)
            .Emisor.DirOrigen = _dtoEmpresa.Direccion
            .Emisor.CmnaOrigen = _dtoEmpresa.DesComuna
            .Emisor.CiudadOrigen = _dtoEmpresa.DesCiudad
            .Receptor = New BOLETADefTypeDocumentoEncabezadoReceptor
            ' Unlike Factura, the receiver RUT here has a hyphen before the check digit.
            .Receptor.RUTRecep = clt_RUT & "-" & clt_DV
            .Receptor.RznSocRecep = clt_RazonSocial
            ' Empty customer fields are left as Nothing rather than set to empty strings.
            If clt_Direccion <> "" Then .Receptor.DirRecep = clt_Direccion
            If clt_Comuna <> "" Then .Receptor.CmnaRecep = clt_Comuna
            If clt_Ciudad <> "" Then .Receptor.CiudadRecep = clt_Ciudad
            .Totales = New BOLETADefTypeDocumentoEncabezadoTotales
            ' The textboxes hold formatted text such as "1.190" or "1,190", depending on the
            ' culture's separators. CDec parses that text, and ToString("0") writes a whole number
            ' with no grouping. Net amount and IVA are set only when the net amount is above zero.
            If CDec(txtNeto.Text) > 0 Then
                .Totales.MntNeto = CDec(txtNeto.Text).ToString("0")
                .Totales.IVA = CDec(txtIVA.Text).ToString("0")
            End If
            If CDec(txtExento.Text) > 0 Then .Totales.MntExe = CDec(txtExento.Text).ToString("0")
            .Totales.MntTotal = CDec(txtAPagar.Text).ToString("0")
        End With
        ' The upper bound of Rows.Count - 2 gives one element per committed row. With only the
        ' placeholder row, the array is empty.
        ReDim Doc.Documento.Detalle(dgvDetalle.Rows.Count - 2)
        For i As Integer = 0 To dgvDetalle.Rows.Count - 2
            Dim Det As New BOLETADefTypeDocumentoDetalle
            With dgvDetalle.Rows(i)
                ' Line numbers start at 1, while grid rows start at 0.
                Det.NroLinDet = i + 1
                Det.CdgItem = {New BOLETADefTypeDocumentoDetalleCdgItem}
                Det.CdgItem(0).TpoCodigo = "INT1"
                Det.CdgItem(0).VlrCodigo = .Cells("Codigo").Value & ""
                If .Cells("Exento").Value = True Then
                    ' IndExeSpecified must be True, or XmlSerializer leaves the exemption out of
                    ' the XML.
                    Det.IndExe = BOLETADefTypeDocumentoDetalleIndExe.Item1
                    Det.IndExeSpecified = True
                End If
                Det.NmbItem = Mid(.Cells("Descripcion").Value & "", 1, 80)
                Det.QtyItem = CDec(.Cells("Cantidad").Value)
                Det.QtyItemSpecified = True
                ' Empty units are omitted, and longer units are cut to 4 characters.
                If .Cells("UniMed").Value & "" <> "" Then Det.UnmdItem = Mid(.Cells("UniMed").Value, 1, 4)
                ' The gross PreUnit is always sent here, whatever MontosBrutos says. Factura may
                ' send the net price instead.
                Det.PrcItem = CDec(.Cells("PreUnit").Value)
                Det.PrcItemSpecified = True
                ' A discount is written only for a percentage above zero. Its amount is the
                ' MontoDescto already in the grid, rounded to a whole number.
                If Val(.Cells("Descto").Value) > 0 Then
                    Det.DescuentoPct = CDec(.Cells("Descto").Value)
                    Det.DescuentoPctSpecified = True
                    Det.DescuentoMonto = CDec(.Cells("MontoDescto").Value).ToString("0")
                End If
                Det.MontoItem = CDec(.Cells("Total").Value).ToString("0")
            End With
            Doc.Documento.Detalle(i) = Det
        Next
        ' The BOLETA is serialized with Conection's serializer. The string returned by Procesadte
        ' is read back as an EnvioBOLETA with clsValviria's deserializer, so it must be that
        ' type's XML.
        Dim Firmado As String = clsProcesadte.Boleta(Conection.Serializar.SerializeObjeto(Doc), TipoDocto)
        clsBoleta = clsValviria.Serializar.DesSerializeObjeto(Of EnvioBOLETA)(Firmado)
    End Sub

End Class
