''' <summary>
''' Form panel that loads signing and service settings from General.datos.ConfigServices into text
''' boxes, lets the user edit them, and writes each value back to the same shared settings object
''' when its box raises Validating. Each Validating handler colours its box white when accepted and
''' MistyRose when empty or rejected. The certificate path and password feed Validar_Certificado,
''' which opens the file through Datos_Certificado, fills _DTO from the subject and issuer strings
''' parsed by Buscar_Dato, shows the holder's data in lblDatos and may fill and lock txtRUTEnvia.
''' _RUT is one helper reused by every RUT field, so each use sets its input before reading a
''' result.
''' </summary>
Public Class Pant002
    ''' <summary>
    ''' Shared by all RUT conversions in this form; each use assigns Rut_Sin_Formato and reads a
    ''' formatted property right after, so no state is meant to carry over between fields.
    ''' </summary>
    Private _RUT As New clsValviria.RUT
    ''' <summary>
    ''' Holds the data read from the last certificate opened by Datos_Certificado;
    ''' Validar_Certificado reads it right after that call.
    ''' </summary>
    Private _DTO As New dtoDatosCertificado

    Private Sub Pant002_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Dock = DockStyle.Fill

        Try

            ' An empty stored RUT is copied as is, bypassing the helper, so the box stays empty.
            If General.datos.ConfigServices.ClienteXML.RUTSii = "" Then
                Me.txtRUTSII.Text = General.datos.ConfigServices.ClienteXML.RUTSii
            Else
                _RUT.Rut_Sin_Formato = General.datos.ConfigServices.ClienteXML.RUTSii
                Me.txtRUTSII.Text = _RUT.Rut_Con_Formato
            End If

            Me.txtGiroLargo.Text = General.datos.ConfigServices.ClienteXML.GiroLargo
            ' Shows the rate with two decimals, e.g. 19 becomes 19.00 with the current culture's
            ' separator; a stored value Convert.ToDecimal cannot read throws into the Catch,
            ' leaving the later boxes unfilled.
            Me.txtTasaIVA.Text = Format(Convert.ToDecimal(General.datos.ConfigServices.ClienteXML.TasaIVA), "#0.00")
            Me.txtCertElec.Text = General.datos.ConfigServices.ClienteXML.Certificado
            Me.txtPassword.Text = General.datos.ConfigServices.ClienteXML.ClaveCertificado

            If General.datos.ConfigServices.ClienteXML.RUTEnvia = "" Then
                Me.txtRUTEnvia.Text = General.datos.ConfigServices.ClienteXML.RUTEnvia
            Else
                _RUT.Rut_Sin_Formato = General.datos.ConfigServices.ClienteXML.RUTEnvia
                Me.txtRUTEnvia.Text = _RUT.Rut_Con_Formato
            End If

            Me.txtURLBoletas.Text = General.datos.ConfigServices.ClienteXML.wwwVerificacion
            Me.txtWS.Text = General.datos.ConfigServices.General.WSSincronizador

            ' Must run after both certificate boxes are filled, since it reads txtCertElec and
            ' txtPassword; with a saved password it opens the certificate and may replace
            ' txtRUTEnvia with the certificate's RUT.
            Validar_Certificado()
            Me.txtRUTSII.Focus()
        Catch ex As Exception
            ' The panel still opens after an error, with only the boxes filled before the failing
            ' step.
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Each GotFocus handler in this form only replaces the help sentence in lblHelp with one for
    ''' the focused control.
    ''' </summary>
    Private Sub txtRUTSII_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRUTSII.GotFocus
        Me.lblHelp.Text = "Correspode al R.U.T. del Servicio de Impuestos Internos (SII)."
    End Sub

    ''' <summary>
    ''' Stores the RUT in the Rut_Con_Guion form, which is what Load later passes back through
    ''' Rut_Sin_Formato. e.Cancel is never set, so focus can leave the box even when it is empty.
    ''' </summary>
    Private Sub txtRUTSII_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRUTSII.Validating
        Try
            If Me.txtRUTSII.Text <> "" Then
                _RUT.Rut_Sin_Formato = Me.txtRUTSII.Text
                Me.txtRUTSII.Text = _RUT.RutConFormato
                General.datos.ConfigServices.ClienteXML.RUTSii = _RUT.Rut_Con_Guion
                Me.txtRUTSII.BackColor = Color.White
            Else
                General.datos.ConfigServices.ClienteXML.RUTSii = ""
                Me.txtRUTSII.BackColor = Color.MistyRose
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub txtGiroLargo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGiroLargo.GotFocus
        Me.lblHelp.Text = "Identificación de la glosa descriptiva del giro comercial de la empresa emisora registrada en el SII, sin abreviar."
    End Sub

    Private Sub txtGiroLargo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtGiroLargo.Validating
        Try
            If Me.txtGiroLargo.Text <> "" Then
                Me.txtGiroLargo.BackColor = Color.White
            Else
                Me.txtGiroLargo.BackColor = Color.MistyRose
            End If

            ' Stored even when empty, so clearing the box clears the setting.
            General.datos.ConfigServices.ClienteXML.GiroLargo = Me.txtGiroLargo.Text
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub txtTasaIVA_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTasaIVA.GotFocus
        Me.lblHelp.Text = "Tasa vigente del impuesto al valor agregado (IVA)."
    End Sub

    Private Sub txtTasaIVA_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTasaIVA.TextChanged

    End Sub

    ''' <summary>
    ''' Non-numeric input stores zero instead of keeping the previous rate, and the box is then
    ''' rewritten from the stored value, so it shows 0.00 after the message; entering 19 stores 19
    ''' and shows 19.00.
    ''' </summary>
    Private Sub txtTasaIVA_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTasaIVA.Validating
        If IsNumeric(Me.txtTasaIVA.Text) Then
            Me.txtTasaIVA.BackColor = Color.White
            General.datos.ConfigServices.ClienteXML.TasaIVA = Convert.ToDecimal(Me.txtTasaIVA.Text)
        Else
            MsgBox("El campo Tasa IVA debe ser un dato numerico de 2 enteros y 2 decimales.")
            General.datos.ConfigServices.ClienteXML.TasaIVA = 0
            Me.txtTasaIVA.BackColor = Color.MistyRose
        End If

        Me.txtTasaIVA.Text = Format(Convert.ToDecimal(General.datos.ConfigServices.ClienteXML.TasaIVA), "#0.00")

    End Sub

    Private Sub txtCertElec_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCertElec.GotFocus
        Me.lblHelp.Text = "Ubicación y nombre del archivo de firma electrónica (certificado digital) con la cual se firmarán los documentos electrónica."
    End Sub

    Private Sub txtCertElec_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCertElec.Validating

        ' The path is stored before the existence check, so a missing file is still saved and only
        ' flagged by the message and colour.
        General.datos.ConfigServices.ClienteXML.Certificado = Me.txtCertElec.Text

        If Me.txtCertElec.Text <> "" Then
            If Not System.IO.File.Exists(Me.txtCertElec.Text) Then
                MsgBox("Certificado Electronico no existe!")
                Me.txtCertElec.BackColor = Color.MistyRose
            Else
                Me.txtCertElec.BackColor = Color.White
            End If
        Else
            Me.txtCertElec.BackColor = Color.MistyRose
        End If
    End Sub

    Private Sub txtPassword_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.GotFocus
        Me.lblHelp.Text = "Contraseña del certificado digital (firma electrónica)."
    End Sub

    Private Sub txtPassword_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPassword.Validating
        ' The password is stored first; Validar_Certificado runs only for a non-empty password, so
        ' clearing it leaves lblDatos and txtRUTEnvia as they were.
        General.datos.ConfigServices.ClienteXML.ClaveCertificado = Me.txtPassword.Text

        If Me.txtPassword.Text <> "" Then
            Validar_Certificado()
            Me.txtPassword.BackColor = Color.White
        Else
            Me.txtPassword.BackColor = Color.MistyRose
        End If
    End Sub

    ''' <summary>
    ''' Opens the certificate named in txtCertElec with the password box and shows holder name and
    ''' validity dates in lblDatos. When the subject yields a RUT, that RUT replaces txtRUTEnvia and
    ''' the RUTEnvia setting and the box is disabled, keeping the sender tied to the certificate;
    ''' otherwise the box is enabled for manual entry. Any failure, such as a wrong password or
    ''' absent file, turns the password box MistyRose and shows the message, and _DTO keeps what the
    ''' previous successful load put there.
    ''' </summary>
    Public Sub Validar_Certificado()
        Try
            If Me.txtPassword.Text = "" Then
                Me.txtPassword.BackColor = Color.MistyRose
            Else
                Me.txtPassword.BackColor = Color.White
                Datos_Certificado(Me.txtCertElec.Text, Me.txtPassword.Text)

                Me.lblDatos.Text = "Nombre: " & _DTO.Persona.Nombre & vbCrLf & _
                                   "Válido desde: " & _DTO.Válido_desde & vbCrLf & _
                                   "Válido hasta: " & _DTO.Válido_hasta & vbCrLf

                ' A VB string compared with Nothing is equal when empty, so a subject without
                ' SERIALNUMBER, which Buscar_Dato returns as an empty string, takes this branch.
                If _DTO.Persona.RUT = Nothing Then
                    Me.txtRUTEnvia.Enabled = True
                Else
                    _RUT.Rut_Sin_Formato = _DTO.Persona.RUT
                    Me.txtRUTEnvia.Text = _RUT.RutConFormato
                    General.datos.ConfigServices.ClienteXML.RUTEnvia = _RUT.Rut_Con_Guion
                    Me.txtRUTEnvia.Enabled = False
                End If
            End If
        Catch ex As Exception
            Me.txtPassword.BackColor = Color.MistyRose
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the certificate file at Ruta with password Pass into the machine key set, then copies
    ''' subject and issuer attributes, validity dates, key size, serial number and thumbprint into
    ''' new Persona and Emisor objects on _DTO. Errors are rethrown as a plain Exception carrying
    ''' only the message, which Validar_Certificado catches and shows. The Finally releases the
    ''' certificate object whether or not reading succeeded.
    ''' </summary>
    Public Sub Datos_Certificado(ByVal Ruta As String, ByVal Pass As String)
        Dim Certificado As Security.Cryptography.X509Certificates.X509Certificate2 = Nothing
        Try

            Certificado = New Security.Cryptography.X509Certificates.X509Certificate2(Ruta, Pass, Security.Cryptography.X509Certificates.X509KeyStorageFlags.MachineKeySet)

            _DTO.Persona = New dtoDatosCertificadoPersona
            ' Each attribute is looked up by its short key in the distinguished-name string; an
            ' absent attribute comes back as an empty string.
            _DTO.Persona.RUT = Buscar_Dato(Certificado.Subject, "SERIALNUMBER")
            _DTO.Persona.Nombre = Buscar_Dato(Certificado.Subject, "CN")
            _DTO.Persona.EMail = Buscar_Dato(Certificado.Subject, "E")
            _DTO.Persona.Profesion = Buscar_Dato(Certificado.Subject, "T")
            _DTO.Persona.Cargo = Buscar_Dato(Certificado.Subject, "OU")
            _DTO.Persona.Empresa = Buscar_Dato(Certificado.Subject, "O")
            _DTO.Persona.Ciudad = Buscar_Dato(Certificado.Subject, "L")
            _DTO.Persona.Region = Buscar_Dato(Certificado.Subject, "S")
            _DTO.Persona.Pais = Buscar_Dato(Certificado.Subject, "C")

            _DTO.Emisor = New dtoDatosCertificadoEmisor
            _DTO.Emisor.RUT = Buscar_Dato(Certificado.Issuer, "SERIALNUMBER")
            _DTO.Emisor.Nombre = Buscar_Dato(Certificado.Issuer, "CN")
            _DTO.Emisor.EMail = Buscar_Dato(Certificado.Issuer, "E")
            _DTO.Emisor.Profesion = Buscar_Dato(Certificado.Issuer, "T")
            _DTO.Emisor.Cargo = Buscar_Dato(Certificado.Issuer, "OU")
            _DTO.Emisor.Empresa = Buscar_Dato(Certificado.Issuer, "O")
            _DTO.Emisor.Ciudad = Buscar_Dato(Certificado.Issuer, "L")
            _DTO.Emisor.Region = Buscar_Dato(Certificado.Issuer, "S")
            _DTO.Emisor.Pais = Buscar_Dato(Certificado.Issuer, "C")

            _DTO.Válido_desde = Certificado.NotBefore
            _DTO.Válido_hasta = Certificado.NotAfter

            ' Reading the key size goes through PublicKey.Key, which builds the key object; a key
            ' type it cannot build throws into the Catch.
            _DTO.Tamaño_clave = Certificado.PublicKey.Key.KeySize.ToString
            _DTO.Número_serie = Certificado.SerialNumber
            ' The thumbprint is stored with a trailing CR LF.
            _DTO.Hash = Certificado.Thumbprint & vbCrLf
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            If Certificado IsNot Nothing Then
                Certificado.Reset()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text after the first = of the first comma-separated part whose trimmed key
    ''' equals DatoBuscar exactly, case included, or an empty string when either argument is empty
    ''' or no part matches. Example: for "CN=Nombre, SERIALNUMBER=11111111-1, C=CL" and key
    ''' "SERIALNUMBER", the second part splits into " SERIALNUMBER" and "11111111-1", the trimmed
    ''' key matches, and "11111111-1" is returned; the value itself is not trimmed.
    ''' </summary>
    Private Function Buscar_Dato(ByVal DatoStr As String, ByVal DatoBuscar As String) As String
        Dim Rta As String = ""
        Dim j As Integer
        Dim D As String()

        If DatoStr <> "" And DatoBuscar <> "" Then
            ' The loop bound is computed once, but the string is split again on every pass.
            For j = 0 To DatoStr.Split(",").Length - 1

                D = DatoStr.Split(",")(j).Split("=")

                If RTrim(LTrim(D(0))) = DatoBuscar Then
                    ' A matching part with no = has no D(1) and raises an exception, which
                    ' Datos_Certificado rethrows.
                    Rta = D(1)
                    Exit For
                End If

            Next
        End If

        Buscar_Dato = Rta
    End Function

    Private Sub txtRUTEnvia_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRUTEnvia.GotFocus
        Me.lblHelp.Text = "Corresponde al R.U.T. de la persona que firmará los documentos electrónicos. Esta relacionado directamente con el propietario del certificado digital."
    End Sub

    ''' <summary>
    ''' Same handling as the SII RUT; a later successful Validar_Certificado can overwrite this
    ''' value with the certificate's RUT.
    ''' </summary>
    Private Sub txtRUTEnvia_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRUTEnvia.Validating
        Try
            If Me.txtRUTEnvia.Text <> "" Then
                _RUT.Rut_Sin_Formato = Me.txtRUTEnvia.Text
                Me.txtRUTEnvia.Text = _RUT.RutConFormato
                General.datos.ConfigServices.ClienteXML.RUTEnvia = _RUT.Rut_Con_Guion
                Me.txtRUTEnvia.BackColor = Color.White
            Else
                General.datos.ConfigServices.ClienteXML.RUTEnvia = ""
                Me.txtRUTEnvia.BackColor = Color.MistyRose
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub txtURLBoletas_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtURLBoletas.GotFocus
        Me.lblHelp.Text = "Corresponde a la página web que permite consultar los documentos emitidos (obligatorio para las boletas electrónicas)."
    End Sub

    Private Sub txtURLBoletas_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtURLBoletas.Validating
        ' Stored even when empty; only the colour marks a missing address.
        General.datos.ConfigServices.ClienteXML.wwwVerificacion = Me.txtURLBoletas.Text
        If Me.txtURLBoletas.Text <> "" Then
            Me.txtURLBoletas.BackColor = Color.White
        Else
            Me.txtURLBoletas.BackColor = Color.MistyRose
        End If
    End Sub

    Private Sub txtWS_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWS.GotFocus
        Me.lblHelp.Text = "Corresponde a la página web de sincronización de documentos (debe ser entregado el proveedor de este producto)."
    End Sub

    Private Sub txtWS_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtWS.Validating
        ' Unlike the other fields, this value lives in the General section of the settings rather
        ' than ClienteXML.
        General.datos.ConfigServices.General.WSSincronizador = Me.txtWS.Text
        If Me.txtWS.Text <> "" Then
            Me.txtWS.BackColor = Color.White
        Else
            Me.txtWS.BackColor = Color.MistyRose
        End If
    End Sub


    ''' <summary>
    ''' Only a confirmed choice changes the path; it is stored directly without the existence check
    ''' of txtCertElec_Validating, and the certificate is not opened until the password box
    ''' validates or the panel loads again.
    ''' </summary>
    Private Sub cmdCertElec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCertElec.Click
        Me.OpenFileDialog1.Title = "Certificados"
        Me.OpenFileDialog1.Filter = "Certificado Electrónico (*.pfx)|*.pfx"

        If Me.OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtCertElec.Text = Me.OpenFileDialog1.FileName
            General.datos.ConfigServices.ClienteXML.Certificado = Me.txtCertElec.Text
            Me.txtCertElec.BackColor = Color.White
        End If
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged

    End Sub

   
    Private Sub txtCertElec_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCertElec.TextChanged

    End Sub

    Private Sub txtRUTSII_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRUTSII.TextChanged

    End Sub

    Private Sub cmdCertElec_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCertElec.GotFocus
        Me.lblHelp.Text = "Permite seleccionar el archivo de firma electrónica (certificado digital) con la cual se firmarán los documentos electrónica."
    End Sub
End Class
