Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text
Public Class Serializar
    ''' <summary>
    ''' Converts an XML string back into an object
    ''' </summary>
    Public Shared Function DesSerializeObjeto(Of Clase)(xmlObject As String) As Clase
        Dim uObject As Clase
        Dim ser As New XmlSerializer(GetType(Clase))
        ' The reader takes the text as characters, so the encoding declaration it carries does not
        ' change how it is decoded.
        Dim reader As New XmlTextReader(New StringReader(xmlObject))
        reader.WhitespaceHandling = WhitespaceHandling.Significant
        reader.Normalization = True
        ' With no resolver, external DTDs and entity references are never fetched while reading.
        reader.XmlResolver = Nothing

        uObject = CType(ser.Deserialize(reader), Clase)

        Return uObject
    End Function

    Public Shared Function StringToUTF8ByteArray(pXmlString As [String]) As Byte()
        Dim isoEncoding As Encoding = Encoding.GetEncoding("ISO-8859-1")
        ' Characters outside Latin-1 become '?' under the default replacement fallback, so such
        ' text does not round-trip.
        Dim byteArray As Byte() = isoEncoding.GetBytes(pXmlString)
        Return byteArray
    End Function

    ''' <summary>
    ''' Converts an object into its XML string representation
    ''' </summary>
    Public Shared Function SerializeObjeto(Of Clase)(objeto As Clase) As String
        Dim stream As New MemoryStream()

        Dim ser As New XmlSerializer(GetType(Clase))
        Dim writer As New XmlTextWriter(stream, Encoding.GetEncoding("ISO-8859-1"))
        writer.Formatting = Formatting.Indented
        writer.Indentation = 0
        writer.IndentChar = ControlChars.Cr

        ser.Serialize(writer, objeto)

        ' Decoded with the same Latin-1 encoding the writer used, so one byte gives one character.
        Return ISOArraytoString(stream.ToArray())
    End Function

    Private Shared Function UTF8ByteArrayToString(characters As Byte()) As String
        Dim encoding As New UTF8Encoding()
        Dim constructedString As [String] = encoding.GetString(characters)
        Return constructedString
    End Function

    Private Shared Function ISOArraytoString(characters As Byte()) As String
        Dim encoding As Encoding = Encoding.GetEncoding("ISO-8859-1")
        Dim constructedString As [String] = encoding.GetString(characters)
        Return constructedString
    End Function
End Class
