' A settings screen for printing and electronic-document options, kept in the shared object
' General.datos.ConfigServices.ClienteXML. Each time focus enters GroupBox1, the handler refills
' the printer lists from the installed printers and binds the format lists to tables read from
' FormatoImpresion.xml in the startup folder. It then copies every stored value into its control.
' From then on, each control writes back to the same ClienteXML object on its own event: check
' boxes on CheckedChanged as "S" or "N", combos on SelectionChangeCommitted, and text boxes and
' spinners on Validating or Validated. GotFocus handlers put a help sentence for the focused
' control into lblHelp.
Imports System.IO
Imports System.Xml
Imports System.Drawing.Printing
Imports System.Diagnostics.Process

Public Class Pant003

    ''' <summary>
    ''' Holds the FmtImpDoc and FmtImpBol tables read from the XML. It is a field so the two format
    ''' combos stay bound to its tables after the loading handler returns.
    ''' </summary>
    Dim dsFmts As New DataSet

    ''' <summary>
    ''' Enter fires every time focus moves into the group box, so this whole reload can run many
    ''' times. That is why the item lists and dsFmts are cleared before they are filled again.
    ''' </summary>
    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter
        Me.Dock = DockStyle.Fill
        Try
            Dim i As Integer
            Dim b As Integer

            ' Must run before the SelectedIndex = 0 lines and the lookup loops, which index into
            ' the lists it fills. An exception it rethrows lands in the Catch below, so the rest
            ' of the load is skipped.
            Call Llenar_ComboImpresora()

            dsFmts.Clear()
            dsFmts.ReadXml(Application.StartupPath & "\FormatoImpresion.xml")

            cboFormatoDoc.ValueMember = "Codigo"
            cboFormatoDoc.DisplayMember = "Descripcion"
            cboFormatoDoc.DataSource = dsFmts.Tables("FmtImpDoc")
            ' Clears the selection the binding makes by default; the stored format code is applied
            ' further down through SelectedValue.
            cboFormatoDoc.SelectedIndex = -1

            cboFormatoBol.ValueMember = "Codigo"
            cboFormatoBol.DisplayMember = "Descripcion"
            cboFormatoBol.DataSource = dsFmts.Tables("FmtImpBol")
            cboFormatoBol.SelectedIndex = -1

            dudDisRespaldo.SelectedItem = General.datos.ConfigServices.ClienteXML.DiasHistorico
            dudNroDecimales.SelectedItem = General.datos.ConfigServices.ClienteXML.DecenCantidad

            txtProgImpresion.Text = General.datos.ConfigServices.ClienteXML.PrgImpresion

            ' With no installed printers both lists are empty, index 0 is out of range, and the
            ' Catch ends the load with a message.
            cboImpresoraDoc.SelectedIndex = 0
            cboImpresoraBol.SelectedIndex = 0


            ' With a stored name, the loop selects the entry whose text matches; with no match,
            ' entry 0 stays selected and the stored name is left as it was. With no stored name,
            ' the name at index 0 is saved as the default. Example: printers enumerated as A, B, C
            ' are listed C, B, A, so C becomes the default.
            If (General.datos.ConfigServices.ClienteXML.ImpresoraDoc <> "") Then
                For i = 0 To cboImpresoraDoc.Items.Count - 1
                    If cboImpresoraDoc.Items.Item(i).ToString = General.datos.ConfigServices.ClienteXML.ImpresoraDoc Then
                        ' Setting SelectedIndex from code does not raise SelectionChangeCommitted,
                        ' so the handler that writes ImpresoraDoc does not run here.
                        cboImpresoraDoc.SelectedIndex = i
                    End If
                Next
            Else
                General.datos.ConfigServices.ClienteXML.ImpresoraDoc = cboImpresoraDoc.Text
            End If

            If (General.datos.ConfigServices.ClienteXML.ImpresoraBol <> "") Then
                For b = 0 To cboImpresoraBol.Items.Count - 1
                    If cboImpresoraBol.Items.Item(b).ToString = General.datos.ConfigServices.ClienteXML.ImpresoraBol Then
                        cboImpresoraBol.SelectedIndex = b
                    End If
                Next
            Else
                General.datos.ConfigServices.ClienteXML.ImpresoraBol = cboImpresoraBol.Text
            End If


            txtNroCopiasDoc.Text = General.datos.ConfigServices.ClienteXML.NroCopiasDoc
            txtNroCopiasBol.Text = General.datos.ConfigServices.ClienteXML.NroCopiasBol

            ' Setting Checked raises CheckedChanged only when the state actually changes, and that
            ' handler then writes "S" or "N" back. Any stored value other than "S", including
            ' empty, leaves the box unchecked.
            If General.datos.ConfigServices.ClienteXML.ImpresionAutomatica = "S" Then

                chkAuto.Checked = True
            Else
                chkAuto.Checked = False
            End If

            If General.datos.ConfigServices.ClienteXML.genPDF = "S" Then
                chkGenPDF.Checked = True
            Else
                chkGenPDF.Checked = False
            End If


            If General.datos.ConfigServices.ClienteXML.Imprimiecedible = "S" Then
                chkCedible.Checked = True
            Else
                chkCedible.Checked = False
            End If

            ' Matches the stored code against the Codigo column. This must come after the
            ' DataSource lines above; like the printer selection, it does not raise
            ' SelectionChangeCommitted.
            cboFormatoDoc.SelectedValue = General.datos.ConfigServices.ClienteXML.FmtImpresionDoc
            cboFormatoBol.SelectedValue = General.datos.ConfigServices.ClienteXML.FmtImpresionBol

            txtSuscripcion.Text = General.datos.ConfigServices.ClienteXML.SuscripcionSII
            txtLogo.Text = General.datos.ConfigServices.ClienteXML.Logo
            ' The picker parses this text as a date, so stored text that is not a date ends the
            ' load through the Catch.
            dtpFecRes.Text = General.datos.ConfigServices.ClienteXML.FechaResolucion
            txtNroRes.Text = General.datos.ConfigServices.ClienteXML.NumeroResolucion.ToString
            ' Moving focus here raises chkAuto_GotFocus, so lblHelp starts with that box's help
            ' text.
            chkAuto.Focus()
        Catch ex As Exception
            ' Any failure above stops the load at that step; controls after the failing line keep
            ' their previous contents.
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Both combos receive the same names. Insert(0, ...) puts each new name first, so the lists
    ''' come out in reverse order of enumeration. Failures are rethrown with only the message, which
    ''' the caller's Catch shows.
    ''' </summary>
    Sub Llenar_ComboImpresora()
        Dim ImpName As String

        'Recupera todos los Instaladas.
        Try
            cboImpresoraDoc.Items.Clear()
            cboImpresoraBol.Items.Clear()
            For Each ImpName In PrinterSettings.InstalledPrinters 'Recupera una Por Una.
                cboImpresoraDoc.Items.Insert(0, ImpName)
                cboImpresoraBol.Items.Insert(0, ImpName)
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps ImpresionAutomatica in step with the box as soon as it is toggled, including when the
    ''' load sets it.
    ''' </summary>
    Private Sub chkAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAuto.CheckedChanged
        If chkAuto.Checked Then
            General.datos.ConfigServices.ClienteXML.ImpresionAutomatica = "S"
        Else
            General.datos.ConfigServices.ClienteXML.ImpresionAutomatica = "N"
        End If

    End Sub

    ''' <summary>
    ''' OpenFileDialog1 is shared with cmdLogo_Click, so each handler sets its own Filter before
    ''' showing it. On Cancel, both the text box and PrgImpresion keep their previous values.
    ''' </summary>
    Private Sub btnProgImpr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProgImpr.Click
        Try
            With OpenFileDialog1
                .Filter = "Todos (*.*)|*.*"
                If .ShowDialog = DialogResult.OK Then
                    txtProgImpresion.Text = .FileName
                    General.datos.ConfigServices.ClienteXML.PrgImpresion = txtProgImpresion.Text
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub


    ''' <summary>
    ''' The GotFocus handlers only replace lblHelp.Text with a description of the focused control;
    ''' they store nothing.
    ''' </summary>
    Private Sub txtNroCopiasDoc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNroCopiasDoc.GotFocus
        lblHelp.Text = "Corresponde a la cantidad de copias tributables de los documentos."
    End Sub

    Private Sub txtNroCopiasDoc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNroCopiasDoc.KeyPress
        ' InStr returns 0 when the typed character is not a digit, Backspace (Chr 8) or Enter (Chr
        ' 13). For any other key, such as a letter or '-', KeyChar is overwritten, so only
        ' unsigned digits are meant to reach the box.
        If InStr(1, "0123456789" & Chr(8) & Chr(13), e.KeyChar) = 0 Then
            e.KeyChar = ""
        End If
    End Sub

    Private Sub txtNroCopiasBol_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNroCopiasBol.GotFocus
        lblHelp.Text = "Corresponde a la cantidad de copias de boletas que se desean imprimir."
    End Sub

    Private Sub txtNroCopiasBol_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNroCopiasBol.KeyPress
        If InStr(1, "0123456789" & Chr(8) & Chr(13), e.KeyChar) = 0 Then
            e.KeyChar = ""
        End If
    End Sub

    Private Sub txtNroCopiasBol_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNroCopiasBol.Validating
        ' An empty box is stored as zero copies and tinted. Any other text goes through CInt, and
        ' text it cannot convert is tinted and not stored.
        If txtNroCopiasBol.Text = "" Then
            txtNroCopiasBol.BackColor = Color.MistyRose
            General.datos.ConfigServices.ClienteXML.NroCopiasBol = CInt("0")
        Else
            Try
                General.datos.ConfigServices.ClienteXML.NroCopiasBol = CInt(txtNroCopiasBol.Text)
                txtNroCopiasBol.BackColor = Color.White
            Catch ex As InvalidCastException
                txtNroCopiasBol.BackColor = Color.MistyRose
            Catch ex As OverflowException
                txtNroCopiasBol.BackColor = Color.MistyRose
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Follows the same rules as the boleta count. Example: "12" is stored as 12 and the box turns
    ''' white. "99999999999" exceeds the Integer range, so CInt raises OverflowException, the box is
    ''' tinted, and the previous NroCopiasDoc stays. e.Cancel is never set, so focus can still leave
    ''' the box.
    ''' </summary>
    Private Sub txtNroCopiasDoc_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNroCopiasDoc.Validating
        If txtNroCopiasDoc.Text = "" Then
            txtNroCopiasDoc.BackColor = Color.MistyRose
            General.datos.ConfigServices.ClienteXML.NroCopiasDoc = CInt("0")
        Else
            Try
                General.datos.ConfigServices.ClienteXML.NroCopiasDoc = CInt(txtNroCopiasDoc.Text)
                txtNroCopiasDoc.BackColor = Color.White
            Catch ex As InvalidCastException
                txtNroCopiasDoc.BackColor = Color.MistyRose
            Catch ex As OverflowException
                txtNroCopiasDoc.BackColor = Color.MistyRose
            End Try
        End If
    End Sub

    Private Sub txtProgImpresion_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProgImpresion.GotFocus
        lblHelp.Text = "Ubicación y nombre del programa que permite imprimir documentos en formato PDF."
    End Sub

    ''' <summary>
    ''' An empty path is stored as an empty string and tinted. Any other text is stored as typed,
    ''' without checking that the file exists.
    ''' </summary>
    Private Sub txtProgImpresion_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtProgImpresion.Validating
        If txtProgImpresion.Text = "" Then
            txtProgImpresion.BackColor = Color.MistyRose
            General.datos.ConfigServices.ClienteXML.PrgImpresion = ""
        Else
            General.datos.ConfigServices.ClienteXML.PrgImpresion = txtProgImpresion.Text
            txtProgImpresion.BackColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' Stores "S" or "N" on every state change, including the one the loading handler causes.
    ''' </summary>
    Private Sub chkCedible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCedible.CheckedChanged
        If chkCedible.Checked Then
            General.datos.ConfigServices.ClienteXML.Imprimiecedible = "S"
        Else
            General.datos.ConfigServices.ClienteXML.Imprimiecedible = "N"
        End If

    End Sub

    Private Sub cboImpresoraBol_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboImpresoraBol.GotFocus
        lblHelp.Text = "Identificación de la impresora que se utilizará para emitir las boletas electrónicas."
    End Sub

    ''' <summary>
    ''' Raised only when the user picks an entry, so the load's own selection never reaches here;
    ''' Text is the chosen printer name.
    ''' </summary>
    Private Sub cboImpresoraBol_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboImpresoraBol.SelectionChangeCommitted
        General.datos.ConfigServices.ClienteXML.ImpresoraBol = cboImpresoraBol.Text
    End Sub

    Private Sub cboImpresoraDoc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboImpresoraDoc.GotFocus
        lblHelp.Text = "Identificación de la impresora que se utilizará para emitir todos los documentos salvo las boletas electrónicas."
    End Sub

    Private Sub cboImpresoraDoc_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboImpresoraDoc.SelectionChangeCommitted
        General.datos.ConfigServices.ClienteXML.ImpresoraDoc = cboImpresoraDoc.Text
    End Sub

    Private Sub cboFormatoDoc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFormatoDoc.GotFocus
        lblHelp.Text = "Formato que se utilizará en la impresión de los documentos."
    End Sub

    Private Sub cboFormatoDoc_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFormatoDoc.SelectionChangeCommitted
        ' SelectedValue is the Codigo value of the chosen row, and CInt turns it into the stored
        ' code. Codigo values in the XML must therefore convert to integers.
        General.datos.ConfigServices.ClienteXML.FmtImpresionDoc = CInt(cboFormatoDoc.SelectedValue)
    End Sub

    Private Sub cboFormatoBol_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFormatoBol.GotFocus
        lblHelp.Text = "Formato que se utilizará en la impresión de las boletas electrónicas."
    End Sub

    Private Sub cboFormatoBol_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFormatoBol.SelectionChangeCommitted
        General.datos.ConfigServices.ClienteXML.FmtImpresionBol = CInt(cboFormatoBol.SelectedValue)
    End Sub

    Private Sub cmdLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogo.Click


        Try
            With OpenFileDialog1
                ' The filter offers four image types; no type check is made beyond what the dialog
                ' filter shows.
                .Filter = "GIF (*.gif)|*.gif|JPEG (*.jpg;*.jpe;*.jpeg)|*.jpg;*.jpe;*.jpeg|BMP (*.bmp)|*.bmp|PNG (*.png)|*.png"
                If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    txtLogo.Text = .FileName
                    ' Logo is stored only on this path. txtLogo_Validating tints the box but does
                    ' not store typed text, so a path typed by hand does not change Logo.
                    General.datos.ConfigServices.ClienteXML.Logo = txtLogo.Text

                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub txtSuscripcion_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuscripcion.GotFocus
        lblHelp.Text = "Indica la Dirección Regional o Unidad del SII a la que pertenece el emisor."
    End Sub

    Private Sub txtSuscripcion_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuscripcion.TextChanged

    End Sub

    ''' <summary>
    ''' Stores whatever text is present, including an empty string.
    ''' </summary>
    Private Sub txtSuscripcion_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSuscripcion.Validating
        General.datos.ConfigServices.ClienteXML.SuscripcionSII = txtSuscripcion.Text

    End Sub

    Private Sub dtpFecRes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFecRes.GotFocus
        lblHelp.Text = "Corresponde a la fecha de la resolución que autoriza al contribuyente emisor para generar documentos electrónicos."

    End Sub

    Private Sub dtpFecRes_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dtpFecRes.Validating
        ' Stores the picker's display text, so the stored format follows the picker's Format
        ' setting and culture, not a fixed date layout.
        General.datos.ConfigServices.ClienteXML.FechaResolucion = dtpFecRes.Text


    End Sub

    Private Sub txtNroRes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNroRes.GotFocus
        lblHelp.Text = "Número de la resolución que autoriza al contribuyente emisor para generar documentos electrónicos."
    End Sub

    Private Sub txtNroRes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNroRes.KeyPress
        ' Unlike the copy-count boxes, Enter (Chr 13) is not in the allowed set here, only digits
        ' and Backspace.
        If InStr(1, "0123456789" & Chr(8), e.KeyChar) = 0 Then
            e.KeyChar = ""
        End If
    End Sub

    ''' <summary>
    ''' Runs on Validated, after validation has finished; no handler cancels validation, so it
    ''' follows every focus change out of the box.
    ''' </summary>
    Private Sub txtNroRes_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNroRes.Validated


        General.datos.ConfigServices.ClienteXML.NumeroResolucion = txtNroRes.Text

    End Sub

    Private Sub txtLogo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogo.GotFocus
        lblHelp.Text = "Ubicación y nombre del archivo imagen correspondiente a un logo que se desea imprimir en cada documento impreso (solo para formato de impresión directa)."
    End Sub

    Private Sub txtLogo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogo.TextChanged

    End Sub

    ''' <summary>
    ''' Only tints the box. A path to a missing file also shows a message, while an empty box is
    ''' tinted with no message.
    ''' </summary>
    Private Sub txtLogo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLogo.Validating
        If txtLogo.Text <> "" Then
            If Not File.Exists(txtLogo.Text) Then
                MsgBox("Arcvhivo de imagen no existe!")
                txtLogo.BackColor = Color.MistyRose
            Else
                txtLogo.BackColor = Color.White
            End If
        Else
            txtLogo.BackColor = Color.MistyRose
        End If

    End Sub

    Private Sub Pant003_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub chkAuto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAuto.GotFocus
        lblHelp.Text = "Indica si el producto imprimirá el documento generado."
    End Sub

    Private Sub chkCedible_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCedible.GotFocus
        lblHelp.Text = "Indica si se imprime la copia cedible para aquellos documentos que correspondan."
    End Sub

    Private Sub btnProgImpr_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProgImpr.GotFocus
        lblHelp.Text = "Selecciona el programa que permite imprimir documentos en formato PDF."
    End Sub

    Private Sub cmdLogo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLogo.GotFocus
        lblHelp.Text = "Seleccionar el archivo imagen correspondiente a un logo que se desea imprimir en cada documento impreso (solo para formato de impresión directa)."
    End Sub

    Private Sub dudDisRespaldo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dudDisRespaldo.GotFocus
        lblHelp.Text = "Corresponde a la cantidad de días que se mantendra del documento (DTE) firmado una vez sincronizado."
    End Sub

    Private Sub dudDisRespaldo_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dudDisRespaldo.SelectedItemChanged

    End Sub

    ''' <summary>
    ''' If the user clears the text, index 0 is selected first, so SelectedItem is not Nothing when
    ''' ToString is called below. Example: empty text → first item → its text is stored in
    ''' DiasHistorico.
    ''' </summary>
    Private Sub dudDisRespaldo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dudDisRespaldo.Validating

        If dudDisRespaldo.Text = "" Then
            dudDisRespaldo.SelectedIndex = 0
        End If
        General.datos.ConfigServices.ClienteXML.DiasHistorico = dudDisRespaldo.SelectedItem.ToString
    End Sub

    Private Sub dudNroDecimales_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dudNroDecimales.GotFocus
        lblHelp.Text = "Indicar el numero de decimales que se requiere salga impreso el campo Cantidad del detalle del documento."
    End Sub

    Private Sub dudNroDecimales_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dudNroDecimales.SelectedItemChanged

    End Sub

    ''' <summary>
    ''' Same reset as for the backup days: an empty text falls back to the first item before
    ''' DecenCantidad is stored as text.
    ''' </summary>
    Private Sub dudNroDecimales_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dudNroDecimales.Validating

        If dudNroDecimales.Text = "" Then
            dudNroDecimales.SelectedIndex = 0
        End If
        General.datos.ConfigServices.ClienteXML.DecenCantidad = dudNroDecimales.SelectedItem.ToString
    End Sub

    ''' <summary>
    ''' Mirrors the box into genPDF as "S" or "N" on every state change, as chkAuto and chkCedible
    ''' do.
    ''' </summary>
    Private Sub chkGenPDF_CheckedChanged(sender As Object, e As EventArgs) Handles chkGenPDF.CheckedChanged

        If chkGenPDF.Checked Then
            General.datos.ConfigServices.ClienteXML.genPDF = "S"
        Else
            General.datos.ConfigServices.ClienteXML.genPDF = "N"
        End If

    End Sub
End Class
