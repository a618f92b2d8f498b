''' <summary>
''' Checks how clsSincroPOS.Config reads ConfigSincPOS.xml from the folder set in
''' Directorio_ConfigServices, which must be set before Abrir_ConfigServices is called. The first
''' test writes the file into a fresh temp folder and checks the connection string, the service URL
''' and both schedules. The second points at the system temp folder, which holds no such file, and
''' expects the exception about the missing settings folder.
''' </summary>
Public Class ConfigTests
    <Fact>
    Public Sub AbrirConfigServices_ReadsTheFileInTheFolder()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "sincpos" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "ConfigSincPOS.xml"),
            "<?xml version=""1.0"" encoding=""iso-8859-1""?><ConfigSincPOS>" &
            "<RutEmpresa>76123456-0</RutEmpresa><Conexion>Provider=SQLOLEDB.1;Data Source=127.0.0.1;Initial Catalog=POS</Conexion>" &
            "<URL_WSSincronizacion>http://127.0.0.1:8080/Sincronizar.asmx</URL_WSSincronizacion><DIR_LOG>/tmp/</DIR_LOG>" &
            "<SincronizarDTE><HORA>1</HORA><Minutos>30</Minutos></SincronizarDTE>" &
            "<SincronizarClientes><HORA>4</HORA><Minutos>15</Minutos></SincronizarClientes></ConfigSincPOS>")
        Dim cfg As New clsSincroPOS.Config
        cfg.Directorio_ConfigServices = dir
        cfg.Abrir_ConfigServices()
        Assert.Equal("Provider=SQLOLEDB.1;Data Source=127.0.0.1;Initial Catalog=POS", cfg.ConfigSincPos.Conexion)
        Assert.Equal("http://127.0.0.1:8080/Sincronizar.asmx", cfg.ConfigSincPos.URL_WSSincronizacion)
        Assert.Equal("1", cfg.ConfigSincPos.SincronizarDTE.HORA)
        Assert.Equal("30", cfg.ConfigSincPos.SincronizarDTE.Minutos)
        Assert.Equal("4", cfg.ConfigSincPos.SincronizarClientes.HORA)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub AbrirConfigServices_ThrowsWhenTheFolderHasNoFile()
        Dim cfg As New clsSincroPOS.Config
        cfg.Directorio_ConfigServices = Path.GetTempPath()
        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() cfg.Abrir_ConfigServices())
        Assert.Equal("Falta configuración directorio del archivo ConfigServices.xml.", ex.Message)
    End Sub
End Class
