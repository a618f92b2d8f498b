' Partial form code for a company setup screen: it checks a certificate and its password, picks
' and creates a data folder, limits which keys numeric boxes accept, and prepares a SQL Server
' database. Database setup runs through validarBD: Validar_BD asks the server, through Master,
' whether the named database exists; CrearBasedeDatos creates it when it is missing; and
' CrearScript then runs DALRITIX_TB.SCT and DALRITIX_SP.SCT against it, in that order. All three
' build their OLE DB connection string from the same server, user and password boxes, so those
' boxes must be filled first. Most errors are shown in message boxes, while validarBD and
' CrearScript rethrow them to their caller.
Partial Public Class frmEmpresa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the certificate named in txtCertElec with the typed password and shows its holder and
    ''' validity dates. An empty password only turns the box pink and skips loading.
    ''' </summary>
    Sub Validar_Certificado()
        Try
            If txtPassword.Text = "" Then
                txtPassword.BackColor = Color.MistyRose
            Else
                Me.txtPassword.BackColor = Color.White

                Datos_Certificado(Me.txtCertElec.Text, Me.txtPassword.Text)
                ' The label is built from _DTO after Datos_Certificado has run, so it reflects the
                ' certificate just loaded.
                Me.lblDatos.Text = "Nombre: " & _DTO.Persona.Nombre & _
                                    vbCrLf & "Válido desde: " & _DTO.Válido_desde & _
                                    vbCrLf & "Válido hasta: " & _DTO.Válido_hasta & vbCrLf
                ' With no RUT in the certificate, the user must type one. Otherwise the
                ' certificate's RUT is filled in and the box is locked so the two cannot disagree.
                If _DTO.Persona.RUT = Nothing Then
                    txtRUTEnvia.Enabled = True
                Else
                    txtRUTEnvia.Text = _DTO.Persona.RUT
                    txtRUTEnvia.Enabled = False
                End If
            End If
        Catch ex As Exception
            ' Any failure while loading, such as a wrong password, marks the password box as bad
            ' and shows the exception text.
            txtPassword.BackColor = Color.MistyRose
            MsgBox(ex.Message)

        End Try
    End Sub

    Private Sub txtDirectorioDatos_TextChanged(sender As Object, e As EventArgs) Handles txtDirectorioDatos.TextChanged

    End Sub

    Private Sub btnDocEntrada_Click(sender As Object, e As EventArgs) Handles btnDocEntrada.Click
        Try
            ' A cancelled picker returns "", which leaves the box as it was.
            Dim carpeta As String = Me.SeleccionarCarpeta("Directorio archivos de esquemas")
            ' The trailing backslash matches the form that the Validating handler splits on.
            If carpeta <> "" Then Me.txtDirectorioDatos.Text = carpeta + "\"

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the chosen folder, or "" when the dialog is closed with anything other than OK.
    ''' </summary>
    Function SeleccionarCarpeta(sc_Titulo As String) As String
        Dim sc_SelectedPath As String = ""

        ' Determine the selected path, even if the user changes it. so, asign to variable
        SeleccionCarpeta.Description = sc_Titulo
        SeleccionCarpeta.ShowNewFolderButton = True

        'Dialog Return Value
        Dim rc As DialogResult = SeleccionCarpeta.ShowDialog()

        If (rc = System.Windows.Forms.DialogResult.OK) Then
            sc_SelectedPath = SeleccionCarpeta.SelectedPath
        End If
        SeleccionCarpeta.Dispose()

        Return sc_SelectedPath
    End Function

    ''' <summary>
    ''' When the typed folder does not exist, the user may create it. If they decline, the box is
    ''' cleared.
    ''' </summary>
    Private Sub txtDirectorioDatos_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtDirectorioDatos.Validating

        Dim sPath As String
        Dim i As Integer
        If Me.txtDirectorioDatos.Text = "" Then
            MsgBox("debe ingresar el directorio donde residiran los datos")
        Else
            If System.IO.Directory.Exists(Me.txtDirectorioDatos.Text) = False Then
                If MsgBox("Este directorio no existe, desea crearlo para continuar?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.SystemModal, "Advertencia") = MsgBoxResult.Yes Then
                    sPath = ""
                    ' Creates the path one segment at a time. For C:\Datos\Nuevo\ the pieces are
                    ' "C:", "Datos", "Nuevo" and "", and each growing prefix below the root is
                    ' created if missing.
                    For i = 0 To Me.txtDirectorioDatos.Text.Split("\"c).Length - 1
                        sPath = sPath & Me.txtDirectorioDatos.Text.Split("\"c)(i)
                        ' Segments no longer than the root, such as "C:" for C:\Datos\, are
                        ' skipped, and folders that already exist are left alone.
                        If sPath.Length > System.IO.Path.GetPathRoot(Me.txtDirectorioDatos.Text).Length AndAlso Not System.IO.Directory.Exists(sPath) Then
                            System.IO.Directory.CreateDirectory(sPath)
                        End If
                        sPath = sPath & "\"
                    Next
                Else
                    ' Declining to create the folder clears the box instead of keeping a path that
                    ' does not exist.
                    Me.txtDirectorioDatos.Text = ""
                End If
            End If

        End If
    End Sub

    Private Sub txtTasaIVA_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTasaIVA.KeyPress
        ' InStr returns 0 when the key is not in the allowed set. Here that set is digits,
        ' backspace (Chr(8)) and Enter (Chr(13)). Setting KeyChar to Chr(0) discards the key.
        If InStr(1, "0123456789" & Chr(8) & Chr(13), e.KeyChar) = 0 Then
            e.KeyChar = Chr(0)
        End If
    End Sub

    Private Sub txtTasaIVA_TextChanged(sender As Object, e As EventArgs) Handles txtTasaIVA.TextChanged

    End Sub

    Private Sub txtCaja_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' Only 0, 1, backspace and Enter pass, so the box holds a one-or-zero flag.
        If InStr(1, "01" & Chr(8) & Chr(13), e.KeyChar) = 0 Then
            e.KeyChar = Chr(0)
        End If
    End Sub

    Private Sub txtClienteBoleta_KeyPress(sender As Object, e As KeyPressEventArgs)
        If InStr(1, "01" & Chr(8) & Chr(13), e.KeyChar) = 0 Then
            e.KeyChar = Chr(0)
        End If
    End Sub

    ''' <summary>
    ''' Creates the database and runs both script files only when Validar_BD reports "C" (missing).
    ''' "S" (exists) or "" (query error) leaves everything untouched.
    ''' </summary>
    Private Sub validarBD()
        Try
            Me.Cursor = Cursors.WaitCursor
            If Validar_BD() = "C" Then
                If CrearBasedeDatos() Then
                End If

                If CrearScript("DALRITIX_TB.SCT") Then
                End If

                If CrearScript("DALRITIX_SP.SCT") Then
                End If

                Me.txtNombredb.Text = Me.txtNombredb.Text

            End If
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' The cursor is restored before rethrowing, so a failure does not leave the form
            ' showing the wait cursor.
            Me.Cursor = Cursors.Default
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns "S" when the database exists, "C" when it does not, and "" when the query fails.
    ''' </summary>
    Function Validar_BD() As String
        Dim rst As String = ""
        Dim cnn As String
        Dim dts As New DataSet
        cnn = "Provider=SQLOLEDB.1;User ID=@USR;password=@PWD;Persist Security Info=true;Data Source=@SVR;Initial Catalog=@DATA"
        Try
            cnn = Replace(cnn, "@USR", Me.txtUsuariodb.Text)
            cnn = Replace(cnn, "@PWD", Me.txtpassdb.Text)
            cnn = Replace(cnn, "@SVR", Me.txtServidordb.Text)
            cnn = Replace(cnn, "@DATA", "Master")

            ' db_id yields NULL for an unknown name, and ISNULL turns that into 0, so the single
            ' cell is 0 or a positive id. Single quotes are doubled so the name stays inside the
            ' string literal.
            Call clsConexion.Execute("select ISNULL(db_id('" & Replace(Me.txtNombredb.Text, "'", "''") & "'), 0)", "", cnn, dts)

            If clsConexion.getError = "" Then
                If dts.Tables(0).Rows(0).Item(0) > 0 Then 'YA EXISTE
                    rst = "S"
                Else
                    rst = "C"   'NO EXISTE
                End If
            Else
                MsgBox(clsConexion.getError, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "ERROR BD")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "ERROR BD")
        End Try
        Return rst
    End Function
    Function CrearBasedeDatos() As Boolean
        Dim rst As Boolean = True
        Dim cnn As String
        Dim dts As New DataSet
        cnn = "Provider=SQLOLEDB.1;User ID=@USR;password=@PWD;Persist Security Info=true;Data Source=@SVR;Initial Catalog=@DATA"
        Try
            cnn = Replace(cnn, "@USR", Me.txtUsuariodb.Text)
            cnn = Replace(cnn, "@PWD", Me.txtpassdb.Text)
            cnn = Replace(cnn, "@SVR", Me.txtServidordb.Text)
            cnn = Replace(cnn, "@DATA", "Master")


            ' Runs against Master because the new database does not exist yet. A "]" in the name
            ' is doubled so the name stays one bracketed identifier.
            Call clsConexion.Execute("CREATE DATABASE [" & Replace(Me.txtNombredb.Text, "]", "]]") & "] COLLATE Modern_Spanish_CI_AS", "", cnn, dts)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.SystemModal, "ERROR BD")
            rst = False
        End Try
        Return rst
    End Function
    ''' <summary>
    ''' Runs a script file against the new database, batch by batch. Each file line is set as
    ''' Dato_Encriptado, and the text used is read back from Dato_DesEncriptado.
    ''' </summary>
    Function CrearScript(ByVal Archivo As String, Optional ByVal Configuracion As Boolean = False) As Boolean
        Dim rst As Boolean = True
        Dim Linea As String = ""
        Dim cnn As String
        Dim sStream As IO.StreamReader
        Try
            sStream = New IO.StreamReader(Archivo)
            Dim finfo As New IO.FileInfo(Archivo)


            cnn = "Provider=SQLOLEDB.1;User ID=@USR;password=@PWD;Persist Security Info=true;Data Source=@SVR;Initial Catalog=@DATA"

            cnn = Replace(cnn, "@USR", Me.txtUsuariodb.Text)
            cnn = Replace(cnn, "@PWD", Me.txtpassdb.Text)
            cnn = Replace(cnn, "@SVR", Me.txtServidordb.Text)
            ' Unlike the two functions above, this connection opens the target database itself, so
            ' CrearBasedeDatos must have run first.
            cnn = Replace(cnn, "@DATA", Me.txtNombredb.Text)

            Do

                _clscrypt.Dato_Encriptado = sStream.ReadLine()

                If Not IsNothing(_clscrypt.Dato_Encriptado) Then

                    Threading.Thread.Sleep(10)

                    ' A line that is GO once trimmed, in any case, ends a batch. For example, the
                    ' lines "CREATE TABLE ..." and "go" send that one statement as a batch. Text
                    ' after the last GO is not sent.
                    If UCase(Trim(_clscrypt.Dato_DesEncriptado)) = "GO" Then
                        Call clsConexion.Execute(Linea, "", cnn)

                        ' The first failing batch stops the whole file with an error naming the
                        ' script.
                        If Not clsConexion.getError = "" Then
                            Throw New Exception("Error (C201) al inicializar Sistema - " + Archivo + "." + vbCrLf + "Contactese con personal de Servicios Ejemplo Ltda.." + vbCrLf + vbCrLf + "www.soporte-ejemplo.example " + vbCrLf)
                        End If

                        Linea = ""
                    Else
                        Linea = Linea & _clscrypt.Dato_DesEncriptado & vbCrLf
                    End If

                End If

            Loop Until _clscrypt.Dato_Encriptado Is Nothing

            sStream.Close()

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        Return rst
    End Function

    Private Sub TabFacturas_Click(sender As Object, e As EventArgs) Handles TabFacturas.Click

    End Sub

    ''' <summary>
    ''' Accepts only digits 0 to 6, backspace and Enter, so a decimal count stays a single digit
    ''' from 0 to 6.
    ''' </summary>
    Private Sub txtDecCantidadBOL_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDecCantidadBOL.KeyPress
        If InStr(1, "0123456" & Chr(8) & Chr(13), e.KeyChar) = 0 Then
            e.KeyChar = Chr(0)
        End If

    End Sub

    Private Sub txtDecCantidadFac_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDecCantidadFac.KeyPress
        If InStr(1, "0123456" & Chr(8) & Chr(13), e.KeyChar) = 0 Then
            e.KeyChar = Chr(0)
        End If

    End Sub

    Private Sub txtDecPrecioBOL_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDecPrecioBOL.KeyPress
        If InStr(1, "0123456" & Chr(8) & Chr(13), e.KeyChar) = 0 Then
            e.KeyChar = Chr(0)
        End If

    End Sub

    Private Sub txtDecPrecioFac_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDecPrecioFac.KeyPress
        If InStr(1, "0123456" & Chr(8) & Chr(13), e.KeyChar) = 0 Then
            e.KeyChar = Chr(0)
        End If

    End Sub

    ''' <summary>
    ''' Digits, backspace and Enter only, as in txtTasaIVA_KeyPress.
    ''' </summary>
    Private Sub txtCodigoBalanza_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCodigoBalanza.KeyPress
        If InStr(1, "0123456789" & Chr(8) & Chr(13), e.KeyChar) = 0 Then
            e.KeyChar = Chr(0)
        End If
    End Sub

End Class
