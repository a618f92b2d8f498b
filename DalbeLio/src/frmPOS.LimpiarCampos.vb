' Resets the point-of-sale form to an empty receipt for the generic customer, and handles edits
' and row removal in the detail grid. limpiar_campos rebuilds the discount and reference tables
' and zeroes the total boxes. It also loads the default customer fields that LabelCliente then
' renders. Both limpiar_campos and the row-delete handler test the document-type label for the
' invoice text to choose between Calcular_totalesDTE and Calcular_Totales.
Imports System.IO.Ports
Imports System.Windows.Forms
Imports clsValviria
Imports Conection.Conexion
Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

    Private Sub limpiar_campos()
        ' New empty tables replace any discounts and references from the previous document, so
        ' none of them carry over to the next sale.
        DTDescto = New DataTable
        DTDescto.Columns.Add("Tipo", GetType(String))
        DTDescto.Columns.Add("Glosa", GetType(String))
        DTDescto.Columns.Add("TpValor", GetType(String))
        DTDescto.Columns.Add("Valor", GetType(Decimal))
        DTDescto.Columns.Add("Total", GetType(Decimal))
        DTReferencias = New DataTable
        DTReferencias.Columns.Add("Tipo", GetType(String))
        DTReferencias.Columns.Add("Folio", GetType(String))
        DTReferencias.Columns.Add("Razon", GetType(String))
        DTReferencias.Columns.Add("Fecha", GetType(String))
        txtExento.Text = 0
        txtNeto.Text = 0
        txtIVA.Text = 0
        txtAPagar.Text = 0
        txtDescuentos.Text = 0
        txtIngreso.Text = ""
        txtRecargos.Text = 0
        txtTotal.Text = 0
        txtOtImpuestos.Text = 0
        lblCliente.Text = ""
        lblFecha.Text = "Fecha: " & Format(Now, "dd/MM/yyyy")
        ' With no company RUT, the label shows only the document type; otherwise the formatted RUT
        ' goes on the line above it.
        If _dtoEmpresa.RUT = "" Then
            lblTipoDocto.Text = "BOLETA ELECTRÓNICA"
        Else
            _RUT.Rut_Con_Formato = _dtoEmpresa.RUT
            lblTipoDocto.Text = _RUT.Rut_Con_Formato & vbNewLine & "BOLETA ELECTRÓNICA"
        End If
        dgvDetalle.DataSource = Nothing
        dgvDetalle.Rows.Clear()
        ' Loads the generic customer (RUT 66666666-6, price list 1), so a sale can be completed
        ' without choosing a customer.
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
        txtIVA.Text = 0
        txtNeto.Text = 0
        lbOtrimp.Visible = False
        txtOtImpuestos.Visible = False
        btnRef.Visible = False
        LabelCliente()
        grl_EsBoleta = True
        ' Both branches build the cell format from "N" plus a decimal count from company settings.
        ' For example, DecimalPrecioBOL = 2 gives "N2". The invoice branch shows net or gross unit
        ' prices depending on MontosBrutos.
        If InStr(lblTipoDocto.Text, "FACTURA ELECTRÓNICA") > 0 Then
            dgvDetalle.Columns("Cantidad").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalCantidadFac
            dgvDetalle.Columns("PreUnitNet").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalPrecioFac
            dgvDetalle.Columns("PreUnit").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalPrecioFac
            If _dtoEmpresa.MontosBrutos = 0 Then
                dgvDetalle.Columns("PreUnit").Visible = False
                dgvDetalle.Columns("PreUnitNet").Visible = True
            Else
                dgvDetalle.Columns("PreUnitNet").Visible = False
                dgvDetalle.Columns("PreUnit").Visible = True
            End If
            Calcular_totalesDTE()
        Else
            dgvDetalle.Columns("Cantidad").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalCantidadBOL
            dgvDetalle.Columns("PreUnitNet").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalPrecioBOL
            dgvDetalle.Columns("PreUnit").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalPrecioBOL
            dgvDetalle.Columns("PreUnitNet").Visible = False
            dgvDetalle.Columns("PreUnit").Visible = True
            Calcular_Totales()
        End If
        dgvDetalle.Focus()
    End Sub

    Public Sub LabelCliente()

        ' Group separators come from "#,##0" and the current culture. Address, comuna, city and
        ' giro lines are added only when they are non-empty.
        lblCliente.Text = "R.U.T.:" & Format(clt_RUT, "#,##0") & "-" & clt_DV & vbNewLine
        lblCliente.Text &= "Nombre: " & clt_RazonSocial & vbNewLine
        If clt_Direccion <> "" Then
            lblCliente.Text &= "Dirección: " & clt_Direccion & vbNewLine
        End If
        If clt_Comuna <> "" Then
            lblCliente.Text &= "Comuna: " & clt_Comuna & vbNewLine
        End If
        If clt_Ciudad <> "" Then
            lblCliente.Text &= "Ciudad: " & clt_Ciudad & vbNewLine
        End If
        If clt_Giro <> "" Then
            lblCliente.Text &= "Giro: " & clt_Giro & vbNewLine
        End If
        lblCliente.Text &= vbNewLine & clt_LPrecio & vbNewLine
    End Sub
    Private Sub dgvDetalle_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetalle.CellBeginEdit
        Try
            ' For columns 2, 4, 5 and 6, removes group separators before editing and keeps the
            ' decimal separator by parking it as "*". For example, with _SepDecimal "," the value
            ' "1.234,5" becomes "1234,5". Errors are ignored, including a cell with no value.
            If e.ColumnIndex = 2 Or e.ColumnIndex = 4 Or e.ColumnIndex = 5 Or e.ColumnIndex = 6 Then
                dgvDetalle.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dgvDetalle.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString.Replace(_SepDecimal, "*").Replace(".", "").Replace(",", "").Replace("*", _SepDecimal)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub dgvDetalle_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetalle.CellClick
        Try
            If e.ColumnIndex = 9 Then
                ' Skips header clicks (index -1) and never removes the grid's last row. After a
                ' line is removed, the totals are recomputed with the routine that matches the
                ' document label.
                If e.RowIndex >= 0 AndAlso e.RowIndex < dgvDetalle.Rows.Count - 1 Then
                    dgvDetalle.Rows.Remove(dgvDetalle.Rows(e.RowIndex))
                    If InStr(lblTipoDocto.Text, "FACTURA ELECTRÓNICA") > 0 Then
                        Calcular_totalesDTE()
                    Else
                        Calcular_Totales()
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub dgvDetalle_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetalle.CellDoubleClick

    End Sub

End Class
