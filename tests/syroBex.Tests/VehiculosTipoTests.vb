Public Class VehiculosTipoTests
    ''' <summary>TageVehiculos and TageModelos fill their type combo on load and show what it throws: a failed fill must reach them.</summary>
    <Fact>
    Public Sub Llenar_cboVehiculosTipoWForms2_ReportsAFailedFill()
        Dim tipo As New syroBex.VehiculosTipo
        tipo.strConexion = "Provider=SQLOLEDB.1;Data Source=127.0.0.1;Initial Catalog=POS"
        Using cbo As New System.Windows.Forms.ComboBox
            Dim ex As Exception = Assert.Throws(Of Exception)(Sub() tipo.Llenar_cboVehiculosTipoWForms2(cbo, New System.Data.DataSet, False))
            Assert.StartsWith("Error al llenar ComboBox.", ex.Message)
        End Using
    End Sub
End Class
