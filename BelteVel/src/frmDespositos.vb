' Lists cheques for a chosen bank account and date, lets the user tick which ones to deposit,
' saves the deposit and opens a report of it. Load gives both helper objects the company
' connection string and fills the account list. Buscar_Datos queries cheques into
' _clsCheque._dsCheques and binds the grid. Printing builds a deposit object from the ticked rows,
' saves it, shows the report for the resulting Corr_Deposito and searches again. The single
' _clsCheque instance carries the account, date, results and deposit number between these steps.
Imports syroBex
Public Class frmDespositos
    Private _clsRegMovto As New syroBex.RegMovto
    Private dsCuentas As New DataSet
    Private _clsCheque As New syroBex.ChequesWeb
    Private Sub frmDespositos_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' Both connection strings must be set before the account list is filled or any search
            ' runs.
            _clsCheque.strConexion = _dtoEmpresa.Conexionbd
            _clsRegMovto.strConexion = _dtoEmpresa.Conexionbd

            '' Cuentas Bancarias
            _clsRegMovto.Llenar_cboCuentas(cboCuenta, dsCuentas)
            dtpFechaI.Value = Now

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnBuscar_Click(sender As System.Object, e As System.EventArgs) Handles btnBuscar.Click
        Buscar_Datos()
    End Sub

    Public Sub Buscar_Datos()
        Try
            ' Clearing the rows first stops a new search from adding to old results; when nothing
            ' is found, the grid stays bound to the emptied table and shows no rows.
            _clsCheque._dsCheques.Clear()
            _clsCheque.Cuenta = cboCuenta.SelectedValue
            ' The date goes to the search as day/month/year text, not as a Date value.
            _clsCheque.Fecha = Format(dtpFechaI.Value, "dd/MM/yyyy")
            _clsCheque.Buscar_para_Deposito()
            If _clsCheque.Existe Then
                ' Only designer-defined columns are shown, so the grid must already have the
                ' Depositar, CHCA_ID and BAN_ID_BANCO columns read elsewhere.
                dgvDatos.AutoGenerateColumns = False
                dgvDatos.DataSource = _clsCheque._dsCheques.Tables(0)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try

    End Sub


    Private Sub cmdSalir_Click(sender As System.Object, e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Sets the tick in every real row, skipping the new-row placeholder.
        For Each r As DataGridViewRow In dgvDatos.Rows
            If Not r.IsNewRow Then
                r.Cells("Depositar").Value = CheckBox1.Checked
            End If
        Next
    End Sub

    Private Sub btnImprimir_Click(sender As System.Object, e As System.EventArgs) Handles btnImprimir.Click
        Try
            _clsCheque.dtoDeposito = New syroBex.dtoDepositos
            _clsCheque.dtoDeposito.CHCA_BCO_DEPOSITO = cboCuenta.SelectedValue
            _clsCheque.dtoDeposito.CHCA_FECHA_DEPOSITO = Format(dtpFechaI.Value, "dd/MM/yyyy")

            ' An empty array is created so that Length can be read below.
            If _clsCheque.dtoDeposito.Cheque Is Nothing Then
                _clsCheque.dtoDeposito.Cheque = New syroBex.dtoDepositosCheque() {}
            End If
            Dim cont As Integer
            For Each r As DataGridViewRow In dgvDatos.Rows
                If Not r.IsNewRow Then
                    ' CBool of an empty cell gives False, so untouched rows are left out.
                    If CBool(r.Cells("Depositar").Value) Then
                        ' Grows the array by one for each ticked row: with two entries, cont is 3,
                        ' the array is resized to index 2 and the new cheque goes there.
                        cont = _clsCheque.dtoDeposito.Cheque.Length + 1
                        ReDim Preserve _clsCheque.dtoDeposito.Cheque(cont - 1)
                        _clsCheque.dtoDeposito.Cheque(cont - 1) = New syroBex.dtoDepositosCheque
                        _clsCheque.dtoDeposito.Cheque(cont - 1).CHCA_ID = r.Cells("CHCA_ID").Value
                        _clsCheque.dtoDeposito.Cheque(cont - 1).BAN_ID_BANCO = r.Cells("BAN_ID_BANCO").Value
                    End If
                End If
            Next
            _clsCheque.Grabar_Deposito()

            Dim _repReporte As New infDeposito
            '' Coexion del Reporte
            _repReporte.DataSourceConnections.Item(0).SetConnection(_dtoEmpresa.Conexionbd.Split(";")(4).Split("=")(1), _
                                                                    _dtoEmpresa.Conexionbd.Split(";")(5).Split("=")(1), _
                                                                    _dtoEmpresa.Conexionbd.Split(";")(1).Split("=")(1), _
                                                                    _dtoEmpresa.Conexionbd.Split(";")(2).Split("=")(1))

            _repReporte.VerifyDatabase()
            ' Appending "" turns a missing deposit number into empty text.
            _repReporte.SetParameterValue("@Corr_Deposito", _clsCheque.Corr_Deposito & "")

            '' Invocando a un formulario del uso del reporte
            Dim frmVisor As VisorReporte
            frmVisor = New VisorReporte
            frmVisor.crvReportes.ReportSource = _repReporte
            frmVisor.crvReportes.ReuseParameterValuesOnRefresh = True
            frmVisor.Text = "Deposito de Cheques"
            frmVisor.MdiParent = Me.ParentForm
            frmVisor.Show()
            ' Searches again so the grid reflects the saved deposit.
            Buscar_Datos()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
