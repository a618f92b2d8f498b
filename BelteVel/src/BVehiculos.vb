' Shows a searchable list of vehicles and hands the chosen row's first cell back through
' str_retorno. On load, the form points _clsVehiculos at the company connection, fixes the order
' and form codes to "A" and queries once. The results go to the grid through _dv, and typing then
' narrows the list by plate without querying again. Double-clicking or the select button stores
' the value and closes the form.
Imports syroBex

Public Class BVehiculos
    Private _clsVehiculos As New Vehiculos
    Dim g_Orden As String
    Dim g_forma As String
    Private _dv As New DataView

    Private Sub BVehiculos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _clsVehiculos.strConexion = _dtoEmpresa.Conexionbd
        g_Orden = "A"
        g_forma = "A"
        ' Clearing it first means that closing the form without choosing leaves it empty.
        str_retorno = ""
        Mostrar_Datos()
    End Sub

    Public Sub Mostrar_Datos()
        Try
            _clsVehiculos.dsDataSet.Clear()
            _clsVehiculos.Orden = g_Orden
            _clsVehiculos.Forma = g_forma
            _clsVehiculos.BuscarTXT = txtBuscar.Text
            _clsVehiculos.BuscarMasivo()
            If _clsVehiculos.Existe = True Then
                grdBuscar.AutoGenerateColumns = False
                ' The grid reads the table through _dv so that the plate filter can later hide
                ' rows in place.
                _dv.Table = _clsVehiculos.dsDataSet.Tables(0)
                grdBuscar.DataSource = _dv
                _clsVehiculos.dsDataSet.Dispose()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub grdBuscar_DoubleClick(sender As System.Object, e As System.EventArgs) Handles grdBuscar.DoubleClick

        ' Double-click returns a value only when the current row is itself selected, not merely
        ' holding the current cell.
        If grdBuscar.CurrentRow IsNot Nothing AndAlso grdBuscar.CurrentRow.Selected Then
            str_retorno = grdBuscar.CurrentRow.Cells(0).Value
            Me.Close()
        End If
    End Sub
    Private Sub btnSalir_Click(sender As System.Object, e As System.EventArgs) Handles btnSalir.Click
        str_retorno = ""
        Me.Close()
    End Sub

    Private Sub btnSeleccionar_Click(sender As System.Object, e As System.EventArgs) Handles btnSeleccionar.Click
        Try
            ' Y is -1 when no cell is current, and then the button does nothing.
            If grdBuscar.CurrentCellAddress.Y > -1 Then
                str_retorno = grdBuscar.Rows(grdBuscar.CurrentCellAddress.Y).Cells(0).Value
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub txtBuscar_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtBuscar.TextChanged
        ' Filtro_Like keeps typed characters from breaking the filter expression; the
        ' surrounding % signs match the text anywhere in the plate.
        _dv.RowFilter = String.Format("VEHI_PATENTE like '%{0}%'", Filtro_Like(txtBuscar.Text))
    End Sub

End Class
