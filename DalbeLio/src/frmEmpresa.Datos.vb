' This Windows form edits the company settings held in _dtoEmpresa and writes them back to disk.
' On load it fills the printer lists, binds the format, city and commune combos to XML files in
' the data directory, then copies every stored setting into the controls. Key filters and
' Validating handlers shade empty or badly formed fields MistyRose but never cancel the focus
' change. On accept, each control is copied back into _dtoEmpresa, the product key and RUTs are
' checked, and the object is serialized to Empresa.xml. The _Rut and _crypto fields are reused by
' several handlers, so each use sets their input property before reading the result.
Imports syroBex
Imports System.IO
Imports System.Xml.Serialization
Imports System.Drawing.Printing
Imports Conection
Partial Public Class frmEmpresa
    Inherits System.Windows.Forms.Form

    Private Sub txtRUTSII_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRUTSII.KeyPress
        ' Digits, control keys such as backspace, and an upper or lower K are let through. Any
        ' other key is swallowed by setting Handled.
        If Not (Char.IsNumber(e.KeyChar) = True Or Char.IsControl(e.KeyChar) = True Or e.KeyChar = "K" Or e.KeyChar = "k") Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtRUTEnvia_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRUTEnvia.Validating
        ' A non-empty value is assigned to _Rut as unformatted text and replaced by the formatted
        ' form _Rut returns. If _Rut throws on input it cannot handle, the field turns MistyRose
        ' and the message is shown. Cancel is never set, so focus still moves on.
        Try
            If txtRUTEnvia.Text <> "" Then
                _Rut.Rut_Sin_Formato = txtRUTEnvia.Text
                txtRUTEnvia.Text = _Rut.RutConFormato
                txtRUTEnvia.BackColor = Color.White
            Else
                txtRUTEnvia.BackColor = Color.MistyRose
            End If
        Catch ex As Exception
            txtRUTEnvia.BackColor = Color.MistyRose
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub txtRUTSII_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRUTSII.Validating
        Try
            If txtRUTSII.Text <> "" Then
                _Rut.Rut_Sin_Formato = txtRUTSII.Text
                txtRUTSII.Text = _Rut.RutConFormato
                txtRUTSII.BackColor = Color.White
            Else
                txtRUTSII.BackColor = Color.MistyRose
            End If
        Catch ex As Exception
            txtRUTSII.BackColor = Color.MistyRose
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters here: the combos must have their DataSource before Cargar_Datos assigns
    ''' SelectedValue, or the stored codes would have no rows to match against. The XML files are
    ''' read from the data directory that _dtoEmpresa already holds, so that value must be set
    ''' before the form opens.
    ''' </summary>
    Private Sub frmEmpresa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call Llenar_ComboImpresora()

        dsFmts.ReadXml(_dtoEmpresa.DirectorioDatos & "\" & "FormatoImpresion.xml")

        cboFormatoDoc.ValueMember = "Codigo"
        cboFormatoDoc.DisplayMember = "Descripcion"
        cboFormatoDoc.DataSource = dsFmts.Tables("FmtImpDoc")
        ' Binding a DataSource selects the first row automatically. Resetting to -1 leaves the
        ' combo blank until Cargar_Datos picks the stored value.
        cboFormatoDoc.SelectedIndex = -1

        cboFormatoBol.ValueMember = "Codigo"
        cboFormatoBol.DisplayMember = "Descripcion"
        cboFormatoBol.DataSource = dsFmts.Tables("FmtImpBol")
        cboFormatoBol.SelectedIndex = -1

        Dim dsCiudad As New DataSet
        dsCiudad.ReadXml(_dtoEmpresa.DirectorioDatos & "\" & "Ciudad.xml")

        cboCiudad.ValueMember = "CIUD_ID_CIUDAD"
        cboCiudad.DisplayMember = "CIUD_DESCRIPCION"
        cboCiudad.DataSource = dsCiudad.Tables(0)
        cboCiudad.SelectedIndex = -1

        Dim dsComuna As New DataSet
        dsComuna.ReadXml(_dtoEmpresa.DirectorioDatos & "\" & "Comuna.xml")

        cboComuna.ValueMember = "COMU_ID_COMBO"
        cboComuna.DisplayMember = "COMU_DESCRIPCION"
        cboComuna.DataSource = dsComuna.Tables(0)
        cboComuna.SelectedIndex = -1

        Call Cargar_Datos()

        txtRut.Focus()
    End Sub

    ''' <summary>
    ''' Each installed printer is inserted at index 0 of both combos. The lists therefore end up in
    ''' the reverse of the order PrinterSettings enumerates them. Any error is rethrown as a plain
    ''' Exception carrying only the original message.
    ''' </summary>
    Sub Llenar_ComboImpresora()
        Dim strImp As String
        Try
            For Each strImp In PrinterSettings.InstalledPrinters
                cboImpresoraDoc.Items.Insert(0, strImp)
                cboImpresoraBol.Items.Insert(0, strImp)
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try


    End Sub

    Private Sub txtNroCopiasDoc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNroCopiasDoc.KeyPress
        ' Permite solo números, el retroceso y Enter.
        If InStr(1, "0123456789" & Chr(8) & Chr(13), e.KeyChar) = 0 Then
            e.KeyChar = Chr(0)
        End If
    End Sub

    Private Sub txtNroCopiasDoc_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNroCopiasDoc.Validating
        ' Same rule as the other required fields: empty turns MistyRose and anything else turns
        ' White, without blocking focus.
        If txtNroCopiasDoc.Text = "" Then
            txtNroCopiasDoc.BackColor = Color.MistyRose
        Else
            txtNroCopiasDoc.BackColor = Color.White
        End If
    End Sub

    Private Sub cmdLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogo.Click
        Try
            ' The filter offers four image types, and only the chosen path is copied into txtLogo.
            ' Whether the file exists is checked later, when txtLogo is validated.
            OpenFileDialog1.Filter = "GIF (*.gif)|*.gif|JPEG (*.jpg;*.jpe;*.jpeg)|*.jpg;*.jpe;*.jpeg|BMP (*.bmp)|*.bmp|PNG (*.png)|*.png"
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtLogo.Text = OpenFileDialog1.FileName
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub txtLogo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLogo.Validating
        ' File.Exists is also False for an empty path, so clearing the field shows the warning
        ' too.
        If IO.File.Exists(txtLogo.Text) = False Then
            MsgBox("Arcvhivo de imagen no existe!")
        End If
    End Sub

    Private Sub txtRazonSocial_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRazonSocial.Validating
        If txtRazonSocial.Text = "" Then
            txtRazonSocial.BackColor = Color.MistyRose
        Else
            txtRazonSocial.BackColor = Color.White
        End If
    End Sub

    Private Sub txtGiro_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtGiro.Validating
        If txtGiro.Text = "" Then
            txtGiro.BackColor = Color.MistyRose
        Else
            txtGiro.BackColor = Color.White
        End If
    End Sub

    Private Sub txtGiroLargo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtGiroLargo.Validating
        If txtGiroLargo.Text = "" Then
            txtGiroLargo.BackColor = Color.MistyRose
        Else
            txtGiroLargo.BackColor = Color.White
        End If
    End Sub

    Private Sub txtDireccion_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDireccion.Validating
        If txtDireccion.Text = "" Then
            txtDireccion.BackColor = Color.MistyRose
        Else
            txtDireccion.BackColor = Color.White
        End If
    End Sub

    Private Sub cboCiudad_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboCiudad.Validating

    End Sub
    Private Sub cboComuna_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboComuna.Validating

    End Sub
    Private Sub txtNroRes_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNroRes.Validating
        If txtNroRes.Text = "" Then
            txtNroRes.BackColor = Color.MistyRose
        Else
            txtNroRes.BackColor = Color.White
        End If
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Try

            ' A failure in validarBD is only reported. Execution carries on and the settings are
            ' still saved.
            Try
                validarBD()
            Catch ex As Exception
                MsgBox("Problemas al validar la base de datos. " & ex.Message)
            End Try

            _dtoEmpresa.ServidorSQL = txtServidordb.Text
            _dtoEmpresa.DataBaseSQL = txtNombredb.Text
            _dtoEmpresa.UserSQL = txtUsuariodb.Text
            _dtoEmpresa.PasswordSQL = txtpassdb.Text

            ' The connection string is built from a template whose @USR, @PWD, @SVR and @DATA
            ' tokens are replaced in turn. For example, server S1 and database D produce "...Data
            ' Source=S1;Initial Catalog=D".
            _dtoEmpresa.ConexionSQL = "Provider=SQLOLEDB.1;User ID=@USR;password=@PWD;Persist Security Info=true;Data Source=@SVR;Initial Catalog=@DATA"
            _dtoEmpresa.ConexionSQL = Replace(_dtoEmpresa.ConexionSQL, "@USR", txtUsuariodb.Text)
            _dtoEmpresa.ConexionSQL = Replace(_dtoEmpresa.ConexionSQL, "@PWD", txtpassdb.Text)
            _dtoEmpresa.ConexionSQL = Replace(_dtoEmpresa.ConexionSQL, "@SVR", txtServidordb.Text)
            _dtoEmpresa.ConexionSQL = Replace(_dtoEmpresa.ConexionSQL, "@DATA", txtNombredb.Text)

            _dtoEmpresa.ACTECO1 = txtACTECO1.Text
            _dtoEmpresa.ACTECO2 = txtACTECO2.Text
            _dtoEmpresa.ACTECO3 = txtACTECO3.Text
            _dtoEmpresa.ACTECO4 = txtACTECO4.Text
            _dtoEmpresa.ACTECO5 = txtACTECO5.Text
            _dtoEmpresa.ACTECO6 = txtACTECO6.Text
            _dtoEmpresa.Certificado = txtCertElec.Text
            _dtoEmpresa.Ciudad = cboCiudad.SelectedValue
            _dtoEmpresa.DesCiudad = cboCiudad.Text
            _dtoEmpresa.Comuna = cboComuna.SelectedValue
            _dtoEmpresa.DesComuna = cboComuna.Text
            _dtoEmpresa.Direccion = txtDireccion.Text
            ' The date is stored as dd/MM/yyyy text. Cargar_Datos parses it back with ParseExact.
            _dtoEmpresa.FechaResolucion = Format(dtpFecRes.Value.Date, "dd/MM/yyyy")
            _dtoEmpresa.Giro = txtGiro.Text
            _dtoEmpresa.GiroLargo = txtGiroLargo.Text
            _dtoEmpresa.KEY = txtKey.Text
            ' Val reads leading digits and gives 0 for empty or non-numeric text. For example,
            ' "12abc" becomes 12.
            _dtoEmpresa.NroResolucion = Val(txtNroRes.Text)
            ' _crypto is loaded with the plain text and read back through Dato_Encriptado.
            ' Cargar_Datos performs the reverse pair.
            _crypto.Dato_DesEncriptado = txtPassword.Text
            _dtoEmpresa.Password = _crypto.Dato_Encriptado
            _dtoEmpresa.RazonSocial = txtRazonSocial.Text
            _dtoEmpresa.Impresora = cboImpresoraDoc.Text
            _dtoEmpresa.NroCopias = Val(txtNroCopiasDoc.Text)
            _dtoEmpresa.ImprimeCedible = CBool(chkCedible.Checked)
            ' IIf substitutes 0 for an empty field, so the property is never set from an empty
            ' string. The same pattern is used for the decimal settings below.
            _dtoEmpresa.CodigoBalanza = IIf(txtCodigoBalanza.Text = "", 0, txtCodigoBalanza.Text)



            _dtoEmpresa.ImpresoraBol = cboImpresoraBol.Text
            _dtoEmpresa.NroCopiasBol = Val(txtNroCopiasBol.Text)
            _dtoEmpresa.FmtImpresionBol = cboFormatoBol.SelectedValue
            _dtoEmpresa.wwwVerificacion = txtURLBoletas.Text

            _dtoEmpresa.Logo = txtLogo.Text

            _dtoEmpresa.wsSincronizado = txtURLSincronizado.Text
            _dtoEmpresa.BarraWindows = CBool(chkBarraWindows.Checked)
            _dtoEmpresa.DirectorioDatos = txtDirectorioDatos.Text
            _dtoEmpresa.FormatoDoctos = cboFormatoDoc.SelectedValue
            _dtoEmpresa.SuscripcionSII = txtSuscripcionSII.Text
            _dtoEmpresa.TasaIVA = txtTasaIVA.Text
            ' These options are stored as 1 or 0 integers rather than Booleans. Cargar_Datos
            ' treats only the value 1 as checked.
            _dtoEmpresa.Caja = IIf(chkCaja.Checked = True, 1, 0)
            _dtoEmpresa.ClienteBoleta = IIf(chkClienteBoleta.Checked = True, 1, 0)
            _dtoEmpresa.CodSucursal = txtCodsucursal.Text
            _dtoEmpresa.IndicadorImEspecificoCombustibles = CBool(ChkIECombustibles.Checked)
            _dtoEmpresa.MontosBrutos = CBool(ChkMontosBrutos.Checked)

            _dtoEmpresa.DecimalPrecioFac = IIf(txtDecPrecioFac.Text = "", 0, txtDecPrecioFac.Text)
            _dtoEmpresa.DecimalPrecioBOL = IIf(txtDecPrecioBOL.Text = "", 0, txtDecPrecioBOL.Text)
            _dtoEmpresa.DecimalCantidadBOL = IIf(txtDecCantidadBOL.Text = "", 0, txtDecCantidadBOL.Text)
            _dtoEmpresa.DecimalCantidadFac = IIf(txtDecCantidadFac.Text = "", 0, txtDecCantidadFac.Text)
            _dtoEmpresa.ImprimeVendedorBOL = IIf(chkImpVenBOL.Checked = True, 1, 0)
            _dtoEmpresa.ImprimeVendedorFac = IIf(chkImpVenFac.Checked = True, 1, 0)
            _dtoEmpresa.SolicitaVendedor = IIf(chkSolVendedor.Checked = True, 1, 0)

            _dtoEmpresa.ImprimeFormaPAgo = IIf(chkImpFrmpago.Checked = True, 1, 0)
            _dtoEmpresa.ImprimeVuelto = IIf(chkImpVuelto.Checked = True, 1, 0)
            _dtoEmpresa.BolCopiaCredito = IIf(chkBolCopiaCredito.Checked = True, 1, 0)
            Dim Flg As Boolean

            'Verifica validez del key para el producto.
            Flg = Not KeyProducto.Validar_Key(Replace(Replace(txtRut.Text, ".", ""), ",", ""), "VALLEDOR", "NODM", txtKey.Text)
            If Flg = True Then

                Throw New Exception("La clave del producto (Key) no es correcta.")

            End If

            ' An invalid RUT stops the save with a message, before anything is written.
            Flg = _Rut.RutValidar(txtRut.Text)
            If Flg = True Then

                _Rut.Rut_Sin_Formato = txtRut.Text
                ' The RUT is stored in the hyphenated form that _Rut returns, not as the user
                ' typed it.
                _dtoEmpresa.RUT = _Rut.Rut_Con_Guion

            Else
                Throw New Exception("El RUT de la empresa no es válido.")
            End If

            Flg = _Rut.RutValidar(txtRUTEnvia.Text)

            ' The sender and SII RUTs are optional. An invalid entry is silently skipped, and
            ' _dtoEmpresa keeps whatever value it held before.
            If Flg = True Then

                _Rut.Rut_Sin_Formato = txtRUTEnvia.Text
                _dtoEmpresa.RUTCert = _Rut.Rut_Con_Guion
            End If

            Flg = _Rut.RutValidar(txtRUTSII.Text)

            If Flg = True Then

                _Rut.Rut_Sin_Formato = txtRUTSII.Text
                _dtoEmpresa.RUTSII = _Rut.Rut_Con_Guion
            End If

            _dtoEmpresa.IDEquipo = txtIDMobil.Text

            Flg = Validar_Datos()
            If Flg = True Then
                ' The whole _dtoEmpresa object is serialized with XmlSerializer, using its runtime
                ' type. It overwrites Empresa.xml in the application directory, not in
                ' DirectorioDatos. The Using block closes the file before the success message.
                Using ArchSalida As New StreamWriter(grl_DirectorioAplicacion & "\" & "Empresa.xml")
                    Dim grabXML As New XmlSerializer(_dtoEmpresa.GetType)
                    grabXML.Serialize(ArchSalida, _dtoEmpresa)
                End Using

            End If
            ' The confirmation and Close run on every path that did not throw. Any exception skips
            ' both and leaves the form open for correction.
            MsgBox("Los datos han sido guardados satisfactoriamente.")
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub txtIDMobil_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtIDMobil.Validating
        If txtIDMobil.Text = "" Then
            txtIDMobil.BackColor = Color.MistyRose
        Else
            txtIDMobil.BackColor = Color.White
        End If
    End Sub

    Function Validar_Datos() As Boolean

        Return True

    End Function

    ''' <summary>
    ''' This mirrors the copy-back in cmdAceptar_Click. Fields added to one should be added to the
    ''' other so a save and reload round-trips.
    ''' </summary>
    Sub Cargar_Datos()
        txtRut.Text = _dtoEmpresa.RUT
        txtACTECO1.Text = _dtoEmpresa.ACTECO1
        txtACTECO2.Text = _dtoEmpresa.ACTECO2
        txtACTECO3.Text = _dtoEmpresa.ACTECO3
        txtACTECO4.Text = _dtoEmpresa.ACTECO4
        txtACTECO5.Text = _dtoEmpresa.ACTECO5
        txtACTECO6.Text = _dtoEmpresa.ACTECO6
        txtCertElec.Text = _dtoEmpresa.Certificado
        ' SelectedValue is matched against the ValueMember columns bound in frmEmpresa_Load, so
        ' the stored codes must use those same keys.
        cboCiudad.SelectedValue = _dtoEmpresa.Ciudad
        cboComuna.SelectedValue = _dtoEmpresa.Comuna
        txtDireccion.Text = _dtoEmpresa.Direccion
        ' ParseExact accepts day/month/year or ISO year-month-day. An empty or otherwise shaped
        ' value throws a FormatException out of the load. In the quoted pattern the slashes are
        ' literal, while in the unquoted one "/" stands for the current culture's date separator.
        dtpFecRes.Value = Date.ParseExact(_dtoEmpresa.FechaResolucion, {"dd/MM/yyyy", "dd'/'MM'/'yyyy", "yyyy-MM-dd"}, System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None)
        txtGiro.Text = _dtoEmpresa.Giro
        txtGiroLargo.Text = _dtoEmpresa.GiroLargo
        txtKey.Text = _dtoEmpresa.KEY
        txtNroRes.Text = _dtoEmpresa.NroResolucion
        ' _crypto is fed the stored encrypted password, and the readable form is shown in the
        ' field.
        _crypto.Dato_Encriptado = _dtoEmpresa.Password
        txtPassword.Text = _crypto.Dato_DesEncriptado
        txtRUTEnvia.Text = _dtoEmpresa.RUTCert
        txtRazonSocial.Text = _dtoEmpresa.RazonSocial
        cboImpresoraDoc.Text = _dtoEmpresa.Impresora
        txtNroCopiasDoc.Text = _dtoEmpresa.NroCopias
        chkCedible.Checked = _dtoEmpresa.ImprimeCedible
        cboImpresoraBol.Text = _dtoEmpresa.ImpresoraBol
        txtNroCopiasBol.Text = _dtoEmpresa.NroCopiasBol
        cboFormatoBol.SelectedValue = _dtoEmpresa.FmtImpresionBol


        ' An empty stored verification address is replaced by a default, so the field is never
        ' shown blank. The synchronisation address below is handled the same way with its own
        ' default.
        Dim Flg As Boolean = _dtoEmpresa.wwwVerificacion = ""
        If Flg = True Then
            txtURLBoletas.Text = "http://www.verificador.example/DTEView"
        Else
            txtURLBoletas.Text = _dtoEmpresa.wwwVerificacion
        End If

        txtIDMobil.Text = _dtoEmpresa.IDEquipo
        txtRUTSII.Text = _dtoEmpresa.RUTSII

        txtLogo.Text = _dtoEmpresa.Logo

        Flg = _dtoEmpresa.wsSincronizado = ""
        If Flg = False Then
            txtURLSincronizado.Text = _dtoEmpresa.wsSincronizado
        Else
            txtURLSincronizado.Text = "http://servidor/wsfactlocal/Sincronizar.asmx"
        End If

        chkBarraWindows.Checked = _dtoEmpresa.BarraWindows
        txtDirectorioDatos.Text = _dtoEmpresa.DirectorioDatos
        cboFormatoDoc.SelectedValue = _dtoEmpresa.FormatoDoctos
        txtSuscripcionSII.Text = _dtoEmpresa.SuscripcionSII
        txtTasaIVA.Text = _dtoEmpresa.TasaIVA
        ' Only a stored value of exactly 1 checks the box. Any other number leaves it unchecked.
        chkCaja.Checked = IIf(_dtoEmpresa.Caja = 1, True, False)
        chkClienteBoleta.Checked = IIf(_dtoEmpresa.ClienteBoleta = 1, True, False)
        txtCodsucursal.Text = _dtoEmpresa.CodSucursal

        txtServidordb.Text = _dtoEmpresa.ServidorSQL
        txtNombredb.Text = _dtoEmpresa.DataBaseSQL
        txtpassdb.Text = _dtoEmpresa.PasswordSQL
        txtUsuariodb.Text = _dtoEmpresa.UserSQL

        ChkMontosBrutos.Checked = _dtoEmpresa.MontosBrutos
        ChkIECombustibles.Checked = _dtoEmpresa.IndicadorImEspecificoCombustibles

        txtDecCantidadBOL.Text = _dtoEmpresa.DecimalCantidadBOL
        txtDecCantidadFac.Text = _dtoEmpresa.DecimalCantidadFac
        txtDecPrecioBOL.Text = _dtoEmpresa.DecimalPrecioBOL
        txtDecPrecioFac.Text = _dtoEmpresa.DecimalPrecioFac

        chkImpVenBOL.Checked = IIf(_dtoEmpresa.ImprimeVendedorBOL = 1, True, False)
        chkImpVenFac.Checked = IIf(_dtoEmpresa.ImprimeVendedorFac = 1, True, False)
        chkSolVendedor.Checked = IIf(_dtoEmpresa.SolicitaVendedor = 1, True, False)
        txtCodigoBalanza.Text = _dtoEmpresa.CodigoBalanza

        chkImpFrmpago.Checked = IIf(_dtoEmpresa.ImprimeFormaPAgo = 1, True, False)
        chkImpVuelto.Checked = IIf(_dtoEmpresa.ImprimeVuelto = 1, True, False)
        chkBolCopiaCredito.Checked = IIf(_dtoEmpresa.BolCopiaCredito = 1, True, False)
        Validar_Certificado()
    End Sub

End Class
