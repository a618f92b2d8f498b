Namespace clsDTOs
''' <summary>
''' A company's data as clsSII.BuscarEmpresa reads it from Fact_Buscar_Datos_Empresa, one property a
''' column. Text starts empty, not Nothing, until assigned.
''' </summary>
Public Class Empresa

    Public Property EMPR_ID_EMPRESA As String = ""
    Public Property EMPR_RAZON_SOCIAL As String = ""
    Public Property EMPR_Direccion As String = ""
    Public Property CIUD_DESCRIPCION As String = ""
    Public Property CIUD_ID As Decimal = 0
    Public Property COMU_DESCRIPCION As String = ""
    Public Property COMU_ID As String = ""
    Public Property EMPR_Giro As String = ""
    Public Property EMPR_Giro_Largo As String = ""
    Public Property EMPR_ACTECO As String = ""
    Public Property EMPR_Fecha_Resolucion As String = ""
    Public Property EMPR_Numero_Resolucion As String = ""
    Public Property EMPR_Clave_Certificado As String = ""
    Public Property EMPR_Rut_Envia As String = ""
    Public Property EMPR_Nombre_Certificado As String = ""
    Public Property EMPR_Suscripcion_SII As String = ""

End Class
End Namespace
