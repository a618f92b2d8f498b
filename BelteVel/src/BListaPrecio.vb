''' <summary>
''' Look-up of the price lists: the chosen row goes back to the caller through
''' str_retorno as the list id;
''' str_retorno stays "" when the form closes without a choice.
''' </summary>
Public Class BListaPrecio
    Private _clsBuscar As New syroBex.ListaPrecio
    Private _dv As New DataView

    Private Sub BListaPrecio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _clsBuscar.strConexion = _dtoEmpresa.Conexionbd
        str_retorno = ""
        Mostrar_Datos()
    End Sub

    Public Sub Mostrar_Datos()
        Try
            _clsBuscar.IDLPrecio = ""
            _clsBuscar.BuscarMasivo()
            If _clsBuscar.Existe Then
                grdBuscar.AutoGenerateColumns = False
                _dv.Table = _clsBuscar.dsLPrecio.Tables(0)
                grdBuscar.DataSource = _dv
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub Seleccionar()
        If grdBuscar.CurrentRow IsNot Nothing Then
            str_retorno = grdBuscar.CurrentRow.Cells("LPCA_ID_LISTA").Value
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
        _dv.RowFilter = String.Format("LPCA_DESCRIPCION like '%{0}%'", Filtro_Like(txtBuscar.Text))
    End Sub

End Class
