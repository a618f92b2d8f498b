' Collects how a charge is paid and hands the result back through shared grl_ globals that the
' caller reads once the form closes. Five check boxes act as mutually exclusive payment methods:
' each handler unchecks the others, shows the matching panel and clears the entry fields. Choosing
' cash rounds the total to a multiple of ten through CalcularRedondeo, and every other method puts
' back the unrounded grl_total with zero rounding. Load fills the bank list and then calls
' limpiar_campos, which selects cash. Finalizar validates the chosen method, copies its details
' into the globals and sets grl_CancelaPago to False, while Abortar sets it to True.
Imports System.ComponentModel
Imports syroBex

Public Class frmCancelacion

    ''' <summary>
    ''' Gets its connection string in Load before it fills the bank combo, so that order must be
    ''' kept.
    ''' </summary>
    Dim _clsBanco As New Banco

    Private Sub chkEfectivo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEfectivo.CheckedChanged
        Try
            If chkEfectivo.Checked Then
                ' Rounding must run before the next line, which shows grl_totalAPagar, so the cash
                ' amount due is the rounded figure.
                CalcularRedondeo()
                txtaPagar.Text = grl_totalAPagar
                ' Unchecking a sibling fires its CheckedChanged, but each handler only acts when
                ' its own box is checked, so those calls do nothing.
                chkCheque.Checked = False
                chkDebito.Checked = False
                chkCredito.Checked = False
                chkDirecto.Checked = False
                pnlEfectivo.Visible = True
                pnlCheque.Visible = False
                pnlTarjeta.Visible = False
                cboBanco.SelectedValue = 0
                txtComprobante.Text = ""
                txtDinero.Text = ""
                txtVuelto.Text = ""
                dtpFecha.Value = Date.Now
                txtNroCheque.Text = ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub chkCheque_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCheque.CheckedChanged
        Try
            If chkCheque.Checked Then
                ' Cheque pays the exact total, so any rounding left from an earlier cash selection
                ' is undone here and in the card and direct handlers.
                txtaPagar.Text = grl_total
                grl_totalAPagar = grl_total
                grl_redondeo = 0
                chkEfectivo.Checked = False
                chkDebito.Checked = False
                chkCredito.Checked = False
                chkDirecto.Checked = False
                pnlEfectivo.Visible = False
                pnlCheque.Visible = True
                pnlTarjeta.Visible = False
                cboBanco.SelectedValue = 0
                txtComprobante.Text = ""
                txtDinero.Text = ""
                txtVuelto.Text = ""
                dtpFecha.Value = Date.Now
                txtNroCheque.Text = ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub chkCredito_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCredito.CheckedChanged

        Try
            If chkCredito.Checked Then
                txtaPagar.Text = grl_total
                grl_totalAPagar = grl_total
                grl_redondeo = 0
                chkEfectivo.Checked = False
                chkDebito.Checked = False
                chkCheque.Checked = False
                chkDirecto.Checked = False
                pnlEfectivo.Visible = False
                pnlCheque.Visible = False
                ' Credit and debit share the card panel, which holds the voucher number checked in
                ' Finalizar.
                pnlTarjeta.Visible = True
                cboBanco.SelectedValue = 0
                txtComprobante.Text = ""
                txtDinero.Text = ""
                txtVuelto.Text = ""
                dtpFecha.Value = Date.Now
                txtNroCheque.Text = ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub chkDebito_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDebito.CheckedChanged
        Try
            If chkDebito.Checked Then
                txtaPagar.Text = grl_total
                grl_totalAPagar = grl_total
                grl_redondeo = 0
                chkEfectivo.Checked = False
                chkCheque.Checked = False
                chkCredito.Checked = False
                chkDirecto.Checked = False
                pnlEfectivo.Visible = False
                pnlCheque.Visible = False
                pnlTarjeta.Visible = True
                cboBanco.SelectedValue = 0
                txtComprobante.Text = ""
                txtDinero.Text = ""
                txtVuelto.Text = ""
                dtpFecha.Value = Date.Now
                txtNroCheque.Text = ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub limpiar_campos()

        ' When the box goes from unchecked to checked, this raises the cash handler, which applies
        ' rounding and resets the fields, and then the globals below are cleared.
        chkEfectivo.Checked = True

        grl_MedioPago = ""
        grl_Nro_Cheque = 0
        grl_Banco = ""
        grl_IDbanco = 0
        grl_Fecha_pago = ""
        grl_Efectivo = 0
        grl_Vuelto = 0
        grl_Nro_Comprobante = ""


    End Sub

    Private Sub frmCancelacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' All three panels are placed over the same area, and the handlers keep only one of
            ' them visible at a time.
            pnlEfectivo.Location = New Point(183, 105)
            pnlCheque.Location = New Point(132, 89)
            pnlTarjeta.Location = New Point(137, 122)

            _clsBanco.strConexion = _dtoEmpresa.ConexionSQL
            _clsBanco.Llenar_cboBanco(cboBanco)
            ' In collection mode the direct-credit option is hidden, and the amount box stays
            ' read-only in both branches.
            If grl_Cobranza Then
                chkDirecto.Visible = False
                txtaPagar.ReadOnly = True
            Else
                txtaPagar.Text = grl_total
                chkDirecto.Visible = True
                txtaPagar.ReadOnly = True
            End If

            limpiar_campos()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub btnAbortar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbortar.Click
        grl_CancelaPago = True
        Me.Close()
    End Sub

    Private Sub btnFinalizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinalizar.Click
        Try

            grl_CancelaPago = False

            ' Checks that at least one method is selected; the handlers normally keep exactly one
            ' checked.
            If Not (chkEfectivo.Checked Or chkCheque.Checked Or chkCredito.Checked Or chkDebito.Checked Or chkDirecto.Checked) Then
                Throw New Exception("Debe seleccionar un medio de pago.")
            End If

            ' Only the block for the checked method runs and writes its fields into the globals;
            ' any thrown message is shown by the Catch and leaves the form open.
            If chkCheque.Checked Then
                If Not IsNumeric(txtNroCheque.Text) Then
                    Throw New Exception("El nro de cheque debe ser un valor numerico.")
                Else
                    If IsNothing(cboBanco.SelectedValue) Then Throw New Exception("Debe seleccionar banco del cheque.")
                    grl_MedioPago = "Cheque"
                    grl_Nro_Cheque = txtNroCheque.Text
                    grl_IDbanco = cboBanco.SelectedValue
                    grl_Banco = cboBanco.Text
                    ' The cheque date is stored as text in day/month/year order.
                    grl_Fecha_pago = Format(dtpFecha.Value.Date, "dd/MM/yyyy")
                    grl_Monto_Pago = txtaPagar.Text
                    grl_Nro_Comprobante = 0
                End If
            End If

            If chkCredito.Checked Then
                If txtComprobante.Text = "" Then
                    Throw New Exception("Debe ingresar numero de comprobante.")
                End If
                grl_MedioPago = "Credito"
                grl_Nro_Comprobante = txtComprobante.Text
                grl_Monto_Pago = txtaPagar.Text
            End If

            If chkDebito.Checked Then
                If txtComprobante.Text = "" Then
                    Throw New Exception("Debe ingresar numero de comprobante.")
                End If

                grl_MedioPago = "Debito"
                grl_Nro_Comprobante = txtComprobante.Text
                grl_Monto_Pago = txtaPagar.Text
            End If

            If chkEfectivo.Checked Then
                ' Outside collection mode the cash tendered must cover the amount due, for example
                ' tendering 1200 against 1230 is rejected.
                If grl_Cobranza = False Then
                    If CDec(txtaPagar.Text) > CDec(txtDinero.Text) Then
                        Throw New Exception("El monto de pago debe ser mayor o igual al total")
                    End If
                End If

                grl_MedioPago = "Efectivo"
                ' IIf evaluates both branches. With a blank cash box the tendered amount is 0 and
                ' the change is the full amount due, e.g. 1230.
                grl_Efectivo = IIf(txtDinero.Text = "", 0, txtDinero.Text)
                grl_Vuelto = IIf(txtDinero.Text = "", txtaPagar.Text, txtVuelto.Text)
                grl_Monto_Pago = txtaPagar.Text
                grl_Nro_Comprobante = 0

            End If

            ' Direct credit sets only the method and voucher, so grl_Monto_Pago keeps whatever
            ' value it already had.
            If chkDirecto.Checked Then
                grl_MedioPago = "Credito Directo"
                grl_Nro_Comprobante = 0
            End If

            ' Reached only when every check passed, so the globals are complete when the caller
            ' resumes.
            Me.Close()

        Catch x As Exception
            MsgBox(x.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the change as the user types: with 1230 due, typing 1500 shows 270, and anything
    ''' below 1230 shows 0. Conversion errors are ignored, leaving the previous change.
    ''' </summary>
    Private Sub txtDinero_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDinero.TextChanged
        Try
            If txtDinero.Text = "" Then
                Exit Sub
            End If
            If Not IsNumeric(txtDinero.Text) Then
                txtVuelto.Text = 0
            Else
                If System.Convert.ToDecimal(txtDinero.Text) - System.Convert.ToDecimal(txtaPagar.Text) < 0 Then
                    txtVuelto.Text = 0
                    Exit Sub
                Else
                    txtVuelto.Text = System.Convert.ToDecimal(txtDinero.Text) - System.Convert.ToDecimal(txtaPagar.Text)
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the cash box. The message box is shown but e.Cancel is never set, so
    ''' focus still moves on.
    ''' </summary>
    Private Sub txtDinero_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDinero.Validating
        Try

            If txtDinero.Text = "" Then
                Exit Sub
            End If

            If Not IsNumeric(txtDinero.Text) Then
                Throw New Exception("El Valor debe ser Numerico.")
            End If
            ' On a boleta, cash below the amount is reset to the amount due and rejected.
            If grl_EsBoleta Then
                If System.Convert.ToDecimal(txtDinero.Text) - System.Convert.ToDecimal(txtaPagar.Text) < 0 Then
                    txtDinero.Text = txtaPagar.Text
                    Throw New Exception("El monto no puede ser menor al monto de la boleta.")
                Else
                    txtVuelto.Text = System.Convert.ToDecimal(txtDinero.Text) - System.Convert.ToDecimal(txtaPagar.Text)
                End If
            Else
                ' Outside boleta mode a shortfall is shown as a positive amount with the label
                ' changed to Credito: 1000 against 1230 gives 230 Credito.
                txtVuelto.Text = System.Convert.ToDecimal(txtDinero.Text) - System.Convert.ToDecimal(txtaPagar.Text)
                If txtVuelto.Text < 0 Then
                    txtVuelto.Text = (txtVuelto.Text * -1)
                    lbVuelto.Text = "Credito"
                Else
                    lbVuelto.Text = "Vuelto"
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub chkDirecto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDirecto.CheckedChanged
        Try
            If chkDirecto.Checked Then
                ' Direct credit uses the unrounded total and hides all three panels, since it
                ' needs no extra data.
                txtaPagar.Text = grl_total
                grl_totalAPagar = grl_total
                grl_redondeo = 0
                chkEfectivo.Checked = False
                chkDebito.Checked = False
                chkCredito.Checked = False
                chkCheque.Checked = False
                pnlEfectivo.Visible = False
                pnlCheque.Visible = False
                pnlTarjeta.Visible = False
                cboBanco.SelectedValue = 0
                txtComprobante.Text = ""
                txtDinero.Text = ""
                txtVuelto.Text = ""
                dtpFecha.Value = Date.Now
                txtNroCheque.Text = ""
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rounds grl_total to the nearest ten by looking at the last character of its text form.
    ''' Digits 1 to 5 round down and 6 to 9 round up. For 1234 the result is 1230 with redondeo -4,
    ''' and for 1237 it is 1240 with +3. A final 0, or any non-digit character, leaves the total
    ''' unchanged.
    ''' </summary>
    Private Sub CalcularRedondeo()

        Try

            Dim ultimoDigito As String = grl_total.ToString.Substring(grl_total.ToString.Length - 1, 1)

            If ultimoDigito = CStr(1) Then
                grl_totalAPagar = grl_total - 1
                grl_redondeo = -1
            ElseIf ultimoDigito = CStr(2) Then
                grl_totalAPagar = grl_total - 2
                grl_redondeo = -2
            ElseIf ultimoDigito = CStr(3) Then
                grl_totalAPagar = grl_total - 3
                grl_redondeo = -3
            ElseIf ultimoDigito = CStr(4) Then
                grl_totalAPagar = grl_total - 4
                grl_redondeo = -4
            ElseIf ultimoDigito = CStr(5) Then
                grl_totalAPagar = grl_total - 5
                grl_redondeo = -5
            ElseIf ultimoDigito = CStr(6) Then
                grl_totalAPagar = grl_total + 4
                grl_redondeo = 4
            ElseIf ultimoDigito = CStr(7) Then
                grl_totalAPagar = grl_total + 3
                grl_redondeo = 3
            ElseIf ultimoDigito = CStr(8) Then
                grl_totalAPagar = grl_total + 2
                grl_redondeo = 2
            ElseIf ultimoDigito = CStr(9) Then
                grl_totalAPagar = grl_total + 1
                grl_redondeo = 1
            Else
                grl_totalAPagar = grl_total
                grl_redondeo = 0
            End If

        Catch ex As Exception
            ' Passes the message on to the calling handler, which shows it in a message box.
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fills in the exact amount due as cash. The TextChanged handler that this triggers also
    ''' yields zero change.
    ''' </summary>
    Private Sub btnTotal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTotal.Click
        txtDinero.Text = txtaPagar.Text
        txtVuelto.Text = 0
    End Sub
End Class
