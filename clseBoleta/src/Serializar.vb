' Converts objects to and from XML text with XmlSerializer, using ISO-8859-1 to move between
' strings and bytes. SerializeObjeto writes into a memory stream through an ISO-8859-1 text writer
' and decodes those bytes back into a string. DesSerializeObjeto encodes the string with the same
' encoding and deserializes from a memory stream over the bytes.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text
Imports System.IO
Public Class Serializar

    Public Shared Function DesSerializeObjeto(Of Clase)(ByVal xmlObject As String) As Clase

        Dim XSClase As New XmlSerializer(GetType(Clase))
        Dim US As New MemoryStream(StringToUTF8ByteArray(xmlObject))
        Dim XTR As New XmlTextWriter(US, Encoding.GetEncoding("ISO-8859-1"))
        Dim g As Clase = CType(XSClase.Deserialize(US), Clase)
        US.Dispose()

        Return g

    End Function
    ''' <summary>
    ''' Encodes with ISO-8859-1 at one byte per character, matching the encoding SerializeObjeto
    ''' writes with.
    ''' </summary>
    Public Shared Function StringToUTF8ByteArray(ByVal pXmlString As String) As [Byte]()
        Dim isoEncoding As Encoding = Encoding.GetEncoding("ISO-8859-1")
        Dim byteArray As [Byte]() = isoEncoding.GetBytes(pXmlString)
        Return byteArray
    End Function

    Public Shared Function SerializeObjeto(Of Clase)(ByVal objeto As Clase) As String

        Dim UTFStream As New MemoryStream()
        Dim XSClase As New XmlSerializer(GetType(Clase))
        Dim XTR As New XmlTextWriter(UTFStream, Encoding.GetEncoding("ISO-8859-1"))
        XTR.Formatting = Formatting.Indented
        XTR.Indentation = 0
        ' With zero indentation, Indented formatting only breaks lines between elements, and the
        ' carriage-return indent character is written zero times.
        XTR.IndentChar = Microsoft.VisualBasic.vbCr
        XSClase.Serialize(XTR, objeto)

        ' Decoding with the writer's ISO-8859-1 encoding maps each byte back to exactly one
        ' character.
        Return ISOArraytoString(UTFStream.ToArray())

    End Function
    Private Shared Function UTF8ByteArrayToString(ByVal characters As [Byte]()) As String
        Dim utf8Encoder As New UTF8Encoding()
        Dim constructedString As String = utf8Encoder.GetString(characters)
        Return constructedString
    End Function
    Private Shared Function ISOArraytoString(ByVal characters As [Byte]()) As String
        Dim isoEncoding As Encoding = Encoding.GetEncoding("ISO-8859-1")
        Dim constructedString As String = isoEncoding.GetString(characters)
        Return constructedString

    End Function

End Class
