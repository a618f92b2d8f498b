' Validates an XML string against an XSD file registered under the SII DTE namespace. Callers set
' Documento_XML and Archivo_XSD and then call XMLValido. That method checks that both values are
' present and that the schema file exists, then reads the whole document through a validating
' reader. It returns True or throws.
Imports System.Xml
Imports System.Xml.Schema

Public Class Validar_XML

    Private _strXML As String
    Private _Schema As String
    Private errors As Boolean = False
    Public WriteOnly Property Documento_XML As String
        Set(value As String)
            _strXML = value
        End Set
    End Property

    Public WriteOnly Property Archivo_XSD As String
        Set(value As String)
            _Schema = value
        End Set
    End Property

    Public Function XMLValido() As Boolean
        Dim Resultado As Boolean = False

        ' In VB an unset string (Nothing) also compares equal to "", so a missing path throws here
        ' instead of failing later.
        If _Schema = "" Then
            Throw New System.Exception("eBoleta.Validar_XML.XMLValido" & vbCrLf & "No se ha especificado el archivo schema (*.XSD).")
        End If
        If Not System.IO.File.Exists(_Schema) Then
            Throw New System.Exception("eBoleta.Validar_XML.XMLValido" & vbCrLf & "Archivo schema (.XSD) no existe." & vbCrLf & _Schema)
        End If
        If _strXML = "" Then
            Throw New System.Exception("eBoleta.Validar_XML.XMLValido" & vbCrLf & "XML informado esta vacio.")
        End If

        Try
            ' The XSD is added under the SII target namespace, and XmlSchemaSet.Add throws
            ' XmlSchemaException if the file declares a different one.
            Dim xSet As New XmlSchemaSet

            ' Add the schema to the collection.
            xSet.Add("http://www.sii.cl/SiiDte", _Schema)

            Dim readerSettings As XmlReaderSettings = New XmlReaderSettings
            readerSettings.Schemas = xSet
            readerSettings.ValidationType = ValidationType.Schema

            Dim objXMLR = System.Xml.XmlReader.Create(New IO.StringReader(_strXML), readerSettings)

            ' Reading to the end drives validation, and because no ValidationEventHandler is set,
            ' the first schema error is thrown as XmlSchemaValidationException, a subclass of
            ' XmlSchemaException.
            While objXMLR.Read
            End While
            ' Every failure path throws, so the method never returns False.
            Return True
        Catch exp As XmlSchemaException
            ' Catches schema errors from loading the XSD or from validation, and keeps only their
            ' message.
            Throw New System.Exception("Document is NOT VALID:" + System.Environment.NewLine + exp.Message)
        Catch ex As Exception
            ' Other failures, such as malformed XML raising XmlException, keep their full ToString
            ' text, including type and stack trace.
            Throw New System.Exception(ex.ToString)
        End Try


    End Function

    Private Sub ValidationEventHandler(sender As Object, e As ValidationEventArgs)
        ' XmlSeverityType has only these two values, so every event reaches debug output.
        Select Case e.Severity
            Case XmlSeverityType.Error
                System.Diagnostics.Debug.WriteLine("Error: {0}", e.Message)
            Case XmlSeverityType.Warning
                System.Diagnostics.Debug.WriteLine("Warning {0}", e.Message)
        End Select
    End Sub

    ''' <summary>
    ''' Handler for errors that occur during validation.
    ''' </summary>
    ''' <param name="o">Object that fired the event.</param>
    ''' <param name="e">Event parameter.</param>
    Private Sub XSDErrors(o As Object, e As ValidationEventArgs)
        Console.WriteLine("{0}", e.Message)
        errors = True
    End Sub

    Public Sub ValidationHandler(sender As Object, args As ValidationEventArgs)
        Console.WriteLine("***Validation error")
        Console.WriteLine("Severity:{0}", args.Severity)
        Console.WriteLine("Message:{0}", args.Message)
        ' Console.Read blocks until console input arrives, pausing after each reported error.
        Console.Read()
    End Sub

End Class
