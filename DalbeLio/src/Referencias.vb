''' <summary>
''' A form for editing a grid of document references bound to DTReferencias, whose type column is
''' filled through a DoctosReferencia helper when the form loads. Each finished cell edit is
''' checked: the folio must be numeric, and a date is parsed and rewritten as dd/MM/yyyy. Rows past
''' the twentieth are removed by a deferred call. Clicking the first column deletes a row, and that
''' column is painted with an icon. Accept checks each committed row and stays open until folio,
''' reason and date are all valid.
''' </summary>
Public Class Referencias
    Private _clsReferncia As New syroBex.DoctosReferencia 'Referencias
    Private dsref As New DataSet

    Private Sub Referencias_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _clsReferncia.strConexion = _dtoEmpresa.ConexionSQL
        _clsReferncia.Llenar_cboRefgrd(dgvRef.Columns("cllTipo"), dsref, True)
        dgvRef.DataSource = DTReferencias
    End Sub

    Private Sub dgvRef_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvRef.CellClick
        Try
            If e.ColumnIndex = 0 Then
                ' The upper bound leaves out the last row, which in an editable grid is the
                ' uncommitted new-entry row and cannot be removed.
                If e.RowIndex >= 0 AndAlso e.RowIndex < dgvRef.Rows.Count - 1 Then dgvRef.Rows.Remove(dgvRef.Rows(e.RowIndex))

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvRef_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvRef.CellEndEdit
        Try

            If e.ColumnIndex = 2 Then
                If Not IsNumeric(dgvRef.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                    dgvRef.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                    MsgBox("El valor del campo Folio debe ser Numerico.")
                End If
            End If

            If e.ColumnIndex = 4 Then
                If Not IsDate(dgvRef.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                    dgvRef.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                    MsgBox("El valor del campo Fecha debe ser una fecha valida (dd/MM/aaaa).")
                Else
                    ' Rewrites any accepted date in one fixed layout, so a single-digit day or
                    ' month gains a leading zero.
                    dgvRef.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Format(CDate(dgvRef.Rows(e.RowIndex).Cells(e.ColumnIndex).Value), "dd/MM/yyyy")
                End If
            End If
            ' Index 20 is the twenty-first row. Removing a row inside CellEndEdit raises a
            ' reentrant-call error, so the removal is queued with BeginInvoke and runs after the
            ' edit finishes.
            If e.RowIndex > 19 Then
                Me.BeginInvoke(New Action(Of Integer)(AddressOf QuitarFilaExcedente), e.RowIndex)

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub QuitarFilaExcedente(ByVal indice As Integer)
        Try
            ' By the time this runs, the row may be gone or may have become the new-entry row, so
            ' both are checked first. The warning shows either way.
            If indice < dgvRef.Rows.Count AndAlso Not dgvRef.Rows(indice).IsNewRow Then dgvRef.Rows.Remove(dgvRef.Rows(indice))
            MsgBox("No puede ingresar más de 20 Referencias.")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmdCancelar_Click(sender As Object, e As EventArgs) Handles cmdCancelar.Click
        Me.Close()

    End Sub

    Private Sub cmdAceptar_Click(sender As Object, e As EventArgs) Handles cmdAceptar.Click
        Dim strError As String = ""
        Try
            If dgvRef.Rows.Count > 1 Then
                ' x counts the rows visited. When Count is 3, rows 0 and 1 are checked and the
                ' trailing new-entry row is skipped.
                Dim x As Integer = 1
                For Each item As DataGridViewRow In dgvRef.Rows
                    If x = dgvRef.Rows.Count Then Exit For
                    If IsNumeric(item.Cells(1).Value) AndAlso CBool(item.Cells(1).Value) Then
                    End If

                    If Not IsNumeric(item.Cells(2).Value) Then strError &= "- No pude ingresar una Referencia sin un folio."
                    If Convert.ToString(item.Cells(3).Value) = "" Then strError &= "- No pude ingresar una Referencia sin Razon de referencia."
                    If Not IsDate(item.Cells(4).Value) Then strError &= "- No pude ingresar una Referencia sin un Fecha."
                    x += 1
                Next
                ' Throwing sends every collected message to the Catch as one box, and the form
                ' stays open.
                If strError <> "" Then Throw New Exception(strError)
                Me.Close()

            Else
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub dgvRef_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvRef.CellPainting
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            ' The default cell is drawn first and the icon is drawn over it. Handled then stops
            ' the grid from painting the cell again.
            e.Paint(e.CellBounds, DataGridViewPaintParts.All)
            '<-- this will change the current paint
            Dim celBoton As DataGridViewButtonCell = TryCast(dgvRef.Rows(e.RowIndex).Cells("cllDelete"), DataGridViewButtonCell)
            ' The icon is loaded from disk on every paint and disposed right after drawing.
            Dim Icono As New Icon(grl_DirectorioAplicacion & "\img\Anular_16x16.ico")
            e.Graphics.DrawIcon(Icono, e.CellBounds.Left + 1, e.CellBounds.Top + 2)
            Icono.Dispose()
            e.Handled = True
        End If

    End Sub


End Class
