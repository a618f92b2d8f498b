' Lets the user create, edit or delete one cheque linked to a client RUT, working in one of two
' modes. If txtIDCheque already has a value when the form loads, the cheque is loaded by that id
' and the delete button is shown. Otherwise the user types a RUT, bank and document number, and
' the Validating events look up the client and then any cheque stored under that key. Each lookup
' locks the key fields and enables saving. Saving builds a fresh dtoCheque from the controls and
' passes it to Grabar.
Imports syroBex
Imports clsValviria
Imports System.Globalization
Public Class frmEditarCheque
    Private _SepDecimal As String = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    Dim _clsBanco As New Banco
    Dim _dsBanco As DataSet
    Dim _clsClientes As New Clientes
    Dim _clsCheque As New ChequesWeb
    ''' <summary>
    ''' Shared by several methods; each use first sets Rut_Con_Formato from txtRUT and only then
    ''' reads RUT or DV_Rut, so no earlier value leaks into a later call.
    ''' </summary>
    Dim _rut As New RUT

    Private Sub frmEditarCheque_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' All three connection strings must be set before the bank combo is filled and before any
        ' lookup runs.
        _clsBanco.strConexion = _dtoEmpresa.Conexionbd
        _clsClientes.strConexion = _dtoEmpresa.Conexionbd
        _clsCheque.strConexion =_dtoEmpresa.Conexionbd

        _clsBanco.Llenar_cboBancoWINF(cboBanco, _dsBanco)

        ' Limpiar runs first and disables btnGuardar, so each branch below sets the button
        ' afterwards to suit the mode.
        Call Limpiar()
        If Not txtIDCheque.Text = "" Then
            cmdCancelar.Visible = False
            cmdEliminar.Visible = True
            btnGuardar.Enabled = True
            Buscar_Cheque_ID()
        Else
            cmdCancelar.Visible = True
            cmdEliminar.Visible = False
            btnGuardar.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Resets the form for a new entry and unlocks the key fields so another lookup can run. RUT
    ''' and razón social are only cleared in new mode, when txtIDCheque is empty.
    ''' </summary>
    Public Sub Limpiar()
        If txtIDCheque.Text = "" Then
            txtRUT.Text = ""
            txtRazonSocial.Text = ""
        End If
        cboBanco.SelectedValue = 0
        txtTitular.Text = ""
        txtNroDocto.Text = ""
        txtMonto.Text = ""
        txtDescripcion.Text = ""
        chkTercero.Checked = False

        txtTitular.Enabled = False
        ' En cartera is the default state; a loaded cheque with an unknown state code keeps it.
        rbtEnCartera.Checked = True
        cmdCancelar.Enabled = True
        btnGuardar.Enabled = False
        txtRUT.Enabled = True
        txtNroDocto.Enabled = True
        cboBanco.Enabled = True

        txtRUT.Focus()
        btnBCliente.Enabled = True

    End Sub
    Private Sub cmdSalir_Click(sender As System.Object, e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub
    Private Sub cmdCancelar_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancelar.Click
        Call Limpiar()
    End Sub
    ''' <summary>
    ''' A true result from Buscar_Cliente means failure and cancels validation, which keeps focus in
    ''' txtRUT. On failure txtRUT is already empty, so Buscar_Cheque returns at once.
    ''' </summary>
    Private Sub txtRUT_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtRUT.Validating
        If Not txtRUT.Text = "" Then
            Try
                e.Cancel = Buscar_Cliente()
                Buscar_Cheque()
                If Not e.Cancel Then
                    txtRUT.Text = _rut.Rut_Con_Formato
                Else
                    txtRUT.Text = ""
                End If

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The Boolean is inverted: False means the client was found, and True means an error was shown
    ''' and txtRUT was cleared. On success the razón social is read from the first row of the client
    ''' query.
    ''' </summary>
    Function Buscar_Cliente() As Boolean
        Try
            If Not txtRUT.Text = "" Then
                _rut.RutValidar(txtRUT.Text)
                _rut.Rut_Con_Formato = txtRUT.Text
                ' A non-empty RutException marks the RUT as invalid; its text becomes the message
                ' shown by the Catch below.
                If Not _rut.RutException = "" Then
                    Throw New Exception("- " & _rut.RutException)
                End If
            End If

            _clsClientes.RUT = _rut.RUT
            _clsClientes.Buscar()

            If _clsClientes.Existe Then
                txtRazonSocial.Text = _clsClientes.dsClientes.Tables(0).Rows(0)("CLTE_RAZON_SOCIAL")
            Else
                Throw New Exception("Cliente NO Existe (" & txtRUT.Text & ").")
            End If

            Return False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
            txtRUT.Text = ""
            Return True

        End Try
    End Function
    ''' <summary>
    ''' Titular can only be edited for third-party cheques. Unchecking clears it so a stale name
    ''' isn't saved.
    ''' </summary>
    Private Sub chkTercero_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkTercero.CheckedChanged
        If chkTercero.Checked Then
            txtTitular.Enabled = True
        Else
            txtTitular.Enabled = False
            txtTitular.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' Works the same way as the txtNroDocto handler, so the cheque lookup runs once RUT, bank and
    ''' number are all filled, whichever is filled last.
    ''' </summary>
    Private Sub cboBanco_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cboBanco.Validating
        If Not txtRUT.Text = "" Then
            If cboBanco.SelectedIndex <> -1 Then
                If txtNroDocto.Text <> "" Then
                    Buscar_Cheque()
                End If
            End If

        End If
    End Sub
    Private Sub txtNroDocto_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtNroDocto.Validating
        If Not txtRUT.Text = "" Then
            If cboBanco.SelectedIndex <> -1 Then
                If txtNroDocto.Text <> "" Then
                    Buscar_Cheque()
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Looks up a cheque by the key RUT + bank + document number. The key fields are locked and
    ''' saving is enabled whether or not a cheque is found. A key that isn't found is therefore
    ''' saved as a new cheque, and Cancelar (Limpiar) unlocks the fields.
    ''' </summary>
    Public Sub Buscar_Cheque()
        Dim estado As String
        Try
            If txtRUT.Text = "" Then Exit Sub
            If cboBanco.SelectedIndex = -1 Then Exit Sub
            If txtNroDocto.Text = "" Then Exit Sub

            _clsCheque.dtoCheques = New dtoCheque
            _rut.Rut_Con_Formato = txtRUT.Text
            _clsCheque.dtoCheques.CLTE_RUT = _rut.RUT
            _clsCheque.dtoCheques.BAN_ID_BANCO = cboBanco.SelectedValue
            ' Val reads the leading digits, so "00123" becomes 123; KeyPress only lets digits into
            ' this box.
            _clsCheque.dtoCheques.CHCA_NRO_DOCTO = Val(txtNroDocto.Text)
            _clsCheque.Buscar("")

            If _clsCheque.Existe Then
                txtTitular.Text = _clsCheque.dtoCheques.CHCA_TITULAR
                txtMonto.Text = _clsCheque.dtoCheques.CHACA_MONTO
                txtDescripcion.Text = _clsCheque.dtoCheques.CHCA_OBSEVACION
                dtpFecha.Value = CDate(_clsCheque.dtoCheques.CHCA_FECHA)
                ' Only "S" checks the box; any other value leaves it unchecked.
                chkTercero.Checked = IIf(_clsCheque.dtoCheques.CHCA_TERCERO = "S", True, False)

                estado = _clsCheque.dtoCheques.CHCA_ESTADO
                Select Case estado
                    Case "E"
                        rbtEnCartera.Checked = True
                    Case "G"
                        rbtGarantia.Checked = True
                    Case "D"
                        rbtDepositado.Checked = True
                    Case "C"
                        rbtCobrado.Checked = True
                    Case "P"
                        rbtProtesto.Checked = True
                End Select


            End If
            txtRUT.Enabled = False
            btnBCliente.Enabled = False
            cboBanco.Enabled = False
            txtNroDocto.Enabled = False
            btnGuardar.Enabled = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Edit-mode load by id, which fills the bank and document number as well as the details.
    ''' txtRUT is not filled here; its current text is kept.
    ''' </summary>
    Public Sub Buscar_Cheque_ID()
        Dim estado As String
        Try
            _clsCheque.Buscar_ID_Cheque(txtIDCheque.Text)
            If _clsCheque.Existe Then
                cboBanco.SelectedValue = _clsCheque.dtoCheques.BAN_ID_BANCO
                txtNroDocto.Text = _clsCheque.dtoCheques.CHCA_NRO_DOCTO
                txtTitular.Text = _clsCheque.dtoCheques.CHCA_TITULAR
                txtMonto.Text = _clsCheque.dtoCheques.CHACA_MONTO
                txtDescripcion.Text = _clsCheque.dtoCheques.CHCA_OBSEVACION
                dtpFecha.Value = CDate(_clsCheque.dtoCheques.CHCA_FECHA)
                chkTercero.Checked = IIf(_clsCheque.dtoCheques.CHCA_TERCERO = "S", True, False)

                estado = _clsCheque.dtoCheques.CHCA_ESTADO
                Select Case estado
                    Case "E"
                        rbtEnCartera.Checked = True
                    Case "G"
                        rbtGarantia.Checked = True
                    Case "D"
                        rbtDepositado.Checked = True
                    Case "C"
                        rbtCobrado.Checked = True
                    Case "P"
                        rbtProtesto.Checked = True
                End Select

            End If

            txtRUT.Enabled = False
            btnBCliente.Enabled = False
            cboBanco.Enabled = False
            txtNroDocto.Enabled = False
            btnGuardar.Enabled = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Always builds a new dtoCheque from the controls rather than reusing the one from the lookup.
    ''' An empty or non-numeric txtMonto makes Convert.ToDecimal throw, and the Catch shows the
    ''' message and nothing is saved.
    ''' </summary>
    Private Sub btnGuardar_Click(sender As Object, e As System.EventArgs) Handles btnGuardar.Click
        Try

            _clsCheque.dtoCheques = New dtoCheque

            _rut.Rut_Con_Formato = txtRUT.Text
            _clsCheque.dtoCheques.CLTE_RUT = _rut.RUT
            _clsCheque.dtoCheques.CLTE_DV = _rut.DV_Rut

            _clsCheque.dtoCheques.BAN_ID_BANCO = cboBanco.SelectedValue
            _clsCheque.dtoCheques.CHCA_NRO_DOCTO = txtNroDocto.Text
            _clsCheque.dtoCheques.CHCA_TERCERO = IIf(chkTercero.Checked = True, "S", "N")
            _clsCheque.dtoCheques.CHCA_TITULAR = txtTitular.Text
            ' The date is stored as text in day/month/year order, e.g. 5 March gives "05/03/"
            ' followed by the year.
            _clsCheque.dtoCheques.CHCA_FECHA = Format(dtpFecha.Value, "dd/MM/yyyy")
            _clsCheque.dtoCheques.CHACA_MONTO = Convert.ToDecimal(txtMonto.Text)
            ' The radio buttons map to codes C, D, E, P, and any other case falls through to G
            ' (Garantía).
            If rbtCobrado.Checked Then
                _clsCheque.dtoCheques.CHCA_ESTADO = "C"
            Else
                If rbtDepositado.Checked Then
                    _clsCheque.dtoCheques.CHCA_ESTADO = "D"
                Else
                    If rbtEnCartera.Checked Then
                        _clsCheque.dtoCheques.CHCA_ESTADO = "E"
                    Else
                        If rbtProtesto.Checked Then
                            _clsCheque.dtoCheques.CHCA_ESTADO = "P"
                        Else
                            _clsCheque.dtoCheques.CHCA_ESTADO = "G"
                        End If
                    End If
                End If

            End If
            _clsCheque.dtoCheques.CHCA_OBSEVACION = txtDescripcion.Text
            _clsCheque.Grabar()
            MsgBox("Datos guardados correctamente.")
            ' In edit mode the form closes after saving. In new mode Limpiar also clears RUT,
            ' since txtIDCheque is empty.
            If txtIDCheque.Text <> "" Then
                Me.Close()
            Else
                 Limpiar()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Allows only digits and control keys such as Backspace.
    ''' </summary>
    Private Sub txtNroDocto_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtNroDocto.KeyPress
        If Not System.Char.IsControl(e.KeyChar) AndAlso Not System.Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Only digits and control keys get through here too, so no decimal separator can be typed and
    ''' amounts are entered as whole numbers.
    ''' </summary>
    Private Sub txtMonto_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtMonto.KeyPress
        If Not System.Char.IsControl(e.KeyChar) AndAlso Not System.Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub btnBCliente_Click(sender As System.Object, e As System.EventArgs) Handles btnBCliente.Click
        Try
            ' str_retorno is set by the search dialog. It is cleared first so a value from an
            ' earlier search isn't reused when the dialog is closed without a choice.
            str_retorno = ""
            Dim frm As New BClientesEvretix()
            frm.ShowDialog()

            If Not str_retorno = "" Then
                If str_retorno <> "" Then
                    txtRUT.Text = str_retorno
                    ' Tabbing out of txtRUT fires its Validating event, which runs the client and
                    ' cheque lookups for the chosen RUT.
                    txtRUT.Focus()
                    SendKeys.Send("{TAB}")
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes by the id in txtIDCheque; the button is only visible in edit mode. The form then
    ''' closes.
    ''' </summary>
    Private Sub cmdEliminar_Click(sender As System.Object, e As System.EventArgs) Handles cmdEliminar.Click
        Try
            Dim mensaje As String = ""

            _clsCheque.Eliminar_Cheque_ID(txtIDCheque.Text)
            MsgBox("Informacion Eliminada.")
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
