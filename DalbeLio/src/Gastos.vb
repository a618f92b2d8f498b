''' <summary>
''' A form for editing the expense lines of the record returned by clsCaja.Buscar. On load, the grid
''' is filled from CIERRE.GastosDetalle. Every edit to the amount column and every row removal
''' recalculates the total shown in txtTotal. On accept, a fresh dtoCaja is built from the grid rows
''' and passed to GrabarGastos, and the form then closes. The delete column is drawn with an icon
''' that is loaded once and disposed when the form closes.
''' </summary>
Public Class Gastos
    Dim clsCaja As New syroBex.Caja
    Dim _dtoCaja As New syroBex.dtoCaja
    Dim icoAnular As Icon

    Private Sub Gastos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            clsCaja.strConexion = _dtoEmpresa.ConexionSQL
            clsCaja.Nombre = _dtoEmpresa.IDEquipo

            _dtoCaja = New syroBex.dtoCaja
            _dtoCaja = clsCaja.Buscar

            Dim obj As syroBex.CAJACIERREGastosDetalle
            ' The first cell is left empty for the delete column, so the values land in column
            ' order Descripcion, TipoDocto, NroDocto, Monto.
            For Each obj In _dtoCaja.CIERRE.GastosDetalle
                'Descripcion, TipoDocto, NroDocto, Monto
                dgvGastos.Rows.Add("", obj.Descripcion, obj.TipoDocto, obj.NroDocto, obj.Monto)
            Next

            Calcular_Total()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Private Sub dgvGastos_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) _
        Handles dgvGastos.CellContentClick
        Try
            If e.ColumnIndex = 0 Then
                ' The upper bound leaves out the last grid row, which is the uncommitted new row
                ' when adding is enabled and cannot be removed.
                If e.RowIndex >= 0 AndAlso e.RowIndex < dgvGastos.Rows.Count - 1 Then
                    dgvGastos.Rows.Remove(dgvGastos.Rows(e.RowIndex))
                    Calcular_Total()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub dgvGastos_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvGastos.CellEndEdit
        Try
            ' Column 4 is Monto, given the order used when loading. A non-numeric entry stays in
            ' the cell and only produces a message, without recalculating.
            If e.ColumnIndex = 4 Then
                If IsNumeric(dgvGastos.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                    Calcular_Total()
                Else
                    Throw New Exception("El valor debe ser numerico")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Calcular_Total()
        Dim dec_Monto As Decimal
        Try
            dec_Monto = 0
            For Each fila As DataGridViewRow In dgvGastos.Rows
                ' CDec of an empty cell gives 0, so the blank new row adds nothing. Text that is
                ' not a number throws to the caller's handler. For example, 1500 and 2499.6
                ' display as "4,000".
                dec_Monto = dec_Monto + CDec(fila.Cells("Monto").Value)
            Next
            txtTotal.Text = Format(dec_Monto, "#,##0")
        Catch ex As Exception
            ' Only the message is kept, which the calling handler shows in a MsgBox.
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Private Sub dgvGastos_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvGastos.CellPainting
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            ' The default cell is painted first and the icon is drawn over it. Setting Handled
            ' stops the grid from repainting the cell on top.
            e.Paint(e.CellBounds, Windows.Forms.DataGridViewPaintParts.All)
            Dim dcbCell As DataGridViewButtonCell = TryCast(dgvGastos.Rows(e.RowIndex).Cells.Item("cllDelete"), DataGridViewButtonCell)

            ' The icon is loaded from the application directory on first paint and reused for
            ' every row.
            If icoAnular Is Nothing Then
                icoAnular = New Icon(grl_DirectorioAplicacion & "\img\Anular_16x16.ico")
            End If
            e.Graphics.DrawIcon(icoAnular, e.CellBounds.Left + 1, e.CellBounds.Top + 2)

            e.Handled = True
        End If
    End Sub

    Private Sub Gastos_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If icoAnular IsNot Nothing Then
            icoAnular.Dispose()
            icoAnular = Nothing
        End If
    End Sub

    Private Sub cmdAceptar_Click(sender As Object, e As EventArgs) Handles cmdAceptar.Click
        Try
            Dim intSubIndice As Integer

            ' A new object is built instead of reusing the loaded one, so only Nombre and the
            ' lines read from the grid are sent.
            _dtoCaja = New syroBex.dtoCaja
            _dtoCaja.Nombre = _dtoEmpresa.IDEquipo

            _dtoCaja.CIERRE = New syroBex.CAJACIERRE
            _dtoCaja.CIERRE.GastosDetalle = Nothing

            If _dtoCaja.CIERRE.GastosDetalle Is Nothing Then
                ' This gives an empty array, so Length starts at 0 for the growth loop below.
                ReDim _dtoCaja.CIERRE.GastosDetalle(-1)
            End If

            For Each fila As DataGridViewRow In dgvGastos.Rows
                ' Rows without a Monto are skipped, including the blank new row.
                If Not IsNothing(fila.Cells("Monto").Value) Then
                    ' The array grows by one slot per kept row, and NroLinea is 1-based, so the
                    ' third kept row gets NroLinea 3.
                    intSubIndice = _dtoCaja.CIERRE.GastosDetalle.Length + 1
                    ReDim Preserve _dtoCaja.CIERRE.GastosDetalle(intSubIndice - 1)
                    _dtoCaja.CIERRE.GastosDetalle(intSubIndice - 1) = New syroBex.CAJACIERREGastosDetalle
                    _dtoCaja.CIERRE.GastosDetalle(intSubIndice - 1).Descripcion = fila.Cells("Descripcion").Value
                    _dtoCaja.CIERRE.GastosDetalle(intSubIndice - 1).NroLinea = intSubIndice
                    _dtoCaja.CIERRE.GastosDetalle(intSubIndice - 1).Monto = fila.Cells("Monto").Value
                    _dtoCaja.CIERRE.GastosDetalle(intSubIndice - 1).NroDocto = fila.Cells("NroDocto").Value
                    _dtoCaja.CIERRE.GastosDetalle(intSubIndice - 1).TipoDocto = fila.Cells("TipoDocto").Value

                End If

            Next

            ' The form closes only if saving succeeds. Otherwise the error is shown and the form
            ' stays open.
            clsCaja.GrabarGastos(_dtoCaja)
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
End Class
