' Supports the company form's certificate and key section: checks and formats the RUT fields,
' checks the product key and the chosen .pfx certificate file, and reads a certificate's subject,
' issuer and validity into _DTO. RUT fields show their unformatted form while focused and the
' formatted form after validation, both going through the shared _Rut object. The key check uses
' the RUT currently in txtRut, so the RUT has to be entered before the key will pass.
' Datos_Certificado opens the file with the given password and uses Buscar_Dato to pull named
' fields out of the certificate's distinguished names. Failed checks only turn a field MistyRose
' and never cancel validation, so the user can still move between fields.
Partial Public Class frmEmpresa
    Inherits System.Windows.Forms.Form

#Region "Botones"

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Assigns the text to _Rut.Rut_Sin_Formato and reads that property back, so the field shows
    ''' _Rut's unformatted form while being edited.
    ''' </summary>
    Private Sub txtRut_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRut.GotFocus
        If txtRut.Text <> "" Then
            _Rut.Rut_Sin_Formato = txtRut.Text
            txtRut.Text = _Rut.Rut_Sin_Formato
        End If
    End Sub

    Private Sub txtRut_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRut.KeyPress
        ' Accepts only digits, control keys such as Backspace, and K or k; setting Handled
        ' discards any other keystroke. Text pasted into the field does not raise KeyPress and is
        ' not filtered here.
        If Char.IsNumber(e.KeyChar) Or Char.IsControl(e.KeyChar) Or e.KeyChar = "K" Or e.KeyChar = "k" Then
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub txtRut_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRut.Validating
        ' e.Cancel is never set, so focus leaves even when the RUT is empty or rejected; any
        ' exception from _Rut is only shown in a message box.
        Try
            If txtRut.Text <> "" Then
                _Rut.Rut_Sin_Formato = txtRut.Text
                txtRut.Text = _Rut.RutConFormato
                txtRut.BackColor = Color.White
            Else
                txtRut.BackColor = Color.MistyRose
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub txtKey_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtKey.Validating
        If txtKey.Text <> "" Then
            ' Without a RUT the key cannot be checked, so the field is marked and no message is
            ' shown.
            If txtRut.Text = "" Then
                txtKey.BackColor = Color.MistyRose
                Exit Sub
            End If
            _Rut.Rut_Sin_Formato = txtRut.Text
            ' The key is checked against the hyphenated RUT together with the two fixed strings
            ' passed here; all four arguments feed Validar_Key.
            If Not Conection.KeyProducto.Validar_Key(_Rut.Rut_Con_Guion, "GDDTE", "NODM", txtKey.Text) Then
                MsgBox("La clave del producto (Key) no es correcta.")
                txtKey.BackColor = Color.MistyRose
            Else
                txtKey.BackColor = Color.White
            End If
        Else
            txtKey.BackColor = Color.MistyRose
        End If
    End Sub

    Private Sub cmdCertElec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCertElec.Click
        OpenFileDialog1.Title = "Certificados"
        OpenFileDialog1.Filter = "Certificado Electrónico (*.pfx)|*.pfx"
        ' If the dialog is cancelled the current path stays; the file's existence is only checked
        ' when txtCertElec is validated.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtCertElec.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub txtCertElec_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCertElec.Validating
        If txtCertElec.Text <> "" Then
            If Not IO.File.Exists(txtCertElec.Text) Then
                MsgBox("Certificado Electronico no existe!")
                txtCertElec.BackColor = Color.MistyRose
            Else
                txtCertElec.BackColor = Color.White
            End If
        Else
            txtCertElec.BackColor = Color.MistyRose
        End If
    End Sub

    ''' <summary>
    ''' Fills _DTO.Persona from the certificate subject and _DTO.Emisor from the issuer. Any
    ''' failure, such as a wrong password or an unreadable file, reaches the caller as a plain
    ''' Exception carrying only the original message.
    ''' </summary>
    Public Sub Datos_Certificado(ByVal Ruta As String, ByVal Pass As String)
        Dim DatosCert As System.Security.Cryptography.X509Certificates.X509Certificate2 = Nothing
        Try
            DatosCert = New System.Security.Cryptography.X509Certificates.X509Certificate2(Ruta, Pass, Security.Cryptography.X509Certificates.X509KeyStorageFlags.MachineKeySet)
            _DTO.Persona = New dtoDatosCertificadoPersona
            _DTO.Persona.RUT = Buscar_Dato(DatosCert.Subject, "SERIALNUMBER")
            _DTO.Persona.Nombre = Buscar_Dato(DatosCert.Subject, "CN")
            _DTO.Persona.EMail = Buscar_Dato(DatosCert.Subject, "E")
            _DTO.Persona.Profesion = Buscar_Dato(DatosCert.Subject, "T")
            _DTO.Persona.Cargo = Buscar_Dato(DatosCert.Subject, "OU")
            _DTO.Persona.Empresa = Buscar_Dato(DatosCert.Subject, "O")
            _DTO.Persona.Ciudad = Buscar_Dato(DatosCert.Subject, "L")
            _DTO.Persona.Region = Buscar_Dato(DatosCert.Subject, "S")
            _DTO.Persona.Pais = Buscar_Dato(DatosCert.Subject, "C")
            _DTO.Emisor = New dtoDatosCertificadoEmisor
            _DTO.Emisor.RUT = Buscar_Dato(DatosCert.Issuer, "SERIALNUMBER")
            _DTO.Emisor.Nombre = Buscar_Dato(DatosCert.Issuer, "CN")
            _DTO.Emisor.EMail = Buscar_Dato(DatosCert.Issuer, "E")
            _DTO.Emisor.Profesion = Buscar_Dato(DatosCert.Issuer, "T")
            _DTO.Emisor.Cargo = Buscar_Dato(DatosCert.Issuer, "OU")
            _DTO.Emisor.Empresa = Buscar_Dato(DatosCert.Issuer, "O")
            _DTO.Emisor.Ciudad = Buscar_Dato(DatosCert.Issuer, "L")
            _DTO.Emisor.Region = Buscar_Dato(DatosCert.Issuer, "S")
            _DTO.Emisor.Pais = Buscar_Dato(DatosCert.Issuer, "C")
            _DTO.Válido_desde = DatosCert.NotBefore
            _DTO.Válido_hasta = DatosCert.NotAfter
            ' KeySize is turned into text and then into a Decimal, so 2048 becomes "2048" and then
            ' 2048D.
            _DTO.Tamaño_clave = CDec(DatosCert.PublicKey.Key.KeySize.ToString)
            _DTO.Número_serie = DatosCert.SerialNumber
            ' The thumbprint is stored with a trailing newline.
            _DTO.Hash = DatosCert.Thumbprint & vbNewLine
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            ' Reset releases the certificate's resources whether or not the fields were read.
            If DatosCert IsNot Nothing Then DatosCert.Reset()
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" for empty input or when no part matches. Example: for "CN=A, O=B, C=CL" and "O",
    ''' the second comma part " O=B" splits into " O" and "B"; the key trims to "O" and matches, so
    ''' "B" is returned. Only the key is trimmed, and only the first match counts.
    ''' </summary>
    Private Function Buscar_Dato(ByVal DatoStr As String, ByVal DatoBuscar As String) As String
        Buscar_Dato = ""
        If DatoStr <> "" And DatoBuscar <> "" Then
            For I = 0 To DatoStr.Split(",").Length - 1
                Dim linea() As String = DatoStr.Split(",")(I).Split("=")
                If RTrim(LTrim(linea(0))) = DatoBuscar Then
                    Buscar_Dato = linea(1)
                    Exit For
                End If
            Next
        End If
    End Function

    Private Sub txtPassword_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPassword.Validating
        ' The password is the last thing needed to open the certificate, so leaving this field
        ' starts the certificate check.
        Validar_Certificado()
    End Sub

    Private Sub txtRUTEnvia_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRUTEnvia.GotFocus
        If txtRUTEnvia.Text <> "" Then
            _Rut.Rut_Sin_Formato = txtRUTEnvia.Text
            txtRUTEnvia.Text = _Rut.Rut_Sin_Formato
        End If
    End Sub

    Private Sub txtRUTEnvia_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRUTEnvia.KeyPress
        If Char.IsNumber(e.KeyChar) Or Char.IsControl(e.KeyChar) Or e.KeyChar = "K" Or e.KeyChar = "k" Then
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub txtRUTSII_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRUTSII.GotFocus
        If txtRUTSII.Text <> "" Then
            _Rut.Rut_Sin_Formato = txtRUTSII.Text
            txtRUTSII.Text = _Rut.Rut_Sin_Formato
        End If
    End Sub

#End Region

End Class
