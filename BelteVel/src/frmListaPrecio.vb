' Edits a price list made of one header and three detail grids. An id, typed in or picked from a
' search dialog, is looked up through _producto. Its dataset gives the header in table 0 and the
' rows for dgvBlanco, dgvColor and dgvVarios in tables 1 to 3. If the id is not found, an
' AgregarLista dialog decides whether to go on. Saving merges the three grids into one numbered
' detail array for Grabar_ListaEvretix. Limpiar_Campos and Mostrar_Datos move the form between an
' entry state (id editable, search on, save off) and an editing state (the reverse).
Imports syroBex

Public Class frmListaPrecio
    ''' <summary>
    ''' Holds the connection string set on load and the dataset from the latest lookup, which the
    ''' grids bind to and the save reads back from.
    ''' </summary>
    Private _producto As New ProductoEvretix

    Private Sub frmListaPrecio_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Set here, before any lookup or save can run, because both go through this object.
        _producto.strConexion = _dtoEmpresa.Conexionbd
        Limpiar_Campos()
    End Sub

    ''' <summary>
    ''' Returns the form to the entry state, so a new id can be typed or searched for.
    ''' </summary>
    Private Sub Limpiar_Campos()
        txtidlista.Text = ""
        txtDescripcion.Text = ""
        ' The binding is removed first because Rows.Clear throws on a data-bound DataGridView.
        dgvBlanco.DataSource = Nothing
        dgvBlanco.Rows.Clear()

        dgvColor.DataSource = Nothing
        dgvColor.Rows.Clear()

        dgvVarios.DataSource = Nothing
        dgvVarios.Rows.Clear()

        txtFechaMod.Text = ""
        txtidlista.Enabled = True
        txtidlista.Focus()
        btnGuardar.Enabled = False
        btnBuscar.Enabled = True

    End Sub

    ''' <summary>
    ''' Runs when focus leaves the id box. An empty id does nothing. Errors rethrown by
    ''' Mostrar_Datos end up in a message box here.
    ''' </summary>
    Private Sub txtidlista_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtidlista.Validating
        Try
            If (txtidlista.Text = "") Then
            Else
                Mostrar_Datos()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub Mostrar_Datos()
        Try
            ' Fills dsProducto and sets Existe for the given id.
            _producto.Buscar_Lista_Precio_Evretix(txtidlista.Text)
            If _producto.Existe = True Then
                txtDescripcion.Text = _producto.dsProducto.Tables(0).Rows(0).Item("LPCA_DESCRIPCION")
                ' A stored date of 1900-01-01 shows as blank. For example, 1900-01-01 00:00:00
                ' formats to "1900-01-01" and clears the box, while any other date is shown with
                ' its time.
                If Format(CDate(_producto.dsProducto.Tables(0).Rows(0).Item("LPCA_USR_FECHA").ToString), "yyyy-MM-dd") = "1900-01-01" Then
                    txtFechaMod.Text = ""
                Else
                    txtFechaMod.Text = Format(CDate(_producto.dsProducto.Tables(0).Rows(0).Item("LPCA_USR_FECHA").ToString), "yyyy-MM-dd  HH:mm:ss")
                End If

                ' Turning off auto-generation keeps only the columns defined on the grid, so
                ' columns are matched by their property names rather than created from the table.
                dgvBlanco.AutoGenerateColumns = False
                dgvBlanco.DataSource = _producto.dsProducto.Tables(1)

                dgvColor.AutoGenerateColumns = False
                dgvColor.DataSource = _producto.dsProducto.Tables(2)

                dgvVarios.AutoGenerateColumns = False
                dgvVarios.DataSource = _producto.dsProducto.Tables(3)

                ' The id is locked, so every detail row built on save carries the id shown here.
                btnGuardar.Enabled = True
                btnBuscar.Enabled = False
                txtidlista.Enabled = False
            Else

                ' The id was not found, so the dialog opens with it filled in.
                Dim p As New AgregarLista

                p.txtid.Text = (txtidlista.Text)
                p.StartPosition = FormStartPosition.CenterScreen
                p.ShowDialog()
                ' A value of 1 counts as confirmation. The grids then bind to tables 1 to 3 of the
                ' dataset from the lookup that found nothing, and any other value resets the form.
                If p._Cancelar = 1 Then
                    txtDescripcion.Text = p.txtDescripcion.Text

                    dgvBlanco.AutoGenerateColumns = False
                    dgvBlanco.DataSource = _producto.dsProducto.Tables(1)

                    dgvColor.AutoGenerateColumns = False
                    dgvColor.DataSource = _producto.dsProducto.Tables(2)

                    dgvVarios.AutoGenerateColumns = False
                    dgvVarios.DataSource = _producto.dsProducto.Tables(3)

                    btnGuardar.Enabled = True
                    btnBuscar.Enabled = False
                    txtidlista.Enabled = False
                Else
                    Limpiar_Campos()
                End If
            End If

        Catch ex As Exception
            ' Only the message is passed on. txtidlista_Validating and btnBuscar_Click catch it
            ' and show it.
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As EventArgs) Handles BtnSalir.Click
        Me.Close()
    End Sub

    Private Sub dgvBlanco_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvBlanco.CellEndEdit
        Try
            ' Column index 2 is taken as the editable value column. Empty or non-numeric input
            ' there is replaced by 0, so "abc" becomes 0.
            If (e.ColumnIndex = 2) Then
                If Not IsNumeric(dgvBlanco.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                    dgvBlanco.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = 0
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvColor_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvColor.CellEndEdit
        Try
            ' Same rule as dgvBlanco: a non-numeric value in column 2 becomes 0.
            If (e.ColumnIndex = 2) Then
                If Not IsNumeric(dgvColor.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                    dgvColor.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = 0
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvVarios_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvVarios.CellEndEdit
        Try
            ' Same rule as dgvBlanco: a non-numeric value in column 2 becomes 0.
            If (e.ColumnIndex = 2) Then
                If Not IsNumeric(dgvVarios.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                    dgvVarios.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = 0
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvBlanco_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvBlanco.DataError
        Try
            ' Handling this event keeps the grid's default error dialog from appearing when a cell
            ' value fails to convert.
            e.Cancel = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvColor_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvColor.DataError
        Try
            e.Cancel = False

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvVarios_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvVarios.DataError
        Try
            e.Cancel = False

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub txtidlista_TextChanged(sender As Object, e As EventArgs) Handles txtidlista.TextChanged

    End Sub

    ''' <summary>
    ''' Bound to MouseClick, so the reset runs only on a mouse click and not when the button is
    ''' pressed with the keyboard.
    ''' </summary>
    Private Sub cmdCancelar_MouseClick(sender As Object, e As MouseEventArgs) Handles cmdCancelar.MouseClick
        Limpiar_Campos()

    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        Try
            Dim l As New dtoListaPrecio
            Dim linea As Integer
            l.LPCA_ID_LISTA = txtidlista.Text
            l.LPCA_DESCRIPCION = txtDescripcion.Text
            l.LPCA_USER_CUENTA = grl_usuario
            ' An empty array gives Length 0, so the first line number works out to 1.
            If l.Detalle Is Nothing Then
                ReDim l.Detalle(-1)
            End If
            For p As Integer = 0 To dgvBlanco.Rows.Count - 1
                ' The item number keeps counting across all three grids. With 3 rows in Blanco and
                ' 2 in Color, Blanco gets items 1 to 3, Color gets 4 and 5, and Varios starts at
                ' 6.
                linea = l.Detalle.Length + 1
                ReDim Preserve l.Detalle(linea - 1)
                l.Detalle(linea - 1) = New dtoListaPrecioDetalle
                l.Detalle(linea - 1).LPCA_ID_LISTA = txtidlista.Text
                l.Detalle(linea - 1).LPDE_NRO_ITEM = linea
                ' Each cell is read with ToString. A cell holding Nothing throws, the catch shows
                ' the message, and nothing is saved.
                l.Detalle(linea - 1).LPDE_PRECIO_VENTA = dgvBlanco.Rows(p).Cells("LPDE_PRECIO_VENTABlanco").Value.ToString
                l.Detalle(linea - 1).PROD_ID_CODIGO = dgvBlanco.Rows(p).Cells("Prod_id_codigoBlanco").Value.ToString
                l.Detalle(linea - 1).UNIM_ID_UNIDAD_MEDIDA = dgvBlanco.Rows(p).Cells("UNIM_ID_UNIDAD_MEDIDABlanco").Value.ToString

            Next
            For p As Integer = 0 To dgvColor.Rows.Count - 1
                linea = l.Detalle.Length + 1
                ReDim Preserve l.Detalle(linea - 1)
                l.Detalle(linea - 1) = New dtoListaPrecioDetalle
                l.Detalle(linea - 1).LPCA_ID_LISTA = txtidlista.Text
                l.Detalle(linea - 1).LPDE_NRO_ITEM = linea
                l.Detalle(linea - 1).LPDE_PRECIO_VENTA = dgvColor.Rows(p).Cells("LPDE_PRECIO_VENTAColor").Value.ToString
                l.Detalle(linea - 1).PROD_ID_CODIGO = dgvColor.Rows(p).Cells("Prod_id_codigoColor").Value.ToString
                l.Detalle(linea - 1).UNIM_ID_UNIDAD_MEDIDA = dgvColor.Rows(p).Cells("UNIM_ID_UNIDAD_MEDIDAColor").Value.ToString

            Next
            For p As Integer = 0 To dgvVarios.Rows.Count - 1
                linea = l.Detalle.Length + 1
                ReDim Preserve l.Detalle(linea - 1)
                l.Detalle(linea - 1) = New dtoListaPrecioDetalle
                l.Detalle(linea - 1).LPCA_ID_LISTA = txtidlista.Text
                l.Detalle(linea - 1).LPDE_NRO_ITEM = linea
                l.Detalle(linea - 1).LPDE_PRECIO_VENTA = dgvVarios.Rows(p).Cells("LPDE_PRECIO_VENTAVarios").Value.ToString
                l.Detalle(linea - 1).PROD_ID_CODIGO = dgvVarios.Rows(p).Cells("Prod_id_codigoVarios").Value.ToString
                l.Detalle(linea - 1).UNIM_ID_UNIDAD_MEDIDA = dgvVarios.Rows(p).Cells("UNIM_ID_UNIDAD_MEDIDAVarios").Value.ToString

            Next
            ' The form is reset only after a save that does not throw, so a failed save leaves the
            ' edits on screen.
            _producto.Grabar_ListaEvretix(l)
            MsgBox("Datos grabados exitosamente.")
            Limpiar_Campos()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets every price in all three grids to 0 on screen only. Nothing is saved until Guardar is
    ''' pressed.
    ''' </summary>
    Private Sub btnLimpiarGrillas_Click(sender As Object, e As EventArgs) Handles btnLimpiarGrillas.Click
        Try
            For s As Integer = 0 To dgvBlanco.Rows.Count - 1
                dgvBlanco.Rows(s).Cells("LPDE_PRECIO_VENTABlanco").Value = 0
            Next
            For s As Integer = 0 To dgvColor.Rows.Count - 1
                dgvColor.Rows(s).Cells("LPDE_PRECIO_VENTAColor").Value = 0
            Next
            For s As Integer = 0 To dgvVarios.Rows.Count - 1
                dgvVarios.Rows(s).Cells("LPDE_PRECIO_VENTAVarios").Value = 0
            Next
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        Try
            ' Cleared before the dialog, so any non-empty value afterwards was chosen in this
            ' session. If it stays empty, nothing was picked.
            str_retorno = ""
            Dim b As New BListaPrecio
            b.ShowDialog()
            If str_retorno <> "" Then
                If str_retorno <> "" Then
                    ' Mostrar_Datos is called directly because filling the box does not raise
                    ' Validating.
                    txtidlista.Text = str_retorno
                    Mostrar_Datos()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
