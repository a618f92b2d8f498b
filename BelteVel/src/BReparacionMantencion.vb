''' <summary>
''' Look-up of the repair and maintenance types: the chosen row goes back to the caller through
''' str_retorno as "id|code";
''' str_retorno stays "" when the form closes without a choice.
''' </summary>
Public Class BReparacionMantencion
    Private _clsBuscar As New syroBex.ReparacionMantencion
    Private _dv As New DataView

    Private Sub BReparacionMantencion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _clsBuscar.strConexion = _dtoEmpresa.Conexionbd
        str_retorno = ""
        Mostrar_Datos()
    End Sub

    Public Sub Mostrar_Datos()
        Try
            _clsBuscar.DTO.REMA_CODE = ""
            _clsBuscar.Buscar()
            If _clsBuscar.Existe Then
                grdBuscar.AutoGenerateColumns = False
                _dv.Table = _clsBuscar.dsDataSet.Tables(0)
                grdBuscar.DataSource = _dv
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub Seleccionar()
        If grdBuscar.CurrentRow IsNot Nothing Then
            Dim fila As DataGridViewRow = grdBuscar.CurrentRow
            str_retorno = fila.Cells("REMA_ID").Value & "|" & fila.Cells("REMA_CODE").Value
            Me.Close()
        End If
    End Sub

    Private Sub grdBuscar_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdBuscar.DoubleClick
        Seleccionar()
    End Sub

    Private Sub btnSeleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSeleccionar.Click
        Seleccionar()
    End Sub

    Private Sub btnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalir.Click
        str_retorno = ""
        Me.Close()
    End Sub

    Private Sub txtBuscar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBuscar.TextChanged
        If _dv.Table Is Nothing Then Exit Sub
        _dv.RowFilter = String.Format("REMA_DESCRIPCION like '%{0}%'", Filtro_Like(txtBuscar.Text))
    End Sub

End Class
