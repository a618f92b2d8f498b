Imports BelteVel

''' <summary>
''' The jobs of BelteVel that run without a screen: the start (Empresa.xml), a master's
''' save check, and a report's set-up before VisorReporte shows it.
''' </summary>
Public Class BelteVelTests

    ''' <summary>
    ''' Cargar_Variables reads Empresa.xml from grl_DirectorioAplicacion into
    ''' modGeneral._dtoEmpresa, so the folder must be set first. The tests that read company data
    ''' call this before anything else.
    ''' </summary>
    Private Shared Sub Cargar(ByVal directorio As String)
        modGeneral.grl_DirectorioAplicacion = directorio
        modGeneral.Cargar_Variables()
    End Sub

    <Fact>
    Public Sub Inicio_ReadsTheShippedEmpresaXmlAndAsksForTheLogin()
        ' BaseDirectory ends in a slash. TrimEnd stores the folder without it.
        Cargar(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c))
        Assert.Equal(2, modGeneral._dtoEmpresa.TipoAdministracíon)
        Assert.Equal("EMPRESA DE PRUEBA", modGeneral._dtoEmpresa.RazonSocial)
        ' Only the fifth semicolon-separated part of the connection string, the Data Source, is
        ' checked, so the other parts may change freely.
        Assert.Equal("Data Source=127.0.0.1", modGeneral._dtoEmpresa.Conexionbd.Split(";"c)(4))
    End Sub

    <Fact>
    Public Sub Maestro_SavingAModelWithoutCodeGivesTheCodesMessage()
        ' TageModelos' Guardar hands an empty form to syroBex.Modelos.Grabar.
        Dim modelo As New syroBex.Modelos
        modelo.strConexion = "Provider=SQLOLEDB.1;User ID=sa;Password=;Persist Security Info=true;Data Source=127.0.0.1;Initial Catalog=GDPOS"
        ' Val("") gives 0, the value an empty code box becomes. Grabar must refuse it with the
        ' model's validation text, and the next assert shows it fails before any database error.
        modelo.DTO.Codigo = Val("")
        ' Assert.Throws(Of Exception) passes only for exactly Exception, not a derived type.
        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() modelo.Grabar())
        Assert.Contains("- Debe ingresar el código del Modelo", ex.Message)
        Assert.DoesNotContain("Existen problemas al actualizar BD", ex.Message)
    End Sub

    <Fact>
    Public Sub Informe_GetsTheCompanyDatabaseAndHeadingBeforeItIsShown()
        Cargar(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c))
        Dim informe As New infModelos
        ' Cargar_Informes reads _dtoEmpresa, which Cargar filled above. It sets the report's
        ' database logon and its heading parameters before the report is shown.
        modInformes.Cargar_Informes(informe)
        Dim conexion = informe.DataSourceConnections(0)
        ' The four expected values are the server, database, user and password fields that the
        ' shipped Empresa.xml's connection string is split into.
        Assert.Equal({"127.0.0.1", "GDPOS", "sa", ""}, {conexion.ServerName, conexion.DatabaseName, conexion.UserID, conexion.Password})
        ' Parameters are keyed by name, so each heading field is checked regardless of its
        ' position in the collection.
        Dim encabezado = informe.DataDefinition.ParameterFields.ToDictionary(Function(p) p.Name, Function(p) CStr(p.Value))
        Assert.Equal("EMPRESA DE PRUEBA", encabezado("Razon_Social"))
        Assert.Equal("CALLE 1", encabezado("Direccion"))
        Assert.Equal("SANTIAGO", encabezado("Ciudad_Pais"))
        Assert.Equal("TALLER MECANICO", encabezado("Giro"))
    End Sub

    <Fact>
    Public Sub BuscarVehiculo_TypedWildcardOrBracketFiltersInsteadOfFailing()
        Dim tabla As New Data.DataTable("Table")
        tabla.Columns.Add("VEHI_PATENTE")
        tabla.Rows.Add("AB*123")
        tabla.Rows.Add("CD[123")
        tabla.Rows.Add("EF1234")
        Using frm As New BVehiculos
            ' The form's private _dv view is reached by reflection and given the test table, so
            ' typing in txtBuscar filters these three rows and not database rows.
            Dim dv = CType(GetType(BVehiculos).GetField("_dv", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), Data.DataView)
            dv.Table = tabla
            ' "*" and "[" have special meaning in a DataView LIKE filter. Each must match
            ' literally, so "B*1" keeps only AB*123 and "D[1" keeps only CD[123.
            frm.txtBuscar.Text = "B*1"
            Assert.Equal(1, dv.Count)
            frm.txtBuscar.Text = "D[1"
            Assert.Equal(1, dv.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TrabajosTaller_ExportKeepsOneColumnPerField()
        Dim tabla As New Data.DataTable("Table")
        tabla.Columns.Add("PATENTE")
        tabla.Columns.Add("TRABAJO")
        tabla.Rows.Add("AB1234", "Cambio de aceite; filtro")
        Dim archivo = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")
        Using frm As New frmInfTrabajosTaller
            ' ExportToExcel writes a semicolon-separated file. The field holding a semicolon must
            ' come back quoted, so the row still has two columns.
            frm.ExportToExcel(tabla, archivo)
        End Using
        Assert.Equal({"PATENTE;TRABAJO", "AB1234;""Cambio de aceite; filtro"""}, File.ReadAllLines(archivo))
        File.Delete(archivo)
    End Sub

End Class
