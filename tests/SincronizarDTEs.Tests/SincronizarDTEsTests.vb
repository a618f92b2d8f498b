' Drives the SincronizarDTEs job by reflection against the local ServidorSincronizar and temporary
' folders. Each test fills the service's private Config in place and calls its private Sincronizar
' once. It then checks what the server kept in Documentos and where the files ended up. In XML
' mode the job reads DTE files from a folder and moves each one by the outcome; database mode is
' only shown to reach the database and fail.
Imports clsSII

Public Class SincronizarDTEsTests
    Private Const Privado As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' The job behind the licence checks (Validar_Key and the SNE tie stay in force and refuse), XML
    ''' mode, on files named and written as CargaTXTClienteXML writes them (DTE_type_folio.XML, ISO-8859-1): a factura
    ''' and a boleta go to the central service with SincronizaPOS and then to the synchronised folder,
    ''' a file that does not parse to the failed folder, and a folder older than DiasHistorico is deleted.
    ''' </summary>
    <Fact>
    Public Sub Job_SendsEachDteFileAndMovesItByTheReply()
        ' A fresh GUID folder for each run keeps files from earlier runs out of the input and
        ' result folders.
        Dim dir = Path.Combine(Path.GetTempPath(), "sincdtes" & Guid.NewGuid().ToString("N"))
        ' The job files its results under a folder named by today's date in this form, so the
        ' expected paths are built from it.
        Dim hoy = Format(Now, "yyyyMMdd")
        For Each d In {"in", "ok", "no", "salida", "pdf", "logs"}
            Directory.CreateDirectory(Path.Combine(dir, d))
        Next
        Dim latin1 = System.Text.Encoding.GetEncoding("ISO-8859-1")
        ' Written in ISO-8859-1 with Spanish letters, so the later check on the server's copy
        ' shows that the job read the file with its declared encoding and sent the text intact.
        File.WriteAllText(Path.Combine(dir, "in", "DTE_33_000000001.XML"), "<?xml version=""1.0"" encoding=""ISO-8859-1""?><DTE xmlns=""http://www.sii.cl/SiiDte"" version=""1.0""><Documento ID=""F1T33""><Encabezado><IdDoc><TipoDTE>33</TipoDTE><Folio>1</Folio></IdDoc><Receptor><RznSocRecep>Compañía Ñuñoa</RznSocRecep></Receptor></Encabezado></Documento></DTE>", latin1)
        File.WriteAllText(Path.Combine(dir, "in", "DTE_39_000000007.XML"), "<?xml version=""1.0"" encoding=""ISO-8859-1""?><EnvioBOLETA xmlns=""http://www.sii.cl/SiiDte"" version=""1.0""><SetDTE ID=""SetDoc""><DTE version=""1.0""><Documento ID=""B7""><Encabezado><IdDoc><TipoDTE>39</TipoDTE><Folio>7</Folio></IdDoc></Encabezado></Documento></DTE></SetDTE></EnvioBOLETA>" & vbCrLf, latin1)
        ' Not XML, so the job must send nothing for it and must move it to the failed folder.
        File.WriteAllText(Path.Combine(dir, "in", "DTE_33_000000008.XML"), "no es XML", latin1)
        Dim antigua = Directory.CreateDirectory(Path.Combine(dir, "ok", "20000101")).FullName
        ' Both times are set back 60 days, so the folder counts as older than the 30 days of
        ' DiasHistorico whichever time stamp is compared.
        Directory.SetCreationTime(antigua, Now.AddDays(-60)) : Directory.SetLastWriteTime(antigua, Now.AddDays(-60))
        Using servidor As New SincronizarServer.ServidorSincronizar
            Dim svc As New Global.SincronizarDTEs.SincronizarDTEs
            Dim cfg = CType(GetType(Global.SincronizarDTEs.SincronizarDTEs).GetField("Config", Privado).GetValue(svc), ClteConfig)
            cfg.ConfigServices = New ClteConfigServices With {
                .General = New ClteConfigServicesGeneral With {.RUTEmpresa = "76123456-0", .DIRLogs = Path.Combine(dir, "logs") & "/", .WSSincronizador = servidor.Url, .SolicitarFoliosXML = "S", .NombreTerminal = "CAJA1"},
                .Sincronizador = New ClteConfigServicesSincronizador With {.Horas = "24", .Minutos = "0"},
                .ClienteXML = New ClteConfigServicesClienteXML With {.DirDTExSincronizar = Path.Combine(dir, "in"), .DirDTESincronizado = Path.Combine(dir, "ok"),
                    .DirDTENoSincronizado = Path.Combine(dir, "no"), .DirSalida = Path.Combine(dir, "salida"), .DirPDF = Path.Combine(dir, "pdf"), .DiasHistorico = "30"}}
            GetType(Global.SincronizarDTEs.SincronizarDTEs).GetMethod("OnStart", Privado).Invoke(svc, {New String() {}})

            ' Sincronizar runs synchronously, so Documentos and the folders are final when it
            ' returns. An exception from it would come wrapped in a TargetInvocationException and
            ' fail the test.
            GetType(Global.SincronizarDTEs.SincronizarDTEs).GetMethod("Sincronizar", Privado).Invoke(svc, Nothing)

            Assert.Equal(2, servidor.Documentos.Count)
            ' Every document goes by SincronizaPOS with the configured RUT and a Tipo_Envio of 1,
            ' the factura (33) as well as the boleta (39).
            Assert.All(servidor.Documentos, Sub(r) Assert.Equal({"SincronizaPOS", "76123456-0", "1"}, r.Take(3)))
            Assert.Contains(servidor.Documentos, Function(r) r(3).Contains("<Folio>1</Folio>") AndAlso r(3).Contains("Compañía Ñuñoa"))
            Assert.Contains(servidor.Documentos, Function(r) r(3).Contains("<Folio>7</Folio>"))
            Assert.True(File.Exists(Path.Combine(dir, "ok", hoy, "DTE_33_000000001.XML")))
            Assert.True(File.Exists(Path.Combine(dir, "ok", hoy, "DTE_39_000000007.XML")))
            Assert.True(File.Exists(Path.Combine(dir, "no", hoy, "DTE_33_000000008.XML")))
            ' The input folder ends empty because each file, sent or failed, was moved.
            Assert.Empty(Directory.GetFiles(Path.Combine(dir, "in")))
            Assert.False(Directory.Exists(antigua))
        End Using
    End Sub
    ''' <summary>A DTE file still held open by its writer stays for the next run; the run goes on with the other files.</summary>
    <Fact>
    Public Sub Job_LeavesALockedFileAndSendsTheOthers()
        Dim dir = Path.Combine(Path.GetTempPath(), "sincdtes" & Guid.NewGuid().ToString("N"))
        For Each d In {"in", "ok", "no", "logs"}
            Directory.CreateDirectory(Path.Combine(dir, d))
        Next
        File.WriteAllText(Path.Combine(dir, "in", "DTE_33_000000001.XML"), "<DTE xmlns=""http://www.sii.cl/SiiDte"" version=""1.0""><Documento ID=""F1T33""><Encabezado><IdDoc><TipoDTE>33</TipoDTE><Folio>1</Folio></IdDoc></Encabezado></Documento></DTE>")
        ' The FileStream opens the second file with FileShare.None and stays open through the run,
        ' so the job cannot read it, as when its writer is still busy.
        Using servidor As New SincronizarServer.ServidorSincronizar, abierto As New FileStream(Path.Combine(dir, "in", "DTE_33_000000002.XML"), FileMode.Create, FileAccess.Write, FileShare.None)
            Dim svc As New Global.SincronizarDTEs.SincronizarDTEs
            Dim cfg = CType(GetType(Global.SincronizarDTEs.SincronizarDTEs).GetField("Config", Privado).GetValue(svc), ClteConfig)
            cfg.ConfigServices = New ClteConfigServices With {
                .General = New ClteConfigServicesGeneral With {.RUTEmpresa = "76123456-0", .DIRLogs = Path.Combine(dir, "logs") & "/", .WSSincronizador = servidor.Url, .SolicitarFoliosXML = "S", .NombreTerminal = "CAJA1"},
                .ClienteXML = New ClteConfigServicesClienteXML With {.DirDTExSincronizar = Path.Combine(dir, "in"), .DirDTESincronizado = Path.Combine(dir, "ok"), .DirDTENoSincronizado = Path.Combine(dir, "no"), .DiasHistorico = "30"}}

            GetType(Global.SincronizarDTEs.SincronizarDTEs).GetMethod("Sincronizar", Privado).Invoke(svc, Nothing)

            ' Only the unlocked file reached the server. The locked one is neither sent nor moved
            ' to the failed folder but left in the input.
            Assert.Single(servidor.Documentos)
            Assert.True(File.Exists(Path.Combine(dir, "ok", Format(Now, "yyyyMMdd"), "DTE_33_000000001.XML")))
            Assert.True(File.Exists(Path.Combine(dir, "in", "DTE_33_000000002.XML")))
        End Using
    End Sub
    ''' <summary>Database mode ("N"): the job reads its documents through clsFactura with ConexionLocalGDDTE, and reaches the database.</summary>
    <Fact>
    Public Sub Job_InDatabaseModeAsksTheDatabaseForItsDocuments()
        Dim svc As New Global.SincronizarDTEs.SincronizarDTEs
        Dim cfg = CType(GetType(Global.SincronizarDTEs.SincronizarDTEs).GetField("Config", Privado).GetValue(svc), ClteConfig)
        ' Edits the Config the new service starts with, with no server and no folders; "N" selects
        ' the database path.
        cfg.ConfigServices.General.SolicitarFoliosXML = "N"
        cfg.ConfigServices.General.ConexionLocalGDDTE = "Provider=SQLOLEDB.1;Data Source=127.0.0.1;Initial Catalog=GDDTE"
        ' Reflection wraps the job's exception in a TargetInvocationException. ThrowsAny accepts
        ' it as an Exception, and the OleDb error is its inner exception.
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() GetType(Global.SincronizarDTEs.SincronizarDTEs).GetMethod("Sincronizar", Privado).Invoke(svc, Nothing))
        Assert.Contains("OleDb", ex.InnerException.Message)
    End Sub
End Class
