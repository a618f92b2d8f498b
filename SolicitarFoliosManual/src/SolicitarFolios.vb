' Keeps a local table of authorized folio ranges for electronic documents and lets the user
' request a new range from a web service. On load, the form fills the document-type list from
' TipoDoctos.xml, reads the stored ranges from CAF.xml (or builds an empty table with the same
' columns when the file is absent) and shows them in the grid. A successful request appends a row
' to that table, ensures the directory exists, rewrites CAF.xml and redraws the grid, keeping
' memory and file in step. Rows are added by column position, so the loaded table's column order
' matters.
Option Compare Text

Imports System.IO
Imports SolicitarFoliosManual.wsSincronizar

Public Class SolicitarFolios
    ''' <summary>
    ''' Declared As Object, so ReadXml and tables are resolved by late binding at run time.
    ''' </summary>
    Dim dsTpDocto As Object = New DataSet
    Dim _RUT As New clsValviria.RUT
    Dim Config As New clsSII.ClteConfig
    Dim dsCafDisponible As New DataSet
    ''' <summary>
    ''' Shared range table: filled by Cargar_Caf, appended to by BtnSeleccionar_Click, read by
    ''' Llenar_Grilla and saved back to CAF.xml.
    ''' </summary>
    Dim grl_dtCaf As New DataTable
    Dim dsRead As New DataSet

    Private Sub SolicitarFolios_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            dsTpDocto.ReadXml(Application.StartupPath & "\TipoDoctos.xml")
            cboTipoDoctos.DataSource = dsTpDocto.tables("Tipo_Docto")
            cboTipoDoctos.DisplayMember = "TIDO_DESCRIPCION"
            cboTipoDoctos.ValueMember = "TIDO_IDDocto"
            ' Unless some row has ID -1, no type matches, so the list starts with nothing
            ' selected.
            cboTipoDoctos.SelectedValue = -1

            Cargar_Caf()

            ' With no stored ranges the grid is left untouched.
            If grl_dtCaf.Rows.Count > 0 Then
                Llenar_Grilla()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from scratch, seven cells per row in the grid's column order; clearing
    ''' first keeps repeated calls from duplicating rows.
    ''' </summary>
    Public Sub Llenar_Grilla()
        dgvDetalle.Rows.Clear()

        Dim Col1 As DataGridViewCell
        Dim fila As DataGridViewRow
        Dim str_Documento As String = ""
        Dim dvCaf As New DataView

        ' Start folios are stored zero-padded to ten digits, so text order matches numeric order:
        ' "0000000009" sorts before "0000000010", where "9" would follow "10".
        grl_dtCaf.DefaultView.Sort = "DTET_Tipo_Documento, CAF_Folio_Inicio"
        dvCaf = grl_dtCaf.DefaultView
        For Each PosTipoDocto As DataRowView In dvCaf
            fila = New DataGridViewRow
            Col1 = New DataGridViewTextBoxCell

            ' Maps the numeric document code in each row to a display name.
            If PosTipoDocto("DTET_Tipo_Documento") = 33 Then
                str_Documento = "Factura Electronica"
            Else
                If PosTipoDocto("DTET_Tipo_Documento") = 39 Then
                    str_Documento = "Boleta Electronica"
                End If

                If PosTipoDocto("DTET_Tipo_Documento") = 34 Then
                    str_Documento = "Factura Exenta"
                End If

                If PosTipoDocto("DTET_Tipo_Documento") = 41 Then
                    str_Documento = "Boleta Exenta"
                End If

                If PosTipoDocto("DTET_Tipo_Documento") = 43 Then
                    str_Documento = "Liquidación Factura"
                End If

                If PosTipoDocto("DTET_Tipo_Documento") = 46 Then
                    str_Documento = "Factura Compra"
                End If

                If PosTipoDocto("DTET_Tipo_Documento") = 52 Then
                    str_Documento = "Guía Despacho"
                End If

                If PosTipoDocto("DTET_Tipo_Documento") = 56 Then
                    str_Documento = "Nota Débito"
                End If

                If PosTipoDocto("DTET_Tipo_Documento") = 61 Then
                    str_Documento = "Nota Crédito"
                End If

                If PosTipoDocto("DTET_Tipo_Documento") = 110 Then
                    str_Documento = "Factura Exportación"
                End If

                If PosTipoDocto("DTET_Tipo_Documento") = 111 Then
                    str_Documento = "Nota Débito Exp."
                End If

                If PosTipoDocto("DTET_Tipo_Documento") = 112 Then
                    str_Documento = "Nota Crédito Exp."
                End If
            End If

            Col1.Value = str_Documento
            fila.Cells.Add(Col1)

            Col1 = New DataGridViewTextBoxCell
            Col1.Value = PosTipoDocto("CAF_Folio_Inicio")
            fila.Cells.Add(Col1)

            Col1 = New DataGridViewTextBoxCell
            Col1.Value = PosTipoDocto("CAF_Folio_Termino")
            fila.Cells.Add(Col1)

            Col1 = New DataGridViewTextBoxCell
            Col1.Value = PosTipoDocto("CAF_Fecha_Autorizacion")
            fila.Cells.Add(Col1)

            Col1 = New DataGridViewTextBoxCell
            Col1.Value = PosTipoDocto("CAF_Fecha_Vencimiento")
            fila.Cells.Add(Col1)

            'Cantidad de Folios Disponibles
            Col1 = New DataGridViewTextBoxCell
            ' Folios left in the range, counting both ends: end "0000000100" with next free 91
            ' gives 100 - 91 + 1 = 10.
            Col1.Value = ((PosTipoDocto("CAF_Folio_Termino") - PosTipoDocto("CAF_Folio_Disponible")) + 1)
            fila.Cells.Add(Col1)

            Col1 = New DataGridViewTextBoxCell
            Col1.Value = PosTipoDocto("CAF_Folio_Disponible")
            fila.Cells.Add(Col1)

            dgvDetalle.Rows.Add(fila)
        Next
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Asks the service for a new range of the chosen type and quantity. A non-numeric quantity
    ''' makes CInt throw, and the Catch shows the message without calling the service.
    ''' </summary>
    Private Sub BtnSeleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSeleccionar.Click
        Dim ResultadoSolicitud As New wsSincronizar.SincronizarFolios
        Dim websincronizar As New wsSincronizar.Sincronizar
        Try

            websincronizar.Url = Config.ConfigServices.General.WSSincronizador
            ResultadoSolicitud = websincronizar.SolicitarFolios(Config.ConfigServices.General.RUTEmpresa, CInt(cboTipoDoctos.SelectedValue), CInt(txtCantidad.Text))

            ' Status 0 is success. Any other status only reports the code and service message,
            ' leaving the table and file unchanged.
            If ResultadoSolicitud.Estatus = 0 Then
                ' Values are passed by position and must follow the column order of grl_dtCaf. The
                ' folio bounds are padded so the sort in Llenar_Grilla orders them correctly.
                grl_dtCaf.Rows.Add(ResultadoSolicitud.TipoDocto, Format(ResultadoSolicitud.FolioInicio, "0000000000"), Format(ResultadoSolicitud.FolioTermino, "0000000000"), ResultadoSolicitud.FolioDisponible, ResultadoSolicitud.CAFXML, ResultadoSolicitud.PrivateKey, ResultadoSolicitud.CAF_Fecha_Autorizacion, ResultadoSolicitud.CAF_Fecha_Vencimiento)

                ' The directory must exist before WriteXml, which writes the whole table over the
                ' previous file.
                VerificarDirectorios(Config.ConfigServices.ClienteXML.DirCaf)
                grl_dtCaf.WriteXml(Config.ConfigServices.ClienteXML.DirCaf & "\CAF.xml")

                If grl_dtCaf.Rows.Count > 0 Then
                    Llenar_Grilla()
                End If

                MsgBox("Se solicito folio en forma exitosa" & vbNewLine & "Folio Inicio: " & ResultadoSolicitud.FolioInicio & vbNewLine & "Folio Termino: " & ResultadoSolicitud.FolioTermino)
            Else
                MsgBox("Problema al solicitar Folio. " & vbNewLine & "Tipo Documento: " & cboTipoDoctos.Text & vbNewLine & ResultadoSolicitud.Estatus & " - " & ResultadoSolicitud.MsgEstatus)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates every missing level of a directory path, leaving existing paths untouched.
    ''' </summary>
    Public Sub VerificarDirectorios(ByVal str_Directorio As String)
        'Rutina que paso Crear los Directorios.
        Dim pos As Integer
        Dim dir As String = ""

        Try
            If Not Directory.Exists(str_Directorio) Then

                ' The path is built one segment at a time. "C:\A\B" checks "C:\A", then
                ' "C:\A\B", creating each level below the root that is missing.
                For pos = 0 To (str_Directorio.Split("\"c).Length - 1)
                    dir &= str_Directorio.Split("\"c)(pos)
                    If dir.Length > Path.GetPathRoot(str_Directorio).Length AndAlso Not Directory.Exists(dir) Then
                        Directory.CreateDirectory(dir)
                    End If
                    dir &= "\"
                Next
            End If

        Catch ex As Exception
            ' Any failure surfaces as a plain Exception naming the directory plus the original
            ' message, which the caller's Catch displays.
            Throw New Exception("Error al verificar Directorio " & str_Directorio & "." & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub

    Private Sub Cargar_Caf()
        Try
            ' A new DataSet on each load keeps tables from an earlier read from accumulating.
            dsRead = New DataSet
            dsRead.ReadXml(Config.ConfigServices.ClienteXML.DirCaf & "\CAF.xml")

            ' The first table read from the file becomes the shared range table.
            grl_dtCaf = dsRead.Tables(0)
        Catch ex As Exception
            ' A missing file counts as a first run and falls through to build an empty table. An
            ' existing file that cannot be read is rethrown, and the Load handler shows its
            ' message.
            If File.Exists(Config.ConfigServices.ClienteXML.DirCaf & "\CAF.xml") Then
                ' A range granted now could not be added to the unread table, so no request is made.
                BtnSeleccionar.Enabled = False
                Throw
            End If
            ' This column order defines the positions used by Rows.Add in BtnSeleccionar_Click.
            grl_dtCaf.TableName = "XMLCAF"
            grl_dtCaf.Columns.Add("DTET_Tipo_Documento", GetType(Integer))
            grl_dtCaf.Columns.Add("CAF_Folio_Inicio", GetType(String))
            grl_dtCaf.Columns.Add("CAF_Folio_Termino", GetType(String))
            grl_dtCaf.Columns.Add("CAF_Folio_Disponible", GetType(Integer))
            grl_dtCaf.Columns.Add("CAF_XML", GetType(String))
            grl_dtCaf.Columns.Add("CAF_PrivateKey", GetType(String))
            grl_dtCaf.Columns.Add("CAF_Fecha_Autorizacion", GetType(String))
            grl_dtCaf.Columns.Add("CAF_Fecha_Vencimiento", GetType(String))
        End Try
    End Sub
End Class
