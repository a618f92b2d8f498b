''' <summary>
''' Lets the user list and search clients in a grid and pick one, returning its RUT through
''' str_retorno, which is declared outside this class. Loading sets the connection string and runs
''' an initial BuscarMasivo; each search sets BuscarTXT and reruns it on the same _clsCliente,
''' relying on that connection string.
''' </summary>
Public Class BClientes
    Private _clsCliente As New syroBex.Clientes
    Private _rut As New clsValviria.RUT
    Private Sub BClientes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Must be set before the first BuscarMasivo; later searches reuse it.
        _clsCliente.strConexion = _dtoEmpresa.ConexionSQL
        _clsCliente.BuscarMasivo()
        If _clsCliente.Existe Then
            grdBuscar.AutoGenerateColumns = False
            grdBuscar.DataSource = _clsCliente.dsClientes.Tables(0)
        Else
            grdBuscar.AutoGenerateColumns = False
            ' Clearing the source stops an earlier result from staying visible when nothing
            ' matches.
            grdBuscar.DataSource = Nothing
        End If
    End Sub

    Private Sub btnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalir.Click
        ' Exiting leaves an empty result, unlike a selection.
        str_retorno = ""
        Me.Close()
    End Sub

    Private Sub btnSeleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSeleccionar.Click
        Try
            If grdBuscar.Rows.Count > 0 Then
                ' Joins cells 0 and 3 of the row holding the current cell, sets that as the
                ' formatted value, then reads it back unformatted.
                _rut.Rut_Con_Formato = grdBuscar.Rows(grdBuscar.CurrentCellAddress.Y).Cells(0).Value & grdBuscar.Rows(grdBuscar.CurrentCellAddress.Y).Cells(3).Value
                str_retorno = _rut.Rut_Sin_Formato
                Me.Close()
            Else
                MsgBox("No existen datos para seleccionar.")
            End If
        Catch ex As Exception
            ' Any error leaves the form open with str_retorno unchanged.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        Try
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

End Class
