''' <summary>
''' Runs one timer tick of the SincronizarDTE service against the local ServidorSincronizar. Its
''' configuration is set by reflection, with a database connection the tick cannot use, and the test
''' checks that the failure is logged and that nothing is sent.
''' </summary>
Public Class SincronizarDTETests
    <Fact>
    Public Sub Tick_ReadsTheQueueFromTheDatabaseAndKeepsItsErrorInTheLog()
        Dim dirLog = Path.Combine(Path.GetTempPath(), "sincdte" & Guid.NewGuid().ToString("N")) & "/"
        Using servidor As New SincronizarServer.ServidorSincronizar
            Dim svc As New Global.SincronizarDTE.SincronizarDTE
            ' The private Config object is reached by reflection and changed in place, so the
            ' service sees these values.
            Dim cfg = CType(GetType(Global.SincronizarDTE.SincronizarDTE).GetField("Config", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(svc), clsSincroPOS.Config)
            cfg.ConfigSincPos = New clsSincroPOS.ConfigSincPOS With {.RutEmpresa = "76123456-0", .DIR_LOG = dirLog, .URL_WSSincronizacion = servidor.Url,
                .Conexion = "Provider=SQLOLEDB.1;Data Source=127.0.0.1;Initial Catalog=GDPOS",
                .SincronizarDTE = New clsSincroPOS.ConfigSincPOSSincronizarDTE With {.HORA = "24", .Minutos = "0"}}
            GetType(Global.SincronizarDTE.SincronizarDTE).GetMethod("OnStart", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(svc, {New String() {}})
            ' The handler is called directly after OnStart, with no sender or event arguments,
            ' instead of waiting for the timer.
            GetType(Global.SincronizarDTE.SincronizarDTE).GetMethod("Tim_Elapsed", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(svc, {Nothing, Nothing})

            Dim log = File.ReadAllText(Directory.GetFiles(dirLog, "*.LOG", SearchOption.AllDirectories).Single())
            Assert.Contains("Problemas al sincronizar", log)
            Assert.Contains("OleDb", log)
            Assert.Contains("Finalizado", log)
            Assert.Empty(servidor.Documentos)
        End Using
    End Sub
End Class
