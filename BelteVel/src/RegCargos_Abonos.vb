''' <summary>
''' Entry point for registering a movement: lists the charges and credits (syroBex.CargoAbonoWeb)
''' and opens RegMovto for the chosen one, with its code, description and type filled in.
''' </summary>
Public Class RegCargos_Abonos

    Private _clsCargoAbono As New syroBex.CargoAbonoWeb

    Private Sub RegCargos_Abonos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            _clsCargoAbono.strConexion = _dtoEmpresa.Conexionbd
            _clsCargoAbono.Codigo = 0
            _clsCargoAbono.Buscar()
            If _clsCargoAbono.Existe Then
                grdBuscar.AutoGenerateColumns = False
                grdBuscar.DataSource = _clsCargoAbono.dsCargoAbono.Tables(0)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Registrar()
        If grdBuscar.CurrentRow Is Nothing Then Exit Sub
        Dim frm As New RegMovto
        frm.lblCodigo.Text = grdBuscar.CurrentRow.Cells("CABO_CODIGO").Value & ""
        frm.lblDescripcion.Text = grdBuscar.CurrentRow.Cells("CABO_DESCRIPCION").Value & ""
        frm.lblTipoMovto.Text = grdBuscar.CurrentRow.Cells("CABO_TIPO").Value & ""
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub btnRegistrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegistrar.Click
        Registrar()
    End Sub

    Private Sub grdBuscar_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdBuscar.DoubleClick
        Registrar()
    End Sub

    Private Sub btnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub
End Class
