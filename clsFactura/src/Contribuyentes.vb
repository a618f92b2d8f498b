' Looks up and saves records that hold a number, a name, a resolution number and date, an email
' and a check value. BuscarContribuyenteElectronico calls a stored procedure with the current
' number and name. When a row comes back, it copies that first row into the fields and sets
' Existe. The save methods reset one shared XML document to an empty ENVIOSQL root, add one
' CreacionContElect element per record, and pass the whole document as one quoted argument to a
' single stored procedure call. Failures are rethrown as new exceptions carrying the original
' message.
Option Compare Text
Imports Conection.Conexion

Public Class Contribuyentes
    Private _RutContElect As Int32 = 0
    Private _Razon_Social As String = Nothing
    Private _Nro_Resolucion As Int32 = 0
    Private _Fecha_Resolucion As String = Nothing
    Private _Email As String = Nothing
    Private _DV As String = Nothing
    ''' <summary>
    ''' Receives the formatted identifier text in GrabarContribuyenteWEB; its RUT and DV_Rut values
    ''' then fill _RutContElect and _DV.
    ''' </summary>
    Private _RUT As New clsValviria.RUT
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Reset to an empty string by BuscarContribuyenteElectronico; no method here stores a message
    ''' in it, since failures are rethrown instead.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDb.OleDbConnection = Nothing
    Public dsContElect As New DataSet
    ''' <summary>
    ''' Shared by the save methods and the XML helpers; each save reloads it with an empty root
    ''' before adding elements, so no elements carry over from one save to the next.
    ''' </summary>
    Private _docxml As New Xml.XmlDocument()

    'CONJUNTO DE PROPIEDADES(SET - GET)
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get

    End Property
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get

    End Property
    Public Property RutContElect() As Int32
        Get
            Return _RutContElect
        End Get
        Set(ByVal Value As Int32)
            _RutContElect = Value
        End Set
    End Property

    Public Property Razon_Social() As String
        Get
            Return _Razon_Social
        End Get
        Set(ByVal Value As String)
            _Razon_Social = Value
        End Set
    End Property

    Public Property Nro_Resolucion() As Int32
        Get
            Return _Nro_Resolucion
        End Get
        Set(ByVal Value As Int32)
            _Nro_Resolucion = Value
        End Set
    End Property

    Public Property Fecha_Resolucion() As String
        Get
            Return _Fecha_Resolucion
        End Get
        Set(ByVal Value As String)
            _Fecha_Resolucion = Value
        End Set
    End Property


    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal Value As String)
            _Email = Value
        End Set
    End Property

    Public Property DV() As String
        Get
            Return _DV
        End Get

        Set(ByVal Value As String)
            _DV = Value
        End Set
    End Property

    ''' <summary>
    ''' Sends both the number and the name as search parameters, so callers set RutContElect and
    ''' Razon_Social first. When the first result table has rows, the first row overwrites all six
    ''' record fields, including the two used as input. On any failure the connection is closed and
    ''' the message is rethrown.
    ''' </summary>
    Public Sub BuscarContribuyenteElectronico()
        dsContElect.Clear()
        _Error = ""
        Try
            Dim cnn As Conection.Conexion
            cnn = New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion
            Dim dsA As OleDb.OleDbDataAdapter

            ' Single quotes in the name are doubled so the value stays inside its quoted literal,
            ' e.g. A'B is sent as @Buscar='A''B'; the number goes in unquoted.
            dsA = New OleDb.OleDbDataAdapter("Fact_Buscar_ContElect  @RutContElect=" + Replace(_RutContElect, "'", "''") + ", @Buscar='" + Replace(_Razon_Social, "'", "''") + "'", _Conn)

            dsA.Fill(dsContElect)
            If dsContElect.Tables(0).Rows.Count > 0 Then
                ' Each column is assigned by implicit conversion, so a DBNull in any of them
                ' raises an error that reaches the Catch.
                _RutContElect = dsContElect.Tables(0).Rows(0).Item("COEL_RUT")
                _Razon_Social = dsContElect.Tables(0).Rows(0).Item("COEL_Razon_Social")
                _Nro_Resolucion = dsContElect.Tables(0).Rows(0).Item("COEL_Nro_Resolucion")
                _Fecha_Resolucion = dsContElect.Tables(0).Rows(0).Item("COEL_Fecha_Resolucion")
                _Email = dsContElect.Tables(0).Rows(0).Item("COEL_Email")
                _DV = dsContElect.Tables(0).Rows(0).Item("COEL_DV")
                _Existe = True
            Else
                _Existe = False
            End If
            cnn.CerrarConexion(_Conn)
            dsA.Dispose()
            dsContElect.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Calls the procedure with an empty argument string. An error text reported by the connection
    ''' helper becomes an exception, and every failure is rethrown with a fixed prefix ending in an
    ''' HTML line break, followed by the original message.
    ''' </summary>
    Public Sub LimpiarContribuyentes()
        Try
            Dim cnn As New Conection.Conexion
            cnn.Execute("Fact_Elimina_ContElect", "", _strConexion)
            If cnn.getError <> "" Then Throw New Exception(cnn.getError)
        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the one record held in the fields: the document is reset, one element is appended, and
    ''' the document's text is passed with its single quotes doubled.
    ''' </summary>
    Public Sub GrabarContribuyente()

        Try
            Dim cnn As New Conection.Conexion
            Dim My_XML As String = ""


            'Inicializo el XML a vacio
            My_XML = "<?xml version='1.0'?>"
            My_XML += "<ENVIOSQL></ENVIOSQL>"
            _docxml.LoadXml(My_XML)

            'Armo el XML para grabar el contribuyente
            Armar_XML_GrabacionContElect()

            'Guardamos los datos en la base de datos
            cnn.Execute("Fact_Actualiza_ContElect", "'" + Replace(_docxml.InnerXml, "'", "''") + "'", _strConexion)
            If cnn.getError <> "" Then Throw New Exception(cnn.getError)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Each string in RegM is one semicolon-separated line. Element 0 is never read because the
    ''' loop starts at 1, and lines with fewer than six fields are skipped. Each accepted line
    ''' overwrites the record fields and appends one element, and all elements go out in one call
    ''' after the loop, so an error on any line stops the whole save. If no line is accepted, the
    ''' empty root is still sent.
    ''' </summary>
    Public Sub GrabarContribuyenteWEB(ByVal RegM As String())

        Try
            Dim cnn As New Conection.Conexion
            Dim My_XML As String = ""
            Dim fila As Integer
            Dim columna() As String


            'Inicializo el XML a vacio
            My_XML = "<?xml version='1.0'?>"
            My_XML += "<ENVIOSQL></ENVIOSQL>"
            _docxml.LoadXml(My_XML)

            For fila = 1 To UBound(RegM)
                columna = Split(RegM(fila), ";")
                'Si en alguna fila que existe algún dato
                If UBound(columna) >= 5 Then
                    'El nro de resolución puede tener valores alfanumericos
                    If Not IsNumeric(columna(2)) Then
                        ' A name containing ";" spills into the following fields. Each pass joins
                        ' field 2 onto the name with a space and shifts later fields left by one,
                        ' until field 2 is numeric or no fields remain to shift; the last field
                        ' keeps its value. Example:
                        ' "R;Foo;Bar;80;F;E;x" gives name "Foo Bar", number "80", date "F" and
                        ' email "E".
                        Dim pasos As Integer = 0
                        ' The limit Length - 3 stops the loop once nothing is left to move into
                        ' position 2; with seven fields, at most four joins happen.
                        Do While Not IsNumeric(columna(2)) AndAlso pasos < columna.Length - 3
                            pasos += 1
                            columna(1) = columna(1) & " " & columna(2)
                            For j = 2 To columna.Length - 1
                                If j < columna.Length - 1 Then
                                    columna(j) = columna(j + 1)
                                End If
                            Next
                        Loop


                    End If

                    ' The formatted text must be set before RUT and DV_Rut are read, because those
                    ' supply this line's number and check value.
                    _RUT.Rut_Con_Formato = columna(0)
                    _RutContElect = _RUT.RUT
                    _DV = _RUT.DV_Rut
                    _Razon_Social = columna(1)
                    ' Implicit conversion to Int32. A non-numeric field 2 raises an error here.
                    _Nro_Resolucion = columna(2)
                    _Fecha_Resolucion = columna(3)
                    ' Fields 5 and later are not read, although a line needs at least six fields
                    ' to be accepted.
                    _Email = columna(4)

                    'Armo el XML para grabar el contribuyente
                    Armar_XML_GrabacionContElect()
                End If
            Next
            'Guardamos los datos en la base de datos
            cnn.Execute("Fact_Actualiza_ContElect", "'" + Replace(_docxml.InnerXml, "'", "''") + "'", _strConexion)
            If cnn.getError <> "" Then Throw New Exception(cnn.getError)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Passes only a file name to its procedure, quoted with single quotes doubled; the record
    ''' fields and the XML document are not used.
    ''' </summary>
    Public Sub GrabarContribuyenteWEBMasivo(ByVal NombreArchivo As String)
        Try
            Dim cnn As New Conection.Conexion

            'Guardamos los datos en la base de datos
            cnn.Execute("Fact_Actualiza_ContElect_Archivo", "'" + Replace(NombreArchivo, "'", "''") + "'", _strConexion)
            If cnn.getError <> "" Then Throw New Exception(cnn.getError)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    'Armar el XML para grabar
    Private Sub Armar_XML_GrabacionContElect()
        ' Appends one element under the root with six attributes holding the current field values,
        ' the numbers converted to text; _docxml must already have a root, which each save method
        ' loads first.
        Dim nodo As Xml.XmlElement
        Dim indice As Int32 = 0

        nodo = _docxml.CreateElement("CreacionContElect")
        nodo.Attributes.Append(Agregar_Atributo("XML_RutContElect", _RutContElect))
        nodo.Attributes.Append(Agregar_Atributo("XML_Razon_Social", _Razon_Social))
        nodo.Attributes.Append(Agregar_Atributo("XML_Nro_Resolucion", _Nro_Resolucion))
        nodo.Attributes.Append(Agregar_Atributo("XML_Fecha_Resolucion", _Fecha_Resolucion))
        nodo.Attributes.Append(Agregar_Atributo("XML_Email", _Email))
        nodo.Attributes.Append(Agregar_Atributo("XML_DV", _DV))
        _docxml.DocumentElement.AppendChild(nodo)
    End Sub
    'Crear el valor del Atributo
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        ' The attribute is created from _docxml so it can be appended to that document's elements;
        ' characters such as & or quotes in the value are escaped when InnerXml is read.
        Dim atributo_temp As Xml.XmlAttribute

        atributo_temp = _docxml.CreateAttribute(nombre)
        atributo_temp.Value = valor
        Return atributo_temp
    End Function

End Class
