''' <summary>
''' The document that CalculoDocto totals: its constants and lines going in, its totals coming out.
''' </summary>
Public Class XMLCalculo
    ''' <summary>"1" when prices include IVA (gross amounts), "0" when they are net.</summary>
    Public IndMontoBruto As String = "0"
    Public ValorUTM As Decimal
    Public TasaIVA As Decimal
    Public Detalle() As XMLCalculoDetalle
    Public DesctoRecargo() As XMLCalculoDesctoRecargo
    Public OtrImpto() As XMLCalculoOtrImpto

    Public MontoBase As Decimal
    Public MontoExento As Decimal
    Public MontoNeto As Decimal
    Public MontoIVA As Decimal
    Public TotalOtrImpto As Decimal
    Public TotalDesctoAfecto As Decimal
    Public TotalDesctoExento As Decimal
    Public TotalRecargoAfecto As Decimal
    Public TotalRecargoExento As Decimal
    Public MontoTotal As Decimal
End Class

''' <summary>
''' One line of the document; the amounts after Cantidad..PctImpuestoVar are filled by the calculation.
''' </summary>
Public Class XMLCalculoDetalle
    Public Codigo As String
    Public Descripcion As String
    Public Cantidad As Decimal
    Public PrecioUnitario As Decimal
    ''' <summary>Line discount in percent.</summary>
    Public Descto As Decimal
    ''' <summary>1 for an exempt line.</summary>
    Public IndicadorExento As Integer
    Public CodigoImpuesto As String
    ''' <summary>Left Nothing when the line carries no fixed rate; CalculoDocto then clears its six tax fields.</summary>
    Public PctImpuestoFijo As Object
    Public PctImpuestoVar As Decimal

    Public MontoDescto As Decimal
    Public MontoImpuestoFijo As Decimal
    Public TotalImpuestoFijo As Decimal
    Public MontoImpuestoVar As Decimal
    Public TotalImpuestoVar As Decimal
    Public MontoTotal As Decimal
End Class

''' <summary>
''' A document discount ("D") or surcharge (any other TipoMov), an amount or a percentage ("%").
''' </summary>
Public Class XMLCalculoDesctoRecargo
    Public TipoMov As String
    Public Descripcion As String
    Public TipoValor As String
    Public Valor As Decimal
    ''' <summary>1 applies it to the exempt amount, 0 or Nothing to the taxed one.</summary>
    Public AfectaExento As Integer?
    Public MontoDR As Decimal
End Class

''' <summary>
''' The total of one special tax code over the document's lines.
''' </summary>
Public Class XMLCalculoOtrImpto
    Public CodImpto As String
    Public TasaImpto As Decimal
    Public MntImpto As Decimal
End Class
