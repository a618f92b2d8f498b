''' <summary>The SII codes of the boletas the service tells apart from other documents.</summary>
Public Enum TipoDte
    BoletaElectronica = 39
    BoletaElectronicaExenta = 41
End Enum
