Public Class clsAdminTests
    <Fact>
    Public Sub Login_ListsEveryMissingFieldBeforeTheDatabase()
        Dim l As New clsAdmin.Login With {.strConexion = "Provider=SQLOLEDB;Data Source=127.0.0.1"}
        l.Buscar_Usuario()
        Assert.Equal("- Debe ingresar la Identificacion del Usuario." & vbCrLf & "- Debe ingresar clave de acceso." & vbCrLf, l.msgError)
    End Sub

    <Fact>
    Public Sub Paises_BuscarWithoutCountryCodeSetsMsgError()
        Dim p As New clsAdmin.Paises With {.strConexion = "Provider=SQLOLEDB;Data Source=127.0.0.1"}
        p.Buscar()
        Assert.Equal("Debe ingresar código del País.", p.msgError)
        Assert.False(p.Existe)
    End Sub

    <Fact>
    Public Sub MantIndicador_EliminarWithoutDateSetsMsgError()
        Dim m As New clsAdmin.MantIndicador With {.strConexion = "Provider=SQLOLEDB;Data Source=127.0.0.1", .fecha = ""}
        m.Eliminar()
        Assert.Equal("Debe ingresar código del Perfil (campo numerico de dos digitos enteros).", m.msgError)
    End Sub

    <Fact>
    Public Sub Provincias_EliminarWithRegionButNoProvinceSendsNothing()
        Dim p As New clsAdmin.Provincias With {.strConexion = "Provider=SQLOLEDB;Data Source=127.0.0.1", .IDRegion = 13}
        p.Eliminar()
        Assert.Equal("Debe ingresar código de la Provincia (campo numerico de dos digitos enteros).", p.msgError)
    End Sub
End Class
