' Handles the point-of-sale form's sale detail grid, its totals, its password panels and an
' on-screen keypad. Calcular_Totales writes line totals and a gross total into txtTotal, then
' calls Calcular_Desctos, which reads that text back, applies the rows of DTDescto in order and
' writes txtAPagar. Control then returns to Calcular_Totales, which splits that amount into net
' and IVA. The edicion flag is shared with the Validating handlers, which cancel edits while it is
' False, and the keypad buttons feed keystrokes through SendKeys.Send. A password is stored
' through Key.xml by cmdAceptar and checked against it by cmdAceptarAcceso.
Imports syroBex.clsMantenedorArticulos
Imports System.Drawing.Printing

Imports clsFactura
Imports clsValviria.clsFormatoFecha
Imports System.IO
Imports System.Xml
Imports syroBex.ModeloDatos
Imports System.Xml.Serialization
Imports syroBex.clsAdminBD

Imports clsPDF

Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------

    'pinta el botón para eliminar un item
    Private Sub dgvDetalle_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvDetalle.CellPainting
        ' Column 9 is treated as the delete column, and header rows (RowIndex -1) are skipped. The
        ' cell is painted normally first, and the icon is drawn over it 1 pixel right and 2 pixels
        ' down.
        If e.ColumnIndex = 9 AndAlso e.RowIndex >= 0 Then
            e.Paint(e.CellBounds, DataGridViewPaintParts.All)
            Dim dc As DataGridViewButtonCell = TryCast(Me.dgvDetalle.Rows(e.RowIndex).Cells("cllDelete"), DataGridViewButtonCell)
            ' The icon is loaded from the application folder on every paint and disposed when the
            ' Using block ends.
            Using ic As New Icon(grl_DirectorioAplicacion & "\img\Anular_16x16.ico")
                e.Graphics.DrawIcon(ic, e.CellBounds.Left + 1, e.CellBounds.Top + 2)
            End Using
            ' Setting Handled stops the grid from painting this cell again over the icon.
            e.Handled = True
        End If
    End Sub

    'deja en modo lectura el datagridview
    Private Sub dgvDetalle_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvDetalle.CellValidating

        Try
            ' Cancelling Validating keeps focus in the cell until edicion becomes True.
            If edicion = False Then

                e.Cancel = True 'Protección para hacer read only el datagridview


            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    'deja en modo lectura el txt
    Private Sub txtIngreso_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtIngreso.Validating

        Try
            If edicion = False Then

                ' As with the grid, focus cannot leave the text box while edicion is False.
                e.Cancel = True 'Protección para hacer read only el textbox


            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Recomputes every row's Total, then the exempt amount, gross, discounts, amount payable, net
    ''' and IVA. Any error is rethrown as a plain Exception carrying only the message, so the caller
    ''' must handle it.
    ''' </summary>
    Public Sub Calcular_Totales()
        Try
            Dim precioTotal As Decimal

            Dim i As Integer
            Dim intDescLin As Decimal = 0

            ' The two text boxes act as running accumulators, so they are reset before the loop.
            txtTotal.Text = 0
            txtExento.Text = 0

            For i = 0 To Me.dgvDetalle.Rows.Count - 1
                precioTotal = 0 'inicializamos acumuladores
                intDescLin = 0

                'calculamos total bruto por linea
                precioTotal = dgvDetalle.Rows(i).Cells("Cantidad").Value * dgvDetalle.Rows(i).Cells("PreUnit").Value
                ' Adding 0.0001 before Math.Round, whose default rounds halves to even, makes
                ' halves round up: 3 × 1,250.5 = 3,751.5 becomes 3,751.5001 and then 3,752 rather
                ' than 3,752 by chance or 3,750-style even rounding.
                precioTotal = precioTotal + 0.0001
                precioTotal = Math.Round(precioTotal, 0)

                'se calcula descuento por cada detalle
                intDescLin = precioTotal * (dgvDetalle.Rows(i).Cells("Descto").Value / 100)
                ' The same nudge applies to the discount: 10% of 3,752 = 375.2, which rounds to
                ' 375.
                intDescLin = intDescLin + 0.0001
                intDescLin = Math.Round(intDescLin, 0)
                ' Each row total is a whole number, gross minus discount, for example 3,752 − 375
                ' = 3,377, so the sums below stay whole.
                dgvDetalle.Rows(i).Cells("Total").Value = precioTotal - intDescLin

                'calculamos mto exento
                If dgvDetalle.Rows(i).Cells("Exento").Value = True Then
                    ' An exempt row is added to txtExento and also to txtTotal, so txtTotal
                    ' includes exempt amounts.
                    txtExento.Text += dgvDetalle.Rows(i).Cells("Total").Value

                End If

                txtTotal.Text += dgvDetalle.Rows(i).Cells("Total").Value
            Next

            ' The thousands-separator format is read back with CDec by Calcular_Desctos, so that
            ' parse depends on the current culture's separators.
            txtTotal.Text = Format(CDec(txtTotal.Text), "#,##0")

            ' This must run after txtTotal is complete, because Calcular_Desctos starts from that
            ' text and writes txtAPagar.
            Calcular_Desctos()
            ' Both globals receive the formatted text of txtAPagar, including its separators.
            grl_total = txtAPagar.Text
            grl_totalAPagar = txtAPagar.Text

            Dim dblNeto As Decimal = 0
            Dim dblIva As Decimal = 0

            ' Only the non-exempt part is split. For example, with 11,900 payable and 0 exempt,
            ' the net is 11,900 / 1.19 = 10,000 and the IVA is 11,900 − 10,000 = 1,900, so net
            ' plus IVA always equals the taxable amount.
            dblNeto = Math.Round(((CDbl(txtAPagar.Text) - CDbl(txtExento.Text)) / 1.19) + 0.0001, 0)
            dblIva = (CDbl(txtAPagar.Text) - CDbl(txtExento.Text)) - dblNeto
            txtNeto.Text = Format(dblNeto, "#,##0")
            txtIVA.Text = Format(dblIva, "#,##0")

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Walks DTDescto in row order and stores each row's computed Total back into it. A percentage
    ''' row uses the running amount after earlier rows: from 10,000, a 10% discount gives 1,000,
    ''' leaving 9,000, and a following 5% surcharge then gives 450, for a final 9,450. Errors are
    ''' only shown, so txtAPagar may keep its previous value.
    ''' </summary>
    Public Sub Calcular_Desctos()
        Try
            Dim dtrDatos As DataRow
            Dim dblTotalAPagar As Decimal = CDec(txtTotal.Text)
            Dim dblTotalDescuentos As Decimal = 0
            Dim dblTotalRecargos As Decimal = 0

            For Each dtrDatos In DTDescto.Rows
                If IsNothing(dtrDatos("Tipo")) Then
                    dtrDatos("Total") = 0
                ElseIf (dtrDatos("Tipo").ToString = "Descuento") Then
                    If dtrDatos("TpValor") = "%" Then
                        ' An empty Valor counts as 0, and the same rounding nudge as the line
                        ' totals gives whole amounts.
                        dtrDatos("Total") = Math.Round(dblTotalAPagar * CDec(IIf(dtrDatos("Valor").ToString() = "", 0, dtrDatos("Valor"))) / 100 + 0.0001, 0)
                    ElseIf dtrDatos("TpValor") = "$" Then
                        dtrDatos("Total") = IIf(dtrDatos("Valor").ToString() = "", 0, dtrDatos("Valor"))
                    Else
                        ' A TpValor other than "%" or "$" contributes nothing.
                        dtrDatos("Total") = 0
                    End If
                    ' The running amount is lowered here so that later percentage rows apply to
                    ' the reduced figure.
                    dblTotalAPagar = dblTotalAPagar - CDec(dtrDatos("Total"))
                    dblTotalDescuentos += dtrDatos("Total")
                ElseIf dtrDatos("Tipo").ToString = "Recargo" Then
                    If dtrDatos("TpValor") = "%" Then
                        dtrDatos("Total") = Math.Round(dblTotalAPagar * CDec(IIf(dtrDatos("Valor").ToString() = "", 0, dtrDatos("Valor"))) / 100 + 0.0001, 0)
                    ElseIf dtrDatos("TpValor") = "$" Then
                        dtrDatos("Total") = IIf(dtrDatos("Valor").ToString() = "", 0, dtrDatos("Valor"))
                    Else
                        dtrDatos("Total") = 0
                    End If
                    ' A surcharge raises the running amount, which later percentage rows then use.
                    dblTotalAPagar = dblTotalAPagar + CDec(dtrDatos("Total"))
                    dblTotalRecargos += dtrDatos("Total")
                Else
                    ' A row whose Tipo is neither "Descuento" nor "Recargo" gets a Total of 0 and
                    ' leaves the running amount unchanged.
                    dtrDatos("Total") = 0
                End If

            Next

            ' txtAPagar is what Calcular_Totales reads next for the net and IVA split.
            txtAPagar.Text = Format(dblTotalAPagar, "#,##0")
            txtDescuentos.Text = Format(dblTotalDescuentos, "#,##0")
            txtRecargos.Text = Format(dblTotalRecargos, "#,##0")


        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub

    Private Sub btnDeshacerVenta_Click(sender As Object, e As EventArgs) Handles btnDeshacerVenta.Click
        ' Clears the sale, then, when the company setting SolicitaVendedor is 1, blanks the seller
        ' and asks for a new one.
        limpiar_campos()

        If _dtoEmpresa.SolicitaVendedor = 1 Then
            grl_vendedor = ""
            lblCajero.Text = "Vendedor : " & grl_vendedor

            Dim frm As New CodVendedor
            frm.ShowDialog()
            ' The label is refreshed after the modal dialog closes, so it shows whatever
            ' grl_vendedor holds at that point.
            lblCajero.Text = "Vendedor : " & grl_vendedor
        End If

    End Sub

    'valida password para acceso a parametros
    Private Sub cmdAceptarAcceso_Click(sender As Object, e As EventArgs) Handles cmdAceptarAcceso.Click
        Try
            ' Reads the stored KEY from Key.xml. A missing or unreadable file raises an exception
            ' that the outer Catch shows.
            Dim oKey As KEY = New KEY()
            Dim LeerXML As XmlSerializer = New XmlSerializer(oKey.GetType)
            Dim Documento As StreamReader = New StreamReader(grl_DirectorioAplicacion & "\Key.xml")
            Try
                oKey = LeerXML.Deserialize(Documento)
            Finally
                ' Finally closes the reader even when deserialization fails.
                Documento.Close()
            End Try


            Dim oDecriptado As New clsValviria.Criptografia
            ' The typed password goes through the same Criptografia path that cmdAceptar used when
            ' saving, and the result is compared with the stored Clave.
            oDecriptado.Dato_DesEncriptado = txtPasswordAcceso.Text

            If oKey.Clave = oDecriptado.Dato_Encriptado Then
                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Me.pnlAcceso.Visible = False
                Me.Panel1.Enabled = True

                Dim frm As New frmEmpresa
                frm.ShowDialog()
                ' Company data is reloaded after frmEmpresa closes, so changes made there take
                ' effect on this form.
                Me.Datos_Empresa()

                Cursor.Current = System.Windows.Forms.Cursors.Default

            Else
                ' A mismatch is raised as an exception so that the shared Catch shows the "Acceso
                ' denegado." message.
                Throw New Exception("Acceso denegado.")
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmdCancelarAcceso_Click(sender As Object, e As EventArgs) Handles cmdCancelarAcceso.Click
        ' Hides the access panel and re-enables Panel1 without checking anything.
        Me.pnlAcceso.Visible = False
        Me.Panel1.Enabled = True
    End Sub

    Private Sub cmdCancelar_Click(sender As Object, e As EventArgs) Handles cmdCancelar.Click
        Me.pnlAcceso.Visible = False
        Me.Panel1.Enabled = True
    End Sub

    'Se crea la password
    Private Sub cmdAceptar_Click(sender As Object, e As EventArgs) Handles cmdAceptar.Click
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' The panel stays open when the two entries differ, so the user can retry.
        If txtPassword.Text = txtConfirmar.Text Then

            Dim oEncriptado As New clsValviria.Criptografia
            Dim dtoKey As New KEY
            oEncriptado.Dato_DesEncriptado = txtPassword.Text
            ' Clave keeps the Criptografia output, and that output is what cmdAceptarAcceso later
            ' compares against.
            dtoKey.Clave = oEncriptado.Dato_Encriptado

            Try
                ' StreamWriter overwrites any existing Key.xml, which replaces the previous
                ' password.
                Dim EscribirXML As StreamWriter = New StreamWriter(grl_DirectorioAplicacion & "\Key.xml")
                Try
                    Dim Serializador As XmlSerializer = New XmlSerializer(dtoKey.GetType)
                    Serializador.Serialize(EscribirXML, dtoKey)
                Finally
                    EscribirXML.Close()
                End Try
            Catch ex As Exception
                MsgBox(ex.Message)
                Cursor.Current = System.Windows.Forms.Cursors.Default
                ' On a write failure the cursor is restored and the method returns with the
                ' password panel still visible.
                Return
            End Try

            Me.pnlPassword.Visible = False
            Me.Panel1.Enabled = True
        Else
            MsgBox("No coinciden las claves, favor reintentar.")


        End If
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    'números teclado
    '--------------------------------------------------------------------------------
    Private Sub btn0_Click(sender As Object, e As EventArgs) Handles btn0.Click
        Try
            ' Each keypad button sends its key to the control that currently has focus, and any
            ' SendKeys error is shown in a message box.
            SendKeys.Send("0")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btn1_Click(sender As Object, e As EventArgs) Handles btn1.Click
        Try
            SendKeys.Send("1")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btn2_Click(sender As Object, e As EventArgs) Handles btn2.Click
        Try
            SendKeys.Send("2")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btn3_Click(sender As Object, e As EventArgs) Handles btn3.Click
        Try
            SendKeys.Send("3")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btn4_Click(sender As Object, e As EventArgs) Handles btn4.Click
        Try
            SendKeys.Send("4")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btn5_Click(sender As Object, e As EventArgs) Handles btn5.Click
        Try
            SendKeys.Send("5")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btn6_Click(sender As Object, e As EventArgs) Handles btn6.Click
        Try
            SendKeys.Send("6")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btn7_Click(sender As Object, e As EventArgs) Handles btn7.Click
        Try
            SendKeys.Send("7")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btn8_Click(sender As Object, e As EventArgs) Handles btn8.Click
        Try
            SendKeys.Send("8")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btn9_Click(sender As Object, e As EventArgs) Handles btn9.Click
        Try
            SendKeys.Send("9")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnComa_Click(sender As Object, e As EventArgs) Handles btnComa.Click
        Try
            SendKeys.Send(",")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnGato_Click(sender As Object, e As EventArgs) Handles btnGato.Click
        Try
            ' "#" has no special meaning to SendKeys, so it is sent as a literal character, just
            ' like the comma.
            SendKeys.Send("#")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    'Operadores
    '--------------------------------------------------------------------------------
    Private Sub btnAsterisco_Click(sender As Object, e As EventArgs) Handles btnAsterisco.Click
        Try
            ' The named keys in braces stand for the numeric keypad operators, not the characters
            ' typed on the main keyboard.
            SendKeys.Send("{MULTIPLY}")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnMas_Click(sender As Object, e As EventArgs) Handles btnMas.Click
        Try
            SendKeys.Send("{ADD}")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnMenos_Click(sender As Object, e As EventArgs) Handles btnMenos.Click
        Try
            SendKeys.Send("{SUBTRACT}")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnEnter_Click(sender As Object, e As EventArgs) Handles btnEnter.Click
        Try
            ' Sending Enter lets the focused control commit its value. If sending fails, edicion
            ' is set to True first, which stops the Validating handlers from blocking edits.
            SendKeys.Send("{ENTER}")
        Catch ex As Exception
            edicion = True
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnBackSpace_Click(sender As Object, e As EventArgs) Handles btnBackSpace.Click
        Try
            SendKeys.Send("{BS}")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnSuprimir_Click(sender As Object, e As EventArgs) Handles btnSuprimir.Click
        Try
            ' {BS} and {DEL} erase to the left and to the right of the caret, respectively.
            SendKeys.Send("{DEL}")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    '------------------------------------------------------------------------
End Class
