''' <summary>
''' The kinds of movement the point of sale sends to the central service (SincronizaPOS's
''' Tipo_Envio): a payment settlement (a CancelacionDoc) is 5, the same number the till keeps a
''' failed send under (ProCancelacionClte.Actualiza_CancelacionDocto).
''' </summary>
Public Enum pos_Tipo_Movto
    SincDocumentos = 5
End Enum
