Public Class Pant001

    Private Sub Pant001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Dock = DockStyle.Fill
        Try
            With General.datos.ConfigServices
                Me.txtDirLogs.Text = .General.DIRLogs
                Me.txtDirEntrada.Text = .ClienteXML.DirEntrada
                Me.txtDirSalida.Text = .ClienteXML.DirSalida
                Me.txtDirNoProcesados.Text = .ClienteXML.DirNoProcesados
                Me.txtDirCaf.Text = .ClienteXML.DirCaf
                Me.txtDirEsquemas.Text = .ClienteXML.DirEsquemas
                Me.txtDirDTExSincronizar.Text = .ClienteXML.DirDTExSincronizar
                Me.txtDirDTESincronizado.Text = .ClienteXML.DirDTESincronizado
                Me.txtDirDTENoSincronizado.Text = .ClienteXML.DirDTENoSincronizado
                Me.txtDirPDF.Text = .ClienteXML.DirPDF
                Me.txtDirPlantilla.Text = .ClienteXML.DirPlantilla
            End With
            Me.txtDirLogs.Focus()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Directorio_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDirLogs.GotFocus, txtDirEntrada.GotFocus, txtDirSalida.GotFocus, txtDirNoProcesados.GotFocus, txtDirCaf.GotFocus, txtDirEsquemas.GotFocus, txtDirDTExSincronizar.GotFocus, txtDirDTESincronizado.GotFocus, txtDirDTENoSincronizado.GotFocus, txtDirPDF.GotFocus, txtDirPlantilla.GotFocus
        Select Case CType(sender, TextBox).Name
            Case "txtDirLogs" : Me.lblHelp.Text = "Directorio donde los servicios guardan sus registros (logs)."
            Case "txtDirEntrada" : Me.lblHelp.Text = "Directorio donde se reciben los archivos TXT de los documentos a emitir."
            Case "txtDirSalida" : Me.lblHelp.Text = "Directorio donde se respaldan los archivos TXT procesados."
            Case "txtDirNoProcesados" : Me.lblHelp.Text = "Directorio donde quedan los archivos TXT que no se pudieron procesar."
            Case "txtDirCaf" : Me.lblHelp.Text = "Directorio de los folios autorizados (CAF.xml)."
            Case "txtDirEsquemas" : Me.lblHelp.Text = "Directorio de los esquemas (XSD) del SII."
            Case "txtDirDTExSincronizar" : Me.lblHelp.Text = "Directorio de los documentos (DTE) firmados que esperan sincronizarse."
            Case "txtDirDTESincronizado" : Me.lblHelp.Text = "Directorio de respaldo de los documentos (DTE) sincronizados."
            Case "txtDirDTENoSincronizado" : Me.lblHelp.Text = "Directorio de los documentos (DTE) que no se pudieron sincronizar."
            Case "txtDirPDF" : Me.lblHelp.Text = "Directorio de los documentos generados en formato PDF."
            Case "txtDirPlantilla" : Me.lblHelp.Text = "Directorio de las plantillas de impresión."
        End Select
    End Sub

    Private Sub Directorio_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDirLogs.Validating, txtDirEntrada.Validating, txtDirSalida.Validating, txtDirNoProcesados.Validating, txtDirCaf.Validating, txtDirEsquemas.Validating, txtDirDTExSincronizar.Validating, txtDirDTESincronizado.Validating, txtDirDTENoSincronizado.Validating, txtDirPDF.Validating, txtDirPlantilla.Validating
        Dim txt As TextBox = CType(sender, TextBox)
        With General.datos.ConfigServices
            Select Case txt.Name
                Case "txtDirLogs" : .General.DIRLogs = txt.Text
                Case "txtDirEntrada" : .ClienteXML.DirEntrada = txt.Text
                Case "txtDirSalida" : .ClienteXML.DirSalida = txt.Text
                Case "txtDirNoProcesados" : .ClienteXML.DirNoProcesados = txt.Text
                Case "txtDirCaf" : .ClienteXML.DirCaf = txt.Text
                Case "txtDirEsquemas" : .ClienteXML.DirEsquemas = txt.Text
                Case "txtDirDTExSincronizar" : .ClienteXML.DirDTExSincronizar = txt.Text
                Case "txtDirDTESincronizado" : .ClienteXML.DirDTESincronizado = txt.Text
                Case "txtDirDTENoSincronizado" : .ClienteXML.DirDTENoSincronizado = txt.Text
                Case "txtDirPDF" : .ClienteXML.DirPDF = txt.Text
                Case "txtDirPlantilla" : .ClienteXML.DirPlantilla = txt.Text
            End Select
        End With
        If txt.Text <> "" Then
            txt.BackColor = Color.White
        Else
            txt.BackColor = Color.MistyRose
        End If
    End Sub
End Class
