' Part of the Telerik.Web.UI stand-in: reads the rows and fields of a bound data source
' (a DataTable, DataView or any list), as the lists' DataBind does.
Friend Module Enlace
    Function Filas(ByVal origen As Object) As IEnumerable
        If TypeOf origen Is System.ComponentModel.IListSource Then
            Return DirectCast(origen, System.ComponentModel.IListSource).GetList()
        End If
        Return DirectCast(origen, IEnumerable)
    End Function

    Function Campo(ByVal fila As Object, ByVal nombre As String) As String
        If String.IsNullOrEmpty(nombre) Then Return Convert.ToString(fila)
        Return Convert.ToString(System.ComponentModel.TypeDescriptor.GetProperties(fila).Find(nombre, True).GetValue(fila))
    End Function
End Module
