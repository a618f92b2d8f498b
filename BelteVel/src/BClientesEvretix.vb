' A customer lookup dialog that loads every result of BuscarMasivo into a grid and filters it by
' business name as the user types, or re-queries with the search text. Choosing a row, by button
' or double-click, joins its first and third cells into a formatted RUT, stores the unformatted
' form in str_retorno and closes the form. Exit closes with str_retorno empty.
Imports syroBex
Imports clsValviria

Public Class BClientesEvretix

#Region "Inicio Form"

    Dim _clsCliente As New syroBex.ClientesEvretix
    Dim _rut As New clsValviria.RUT
    ''' <summary>
    ''' Wraps the loaded customer table so that typing can narrow the visible rows without querying
    ''' again.
    ''' </summary>
    Dim _dv As New DataView

    Private Sub BClientesEvretix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The connection string must be set before BuscarMasivo runs.
        _clsCliente.strConexion = _dtoEmpresa.Conexionbd
        _clsCliente.BuscarMasivo()
        If _clsCliente.Existe Then
            ' Keeps the grid to its own predefined columns instead of one column for every table
            ' field.
            grdBuscar.AutoGenerateColumns = False
            _dv.Table = _clsCliente.dsClientes.Tables(0)
            grdBuscar.DataSource = _dv
        Else
            grdBuscar.AutoGenerateColumns = False
            grdBuscar.DataSource = Nothing
        End If
    End Sub

    Private Sub btnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalir.Click
        ' An empty str_retorno means that no customer was chosen.
        str_retorno = ""
        Me.Close()
    End Sub

    Private Sub btnSeleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSeleccionar.Click
        Try
            If grdBuscar.Rows.Count > 0 Then
                ' CurrentCellAddress.Y is the row of the current cell. Cells 0 and 2 are
                ' concatenated with no separator and parsed as a formatted RUT.
                _rut.Rut_Con_Formato = grdBuscar.Rows( _
                grdBuscar.CurrentCellAddress.Y).Cells(0).Value & grdBuscar.Rows(grdBuscar.CurrentCellAddress.Y).Cells(2).Value
                str_retorno = _rut.Rut_Sin_Formato
                Me.Close()
            Else
                MsgBox("No existen datos para seleccionar.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        Try
            ' BuscarTXT has to be set before BuscarMasivo so that the query uses the typed text.
            _clsCliente.BuscarTXT = txtBuscar.Text
            _clsCliente.BuscarMasivo()
            If _clsCliente.Existe Then
                grdBuscar.AutoGenerateColumns = False
                grdBuscar.DataSource = _clsCliente.dsClientes.Tables(0)
            Else
                grdBuscar.AutoGenerateColumns = False
                grdBuscar.DataSource = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub grdBuscar_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdBuscar.DoubleClick
        Try
            ' If there is no current row, the exception is caught and shown in a message box.
            If grdBuscar.CurrentRow.Selected Then
                _rut.Rut_Con_Formato = grdBuscar.CurrentRow.Cells(0).Value & grdBuscar.CurrentRow.Cells(2).Value
                str_retorno = _rut.Rut_Sin_Formato
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub


    Private Sub txtBuscar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBuscar.TextChanged
        ' Filtro_Like processes the text before it goes between % wildcards, so a name matches
        ' when the text appears anywhere in it.
        _dv.RowFilter = String.Format("CLTE_Razon_Social like '%{0}%'", Filtro_Like(txtBuscar.Text))
    End Sub

#End Region

End Class
