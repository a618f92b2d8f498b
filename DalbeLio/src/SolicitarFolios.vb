' Lists the currently valid CAF folio ranges and requests new ones from a synchronization web
' service. On load it reads document types from TipoDoctos.xml in the company data directory into
' the combo box, sets the CAF processor's SQL connection and fills the grid. The request button
' sends the company RUT, chosen type and quantity to the service. When the status is 0, it stores
' the returned range, XML and key and refreshes the grid.
Imports Conection
Imports clsValviria
Imports clsFactura
Imports clsSII
Imports System.Xml
Public Class SolicitarFolios

    ''' <summary>
    ''' Declared As Object, so ReadXml and tables are resolved late-bound at run time.
    ''' </summary>
    Dim dsTpDocto As Object = New DataSet
    ''' <summary>
    ''' Used by load, save and refresh, but its connection string is set only in the load handler,
    ''' so Grabar and BuscarMasivo depend on load having run.
    ''' </summary>
    Dim _clsCAF As New clsFactura.ProcesaCAF

    Private Sub SolicitarFolios_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Carga los tipos de documento
        Try
            dsTpDocto.ReadXml(_dtoEmpresa.DirectorioDatos & "\TipoDoctos.xml")
            _clsCAF.strConexion = _dtoEmpresa.ConexionSQL
            cboTipoDoctos.DataSource = dsTpDocto.tables("Tipo_Docto")
            cboTipoDoctos.DisplayMember = "TIDO_DESCRIPCION"
            cboTipoDoctos.ValueMember = "TIDO_IDDocto"
            ' Setting -1 leaves no document type selected until the user picks one.
            cboTipoDoctos.SelectedValue = -1
            ' Muestra datos de las caf del sistema
            Mostrar_Datos()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Close()
    End Sub

    Private Sub BtnSeleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSeleccionar.Click
        Dim wsObjeto As New wsSincronizar.SincronizarFolios                                     'Objeto web service sincronización folios
        Dim wsSinc As New wsSincronizar.Sincronizar
        Try
            wsSinc.Url = _dtoEmpresa.wsSincronizado                                            'url servicio web sincronizar
            ' CInt on the quantity text throws on empty or non-numeric input, and the Catch below
            ' shows that as a message.
            wsObjeto = wsSinc.SolicitarFolios(_dtoEmpresa.RUT, CInt(cboTipoDoctos.SelectedValue), CInt(txtCantidad.Text)) 'CAF 
            If wsObjeto.Estatus = 0 Then                                                         'Solicitud aceptado en el SII
                Dim rut As New clsValviria.RUT                                                     'Pasa rut para buscar digito verificador
                rut.Rut_Con_Formato = _dtoEmpresa.RUT
                ' Val turns the service's text fields into numbers, giving 0 for non-numeric text
                ' instead of failing.
                _clsCAF.Grabar(CInt(rut.RUT), CInt(Val(wsObjeto.TipoDocto)), CInt(Val(wsObjeto.FolioInicio)), CInt(Val(wsObjeto.FolioTermino)), wsObjeto.CAFXML, wsObjeto.PrivateKey, wsObjeto.CAF_Fecha_Autorizacion, wsObjeto.CAF_Fecha_Vencimiento)
                ' Muestra datos de las caf del sistema
                Mostrar_Datos()
                Dim linea As String = "Se solicito folio en forma exitosa" & Chr(13) & Chr(10) & "Folio Inicio: " & wsObjeto.FolioInicio & Chr(13) & Chr(10) & "Folio Termino: " & wsObjeto.FolioTermino
                MsgBox(linea)
            Else
                ' Any non-zero status shows the service message, and nothing is saved.
                MsgBox("Problema al solicitar Folio. " & Chr(13) & Chr(10) & "Tipo Documento: " & cboTipoDoctos.Text & Chr(13) & Chr(10) & wsObjeto.Estatus & " - " & wsObjeto.MsgEstatus)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Sub Mostrar_Datos()
        'Muestra datos de las caf del sistema
        Try
            _clsCAF.Vigentes = "1"
            _clsCAF.NOVigentes = "NULL"
            _clsCAF.BuscarMasivo()
            ' An empty msgError means the search succeeded, and any other value is raised as an
            ' exception.
            If _clsCAF.msgError = "" Then
                If _clsCAF.dsCaf.Tables(0).Rows.Count > 0 Then
                    dgvDetalle.AutoGenerateColumns = False
                    dgvDetalle.DataSource = _clsCAF.dsCaf.Tables(0)
                Else
                    ' With no rows, the grid is unbound instead of showing an empty table.
                    dgvDetalle.AutoGenerateColumns = False
                    dgvDetalle.DataSource = Nothing
                End If
            Else
                Throw New Exception(_clsCAF.msgError)
            End If
        Catch ex As Exception
            ' Only the message is passed up, and the calling handler's Catch shows it in a message
            ' box.
            Throw New Exception(ex.Message)
        End Try

    End Sub
End Class
