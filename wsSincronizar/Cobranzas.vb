Imports System.Xml.Serialization

Namespace wsSincronizar

    ''' <summary>
    ''' Reply of BuscarCobranza: the customer's open documents in dsCancelacionClte, with a status
    ''' code (0 = found) and message, like the service's other replies.
    ''' </summary>
    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>
    Public Class Cobranzas
        Public Property dsCancelacionClte As System.Data.DataSet
        Public Property Estatus As Integer
        Public Property MsgEstatus As String
    End Class

    ''' <summary>Status codes of the service's replies (Estatus); 0 is accepted.</summary>
    Public Enum General16Enum
        Aceptado = 0
    End Enum

End Namespace
