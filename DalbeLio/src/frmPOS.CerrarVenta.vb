' Closes the current point-of-sale sale when the close button is pressed. It gets a seller code if
' one is required, checks that the detail lines have product codes, and opens the payment dialog.
' Depending on the document-type label and how many lines are exempt, it issues an electronic
' invoice (type 33 or 34) or a boleta (type 39 or 41). For each issued document it adds a sale
' entry to a new cash-close object and saves it through _clsCaja. Unless the payment is Credito
' Directo, it also builds a payment-cancellation object, serializes it, tries to sync it, stores
' it locally if the sync throws, and prints a payment receipt. Factura or Boleta must run before
' any folio or total is read, and the form is cleared only after all of this succeeds.
Imports Conection

Partial Public Class frmPOS
    Inherits Form

    ''' <summary>
    ''' The seller prompt runs before the Try, so it happens even when the line check below then
    ''' rejects the sale. Any exception from the line check or the payment dialog lands in the outer
    ''' Catch, and nothing is issued.
    ''' </summary>
    Private Sub btnCerrarVenta_Click(sender As Object, e As EventArgs) Handles btnCerrarVenta.Click
        ' VB's And evaluates both operands here. The prompt opens only when the company requires a
        ' seller and no seller code is held yet.
        If _dtoEmpresa.SolicitaVendedor = 1 And grl_vendedor = "" Then
            grl_vendedor = ""
            Dim _frm As New CodVendedor()
            ' Cancelar is disabled, so this dialog cannot be dismissed through that button. After
            ' ShowDialog returns, whatever grl_vendedor holds is shown on the label.
            _frm.btnCancelar.Enabled = False
            _frm.ShowDialog()
            lblCajero.Text = "Vendedor : " & grl_vendedor
        End If
        Try
            ' The loop stops at Rows.Count - 2, so the last grid row is never checked. The exempt
            ' counts below match this by comparing against Rows.Count - 1. For example, with five
            ' rows, rows 0 to 3 are checked.
            For x As Integer = 0 To dgvDetalle.Rows.Count - 2
                ' One line without a code aborts the whole close. The exception goes straight to
                ' the outer Catch, which only shows its message, so no document, cash record or
                ' payment is produced.
                If dgvDetalle.Rows(x).Cells("Codigo").Value = "" Then
                    Throw New Exception("Existen Productos sin codigo en el detalle del documento. Revisar que este todo correcto.")
                End If

            Next
            ' This flag is reset to False on every close, before the payment dialog opens.
            grl_Cobranza = False
            Dim frm As New frmCancelacion()
            ' The dialog is modal. grl_CancelaPago and every grl_ payment value used below (medio,
            ' cash, change, cheque, bank, voucher) are read only after it closes.
            frm.ShowDialog()
            ' A True value means the payment was cancelled. In that case the method ends with no
            ' document issued and the form left as it is.
            If grl_CancelaPago = False Then
                Dim x As String = ""
                ' A fresh cash-close object is built for every sale, so VentasDetalle starts as
                ' Nothing. Each GrabarVentas call below therefore receives only this sale's entry.
                _dtoCaja = New syroBex.dtoCaja

                _dtoCaja.Nombre = _dtoEmpresa.IDEquipo
                _dtoCaja.CIERRE = New syroBex.CAJACIERRE
                Try
                    ' The document kind comes from the visible label text. Any label containing
                    ' this phrase follows the invoice path, and every other label follows the
                    ' boleta path.
                    If InStr(lblTipoDocto.Text, "FACTURA ELECTRÓNICA") > 0 Then
                        Dim exento As Integer = 0
                        Dim tipodto As Integer = 33 ' Afecta
                        ' Every grid row is counted here, including the last row that the code
                        ' check skipped.
                        For Each objrow As DataGridViewRow In dgvDetalle.Rows
                            If objrow.Cells("Exento").Value = True Then
                                exento += 1
                            End If
                        Next
                        ' Type 34 is used only when the exempt count equals Rows.Count - 1. With
                        ' five rows and four exempt lines, 4 = 4, so the type becomes 34. With
                        ' three exempt lines the type stays 33.
                        If exento = dgvDetalle.Rows.Count - 1 Then
                            tipodto = 34
                        End If
                        ' Factura must run first, because every folio and total below is read from
                        ' clsFactura.Item after this call fills it.
                        Factura(tipodto)

                        ' CASO PAGO CON EFECTIVO
                        ' MENOR AL MONTO TOTAL
                        If grl_MedioPago = "Efectivo" And grl_Efectivo < grl_totalAPagar Then
                            ' ReDim to -1 gives an empty array, so Length is 0 and i becomes 1.
                            ' The new entry then goes at index 0. The same grow-by-one pattern is
                            ' used for every array below.
                            If _dtoCaja.CIERRE.VentasDetalle Is Nothing Then
                                ReDim _dtoCaja.CIERRE.VentasDetalle(-1)
                            End If
                            Dim i As Integer
                            i = _dtoCaja.CIERRE.VentasDetalle.Length + 1
                            Array.Resize(_dtoCaja.CIERRE.VentasDetalle, i)
                            _dtoCaja.CIERRE.VentasDetalle(i - 1) = New syroBex.CAJACIERREVentasDetalle
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).TipoDocto = tipodto
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).Folio = clsFactura.Item.Encabezado.IdDoc.Folio
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).Monto_Docto = clsFactura.Item.Encabezado.Totales.MntTotal
                            ' The entry was just created, so MedioPago is Nothing here and the
                            ' cash line lands at index 0. The second resize puts the Credito
                            ' Directo line at index 1.
                            If _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago Is Nothing Then
                                ReDim _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(-1)
                            End If
                            Dim j As Integer
                            j = _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago.Length + 1
                            Array.Resize(_dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago, j)
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1) = New syroBex.CAJACIERREVentasDetalleMedioPago
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).TipoPago = grl_MedioPago
                            ' The first payment line carries only the cash actually handed over,
                            ' not the document total.
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).Monto = grl_Efectivo
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).NroCheque = grl_Nro_Cheque
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).IDBanco = grl_IDbanco
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).Banco = grl_Banco
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).NroOperacion = grl_Nro_Comprobante
                            ' This adds a second payment line to the same sale entry, so a short
                            ' cash sale is recorded as two payment lines under one folio.
                            j = _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago.Length + 1
                            Array.Resize(_dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago, j)
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1) = New syroBex.CAJACIERREVentasDetalleMedioPago
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).TipoPago = "Credito Directo"
                            ' The credit part takes its amount from grl_Vuelto as the payment
                            ' dialog left it, not from a difference computed here. The cheque,
                            ' bank and voucher fields are copied from the same globals as the cash
                            ' line.
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).Monto = grl_Vuelto
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).NroCheque = grl_Nro_Cheque
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).IDBanco = grl_IDbanco
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).Banco = grl_Banco
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).NroOperacion = grl_Nro_Comprobante
                            ' The cash-close record is saved before any payment sync is attempted.
                            ' A later sync failure therefore does not undo it.
                            _clsCaja.GrabarVentas(_dtoCaja)

                            ' In this branch grl_MedioPago is already "Efectivo", so the Credito
                            ' Directo test always passes. Only grl_Efectivo > 0 decides whether a
                            ' payment record and receipt are produced. A sale paid entirely on
                            ' credit produces neither.
                            If Not (grl_MedioPago = "Credito Directo") And grl_Efectivo > 0 Then

                                ' _dtoCancelacionDoc is created only when it is Nothing. If it is
                                ' already set, its existing ENVIOSQL entries are kept, and the new
                                ' entry is appended after them.
                                If _dtoCancelacionDoc Is Nothing Then
                                    _dtoCancelacionDoc = New syroBex.CancelacionDoc
                                End If

                                If _dtoCancelacionDoc.ENVIOSQL Is Nothing Then
                                    ReDim _dtoCancelacionDoc.ENVIOSQL(-1) ' PARA CADA DOCTO VIENE UN MONTO A PAGAR
                                End If
                                Dim Y As Integer
                                ' With an empty ENVIOSQL, Y becomes 1. From here on, this sale's
                                ' payment is addressed as ENVIOSQL(0) through Y - 1.
                                Y = _dtoCancelacionDoc.ENVIOSQL.Length + 1
                                Array.Resize(_dtoCancelacionDoc.ENVIOSQL, Y)
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1) = New syroBex.CancelacionDocENVIOSQL

                                If _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago Is Nothing Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago = New syroBex.CancelacionDocENVIOSQLCancelacionPago
                                End If
                                ' CARGA CABECERA DE PAGOS
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_FCHA_COBRO = Format(Date.Now, "dd/MM/yyyy") ' EL FORMATO FORMA PARTE DEL ENCAPSULAMIENTO LOGICO
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_FCHA_PAGO = Format(Date.Now, "dd/MM/yyyy")  'HACE TAMBIEN CONVERSION AL FORMATO DE LA BASE DE DATOS
                                ' A bank id of "0" is sent as 999, and any other id is passed
                                ' through as it stands. IIf evaluates both of its branches before
                                ' choosing one.
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_BANCO = IIf(grl_IDbanco = "0", 999, grl_IDbanco)
                                ' The payment header amount is the cash handed over, not the
                                ' document total.
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_MONTO_PAGO = grl_Efectivo
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_COMPROBANTE = ""
                                ' The id returned by IDPAGOCAJA is stored here and reused as
                                ' CP.IDPAGO when the receipt is printed. This ties the printed
                                ' receipt to the same payment id.
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_CAJA = IDPAGOCAJA()
                                ' The four medio checks are independent Ifs. A medio that matches
                                ' none of them leaves XML_ID_DOCTO_PAGO and XML_NRO_DOCTO_PAGO
                                ' unset.
                                If grl_MedioPago = "Cheque" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 2 ' 1:Efectivo 2: Cheque  4: Tarjet Credito o Debito
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Cheque
                                End If
                                ' Credito and Debito both map to code 4 and carry the voucher
                                ' number. A cheque carries the cheque number instead.
                                If grl_MedioPago = "Credito" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 4 ' 1:Efectivo 2: Cheque  4: Tarjet Credito o Debito
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Comprobante
                                End If
                                If grl_MedioPago = "Debito" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 4 ' 1:Efectivo 2: Cheque  4: Tarjet Credito o Debito
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Comprobante
                                End If
                                If grl_MedioPago = "Efectivo" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 1 ' 1:Efectivo 2: Cheque  4: Tarjet Credito o Debito
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = ""
                                End If

                                If _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto Is Nothing Then
                                    ReDim _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(-1)
                                End If
                                Dim z As Integer
                                z = _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto.Length + 1
                                Array.Resize(_dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto, z)
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1) = New syroBex.CancelacionDocENVIOSQLCancelacionDocto
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_CLTE_RUT = clt_RUT
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_FACT_FECHA_VCTO = Format(Date.Now, "dd/MM/yyyy")
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_LINEA = 1
                                ' The abono is the partial cash amount and the document amount is
                                ' the full total. For a total of 10000 and cash of 6000, the abono
                                ' is 6000 and the document amount is 10000.
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_MONTO_ABONO = grl_Efectivo
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_MONTO_DOCTO = clsFactura.Item.Encabezado.Totales.MntTotal
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_NRO_COMPROBANTE = ""
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_NRO_DOCTO = clsFactura.Item.Encabezado.IdDoc.Folio
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_TIPO_DOCTO = tipodto

                                ' The whole cancellation object is serialized, so the string
                                ' includes every ENVIOSQL entry the object holds, not only the one
                                ' added for this sale.
                                x = Serializar.SerializeObjeto(_dtoCancelacionDoc) ' serialización

                                Try
                                    ' If the sync throws, the same serialized string is stored
                                    ' through _clsCance, tagged with SincDocumentos, the current
                                    ' time and this equipment's id. The exception is swallowed, so
                                    ' printing still goes ahead.
                                    SincronizarPagos(x)

                                Catch ex As Exception
                                    _clsCance.Actualiza_CancelacionDocto(x, pos_Tipo_Movto.SincDocumentos, Now, _dtoEmpresa.IDEquipo)
                                End Try


                                ' The receipt prints whether or not the sync succeeded. It
                                ' receives the full cancellation object and the company's printer
                                ' setting.
                                Dim CP As New ImpCompPago
                                CP.str_conexion = _dtoEmpresa.ConexionSQL
                                CP.IDPAGO = _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_CAJA
                                CP.Comprobante(_dtoCancelacionDoc, _dtoEmpresa.Impresora)
                            End If
                        Else
                            ' This is full payment, or any medio other than short cash. The sale
                            ' entry gets a single payment line.
                            If _dtoCaja.CIERRE.VentasDetalle Is Nothing Then
                                ReDim _dtoCaja.CIERRE.VentasDetalle(-1)
                            End If
                            Dim i As Integer
                            i = _dtoCaja.CIERRE.VentasDetalle.Length + 1
                            Array.Resize(_dtoCaja.CIERRE.VentasDetalle, i)
                            _dtoCaja.CIERRE.VentasDetalle(i - 1) = New syroBex.CAJACIERREVentasDetalle
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).TipoDocto = tipodto
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).Folio = clsFactura.Item.Encabezado.IdDoc.Folio
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).Monto_Docto = clsFactura.Item.Encabezado.Totales.MntTotal
                            If _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago Is Nothing Then
                                ReDim _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(-1)
                            End If
                            Dim j As Integer
                            j = _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago.Length + 1
                            Array.Resize(_dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago, j)
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1) = New syroBex.CAJACIERREVentasDetalleMedioPago
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).TipoPago = grl_MedioPago
                            ' The payment line carries the document total, not grl_Efectivo. Cash
                            ' above the total is therefore not reflected here.
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).Monto = clsFactura.Item.Encabezado.Totales.MntTotal
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).NroCheque = grl_Nro_Cheque
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).IDBanco = grl_IDbanco
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).Banco = grl_Banco
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).NroOperacion = grl_Nro_Comprobante
                            _clsCaja.GrabarVentas(_dtoCaja)

                            ' Every medio except Credito Directo gets a payment record and
                            ' receipt, with no amount check. A Credito Directo invoice is saved
                            ' only in the cash-close record.
                            If Not (grl_MedioPago = "Credito Directo") Then

                                If _dtoCancelacionDoc Is Nothing Then
                                    _dtoCancelacionDoc = New syroBex.CancelacionDoc
                                End If

                                If _dtoCancelacionDoc.ENVIOSQL Is Nothing Then
                                    ReDim _dtoCancelacionDoc.ENVIOSQL(-1) ' PARA CADA DOCTO VIENE UN MONTO A PAGAR
                                End If
                                Dim Y As Integer
                                Y = _dtoCancelacionDoc.ENVIOSQL.Length + 1
                                Array.Resize(_dtoCancelacionDoc.ENVIOSQL, Y)
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1) = New syroBex.CancelacionDocENVIOSQL

                                If _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago Is Nothing Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago = New syroBex.CancelacionDocENVIOSQLCancelacionPago
                                End If
                                ' CARGA CABECERA DE PAGOS
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_FCHA_COBRO = Format(Date.Now, "dd/MM/yyyy")
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_FCHA_PAGO = Format(Date.Now, "dd/MM/yyyy")
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_BANCO = IIf(grl_IDbanco = "0", 999, grl_IDbanco)
                                ' The payment header carries the full document total, not the
                                ' amount the customer handed over.
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_MONTO_PAGO = clsFactura.Item.Encabezado.Totales.MntTotal
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_COMPROBANTE = ""
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_CAJA = IDPAGOCAJA()
                                If grl_MedioPago = "Cheque" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 2 ' 1:Efectivo 2: Cheque  4: Tarjet Credito o Debito
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Cheque
                                End If
                                If grl_MedioPago = "Credito" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 4
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Comprobante
                                End If
                                If grl_MedioPago = "Debito" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 4
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Comprobante
                                End If
                                If grl_MedioPago = "Efectivo" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 1
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = ""
                                End If

                                If _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto Is Nothing Then
                                    ReDim _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(-1)
                                End If
                                Dim z As Integer
                                z = _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto.Length + 1
                                Array.Resize(_dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto, z)
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1) = New syroBex.CancelacionDocENVIOSQLCancelacionDocto
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_CLTE_RUT = clt_RUT
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_FACT_FECHA_VCTO = Format(Date.Now, "dd/MM/yyyy")
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_LINEA = 1
                                ' The abono equals the document amount, so the invoice is recorded
                                ' as fully paid in one payment.
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_MONTO_ABONO = clsFactura.Item.Encabezado.Totales.MntTotal
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_MONTO_DOCTO = clsFactura.Item.Encabezado.Totales.MntTotal
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_NRO_COMPROBANTE = ""
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_NRO_DOCTO = clsFactura.Item.Encabezado.IdDoc.Folio
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_TIPO_DOCTO = tipodto

                                x = Serializar.SerializeObjeto(_dtoCancelacionDoc) ' serialización

                                Try
                                    ' A failed sync is kept through _clsCance, just as in the
                                    ' short-cash branch.
                                    SincronizarPagos(x)

                                Catch ex As Exception
                                    _clsCance.Actualiza_CancelacionDocto(x, pos_Tipo_Movto.SincDocumentos, Now, _dtoEmpresa.IDEquipo)
                                End Try


                                ' The receipt id again comes from the header's XML_ID_CAJA, set a
                                ' few lines above by IDPAGOCAJA.
                                Dim CP As New ImpCompPago
                                CP.str_conexion = _dtoEmpresa.ConexionSQL
                                CP.IDPAGO = _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_CAJA
                                CP.Comprobante(_dtoCancelacionDoc, _dtoEmpresa.Impresora)
                            End If
                        End If

                    Else
                        ' And binds tighter than Or, so this reads as: the company requires a
                        ' boleta client, or the medio is Credito Directo, or the sale is short
                        ' cash. In any of these cases a client must be picked before the boleta is
                        ' issued.
                        If _dtoEmpresa.ClienteBoleta = 1 Or grl_MedioPago = "Credito Directo" Or grl_MedioPago = "Efectivo" And grl_Efectivo < grl_totalAPagar Then
                            Dim _frmCli As New MaesClientes()
                            _frmCli.ShowDialog()
                            ' If the client RUT is still 66666666 after the dialog, the method
                            ' returns. That Return skips the boleta, the cash record,
                            ' limpiar_campos and the seller prompt, so the grid keeps its lines.
                            If Not (clt_RUT = 66666666) Then
                                LabelCliente()
                            Else
                                Return
                            End If
                        End If
                        Dim exento As Integer = 0
                        ' Boleta types follow the same exempt rule as invoices: 39 by default, and
                        ' 41 only when every counted line is exempt.
                        Dim tipodto As Integer = 39
                        For Each objrow As DataGridViewRow In dgvDetalle.Rows
                            If objrow.Cells("Exento").Value = True Then
                                exento += 1
                            End If
                        Next
                        If exento = dgvDetalle.Rows.Count - 1 Then
                            tipodto = 41
                        End If
                        ' Boleta must run before the folio and total reads below, which take them
                        ' from the first DTE in clsBoleta's SetDTE.
                        Boleta(tipodto)

                        ' This is the same short-cash split as for invoices: a cash line with
                        ' grl_Efectivo and a Credito Directo line with grl_Vuelto under one sale
                        ' entry.
                        If grl_MedioPago = "Efectivo" And grl_Efectivo < grl_totalAPagar Then
                            If _dtoCaja.CIERRE.VentasDetalle Is Nothing Then
                                ReDim _dtoCaja.CIERRE.VentasDetalle(-1)
                            End If
                            Dim i As Integer
                            i = _dtoCaja.CIERRE.VentasDetalle.Length + 1
                            Array.Resize(_dtoCaja.CIERRE.VentasDetalle, i)
                            _dtoCaja.CIERRE.VentasDetalle(i - 1) = New syroBex.CAJACIERREVentasDetalle
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).TipoDocto = tipodto
                            ' Only DTE(0) is read, so the first DTE in the set supplies the folio
                            ' and total.
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).Folio = clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).Monto_Docto = clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal
                            If _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago Is Nothing Then
                                ReDim _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(-1)
                            End If
                            Dim j As Integer
                            j = _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago.Length + 1
                            Array.Resize(_dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago, j)
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1) = New syroBex.CAJACIERREVentasDetalleMedioPago
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).TipoPago = grl_MedioPago
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).Monto = grl_Efectivo
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).NroCheque = grl_Nro_Cheque
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).IDBanco = grl_IDbanco
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).Banco = grl_Banco
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).NroOperacion = grl_Nro_Comprobante
                            ' The second resize gives j = 2, so the credit line lands at index 1,
                            ' after the cash line.
                            j = _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago.Length + 1
                            Array.Resize(_dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago, j)
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1) = New syroBex.CAJACIERREVentasDetalleMedioPago
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).TipoPago = "Credito Directo"
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).Monto = grl_Vuelto
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).NroCheque = grl_Nro_Cheque
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).IDBanco = grl_IDbanco
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).Banco = grl_Banco
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).NroOperacion = grl_Nro_Comprobante
                            ' The cash-close record is saved before the payment step, matching the
                            ' invoice branches.
                            _clsCaja.GrabarVentas(_dtoCaja)

                            ' The RUT 66666666 test matters here only when no client dialog was
                            ' shown, because the dialog path has already returned for that RUT. As
                            ' with invoices, only a positive cash amount leads to a payment
                            ' record.
                            If Not (grl_MedioPago = "Credito Directo") And grl_Efectivo > 0 And Not (clt_RUT = 66666666) Then

                                If _dtoCancelacionDoc Is Nothing Then
                                    _dtoCancelacionDoc = New syroBex.CancelacionDoc
                                End If

                                If _dtoCancelacionDoc.ENVIOSQL Is Nothing Then
                                    ReDim _dtoCancelacionDoc.ENVIOSQL(-1) ' PARA CADA DOCTO VIENE UN MONTO A PAGAR
                                End If
                                Dim Y As Integer
                                Y = _dtoCancelacionDoc.ENVIOSQL.Length + 1
                                Array.Resize(_dtoCancelacionDoc.ENVIOSQL, Y)
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1) = New syroBex.CancelacionDocENVIOSQL

                                If _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago Is Nothing Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago = New syroBex.CancelacionDocENVIOSQLCancelacionPago
                                End If
                                ' CARGA CABECERA DE PAGOS
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_FCHA_COBRO = Format(Date.Now, "dd/MM/yyyy")
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_FCHA_PAGO = Format(Date.Now, "dd/MM/yyyy")
                                ' A bank id of "0" is mapped to 999 here as well.
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_BANCO = IIf(grl_IDbanco = "0", 999, grl_IDbanco)
                                ' The payment header holds the cash handed over, and the document
                                ' total appears only in XML_MONTO_DOCTO below.
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_MONTO_PAGO = grl_Efectivo
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_COMPROBANTE = ""
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_CAJA = IDPAGOCAJA()
                                If grl_MedioPago = "Cheque" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 2 ' 1:Efectivo 2: Cheque  4: Tarjet Credito o Debito
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Cheque
                                End If
                                If grl_MedioPago = "Credito" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 4
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Comprobante
                                End If
                                If grl_MedioPago = "Debito" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 4
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Comprobante
                                End If
                                If grl_MedioPago = "Efectivo" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 1
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = ""
                                End If

                                If _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto Is Nothing Then
                                    ReDim _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(-1)
                                End If
                                Dim z As Integer
                                z = _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto.Length + 1
                                Array.Resize(_dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto, z)
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1) = New syroBex.CancelacionDocENVIOSQLCancelacionDocto
                                ' clt_RUT is whatever the client dialog left or the value already
                                ' held. A boleta with no dialog still records the current RUT.
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_CLTE_RUT = clt_RUT
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_FACT_FECHA_VCTO = Format(Date.Now, "dd/MM/yyyy")
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_LINEA = 1
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_MONTO_ABONO = grl_Efectivo
                                ' The boleta's folio and total are converted with CDec before
                                ' assignment. The invoice branches assign these values directly.
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_MONTO_DOCTO = CDec(clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal)
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_NRO_COMPROBANTE = ""
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_NRO_DOCTO = CDec(clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio)
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_TIPO_DOCTO = tipodto

                                ' As in the other branches, the serialized string covers all
                                ' ENVIOSQL entries the shared object holds.
                                x = Serializar.SerializeObjeto(_dtoCancelacionDoc) ' serialización

                                Try
                                    SincronizarPagos(x)

                                Catch ex As Exception
                                    ' A sync failure is stored with the same movement type, time
                                    ' and equipment id, and processing goes on to printing.
                                    _clsCance.Actualiza_CancelacionDocto(x, pos_Tipo_Movto.SincDocumentos, Now, _dtoEmpresa.IDEquipo)
                                End Try


                                ' The receipt prints after the sync attempt and uses the payment
                                ' id generated for this entry.
                                Dim CP As New ImpCompPago
                                CP.str_conexion = _dtoEmpresa.ConexionSQL
                                CP.IDPAGO = _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_CAJA
                                CP.Comprobante(_dtoCancelacionDoc, _dtoEmpresa.Impresora)
                            End If
                        Else
                            ' This is a full-payment boleta, or any medio other than short cash,
                            ' recorded as one payment line at the document total.
                            If _dtoCaja.CIERRE.VentasDetalle Is Nothing Then
                                ReDim _dtoCaja.CIERRE.VentasDetalle(-1)
                            End If
                            Dim i As Integer
                            i = _dtoCaja.CIERRE.VentasDetalle.Length + 1
                            Array.Resize(_dtoCaja.CIERRE.VentasDetalle, i)
                            _dtoCaja.CIERRE.VentasDetalle(i - 1) = New syroBex.CAJACIERREVentasDetalle
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).TipoDocto = tipodto
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).Folio = clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).Monto_Docto = clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal
                            If _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago Is Nothing Then
                                ReDim _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(-1)
                            End If
                            Dim j As Integer
                            j = _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago.Length + 1
                            Array.Resize(_dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago, j)
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1) = New syroBex.CAJACIERREVentasDetalleMedioPago
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).TipoPago = grl_MedioPago
                            ' Here too the recorded amount is the boleta total, not the cash
                            ' handed over.
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).Monto = clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).NroCheque = grl_Nro_Cheque
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).IDBanco = grl_IDbanco
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).Banco = grl_Banco
                            _dtoCaja.CIERRE.VentasDetalle(i - 1).MedioPago(j - 1).NroOperacion = grl_Nro_Comprobante
                            _clsCaja.GrabarVentas(_dtoCaja)

                            ' Payments from Credito Directo and from RUT 66666666 are not synced
                            ' or printed. Unlike the short-cash branch, there is no amount check.
                            If Not (grl_MedioPago = "Credito Directo") And Not (clt_RUT = 66666666) Then

                                If _dtoCancelacionDoc Is Nothing Then
                                    _dtoCancelacionDoc = New syroBex.CancelacionDoc
                                End If

                                If _dtoCancelacionDoc.ENVIOSQL Is Nothing Then
                                    ReDim _dtoCancelacionDoc.ENVIOSQL(-1) ' PARA CADA DOCTO VIENE UN MONTO A PAGAR
                                End If
                                Dim Y As Integer
                                Y = _dtoCancelacionDoc.ENVIOSQL.Length + 1
                                Array.Resize(_dtoCancelacionDoc.ENVIOSQL, Y)
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1) = New syroBex.CancelacionDocENVIOSQL

                                If _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago Is Nothing Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago = New syroBex.CancelacionDocENVIOSQLCancelacionPago
                                End If
                                ' CARGA CABECERA DE PAGOS
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_FCHA_COBRO = Format(Date.Now, "dd/MM/yyyy")
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_FCHA_PAGO = Format(Date.Now, "dd/MM/yyyy")
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_BANCO = IIf(grl_IDbanco = "0", 999, grl_IDbanco)
                                ' Both the payment header amount and the abono equal the boleta
                                ' total, so the boleta is recorded as paid in full.
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_MONTO_PAGO = CDec(clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal)
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_COMPROBANTE = ""
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_CAJA = IDPAGOCAJA()
                                If grl_MedioPago = "Cheque" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 2 ' 1:Efectivo 2: Cheque  4: Tarjet Credito o Debito
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Cheque
                                End If
                                If grl_MedioPago = "Credito" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 4
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Comprobante
                                End If
                                If grl_MedioPago = "Debito" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 4
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Comprobante
                                End If
                                If grl_MedioPago = "Efectivo" Then
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 1
                                    _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = ""
                                End If

                                If _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto Is Nothing Then
                                    ReDim _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(-1)
                                End If
                                Dim z As Integer
                                z = _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto.Length + 1
                                Array.Resize(_dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto, z)
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1) = New syroBex.CancelacionDocENVIOSQLCancelacionDocto
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_CLTE_RUT = clt_RUT
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_FACT_FECHA_VCTO = Format(Date.Now, "dd/MM/yyyy")
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_LINEA = 1
                                ' The abono and the document amount are equal, so the boleta is
                                ' recorded as fully settled.
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_MONTO_ABONO = CDec(clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal)
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_MONTO_DOCTO = CDec(clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal)
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_NRO_COMPROBANTE = ""
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_NRO_DOCTO = CDec(clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio)
                                _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionDocto(z - 1).XML_TIPO_DOCTO = tipodto

                                ' The same serialize, sync and local-store fallback as the other
                                ' three branches follows.
                                x = Serializar.SerializeObjeto(_dtoCancelacionDoc) ' serialización

                                Try
                                    SincronizarPagos(x)

                                Catch ex As Exception
                                    _clsCance.Actualiza_CancelacionDocto(x, pos_Tipo_Movto.SincDocumentos, Now, _dtoEmpresa.IDEquipo)
                                End Try


                                ' The receipt printer is taken from the company settings, and the
                                ' payment id is the XML_ID_CAJA set above.
                                Dim CP As New ImpCompPago
                                CP.str_conexion = _dtoEmpresa.ConexionSQL
                                CP.IDPAGO = _dtoCancelacionDoc.ENVIOSQL(Y - 1).CancelacionPago.XML_ID_CAJA
                                CP.Comprobante(_dtoCancelacionDoc, _dtoEmpresa.Impresora)
                            End If
                        End If
                    End If
                    ' The form is cleared only after the document, cash record and payment step
                    ' all finish without throwing. An exception in any of them goes to the inner
                    ' Catch and leaves the sale on screen.
                    limpiar_campos()
                    ' When a seller is required, the code is cleared after every sale so the next
                    ' sale starts with a fresh prompt. Unlike the first prompt, the dialog's
                    ' Cancelar button stays enabled here.
                    If _dtoEmpresa.SolicitaVendedor = 1 Then
                        grl_vendedor = "" ' Se setea vendedor para obligar a obtener su código
                        lblCajero.Text = "Vendedor : " & grl_vendedor
                        Dim _frm As New CodVendedor()
                        _frm.ShowDialog()
                        ' The label is written twice: first blank while the dialog is open, then
                        ' with the code the dialog left in grl_vendedor.
                        lblCajero.Text = "Vendedor : " & grl_vendedor
                    End If
                Catch ex As Exception
                    ' Errors while issuing or recording the sale are only shown. The steps already
                    ' done, such as a saved cash record, are not reversed.
                    MsgBox(ex.Message)
                End Try

            End If
        Catch ex As Exception
            ' This outer handler catches the missing-code check and any failure in the payment
            ' dialog, and only shows the message.
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
