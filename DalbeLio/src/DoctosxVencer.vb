' Lists a customer's open documents fetched from a sync web service and settles the ticked ones
' with a single payment. The Load handler must run first because it sets the connection strings
' and the service URL that searching and closing rely on. btnCerrarVenta_Click opens
' frmCancelacion and reads its result from shared grl_* globals. Unless the payment was cancelled,
' it builds a cash-close record and a cancellation document, saves the record locally and sends
' the document as JSON. If sending fails, the JSON is stored locally instead; then a receipt
' prints and the list reloads.
Imports System.Globalization
Imports Conection
Imports syroBex

Public Class DoctosxVencer
    ''' <summary>
    ''' Holds the latest search response; buscar replaces it on every search.
    ''' </summary>
    Private _Datos As wsSincronizar.Cobranzas = New wsSincronizar.Cobranzas()
    Private wsTablas As wsSincronizar.Sincronizar = New wsSincronizar.Sincronizar()
    Dim dsRead As New DataSet
    Dim dtFiltro As New DataTable
    Private _rut As New clsValviria.RUT
    ''' <summary>
    ''' Amount cells are rewritten with this separator before conversion, so both '.' and ',' parse
    ''' under the current culture.
    ''' </summary>
    Private _SepDecimal As String = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    Private _dtoCaja As New dtoCaja
    ''' <summary>
    ''' Rebuilt from scratch on every successful close, then serialized, sent and printed.
    ''' </summary>
    Public _dtoCancelacionDoc As New CancelacionDoc
    Private _clsCance As New ProCancelacionClte
    Private _clsCaja As New syroBex.Caja

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub

    Private Sub DoctosxVencer_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        _clsCaja.strConexion = _dtoEmpresa.ConexionSQL
        _clsCance.strConexion = _dtoEmpresa.ConexionSQL
        wsTablas.Url = _dtoEmpresa.wsSincronizado
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        buscar()
    End Sub

    Private Sub buscar()
        ' Stays 0 when the RUT box is empty, and 0 is what the search passes for the customer in
        ' that case.
        Dim lng_rut As Integer = 0

        If txtRut.Text <> "" Then
            _rut.RutConFormato = txtRut.Text
            lng_rut = _rut.RUT
        End If

        _Datos = wsTablas.BuscarCobranza(_dtoEmpresa.RUT, lng_rut, txtRazonSocial.Text)

        ' An Estatus of 0 binds the first returned table; any other value clears the grid and
        ' shows the service message.
        If _Datos.Estatus = 0 Then
            ' Only the designer's columns show, and later code reads cells by name
            ' (FACT_SALDO_DOCTO, NRO_DOCTO, CLTE_RUT and others), so those columns must exist in
            ' the grid.
            dgvDetalle.AutoGenerateColumns = False
            dgvDetalle.DataSource = _Datos.dsCancelacionClte.Tables(0)
        Else
            dgvDetalle.AutoGenerateColumns = False
            dgvDetalle.DataSource = Nothing
            MsgBox(_Datos.MsgEstatus)
        End If
    End Sub

    ''' <summary>
    ''' On entry the box shows the bare RUT for editing; Validating formats it again on exit.
    ''' </summary>
    Private Sub txtRut_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRut.GotFocus
        If (txtRut.Text <> "") Then
            _rut.Rut_Con_Formato = txtRut.Text
            txtRut.Text = _rut.Rut_Sin_Formato
        End If
    End Sub

    Private Sub txtRut_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRut.KeyPress
        ' Only digits, control keys such as Backspace and the letter K in either case get through.
        If Not (Char.IsNumber(e.KeyChar) Or Char.IsControl(e.KeyChar) Or UCase(e.KeyChar) = "K") Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Any failure keeps focus in the box through e.Cancel, clears the text and shows the message.
    ''' </summary>
    Private Sub txtRut_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRut.Validating
        Try
            If txtRut.Text <> "" Then
                _rut.RutValidar(txtRut.Text)
                _rut.Rut_Con_Formato = txtRut.Text
                txtRut.Text = _rut.Rut_Con_Formato
                ' A non-empty RutException marks the RUT as invalid and is thrown so the Catch
                ' handles it.
                If _rut.RutException <> "" Then Throw New Exception("- " & _rut.RutException)
            End If
        Catch Ex As Exception
            e.Cancel = True
            txtRut.Text = ""
            MsgBox(Ex.Message)
        End Try
    End Sub

    Private Sub btnCerrarVenta_Click(sender As System.Object, e As System.EventArgs) Handles btnCerrarVenta.Click
        Try
            grl_Cobranza = True
            Dim total As Decimal

            ' Column 0 is the tick box. For example, ticked balances of 100 and 50 give 150, which
            ' is shown as the amount to pay.
            For Each row As DataGridViewRow In dgvDetalle.Rows
                If CBool(row.Cells(0).Value) = True Then
                    total = total + CDec(row.Cells("FACT_SALDO_DOCTO").Value)
                End If
            Next

            Dim objFormulario As New frmCancelacion
            objFormulario.txtaPagar.Text = total
            objFormulario.ShowDialog()
            objFormulario.Dispose()

            ' The grl_ values are read only after the dialog has closed; a false grl_CancelaPago
            ' means the user went through with the payment.
            If grl_CancelaPago = False Then
                Me._dtoCaja = New dtoCaja
                Me._dtoCaja.Nombre = _dtoEmpresa.IDEquipo
                Me._dtoCaja.CIERRE = New CAJACIERRE
                Dim Monto As Decimal = grl_Monto_Pago

                Me._dtoCancelacionDoc = New CancelacionDoc
                ' The document was just created, so the array grows by one and the payment entry
                ' lands at index len - 1.
                If (Me._dtoCancelacionDoc.ENVIOSQL Is Nothing) Then
                    Me._dtoCancelacionDoc.ENVIOSQL = New CancelacionDocENVIOSQL(-1) {}
                End If
                Dim len As Integer = Me._dtoCancelacionDoc.ENVIOSQL.Length + 1
                Array.Resize(Of CancelacionDocENVIOSQL)(Me._dtoCancelacionDoc.ENVIOSQL, len)
                Me._dtoCancelacionDoc.ENVIOSQL(len - 1) = New CancelacionDocENVIOSQL()
                If (Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago Is Nothing) Then
                    Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago = New CancelacionDocENVIOSQLCancelacionPago()
                End If
                Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_FCHA_COBRO = Format(Date.Now, "dd/MM/yyyy")
                Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_FCHA_PAGO = Format(Date.Now, "dd/MM/yyyy")
                ' A bank id of "0" is sent as 999.
                Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_ID_BANCO = IIf(grl_IDbanco = "0", 999, grl_IDbanco)
                Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_MONTO_PAGO = grl_Monto_Pago
                Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_NRO_COMPROBANTE = ""
                ' Takes the next id from IDPagos.xml and advances the file, so each close uses one
                ' new id; the receipt reuses the same id.
                Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_ID_CAJA = IDPAGOCAJA()

                ' Cheque maps to 2, Credito and Debito to 4, and Efectivo to 1; any other medium
                ' leaves both fields unset.
                If grl_MedioPago = "Cheque" Then
                    Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 2
                    Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Cheque
                End If

                If grl_MedioPago = "Credito" Then
                    Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 4
                    Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Comprobante
                End If

                If grl_MedioPago = "Debito" Then
                    Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 4
                    Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = grl_Nro_Comprobante
                End If

                If grl_MedioPago = "Efectivo" Then
                    Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_ID_DOCTO_PAGO = 1
                    Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_NRO_DOCTO_PAGO = ""
                End If

                If (Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionDocto Is Nothing) Then
                    Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionDocto = New CancelacionDocENVIOSQLCancelacionDocto(-1) {}
                End If

                ' Monto starts as the amount paid and drops by each ticked balance in grid order.
                ' Paying 120 against rows of 100 and 50: the first gives Monto 20 and a payment of
                ' 100; the second gives -30, a partial payment of 50 - 30 = 20, and the loop
                ' stops.
                For Each row As DataGridViewRow In dgvDetalle.Rows
                    If CBool(row.Cells(0).Value) = True Then
                        Monto = Monto - CDec(row.Cells("FACT_SALDO_DOCTO").Value)
                        If (Me._dtoCaja.CIERRE.CobranzasDetalle Is Nothing) Then
                            Me._dtoCaja.CIERRE.CobranzasDetalle = New CAJACIERRECobranzasDetalle(-1) {}
                        End If
                        Dim lendet As Integer = Me._dtoCaja.CIERRE.CobranzasDetalle.Length + 1
                        Array.Resize(Of CAJACIERRECobranzasDetalle)(Me._dtoCaja.CIERRE.CobranzasDetalle, lendet)
                        Me._dtoCaja.CIERRE.CobranzasDetalle(lendet - 1) = New CAJACIERRECobranzasDetalle()

                        Me._dtoCaja.CIERRE.CobranzasDetalle(lendet - 1).TipoDocto = row.Cells("TIPO_DOCTO").Value
                        Me._dtoCaja.CIERRE.CobranzasDetalle(lendet - 1).Folio = row.Cells("NRO_DOCTO").Value
                        Me._dtoCaja.CIERRE.CobranzasDetalle(lendet - 1).TipoPago = grl_MedioPago
                        ' A negative Monto means this row is only partly covered, so its recorded
                        ' amount is the balance minus the shortfall.
                        Me._dtoCaja.CIERRE.CobranzasDetalle(lendet - 1).Monto = IIf(Monto < 0, CDec(row.Cells("FACT_SALDO_DOCTO").Value) + Monto, CDec(row.Cells("FACT_SALDO_DOCTO").Value))
                        Me._dtoCaja.CIERRE.CobranzasDetalle(lendet - 1).NroCheque = grl_Nro_Cheque
                        Me._dtoCaja.CIERRE.CobranzasDetalle(lendet - 1).IDBanco = grl_IDbanco
                        Me._dtoCaja.CIERRE.CobranzasDetalle(lendet - 1).Banco = grl_Banco
                        Me._dtoCaja.CIERRE.CobranzasDetalle(lendet - 1).NroOperacion = grl_Nro_Comprobante


                        Dim len1 As Integer = Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionDocto.Length + 1
                        Array.Resize(Of CancelacionDocENVIOSQLCancelacionDocto)(Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionDocto, len1)
                        Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionDocto(len1 - 1) = New CancelacionDocENVIOSQLCancelacionDocto()

                        Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionDocto(len1 - 1).XML_CLTE_RUT = row.Cells("CLTE_RUT").Value
                        Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionDocto(len1 - 1).XML_FACT_FECHA_VCTO = Format(CDate(row.Cells("FACT_FECHA_VCTO").Value), "dd/MM/yyyy")
                        Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionDocto(len1 - 1).XML_LINEA = 1
                        ' Uses the same partial-payment rule as the cash detail, so both records
                        ' agree on each row's amount.
                        Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionDocto(len1 - 1).XML_MONTO_ABONO = IIf(Monto < 0, (row.Cells("FACT_SALDO_DOCTO").Value + Monto), row.Cells("FACT_SALDO_DOCTO").Value)
                        Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionDocto(len1 - 1).XML_MONTO_DOCTO = CDec(row.Cells("DEFA_TOTAL_DOCTO").Value.ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal))
                        Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionDocto(len1 - 1).XML_NRO_COMPROBANTE = ""
                        Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionDocto(len1 - 1).XML_NRO_DOCTO = row.Cells("NRO_DOCTO").Value
                        Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionDocto(len1 - 1).XML_TIPO_DOCTO = 33

                        ' Stops once the payment is used up, including when it exactly matches;
                        ' ticked rows after this point are neither recorded nor paid.
                        If Monto <= 0 Then
                            Exit For
                        End If
                    End If
                Next

                ' The cash record is saved before any network call, so it is written even when
                ' sending fails.
                Me._clsCaja.GrabarCobranzas(Me._dtoCaja)

                ' When Sincronizar throws, the JSON is stored through Actualiza_CancelacionDocto
                ' with movement type SincDocumentos, the current time and the terminal id.
                Dim JSON As String = Serializar.SerializeObjeto(Of CancelacionDoc)(Me._dtoCancelacionDoc)
                Try
                    Call Sincronizar(JSON)
                Catch ex As Exception
                    Me._clsCance.Actualiza_CancelacionDocto(JSON, pos_Tipo_Movto.SincDocumentos, Now(), _dtoEmpresa.IDEquipo)
                End Try

                Dim impComprobante As New ImpCompPago
                impComprobante.str_conexion = _dtoEmpresa.ConexionSQL
                impComprobante.IDPAGO = Me._dtoCancelacionDoc.ENVIOSQL(len - 1).CancelacionPago.XML_ID_CAJA
                impComprobante.Comprobante(Me._dtoCancelacionDoc, _dtoEmpresa.Impresora)

                ' Reloads from the service so the grid shows the updated balances and the ticks
                ' are cleared.
                Call buscar()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the shared grl_total in step with the ticks, adding a row's balance when it is ticked
    ''' and subtracting it when unticked. It depends on the dirty-state handler committing first, so
    ''' Value already holds the new state.
    ''' </summary>
    Private Sub dgvDetalle_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetalle.CellContentClick
        If e.ColumnIndex = 0 Then

            If CBool(dgvDetalle.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = True Then
                grl_total += Convert.ToDecimal(dgvDetalle.Rows(e.RowIndex).Cells("FACT_SALDO_DOCTO").Value.ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal))
            Else
                grl_total -= Convert.ToDecimal(dgvDetalle.Rows(e.RowIndex).Cells("FACT_SALDO_DOCTO").Value.ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal))
            End If
        End If
    End Sub

    Private Sub dgvDetalle_CurrentCellDirtyStateChanged(sender As Object, e As System.EventArgs) Handles dgvDetalle.CurrentCellDirtyStateChanged
        ' Commits a checkbox change at once; otherwise the cell stays in edit mode and its Value
        ' would still hold the previous state.
        If dgvDetalle.IsCurrentCellDirty Then
            dgvDetalle.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Returns the current ID from IDPagos.xml and writes back ID + 1. If the file holds 41, the
    ''' method returns "41" and the file is left holding 42. Any read or write error is rethrown
    ''' with only its message.
    ''' </summary>
    Public Function IDPAGOCAJA() As String
        Dim id As String = ""
        Try
            Dim dsidpago As New DataSet
            Dim dtidpago As New DataTable
            dsidpago.ReadXml(grl_DirectorioAplicacion & "\IDPagos.xml")
            dtidpago = dsidpago.Tables(0)
            id = dtidpago.Rows(0).Item("ID")
            ' id is a String here, and adding 1 to it performs numeric addition, not
            ' concatenation.
            dtidpago.Rows(0).Item("ID") = id + 1
            dtidpago.WriteXml(grl_DirectorioAplicacion & "\IDPagos.xml")
            Return id
        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try
    End Function

    Private Sub Sincronizar(ByVal archivo As String)
        Try
            Dim ds As New wsSincronizar.SincronizadorDTE
            Dim wsEnvio As New wsSincronizar.Sincronizar

            wsEnvio.Url = _dtoEmpresa.wsSincronizado

            ' Single quotes are doubled before the JSON is sent to the service.
            Dim jsonconsulta As String = Replace(archivo, "'", "''")
            ' Sends the company RUT, a fixed code 6, today's date as dd/MM/yyyy, the terminal id
            ' and the JSON.
            ds = wsEnvio.SincronizaPOS(_dtoEmpresa.RUT, 6, Format(Now(), "dd/MM/yyyy"), _dtoEmpresa.IDEquipo, jsonconsulta)
            ' Any nonzero status becomes an exception, so the caller falls back to local storage.
            If ds.Estatus <> 0 Then Throw New Exception("Existen problemas al sincronizar envio de documentos." & vbNewLine & vbNewLine & ds.MsgEstatus)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

End Class
