Imports System.Math
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports DalbeLio.clsCierre
Imports System.Web.Services
Imports DalbeLio.clsPDF

Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

#Region "Objetos de clase"

    '*****************************
    Private Sub frmPOS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' This runs on every close attempt, before the close can still be cancelled elsewhere.
        Call MUESTRAINICIO()

    End Sub
    Private Sub frmPOS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '********************************************************************************************
        'Cargar configuraciones básicas (datos de empresa, caja y equipo)
        'ver condiciones de apertura, etc.
        '********************************************************************************************
        Try
            grl_DirectorioAplicacion = Application.StartupPath
            Cargar_Variables()

            Datos_Empresa()

            '*******************************************************************************************

            ' Textos para mostrar en las ayudas
            Dim hint As ToolTip = New ToolTip

            ' Asignar propiedades de tiempo
            hint.AutoPopDelay = 5000
            ' Times are in milliseconds. Tips appear after 1 s, hide after 5 s and take 0.5 s
            ' between controls. ShowAlways also shows them while the form is inactive.
            hint.InitialDelay = 1000
            hint.ReshowDelay = 500
            hint.ShowAlways = True

            ' Las clases que necesitan conexión a BD, requieren ser cargadas con esta variable después de cargar la configuración
            _clsProducto.strConexion = _dtoEmpresa.ConexionSQL
            _clsCance.strConexion = _dtoEmpresa.ConexionSQL
            _clsCaja.strConexion = _dtoEmpresa.ConexionSQL

            ' Asignar mensaje en hint para cada botón
            hint.SetToolTip(Me.cmdConfig, "Configuración")
            hint.SetToolTip(Me.cmdDesctRec, "Ingresar Descuentos y Recargos")

            ' Obtener dimensiones de pantalla y centrar el panel
            Dim ancho As Integer
            Dim alto As Integer

            ' VB "/" yields a Double that is rounded into the Integer with banker's rounding. For
            ' example, (1025 - 300) / 2 = 362.5 becomes 362. If the panel is larger than the
            ' client area, the result is negative and the panel is placed partly off-screen.
            ancho = (Me.ClientSize.Width - Panel1.Width) / 2
            alto = (Me.ClientSize.Height - Panel1.Height) / 2
            Panel1.Location = New Point(ancho, alto)

            '*******************************************************************************************

            'borra los datos de factura, cliente, detalle
            limpiar_campos()

            'Verificar sincronización de datos
            If Tablas <> "" Then
                MsgBox("Debe sincronizar los datos correspondientes a:" + vbNewLine + Tablas, MsgBoxStyle.OkOnly)
                ' The pending table list is cleared once reported, so the warning is not shown
                ' again unless it is refilled.
                Tablas = ""
            End If

            'verificar datos basicos de la empresa
            If _dtoEmpresa.RUT = "" Then
                MsgBox("Debe Realizar la configuracion inicial del sistema.")
                bloqueoCaja()
                ' Leaving here skips the grid formats and the register check, so the form stays
                ' locked with only register opening available.
                Exit Try
            End If

            'Cargar formatos a grilla de detalle
            dgvDetalle.Columns("Cantidad").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalCantidadBOL
            dgvDetalle.Columns("PreUnitNet").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalPrecioBOL
            dgvDetalle.Columns("PreUnit").DefaultCellStyle.Format = "N" & _dtoEmpresa.DecimalPrecioBOL

            'verifica apertura de caja (Si no se ha aperturado caja no permite vender)
            _clsCaja.Nombre = _dtoEmpresa.IDEquipo
            _dtoCaja = _clsCaja.Buscar

            'valida condiciones de caja en el dalriTix
            If _dtoCaja.Estado <> "Abierta" Then
                MsgBox("Se debe realizar la apertura de caja.")
                Apertura_Caja()
            Else
                desbloqueoCaja()

                'verifica si se solicita vendedor
                If _dtoEmpresa.SolicitaVendedor = 1 Then
                    ' The salesperson is cleared first, so a value left over from an earlier sale
                    ' never carries into this one.
                    grl_vendedor = ""
                    lblCajero.Text = "Vendedor : " & grl_vendedor
                    Dim NewForm As New CodVendedor
                    NewForm.ShowDialog()
                    ' The label is read again after the modal dialog returns, so it shows whatever
                    ' the dialog left in grl_vendedor. It stays blank if nothing was set.
                    lblCajero.Text = "Vendedor : " & grl_vendedor
                End If
            End If

        Catch ex As Exception
            ' Any failure during loading is shown as a message only. The form still opens in
            ' whatever state the load had reached.
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Disables selling, reports and closing, but keeps opening enabled, so opening the register is
    ''' the only way forward.
    ''' </summary>
    Private Sub bloqueoCaja()
        btnCerrarVenta.Enabled = False
        btnDeshacerVenta.Enabled = False
        DetalleVentasCajaToolStripMenuItem.Enabled = False
        InformeDetalleDeChequesToolStripMenuItem.Enabled = False
        CobranzaToolStripMenuItem.Enabled = False
        IngresoGastosToolStripMenuItem.Enabled = False
        CierreDeCajaToolStripMenuItem.Enabled = False
        AperturaDeCajaToolStripMenuItem.Enabled = True
    End Sub
End Class
