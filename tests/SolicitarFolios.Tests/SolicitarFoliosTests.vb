Imports clsSII

Public Class SolicitarFoliosTests
    Private Const Privado As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' The job behind the licence checks (Validar_Key, the SNE tie, Validar_Licencia_Producto), which
    ''' stay in force and refuse: with no CAF.xml it asks for CantidadFolios of the type and writes the
    ''' CAF to CAF.xml; a second run, with enough folios, asks for none.
    ''' </summary>
    <Fact>
    Public Sub Job_AsksForFoliosWhenFewerThanTheMinimumAndKeepsTheCafInCafXml()
        Dim dir = Path.Combine(Path.GetTempPath(), "solfol" & Guid.NewGuid().ToString("N"))
        Using servidor As New SincronizarServer.ServidorSincronizar
            Dim svc As New Global.SolicitarFolios.SolicitarFolios
            Dim cfg = CType(GetType(Global.SolicitarFolios.SolicitarFolios).GetField("Config", Privado).GetValue(svc), ClteConfig)
            cfg.ConfigServices = New ClteConfigServices With {
                .General = New ClteConfigServicesGeneral With {.RUTEmpresa = "76123456-0", .DIRLogs = dir & "/logs/", .WSSincronizador = servidor.Url, .SolicitarFoliosXML = "S"},
                .SolicitarFolios = New ClteConfigServicesSolicitarFolios With {.Horas = "24", .Minutos = "0",
                    .Folios = {New ClteConfigServicesSolicitarFoliosFolios With {.TipoDocto = "39", .MinimoFolios = "10", .CantidadFolios = "50"}}},
                .ClienteXML = New ClteConfigServicesClienteXML With {.DirCaf = dir}}
            GetType(Global.SolicitarFolios.SolicitarFolios).GetMethod("OnStart", Privado).Invoke(svc, {New String() {}})
            Dim solicitar = GetType(Global.SolicitarFolios.SolicitarFolios).GetMethod("Solicitar", Privado)

            solicitar.Invoke(svc, Nothing)
            Dim ds As New DataSet
            ds.ReadXml(Path.Combine(dir, "CAF.xml"))
            Dim fila = ds.Tables(0).Rows.Cast(Of DataRow).Single()
            Assert.Equal("39", fila("DTET_Tipo_Documento").ToString())
            Assert.Equal("0000000001", fila("CAF_Folio_Inicio"))
            Assert.Equal("0000000050", fila("CAF_Folio_Termino"))
            Assert.Contains("<RNG><D>1</D><H>50</H></RNG>", fila("CAF_XML").ToString())
            Assert.StartsWith("-----BEGIN PRIVATE KEY-----", fila("CAF_PrivateKey").ToString())

            solicitar.Invoke(svc, Nothing)
            Assert.Single(servidor.Autorizaciones)
        End Using
    End Sub
End Class
