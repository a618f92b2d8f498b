''' <summary>
''' A form for editing a grid of discounts and surcharges against the amount in txtTotal, showing
''' the amount due and the summed discounts and surcharges. Load binds the grid to DTDescto and
''' computes the totals; deleting a row, editing the value column and accepting all run
''' Calcular_Total again. Rows past the twentieth are removed through a posted call after the edit
''' ends. The delete icon is loaded once when first painted and released when the form closes.
''' </summary>
Public Class DesctoyRecargos
    ''' <summary>
    ''' Shared by every delete cell; it stays Nothing until the first paint and is reset to Nothing
    ''' after disposal.
    ''' </summary>
    Private icoAnular As Icon
    ''' <summary>
    ''' Closes without the row checks that cmdAceptar runs.
    ''' </summary>
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Column 0 holds the delete button drawn by CellPainting, so a click anywhere in that column
    ''' removes the row and refreshes the totals.
    ''' </summary>
    Private Sub dgvDetalle_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetalle.CellClick
        Try

            If e.ColumnIndex = 0 Then
                ' The last row is the grid's new-row placeholder, so it is excluded from deletion.
                If e.RowIndex >= 0 AndAlso e.RowIndex < (dgvDetalle.Rows.Count - 1) Then
                    dgvDetalle.Rows.Remove(dgvDetalle.Rows(e.RowIndex))
                    Call Calcular_Total()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub dgvDetalle_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetalle.CellEndEdit
        ' Only edits in cllValor (column 4) recalculate here, so a change to Tipo or Tipo Valor
        ' shows up at the next recalculation.
        If e.ColumnIndex = 4 Then Call Calcular_Total()
        ' Index 20 is the 21st row, which keeps the list to twenty entries.
        If (e.RowIndex > 19) Then
            ' The grid does not allow removing rows inside CellEndEdit, so the removal is posted
            ' to run after this handler returns.
            Me.BeginInvoke(New Action(Of Integer)(AddressOf QuitarFilaExcedente), e.RowIndex)
        End If
    End Sub

    Private Sub QuitarFilaExcedente(ByVal indice As Integer)
        Try
            ' The index is checked again because the grid can change before the posted call runs,
            ' and the new-row placeholder cannot be removed.
            If indice < dgvDetalle.Rows.Count AndAlso Not dgvDetalle.Rows(indice).IsNewRow Then
                dgvDetalle.Rows.Remove(dgvDetalle.Rows(indice))
                Call Calcular_Total()
            End If
            ' Shown whether or not a row was actually removed.
            MsgBox("No puede ingresar más de 20 recargos y descuentos")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the rows in display order from the amount in txtTotal, writes each row's amount into
    ''' cllTotDescto, and then fills the three read-only totals.
    ''' </summary>
    Sub Calcular_Total()
        Try
            Dim dgvRow As DataGridViewRow
            Dim TotalPagar, TotalDescuentos, TotalRecargos As Decimal

            ' An empty total counts as 0, so every percentage line then comes out as 0.
            TotalPagar = CDec(IIf(txtTotal.Text = "", 0, txtTotal.Text))
            TotalDescuentos = 0
            TotalRecargos = 0
            For Each dgvRow In dgvDetalle.Rows
                ' Rows with no Tipo, including the new-row placeholder, contribute 0 to every
                ' total.
                If IsNothing(dgvRow.Cells("cllTipo").Value) Then
                    dgvRow.Cells("cllTotDescto").Value = 0
                Else
                    If dgvRow.Cells("cllTipo").Value.ToString = "Descuento" Then
                        If dgvRow.Cells("cllTpValor").Value = "%" Then
                            ' Percentages apply to the running amount left by the rows above, so
                            ' row order changes the result. For example, 10000 with a 10%
                            ' Descuento gives 1000, and a later 10% Recargo on 9000 gives 900, for
                            ' 9900 due. The added 0.0001 makes an exact half round up: 250 at 5%
                            ' is 12.5, which becomes 13 rather than 12.
                            dgvRow.Cells("cllTotDescto").Value = Math.Round(TotalPagar * CDec(IIf(dgvRow.Cells("cllValor").Value.ToString = "", 0, dgvRow.Cells("cllValor").Value)) / 100 + 0.0001, 0)
                        ElseIf dgvRow.Cells("cllTpValor").Value = "$" Then
                            ' Fixed amounts are taken as entered, without rounding.
                            dgvRow.Cells("cllTotDescto").Value = IIf(dgvRow.Cells("cllValor").Value.ToString = "", 0, dgvRow.Cells("cllValor").Value)
                        Else
                            ' An unset or unrecognised Tipo Valor gives this row 0, but it still
                            ' counts as a Descuento.
                            dgvRow.Cells("cllTotDescto").Value = 0
                        End If
                        ' Lowering the running amount makes later percentage rows apply to what is
                        ' left.
                        TotalPagar -= CDec(dgvRow.Cells("cllTotDescto").Value)
                        TotalDescuentos += (dgvRow.Cells("cllTotDescto").Value)
                    ElseIf dgvRow.Cells("cllTipo").Value.ToString = "Recargo" Then
                        If dgvRow.Cells("cllTpValor").Value = "%" Then
                            dgvRow.Cells("cllTotDescto").Value = Math.Round(TotalPagar * CDec(IIf(dgvRow.Cells("cllValor").Value.ToString = "", 0, dgvRow.Cells("cllValor").Value)) / 100 + 0.0001, 0)
                        ElseIf dgvRow.Cells("cllTpValor").Value = "$" Then
                            dgvRow.Cells("cllTotDescto").Value = IIf(dgvRow.Cells("cllValor").Value.ToString = "", 0, dgvRow.Cells("cllValor").Value)
                        Else
                            dgvRow.Cells("cllTotDescto").Value = 0
                        End If
                        ' Raising the running amount makes later percentage rows apply to the
                        ' increased figure.
                        TotalPagar += CDec(dgvRow.Cells("cllTotDescto").Value)
                        TotalRecargos += (dgvRow.Cells("cllTotDescto").Value)
                    Else
                        ' A Tipo other than Descuento or Recargo adds nothing to either total.
                        dgvRow.Cells("cllTotDescto").Value = 0
                    End If
                End If
            Next dgvRow

            ' The "#,##0" format shows whole units with thousands grouping, so fractional fixed
            ' amounts are rounded only on screen.
            txtAPagar.Text = Format(TotalPagar, "#,##0")
            txtDescuentos.Text = Format(TotalDescuentos, "#,##0")
            txtRecargos.Text = Format(TotalRecargos, "#,##0")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvDetalle_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvDetalle.CellPainting
        If (e.ColumnIndex = 0) AndAlso e.RowIndex >= 0 Then
            ' The default cell is painted first and the icon is drawn over it. Setting Handled
            ' keeps the grid from painting the cell again over the icon.
            e.Paint(e.CellBounds, Windows.Forms.DataGridViewPaintParts.All)
            Dim celBoton As DataGridViewButtonCell = TryCast(Me.dgvDetalle.Rows(e.RowIndex).Cells("cllDelete"), DataGridViewButtonCell)
            ' The icon file is read from the img folder under grl_DirectorioAplicacion.
            If icoAnular Is Nothing Then icoAnular = New Icon(grl_DirectorioAplicacion & "\img\Anular_16x16.ico")
            e.Graphics.DrawIcon(icoAnular, e.CellBounds.Left + 1, e.CellBounds.Top + 2)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Any incomplete row throws, and the Catch shows the message, so the form stays open until the
    ''' row is completed or deleted.
    ''' </summary>
    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Try
            ' Stops at Count - 2 so the empty new-row placeholder is not checked.
            For i As Integer = 0 To (dgvDetalle.Rows.Count - 2)
                If IsNothing(dgvDetalle.Rows(i).Cells("cllTipo").Value) Then Throw New Exception("Existe informacion Incompleta. Porfavor completela o eliminela.")
                If IsNothing(dgvDetalle.Rows(i).Cells("cllTpValor").Value) Then Throw New Exception("Existe informacion Incompleta. Porfavor completela o eliminela.")
                If dgvDetalle.Rows(i).Cells("cllValor").Value.ToString = "" Then Throw New Exception("Existe informacion Incompleta. Porfavor completela o eliminela.")
            Next
            Me.Close()
            Call Calcular_Total()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub DesctoyRecargos_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If icoAnular IsNot Nothing Then
            icoAnular.Dispose()
            icoAnular = Nothing
        End If
    End Sub

    Private Sub DesctoyRecargos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Totals are computed right away, so rows already in DTDescto are reflected before any
        ' edit.
        dgvDetalle.DataSource = DTDescto
        Call Calcular_Total()
    End Sub
End Class
