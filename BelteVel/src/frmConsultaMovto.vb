' Lists account movements for a chosen account, optional charge/credit type and date range in a
' grid, and can print them or open one movement for editing. Load points both data classes at the
' company connection, fills the combos, sets the range to the current month, clears the view and
' runs a first search. Buscar_Datos is the one query path: the search button, load and the return
' from the edit dialog all call it. The grid, the report and the query all read the same combo and
' date-picker values.
Imports syroBex
Public Class frmConsultaMovto


    ''' <summary>
    ''' Holds the query result in dsConsulta, which the grid binds to directly.
    ''' </summary>
    Dim _clsmovto As New syroBex.RegMovto
    Dim _clsCargoAbono As New CargoAbonoWeb
    ''' <summary>
    ''' These datasets back the account and charge/credit combos that the Llenar_* calls fill.
    ''' </summary>
    Dim dsCuenta As New DataSet
    Dim dsCarAbo As New DataSet
    Dim dtTipo As New DataTable


    Private Sub frmConsultaMovto_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim _MesServidor As Integer
        Dim _YearServidor As Integer

        _clsmovto.strConexion = _dtoEmpresa.Conexionbd
        _clsCargoAbono.strConexion = _dtoEmpresa.Conexionbd

        Call _clsmovto.Llenar_cboCuentas(cboCuenta, dsCuenta, False)
        Call _clsCargoAbono.Llenar_ComboBoxWin(cboCarAbo, dsCarAbo, True)
        cboCuenta.SelectedIndex = 0

        _MesServidor = Month(Now)
        _YearServidor = Year(Now)

        ' The range runs from the first to the last day of the current month. For February, the
        ' 1st plus one month is March 1st, and minus one day gives February 28 or 29.
        dtpFechaI.Value = New Date(_YearServidor, _MesServidor, 1)
        dtpFechT.Value = DateAdd(DateInterval.Month, 1, dtpFechaI.Value)
        dtpFechT.Value = DateAdd(DateInterval.Day, -1, dtpFechT.Value)
        Call limpiar()
        Buscar_Datos()
    End Sub
    Sub limpiar()
        With Me
            ' A value of 0 clears the charge/credit filter passed to the query.
            cboCarAbo.SelectedValue = 0
            dgvDatos.DataSource = Nothing
            btnImprimir.Enabled = False
        End With
    End Sub

    Private Sub btnBuscar_Click(sender As System.Object, e As System.EventArgs) Handles btnBuscar.Click
        Buscar_Datos()
    End Sub


    Sub Buscar_Datos()
        Try
            ' A value of 0 means no account is chosen, so the query is not run.
            If cboCuenta.SelectedValue = 0 Then
                MsgBox("Debe seleccionar la cuenta para buscar la informacion.")
                Exit Sub
            End If

            ' Dates go as dd-MM-yyyy strings, the same format the report parameters use.
            Call _clsmovto.ConsultaMov(Format(dtpFechaI.Value, "dd-MM-yyyy"), Format(dtpFechT.Value, "dd-MM-yyyy"), cboCuenta.SelectedValue, cboCarAbo.SelectedValue)

            If _clsmovto.dsConsulta.Tables(0).Rows.Count <> 0 Then
                ' Only the designer-defined columns appear, so the MOCA_ID column used on
                ' double-click must be one of them.
                dgvDatos.AutoGenerateColumns = False
                dgvDatos.DataSource = _clsmovto.dsConsulta.Tables(0)


                btnImprimir.Enabled = True
            Else
                ' Printing is enabled only when the last search returned rows.
                btnImprimir.Enabled = False

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

    End Sub

    Private Sub cmdSalir_Click(sender As System.Object, e As System.EventArgs) Handles cmdSalir.Click
        Close()
    End Sub

    Private Sub btnImprimir_Click(sender As System.Object, e As System.EventArgs) Handles btnImprimir.Click
        Cursor = Cursors.WaitCursor


        Try
            Dim OrgRept As New infMovCarAbo

            ' Reads the values after "=" in segments 4, 5, 1 and 2 of the semicolon-split
            ' connection string. A string with fewer segments, or a different order, throws here
            ' or connects wrongly.
            OrgRept.DataSourceConnections(0).SetConnection(_dtoEmpresa.Conexionbd.Split(CChar(";"))(4).Split(CChar("="))(1), _dtoEmpresa.Conexionbd.Split(CChar(";"))(5).Split(CChar("="))(1), _dtoEmpresa.Conexionbd.Split(CChar(";"))(1).Split(CChar("="))(1), _dtoEmpresa.Conexionbd.Split(CChar(";"))(2).Split(CChar("="))(1))
            OrgRept.VerifyDatabase()

            OrgRept.SetParameterValue("@FecDes", Format(dtpFechaI.Value, "dd-MM-yyyy") & "")
            OrgRept.SetParameterValue("@FecHas", Format(dtpFechT.Value, "dd-MM-yyyy") & "")
            OrgRept.SetParameterValue("@CODCuenta", "" & cboCuenta.SelectedValue)
            OrgRept.SetParameterValue("@CodCargo", "" & cboCarAbo.SelectedValue)
            ' Receives the account's display text rather than its code.
            OrgRept.SetParameterValue("Cuenta", cboCuenta.Text & "")

            'Visualizamos nuestro reporte
            Dim Visor As New VisorReporte
            Visor.crvReportes.ReportSource = OrgRept
            Visor.crvReportes.ReuseParameterValuesOnRefresh = True
            Visor.Text = "Reporte de Movimientos Cargo/Abono"
            ' Opens the viewer as a child of this form's MDI parent, not of this form.
            Visor.MdiParent = Me.ParentForm
            Visor.Show()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Imprimir", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Cursor = Cursors.Default
    End Sub
    

Private Sub dgvDatos_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDatos.CellDoubleClick
    Dim frm As RegMovto

    ' A negative row index is the header row, which has no movement.
    If e.RowIndex < 0 Then Exit Sub

    Try
        If Me.dgvDatos.Rows(e.RowIndex).Cells("MOCA_ID").Value <> "0" Then
            frm = New RegMovto
            frm.IDMOV = Me.dgvDatos.Rows(e.RowIndex).Cells("MOCA_ID").Value
            frm.StartPosition = FormStartPosition.CenterScreen
            frm.ShowDialog()
            ' Runs the search again after the modal edit closes, so any changes show in the grid.
            Buscar_Datos()
        End If
    Catch ex As Exception
        MsgBox(ex.Message)
    End Try
End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim frm As BCargoAbono
        Try

            ' The lookup dialog reports its choice through the shared str_retorno, so it is
            ' cleared first. An empty value after closing means nothing was picked and the filter
            ' is left unchanged.
            str_retorno = ""
            frm = New BCargoAbono
            frm.ShowDialog()
            If str_retorno <> "" Then
                If str_retorno <> "" Then
                    cboCarAbo.SelectedValue = str_retorno
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

   
    Private Sub dgvDatos_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDatos.CellContentClick

    End Sub
End Class
