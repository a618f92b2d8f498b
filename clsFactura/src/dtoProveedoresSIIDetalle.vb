''' <summary>
''' Plain serializable record of one document entry: Rut and DV, name, document type, folio,
''' emission and reception dates as text, total and TrackId.
''' </summary>
<Serializable(), System.CodeDom.Compiler.GeneratedCode("xsd", "4.0.30319.1"), DebuggerStepThrough(), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlType(AnonymousType:=True)> _
Public Class dtoProveedoresSIIDetalle
    Public Rut As Decimal
    Public DV As String
    Public RazonSocial As String
    Public TipoDocto As String
    Public Folio As Decimal
    Public FechaEmision As String
    Public Total As Decimal
    Public FechaRecepcion As String
    Public TrackId As Decimal
End Class
