' Lists product sales for a date range and an optional product code in a grid, with ILA, IVA, net
' and total sums, and prints the same filter as a Crystal report. On load the form sets the query
' object's connection, clears the fields and runs a first search. Buscar_Datos binds the query's
' first table to the grid, then CalcularTotales sums it.
Imports clsValviria
Imports clsFactura
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Public Class ConVentasporProducto
    ''' <summary>
    ''' Shared by every search, so its connection string must be set before Buscar_Datos runs.
    ''' </summary>
    Private _clsCon As New ConsAlvoto

    Private Sub ConVentasporProducto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Set first, because Buscar_Datos below queries through this connection.
            _clsCon.strConexion = _dtoEmpresa.Conexionbd


            limpiar_campos()
            Buscar_Datos()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Public Sub limpiar_campos()
        dgvDatos.DataSource = Nothing
        txtTILA.Text = 0
        txtTIVA.Text = 0
        txtTNeto.Text = 0
        txtTVentaTotal.Text = 0

        txtCodProducto.Text = ""

        ' Both pickers start at today, so the first search covers the current day.
        dtpDesde.Value = Now
        dtpHasta.Value = Now

    End Sub

    Public Sub CalcularTotales()
        Try
            Dim sumaILA As Decimal = 0
            Dim sumaIVA As Decimal = 0
            Dim sumaNeto As Decimal = 0
            Dim sumaTotal As Decimal = 0
            ' Sums four named columns of every bound row. A value that cannot be added as Decimal
            ' throws, and the caller shows the message.
            For Each fila As DataGridViewRow In dgvDatos.Rows
                sumaILA += fila.Cells("ILA").Value
                sumaIVA += fila.Cells("IVA").Value
                sumaNeto += fila.Cells("Venta_Neta").Value
                sumaTotal += fila.Cells("Venta_Total").Value
            Next
            ' The pattern rounds to whole units with group separators, so 1234567.6 shows as
            ' 1,234,568 in an English culture.
            txtTILA.Text = Format(sumaILA, "#,##0")
            txtTIVA.Text = Format(sumaIVA, "#,##0")
            txtTNeto.Text = Format(sumaNeto, "#,##0")
            txtTVentaTotal.Text = Format(sumaTotal, "#,##0")
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Sub btbSalir_Click(sender As Object, e As EventArgs) Handles btbSalir.Click
        Me.Close()
    End Sub

    Private Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnImprimir.Click

        Me.Cursor = Cursors.WaitCursor

        Try
            Dim _Rep As New InfVentasporProducto()

            ' Reads the connection string by position: parts five and six give server and
            ' database, and parts two and three give user and password. The string therefore needs
            ' at least six key=value parts in that order.
            _Rep.DataSourceConnections(0).SetConnection(_dtoEmpresa.Conexionbd.Split(CChar(";"))(4).Split(CChar("="))(1), _dtoEmpresa.Conexionbd.Split(CChar(";"))(5).Split(CChar("="))(1), _dtoEmpresa.Conexionbd.Split(CChar(";"))(1).Split(CChar("="))(1), _dtoEmpresa.Conexionbd.Split(CChar(";"))(2).Split(CChar("="))(1))
            _Rep.VerifyDatabase()

            _Rep.SetParameterValue("@FechaD", Format(dtpDesde.Value, "yyyy-MM-dd") & "")
            _Rep.SetParameterValue("@FechaH", Format(dtpHasta.Value, "yyyy-MM-dd") & "")
            ' Appending an empty string turns a Nothing text into an empty one.
            _Rep.SetParameterValue("@codigo", txtCodProducto.Text & "")

            Dim visor As New VisorReporte
            visor.crvReportes.ReportSource = _Rep

            visor.crvReportes.ReuseParameterValuesOnRefresh = True
            visor.Text = "Reporte de Boletas Cliente"
            visor.MdiParent = Me.ParentForm
            visor.Show()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Imprimir", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        Buscar_Datos()
    End Sub

    Public Sub Buscar_Datos()
        Try

            _clsCon.dsConsulta.Clear()
            ' The cleared table empties the grid, so the totals are reset with it; a failing
            ' query throws and its message is shown below.
            txtTILA.Text = 0
            txtTIVA.Text = 0
            txtTNeto.Text = 0
            txtTVentaTotal.Text = 0
            _clsCon.BuscarVentasProducto(dtpDesde.Value, dtpHasta.Value, txtCodProducto.Text)
            ' The grid is bound and summed only when the query reports no error message.
            If _clsCon.msgError = "" Then
                ' Columns are not generated, so the designer must supply columns named ILA, IVA,
                ' Venta_Neta and Venta_Total for CalcularTotales.
                dgvDatos.AutoGenerateColumns = False
                dgvDatos.DataSource = _clsCon.dsConsulta.Tables(0)
                CalcularTotales()

            End If


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click

    End Sub
End Class
