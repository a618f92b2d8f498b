Public Class Config
    Private wFO As New Form
    Private Pan As Integer = 0

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        If cmdSalir.Text = "Cerrar" Then
            Me.Close()
        Else
            If MsgBox("Usted esta abandonando sin guardar la configuración. Esta Seguro?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.SystemModal, "Advertencia") = vbYes Then
                Me.Close()
            End If
        End If
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Dim sw_continua As Boolean = True

        If Not Entro Then
            Entro = True
            'verifica si el rut es el mismo que el registrado
            If datos.ConfigServices.General.SNE <> "" Then
                If datos.ConfigServices.General.SNE <> My.Computer.Name.ToString Then
                    MsgBox("El aplicativo se encuentra mal instalado por problema de licencia. No se podra ejecutar.")
                    Me.Close()
                    sw_continua = False
                Else
                    Try
                        If InternetDisponible() Then
                            Dim datosWebService As New wsSincronizar.Validacion
                            Dim wsValidaciones As New wsSincronizar.Sincronizar
                            wsValidaciones.Url = My.Settings.ConfigSincronizador_wsSincronizar_Sincronizar
                            Crypto.Dato_DesEncriptado = datos.ConfigServices.General.RUTEmpresa : Dim rut As String = Crypto.Dato_Encriptado
                            Crypto.Dato_DesEncriptado = datos.ConfigServices.General.NPROD : Dim nprod As String = Crypto.Dato_Encriptado
                            Crypto.Dato_DesEncriptado = datos.ConfigServices.General.NombreTerminal : Dim terminal As String = Crypto.Dato_Encriptado
                            Crypto.Dato_DesEncriptado = datos.ConfigServices.General.SNE : Dim sne As String = Crypto.Dato_Encriptado
                            datosWebService = wsValidaciones.Validar_Licencia_Producto(rut, nprod, terminal, sne)
                            If datosWebService.Estatus <> 0 Then
                                MsgBox(datosWebService.MsgEstatus)
                                Me.Close()
                                sw_continua = False
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If

        If sw_continua Then
            If grl_Pagina = grl_UltPag Then
                If Validar_Datos() Then
                    grl_Pagina = grl_UltPag
                Else
                    grl_Pagina = Pan
                End If
                wFO.Close()
                cmdAnterior.Visible = True
                Mostrar_Pagina()
            Else
                If grl_Pagina < grl_UltPag Then
                    grl_Pagina += 1
                    wFO.Close()
                    cmdAnterior.Visible = True
                    Mostrar_Pagina()
                End If
            End If
        End If
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        If grl_Pagina > grl_PriPag Then
            grl_Pagina -= 1
            wFO.Close()
            Mostrar_Pagina()
            cmdSiguiente.Visible = True
        End If
    End Sub

    Private Sub Config_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        grl_Pagina = 0
        Try
            Mostrar_Pagina()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub Mostrar_Pagina()
        wFO = CType(Activator.CreateInstance(System.Type.GetType("ConfigSincronizador.Pant" & Format(grl_Pagina, "000"))), System.Windows.Forms.Form)
        wFO.MdiParent = Me
        wFO.StartPosition = FormStartPosition.CenterScreen
        wFO.Dock = System.Windows.Forms.DockStyle.Fill
        wFO.Show()
        If grl_Pagina = grl_PriPag Then
            cmdAnterior.Visible = False
        Else
            If grl_Pagina = grl_UltPag Then
                cmdSiguiente.Visible = False
            Else
                cmdSiguiente.Visible = True
                cmdAnterior.Visible = True
            End If
        End If
    End Sub

    Public Function Validar_Datos() As Boolean
        Try
            Dim strMensajeError As String = ""
            Dim sw_continua As Boolean = True

            If strMensajeError <> "" Then
                sw_continua = False
                MsgBox("Se encontraron los siguientes errores:" & vbNewLine & vbNewLine & strMensajeError)
                grl_Pagina = Pan
                Mostrar_Pagina()
            Else
                datos.Grabar_ConfigServices()
                cmdSalir.Text = "Cerrar"
                MsgBox("La configuración fue grabada.")
            End If
            Return sw_continua
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
End Class
