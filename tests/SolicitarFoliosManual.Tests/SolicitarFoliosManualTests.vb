''' <summary>
''' Each test writes the settings the form reads (ClteConfigServices.bin beside the program: here,
''' the test host) with DirCaf in a folder of its own and the central service's stand-in as URL.
''' </summary>
Public Class SolicitarFoliosManualTests
    Implements IDisposable

    Private ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "solfol-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Servidor As New SincronizarServer.ServidorSincronizar
    Private ReadOnly Ajustes As String = Path.Combine(Application.StartupPath, "ClteConfigServices.bin")
    Private ReadOnly TiposDocto As String = Path.Combine(Application.StartupPath, "TipoDoctos.xml")

    Public Sub New()
        Directory.CreateDirectory(Carpeta)
        Dim cfg As New clsSII.ClteConfig
        cfg.ConfigServices.General.RUTEmpresa = "76123456-0"
        cfg.ConfigServices.General.WSSincronizador = Servidor.Url
        cfg.ConfigServices.ClienteXML.DirCaf = Carpeta
        cfg.Grabar_ConfigServices()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TipoDoctos.xml"), TiposDocto, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Servidor.Dispose()
        File.Delete(Ajustes)
        File.Delete(TiposDocto)
        Directory.Delete(Carpeta, True)
    End Sub

    Private Function Abrir() As SolicitarFolios
        Dim f As New SolicitarFolios
        Assert.Empty(Mensajes(Sub() f.Show()))
        Return f
    End Function

    Private Function Rangos() As DataTable
        Dim ds As New DataSet
        ds.ReadXml(Path.Combine(Carpeta, "CAF.xml"))
        Return ds.Tables(0)
    End Function

    <FactConPantalla>
    Public Sub Lista_tipos_de_documento_y_rangos_de_CAF()
        Dim caf As New DataTable("XMLCAF")
        For Each col In {"DTET_Tipo_Documento", "CAF_Folio_Inicio", "CAF_Folio_Termino", "CAF_Folio_Disponible", "CAF_XML", "CAF_PrivateKey", "CAF_Fecha_Autorizacion", "CAF_Fecha_Vencimiento"}
            caf.Columns.Add(col)
        Next
        caf.Rows.Add("39", "0000000001", "0000000100", "40", "<CAF/>", "", "2026-12-01", "2027-06-01")
        caf.WriteXml(Path.Combine(Carpeta, "CAF.xml"))

        Using f = Abrir()
            Assert.Equal(12, Control(Of ComboBox)(f, "cboTipoDoctos").Items.Count)
            Dim fila = Control(Of DataGridView)(f, "dgvDetalle").Rows.Cast(Of DataGridViewRow)().Single()
            Assert.Equal({"Boleta Electronica", "0000000001", "0000000100", "2026-12-01", "2027-06-01", "61", "40"},
                         fila.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)))
        End Using
    End Sub

    <FactConPantalla>
    Public Sub Solicitar_Folios_agrega_el_rango_del_servicio_a_CAF_xml()
        Using f = Abrir()
            Control(Of ComboBox)(f, "cboTipoDoctos").SelectedValue = "33"
            Control(Of TextBox)(f, "txtCantidad").Text = "10"
            Dim msgs = Mensajes(Sub() Control(Of Button)(f, "BtnSeleccionar").PerformClick())
            Assert.StartsWith("Se solicito folio en forma exitosa", msgs.Single())
            Dim fila = Rangos().Rows.Cast(Of DataRow)().Single()
            Assert.Equal("33", CStr(fila("DTET_Tipo_Documento")))
            Assert.Equal("0000000001", CStr(fila("CAF_Folio_Inicio")))
            Assert.Equal("0000000010", CStr(fila("CAF_Folio_Termino")))
            Assert.Contains("<CAF", CStr(fila("CAF_XML")))
            Assert.Single(Control(Of DataGridView)(f, "dgvDetalle").Rows.Cast(Of DataGridViewRow)())
        End Using
    End Sub

    <FactConPantalla>
    Public Sub Una_cantidad_no_numerica_muestra_el_error_sin_pedir_folios()
        Using f = Abrir()
            Control(Of ComboBox)(f, "cboTipoDoctos").SelectedValue = "33"
            Control(Of TextBox)(f, "txtCantidad").Text = "diez"
            Dim esperado = ""
            Try
                Dim n = CInt("diez")
            Catch ex As Exception
                esperado = ex.Message
            End Try
            Assert.Equal(esperado, Mensajes(Sub() Control(Of Button)(f, "BtnSeleccionar").PerformClick()).Single())
            Assert.Empty(Servidor.Autorizaciones)
            Assert.False(File.Exists(Path.Combine(Carpeta, "CAF.xml")))
        End Using
    End Sub

    <FactConPantalla>
    Public Sub Un_CAF_xml_ilegible_se_informa_y_no_se_pierde_en_la_siguiente_solicitud()
        File.WriteAllText(Path.Combine(Carpeta, "CAF.xml"), "<DocumentElement><XMLCAF><DTET_Tipo_Documento>39</DTET_Tipo_Documento>")
        Using f As New SolicitarFolios
            Assert.Single(Mensajes(Sub() f.Show()))
            Control(Of ComboBox)(f, "cboTipoDoctos").SelectedValue = "33"
            Control(Of TextBox)(f, "txtCantidad").Text = "10"
            Mensajes(Sub() Control(Of Button)(f, "BtnSeleccionar").PerformClick())
            Assert.Equal("<DocumentElement><XMLCAF><DTET_Tipo_Documento>39</DTET_Tipo_Documento>", File.ReadAllText(Path.Combine(Carpeta, "CAF.xml")))
            Assert.Empty(Servidor.Autorizaciones)
        End Using
    End Sub
End Class
