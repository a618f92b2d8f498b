' Sets up the point-of-sale screen from the shared _dtoEmpresa settings: the company header, the
' branch/register labels, the logo and the cash menus, then switches the detail grid between
' invoice and receipt mode. The invoice button opens the customer dialog and reads clt_RUT
' afterward. The label text then decides which decimal formats, price column and totals routine
' apply.
Imports System.Data.SqlClient
Imports System.Math
Imports syroBex
Imports clsValviria
Imports System.Data.Common

Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns on the sale and cash-report actions and turns off opening, so opening is offered only
    ''' while the others are off.
    ''' </summary>
    Private Sub desbloqueoCaja()
        btnCerrarVenta.Enabled = True
        btnDeshacerVenta.Enabled = True
        DetalleVentasCajaToolStripMenuItem.Enabled = True
        InformeDetalleDeChequesToolStripMenuItem.Enabled = True
        CobranzaToolStripMenuItem.Enabled = True
        IngresoGastosToolStripMenuItem.Enabled = True
        CierreDeCajaToolStripMenuItem.Enabled = True
        AperturaDeCajaToolStripMenuItem.Enabled = False
    End Sub

    Sub Datos_Empresa()
        ' Any nonzero BarraWindows calls OCULTAINICIO; zero calls MUESTRAINICIO.
        If _dtoEmpresa.BarraWindows <> 0 Then OCULTAINICIO() Else MUESTRAINICIO()
        lblDatosEmpresa.Text = _dtoEmpresa.RazonSocial + vbCrLf + _dtoEmpresa.Giro + vbCrLf + _
                                    _dtoEmpresa.Direccion + vbCrLf + _dtoEmpresa.DesComuna + ", " + _dtoEmpresa.DesCiudad
        ' A non-empty IDEquipo replaces the branch label with the device ID and blanks the
        ' register and cashier labels; otherwise all three show bare captions.
        If _dtoEmpresa.IDEquipo <> "" Then
            lblSucursal.Text = "Movil: " + _dtoEmpresa.IDEquipo
            lblCaja.Text = ""
            lblCajero.Text = ""
        Else
            lblSucursal.Text = "Sucursal: "
            lblCaja.Text = "Caja: "
            lblCajero.Text = "Cajero: "
        End If

        ' The logo stays hidden unless a path is set and the file exists, so Image.FromFile is
        ' never called on a missing file.
        picLogo.Visible = False
        If _dtoEmpresa.Logo <> "" Then
            If System.IO.File.Exists(_dtoEmpresa.Logo) Then
                picLogo.Image = Image.FromFile(_dtoEmpresa.Logo)
                picLogo.Visible = True
            End If
        End If
        ' Size and position are applied whether or not an image was loaded.
        picLogo.SizeMode = PictureBoxSizeMode.StretchImage
        picLogo.Size = New Size(154, 77)
        picLogo.Location = New Point(0, 0)
        CierreDeCajaToolStripMenuItem.Visible = True
        AperturaDeCajaToolStripMenuItem.Visible = True
        DetalleVentasCajaToolStripMenuItem.Visible = True
    End Sub
    Private Sub btnFactura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFactura.Click
        grl_EsBoleta = False
        Dim frm As New MaesClientes()
        frm.ShowDialog()
        ' When clt_RUT is 66666666 after the dialog closes, the label and invoice-only controls
        ' are left as they were.
        If clt_RUT <> 66666666 Then
            If _dtoEmpresa.RUT = "" Then
                lblTipoDocto.Text = "FACTURA ELECTRÓNICA"
            Else
                _RUT.Rut_Con_Formato = _dtoEmpresa.RUT
                lblTipoDocto.Text = _RUT.Rut_Con_Formato + vbCrLf + "FACTURA ELECTRÓNICA"
            End If
            Call LabelCliente()

            lbOtrimp.Visible = True
            txtOtImpuestos.Visible = True
            btnRef.Visible = True
        End If


        ' Mode comes from the label text, not grl_EsBoleta, so a label still reading invoice from
        ' earlier keeps invoice formatting; a RUT line above the text doesn't affect the match.
        If InStr(lblTipoDocto.Text, "FACTURA ELECTRÓNICA") > 0 Then
            ' The format is "N" plus the decimal count, e.g. DecimalCantidadFac 2 gives "N2",
            ' showing 3.5 as 3.50.
            dgvDetalle.Columns("Cantidad").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalCantidadFac
            dgvDetalle.Columns("PreUnitNet").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalPrecioFac
            dgvDetalle.Columns("PreUnit").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalPrecioFac
            ' MontosBrutos 0 shows net unit prices; any other value shows gross, so exactly one
            ' price column is visible.
            If _dtoEmpresa.MontosBrutos = 0 Then
                dgvDetalle.Columns("PreUnit").Visible = False
                dgvDetalle.Columns("PreUnitNet").Visible = True
            Else
                dgvDetalle.Columns("PreUnitNet").Visible = False
                dgvDetalle.Columns("PreUnit").Visible = True
            End If
            Calcular_totalesDTE()
            dgvDetalle.Focus()
        Else
            dgvDetalle.Columns("Cantidad").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalCantidadBOL
            dgvDetalle.Columns("PreUnitNet").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalPrecioBOL
            dgvDetalle.Columns("PreUnit").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalPrecioBOL
            dgvDetalle.Columns("PreUnitNet").Visible = False
            dgvDetalle.Columns("PreUnit").Visible = True
            Calcular_Totales()
            dgvDetalle.Focus()
        End If

        dgvDetalle.Focus()

    End Sub

    Private Sub btnBoleta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBoleta.Click
        ' The menu opens at the button's top-left corner.
        menuBoleta.Show(btnBoleta, New Point(0, 0))
    End Sub

End Class
