''' <summary>
''' Grabar on a new Marcas with neither code nor description must throw one Exception whose message
''' holds both validation lines, in this order, each ending in vbCrLf.
''' </summary>
Public Class MarcasTests
    <Fact>
    Public Sub Grabar_RefusesABrandWithoutCodeOrDescriptionBeforeTheDatabase()
        Dim marca As New syroBex.Marcas
        marca.strConexion = "Provider=SQLOLEDB.1;Data Source=127.0.0.1;Initial Catalog=POS"
        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() marca.Grabar())
        Assert.Equal("- Debe ingresar el código de la Marca (numerico de dos dgitos enteros distinto de cero)." & vbCrLf &
                     "- Debe ingresar la Descripción de la Marca" & vbCrLf, ex.Message)
    End Sub
End Class
