' A cash-box form that opens or closes the cash drawer for the IDEquipo value, depending on
' TipoCaja. On load, Cargar_Grilla fetches the stored drawer through syroBex.Caja.Buscar and binds
' one of its tables to dgvEfectivo. The cell events keep txtTotal equal to the sum of the
' "cantidad" column. Each button turns the grid rows into a syroBex.dtoCaja and saves it with
' GrabarCaja. After saving, both closing paths reload the drawer and print a receipt through
' ImpCaja before the form closes.
Imports syroBex

Public Class Caja

    ''' <summary>
    ''' The caller sets this to "Apertura" or "Cierre" before the form loads, because Load,
    ''' Cargar_Grilla and btnAceptar all read it to choose their branch.
    ''' </summary>
    Public TipoCaja As String = "Apertura"
    ''' <summary>
    ''' Read by the caller after the form closes: "Aceptar" after a save from btnAceptar, "Cerrar"
    ''' after a final close, and still "" after Cancelar or a failed save.
    ''' </summary>
    Public Respuesta As String = ""
    Dim _clsCaja As New syroBex.Caja
    Dim _dtoCaja As New syroBex.dtoCaja

    Private Sub Caja_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = "CAJA " & _dtoEmpresa.IDEquipo
            ' The connection string must be set before Cargar_Grilla calls Buscar.
            _clsCaja.strConexion = _dtoEmpresa.ConexionSQL
            txtTotal.Text = 0
            If TipoCaja = "Cierre" Then
                lbTipo.Text = "Cierre"
                btnAceptar.Text = "Cierre Previo"
                btnCerrar.Visible = True
            Else
                btnAceptar.Text = "Aceptar"
                lbTipo.Text = "Abrir Caja"
                btnCerrar.Visible = False

            End If
            Call Cargar_Grilla()
        Catch ex As Exception
            ' Errors from Cargar_Grilla arrive here rethrown with only their message, and the form
            ' stays open.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Cargar_Grilla()
        Try
            _clsCaja.Nombre = _dtoEmpresa.IDEquipo
            ' Buscar also fills dsCAJA. Tables(0) is used below to tell whether a drawer record
            ' exists, and Tables(1) or Tables(2) supplies the grid rows.
            _dtoCaja = _clsCaja.Buscar
            If TipoCaja = "Apertura" Then
                txtTotal.Text = 0
                ' Si encontro la transaccion
                If _clsCaja.dsCAJA.Tables(0).Rows.Count > 0 Then
                    ' An existing open drawer shows Tables(1). Any other state shows Tables(2).
                    ' When no record exists, Tables(1) is shown.
                    If _dtoCaja.Estado = "Abierta" Then
                        dgvEfectivo.AutoGenerateColumns = False
                        dgvEfectivo.DataSource = _clsCaja.dsCAJA.Tables(1)
                    Else
                        dgvEfectivo.AutoGenerateColumns = False
                        dgvEfectivo.DataSource = _clsCaja.dsCAJA.Tables(2)
                    End If
                Else
                    dgvEfectivo.AutoGenerateColumns = False
                    dgvEfectivo.DataSource = _clsCaja.dsCAJA.Tables(1)
                End If
                txtTotal.Text = 0
                For Each dgv As DataGridViewRow In dgvEfectivo.Rows
                    ' Empty cells count as 0. VB's + turns the text into a number here, so the
                    ' running sum is numeric: rows 1000, "" and 2500 give 3500, shown as "3,500"
                    ' after the format below.
                    txtTotal.Text += CDec(IIf(dgv.Cells("cantidad").Value.ToString = "", 0, dgv.Cells("cantidad").Value))
                Next
                txtTotal.Text = Format(CDec(txtTotal.Text), "#,##0")
            Else
                dgvEfectivo.AutoGenerateColumns = False
                dgvEfectivo.DataSource = _clsCaja.dsCAJA.Tables(1)
                txtTotal.Text = 0
                For Each dgv As DataGridViewRow In dgvEfectivo.Rows
                    txtTotal.Text += CDec(IIf(dgv.Cells("cantidad").Value.ToString = "", 0, dgv.Cells("cantidad").Value))
                Next
                txtTotal.Text = Format(CDec(txtTotal.Text), "#,##0")
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Try

            If TipoCaja = "Apertura" Then
                ' A fresh dto is built so that nothing from the loaded record is sent back on
                ' opening. The open time is stored with a space between date and time.
                _dtoCaja = New syroBex.dtoCaja
                _dtoCaja.Nombre = _dtoEmpresa.IDEquipo
                _dtoCaja.APERTURA = New syroBex.CAJAAPERTURA
                Dim FechaApertura As String = _dtoCaja.APERTURA.FECHA_AP
                _dtoCaja.APERTURA.FECHA_AP = Format(Date.Now, "yyyy-MM-dd HH:mm:ss")
                _dtoCaja.Estado = "Abierta"
                _dtoCaja.APERTURA.Tipo_Efectivo = Nothing
                If _dtoCaja.APERTURA.Tipo_Efectivo Is Nothing Then _dtoCaja.APERTURA.Tipo_Efectivo = New syroBex.CAJAAPERTURATipo_Efectivo() {}
                ' The array grows by one slot per grid row, so n rows produce n entries in the
                ' same order as the grid.
                For Each dgv As DataGridViewRow In dgvEfectivo.Rows
                    Dim data5 As Integer = _dtoCaja.APERTURA.Tipo_Efectivo.Length
                    Array.Resize(_dtoCaja.APERTURA.Tipo_Efectivo, data5 + 1)
                    _dtoCaja.APERTURA.Tipo_Efectivo(data5) = New syroBex.CAJAAPERTURATipo_Efectivo()
                    _dtoCaja.APERTURA.Tipo_Efectivo(data5).ID = dgv.Cells("ID").Value
                    _dtoCaja.APERTURA.Tipo_Efectivo(data5).DESCRIPCION = dgv.Cells("Efectivo").Value
                    ' "###0" rounds to a whole number held as text: 1500.6 becomes "1501", and an
                    ' empty cell becomes 0.
                    _dtoCaja.APERTURA.Tipo_Efectivo(data5).Cantidad = IIf(dgv.Cells("Cantidad").Value.ToString = "", 0, Format(CDec(dgv.Cells("Cantidad").Value), "###0"))
                Next
                _clsCaja.GrabarCaja(_dtoCaja)
                _clsCaja.Nombre = _dtoEmpresa.IDEquipo
            Else
                _dtoCaja = New syroBex.dtoCaja
                _dtoCaja.Estado = "Abierta"
                _dtoCaja.Nombre = _dtoEmpresa.IDEquipo
                _dtoCaja.CIERRE = New syroBex.CAJACIERRE
                _dtoCaja.CIERRE.Tipo_Efectivo = Nothing
                If _dtoCaja.CIERRE.Tipo_Efectivo Is Nothing Then _dtoCaja.CIERRE.Tipo_Efectivo = New syroBex.CAJACIERRETipo_Efectivo() {}
                For Each dgv As DataGridViewRow In dgvEfectivo.Rows
                    Dim data5 As Integer = _dtoCaja.CIERRE.Tipo_Efectivo.Length
                    Array.Resize(_dtoCaja.CIERRE.Tipo_Efectivo, data5 + 1)
                    _dtoCaja.CIERRE.Tipo_Efectivo(data5) = New syroBex.CAJACIERRETipo_Efectivo()
                    _dtoCaja.CIERRE.Tipo_Efectivo(data5).ID = dgv.Cells("ID").Value
                    _dtoCaja.CIERRE.Tipo_Efectivo(data5).DESCRIPCION = dgv.Cells("Efectivo").Value
                    _dtoCaja.CIERRE.Tipo_Efectivo(data5).Cantidad = IIf(dgv.Cells("Cantidad").Value.ToString = "", 0, dgv.Cells("Cantidad").Value)
                Next

                _clsCaja.GrabarCaja(_dtoCaja)
                _clsCaja.Nombre = _dtoEmpresa.IDEquipo
                ' The saved drawer is read back so that the receipt prints the stored data rather
                ' than the dto built here.
                _dtoCaja = _clsCaja.Buscar

                Dim clsImprimir As New ImpCaja
                clsImprimir.Comprobante(_dtoCaja, _dtoEmpresa.Impresora)
            End If
            Respuesta = "Aceptar"
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        ' Respuesta is left as "", which tells the caller nothing was saved.
        Me.Close()
    End Sub

    Private Sub dgvEfectivo_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEfectivo.CellEndEdit
        ' Column 1 is validated here. A non-numeric entry becomes "0". So does an amount that is
        ' not a whole multiple of the value in the row's column 0: with 500 there, 1500 is kept
        ' but 1200 is reset, since 1200 Mod 500 = 200.
        If e.ColumnIndex = 1 Then
            If Not IsNumeric(dgvEfectivo.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                dgvEfectivo.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "0"
            ElseIf (CDec(dgvEfectivo.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Mod CDec(dgvEfectivo.Rows(e.RowIndex).Cells(0).Value) <> 0) Then
                dgvEfectivo.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "0"
            Else
                dgvEfectivo.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = CDec(dgvEfectivo.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
            End If
            ' The total is rebuilt from zero every time, so edits never accumulate twice.
            txtTotal.Text = 0
            For Each dgv As DataGridViewRow In dgvEfectivo.Rows
                txtTotal.Text += CDec(IIf(dgv.Cells("cantidad").Value.ToString = "", 0, dgv.Cells("cantidad").Value))
            Next
            txtTotal.Text = Format(CDec(txtTotal.Text), "#,##0")
        End If
    End Sub

    Private Sub btnCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCerrar.Click
        Try

            Dim Mensaje As String = "¿Esta seguro que desea cerrar la caja?"
            Dim Titulo As String = "Cierre Caja"
            ' DefaultButton2 makes "No" the default, so pressing Enter does not close the drawer.
            Dim Estilo As MsgBoxStyle = MsgBoxStyle.YesNo + MsgBoxStyle.Question + _
                                       MsgBoxStyle.DefaultButton2
            Dim Resultado As MsgBoxResult = MsgBox(Mensaje, Estilo, Titulo)
            If Resultado = MsgBoxResult.Yes Then
                _dtoCaja = New syroBex.dtoCaja
                _dtoCaja.Nombre = _dtoEmpresa.IDEquipo
                _dtoCaja.CIERRE = New syroBex.CAJACIERRE
                ' The close time uses the ISO form with a "T" separator, unlike the opening time.
                _dtoCaja.CIERRE.FECHA = Format(Date.Now, "yyyy-MM-ddTHH:mm:ss")
                ' This is the only path that saves the drawer as "Cerrada".
                _dtoCaja.Estado = "Cerrada"
                _dtoCaja.CIERRE.Tipo_Efectivo = Nothing
                If _dtoCaja.CIERRE.Tipo_Efectivo Is Nothing Then _dtoCaja.CIERRE.Tipo_Efectivo = New syroBex.CAJACIERRETipo_Efectivo() {}
                For Each dgv As DataGridViewRow In dgvEfectivo.Rows
                    Dim data5 As Integer = _dtoCaja.CIERRE.Tipo_Efectivo.Length
                    Array.Resize(_dtoCaja.CIERRE.Tipo_Efectivo, data5 + 1)
                    _dtoCaja.CIERRE.Tipo_Efectivo(data5) = New syroBex.CAJACIERRETipo_Efectivo()
                    _dtoCaja.CIERRE.Tipo_Efectivo(data5).ID = dgv.Cells("ID").Value
                    _dtoCaja.CIERRE.Tipo_Efectivo(data5).DESCRIPCION = dgv.Cells("Efectivo").Value
                    _dtoCaja.CIERRE.Tipo_Efectivo(data5).Cantidad = IIf(dgv.Cells("Cantidad").Value.ToString = "", 0, dgv.Cells("Cantidad").Value)
                Next
                ' An empty expense list is sent so the saved closing carries a non-Nothing
                ' GastosDetalle.
                If _dtoCaja.CIERRE.GastosDetalle Is Nothing Then _dtoCaja.CIERRE.GastosDetalle = New syroBex.CAJACIERREGastosDetalle() {}
                _clsCaja.GrabarCaja(_dtoCaja)
                _clsCaja.Nombre = _dtoEmpresa.IDEquipo
                ' Reloaded after saving so the closing receipt shows what was stored.
                _dtoCaja = _clsCaja.Buscar

                Dim clsImprimir As New ImpCaja
                clsImprimir.Comprobante(_dtoCaja, _dtoEmpresa.Impresora)

                Respuesta = "Cerrar"
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvEfectivo_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEfectivo.CellValueChanged
        ' This keeps the total live while typing, because the dirty-state handler below commits
        ' each change and raises this event for column 1.
        If e.ColumnIndex = 1 Then
            txtTotal.Text = 0
            For Each dgv As DataGridViewRow In dgvEfectivo.Rows
                txtTotal.Text += CDec(IIf(dgv.Cells("cantidad").Value.ToString = "", 0, dgv.Cells("cantidad").Value))
            Next
            txtTotal.Text = Format(CDec(txtTotal.Text), "#,##0")
        End If
    End Sub

    Private Sub dgvEfectivo_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvEfectivo.CurrentCellDirtyStateChanged
        If dgvEfectivo.IsCurrentCellDirty Then
            ' Committing on every change makes CellValueChanged fire before the cell leaves edit
            ' mode. Without this, the total would update only after the edit ends.
            dgvEfectivo.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub
End Class
