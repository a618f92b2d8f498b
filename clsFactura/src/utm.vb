' Keeps one year's monthly UTM values and moves them between this object's properties and the
' database. Buscar fills the public dataset dsUtm from a stored procedure keyed by the year.
' Grabar and Eliminar instead build a small XML document under an ENVIOSQL root and pass it to
' another stored procedure as one quoted string. Problems are reported through msgError rather
' than return values, and Buscar also shows a message box. Anno must be set before any call, and
' Grabar also needs ValoresMeses.
Option Compare Text
Imports System.Xml
Imports System.Data.OleDb
Imports Conection
Imports clsSII
Public Class Utm
    Private _Anno As Int32 = 0
    ''' <summary>
    ''' Expected as twelve values separated by "|", January first, in the same order as the
    ''' attribute names in Armar_XML_GrabacionUtm.
    ''' </summary>
    Private _ValoresMeses As String
    Private _Usuario As String = Nothing
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Public dsUtm As New DataSet
    ''' <summary>
    ''' Shared by Eliminar, Grabar and their helpers, and reloaded on each save or delete;
    ''' Agregar_Atributo creates attributes from this document so they can be appended to its
    ''' elements.
    ''' </summary>
    Private _docxml As New XmlDocument
    Public Property strConexion() As String
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
        Get
            Return _strConexion
        End Get
    End Property
    Public Property Orden() As String
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
        Get
            Return _BOrden
        End Get
    End Property
    Public Property Forma() As String
        Set(ByVal Value As String)
            _BForma = Value
        End Set
        Get
            Return _BForma
        End Get
    End Property
    Public Property BuscarTXT() As String
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
        Get
            Return _BBuscarTXT
        End Get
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
    Public Property Anno() As Int32
        Get
            Return _Anno
        End Get
        Set(ByVal value As Int32)
            _Anno = value
        End Set
    End Property
    Public Property ValoresMeses() As String
        Get
            Return _ValoresMeses
        End Get
        Set(ByVal value As String)
            _ValoresMeses = value
        End Set
    End Property
    Public Property Usuario() As String
        Get
            Return _Usuario
        End Get
        Set(ByVal value As String)
            _Usuario = value
        End Set
    End Property
    ''' <summary>
    ''' Clears dsUtm first so rows from an earlier search don't remain. A zero year sets msgError
    ''' and returns before any database work. Existe becomes true when the first result table has at
    ''' least one row.
    ''' </summary>
    Public Sub Buscar()
        Dim _Adaptador As OleDbDataAdapter = Nothing
        Dim _sSQL As String
        Dim _Conexion As Conexion
        dsUtm.Clear()
        Me._Error = ""
        If _Anno = 0 Then
            _Error = "Debe ingresar el año."
            Exit Sub
        End If
        Try
            _Conexion = New Conexion

            _Conexion.Str_Conexion = _strConexion
            _Conn = _Conexion.AbrirConexion
            ' The year is an Int32, so the concatenated text can only hold digits and a sign; Anno
            ' 2024 gives "Fact_Buscar_Utm  @Anno =2024".
            _sSQL = "Fact_Buscar_Utm  @Anno =" & _Anno
            _Adaptador = New OleDbDataAdapter(_sSQL, _Conn)
            _Adaptador.Fill(dsUtm)
            If dsUtm.Tables(0).Rows.Count > 0 Then
                Me._Existe = True
            Else
                Me._Existe = False
            End If
            _Conexion.CerrarConexion(_Conn)
            _Adaptador.Dispose()
            dsUtm.Dispose()

        Catch ex As Exception
            ' On failure the connection is closed, the adapter disposed and the message both
            ' stored and shown; Existe keeps whatever value it had before the call.
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = ex.Message
            If _Adaptador IsNot Nothing Then _Adaptador.Dispose()
            MsgBox(_Error, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Sub
    Public Sub Eliminar()
        Me._Error = ""
        If _Anno = 0 Then
            _Error = "Debe ingresar el año."
            Exit Sub
        End If

        Try

            Dim _Conexion As New Conection.Conexion
            Dim _XMLTexto As String = ""
            _XMLTexto = "<?xml version='1.0'?>"
            _XMLTexto += "<ENVIOSQL></ENVIOSQL>"
            ' Loading a fresh root each time discards elements appended by earlier calls, so only
            ' the current request is sent.
            _docxml.LoadXml(_XMLTexto)
            Armar_XML_EliminacionUtm()
            ' Doubling single quotes and wrapping the XML in quotes passes it as one SQL string
            ' literal; a user name O'Brien is sent as O''Brien. An error reported through getError
            ' is rethrown so it reaches the same catch message.
            _Conexion.Execute("Fact_Elimina_Utm", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If _Conexion.getError <> "" Then
                Throw New Exception(_Conexion.getError)
            End If

        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message

        End Try
    End Sub
    ''' <summary>
    ''' Runs only when Validar_Datos passes; otherwise msgError already holds the validation
    ''' messages and nothing is sent.
    ''' </summary>
    Public Sub Grabar()
        If Validar_Datos() = True Then
            Try

                Dim _Conexion As New Conection.Conexion
                Dim _XMLTexto As String = ""
                _XMLTexto = "<?xml version='1.0'?>"
                _XMLTexto += "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(_XMLTexto)
                Armar_XML_GrabacionUtm()
                _Conexion.Execute("Fact_Actualiza_Utm", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                If _Conexion.getError <> "" Then
                    Throw New Exception(_Conexion.getError)
                End If

            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Accumulates messages prefixed "- " and ending with "&lt;BR&gt;", and returns True only when
    ''' none were added.
    ''' </summary>
    Public Function Validar_Datos() As Boolean
        Me._Error = ""
        If _Anno = 0 Then Me._Error += "- Debe ingresar un Año Valido<BR>"
        ' Exactly twelve parts are required; "1|2" splits into two and yields the internal error
        ' message.
        If _ValoresMeses.Split("|").Length = 12 Then
            Dim vIndMes As Integer
            Dim vIndValid As Integer
            For vIndMes = 0 To _ValoresMeses.Split("|").Length - 1
                Dim vMes As String = _ValoresMeses.Split("|")(vIndMes)
                ' A part holds no "|", so this inner split gives one element and the loop runs
                ' once per month.
                For vIndValid = 0 To vMes.Split("|").Length - 1
                    If Not IsNumeric(vMes.Split("|")(vIndValid)) Then
                        Me._Error += "- Los valores de la UTM deben ser numericos.<BR>"
                        ' Leaves only the inner loop, so each non-numeric month adds the message
                        ' again; two bad months add it twice.
                        Exit For
                    End If
                Next
            Next
        Else
            Me._Error += "- Se deben definir los valores de todos los meses (Error interno 2).<BR>"

        End If

        If Me._Error = "" Then
            Return True
        Else
            Return False
        End If

    End Function
   

    Private Sub Armar_XML_EliminacionUtm()
        Dim xm As XmlElement
        xm = _docxml.CreateElement("EliminacionUtm")

        xm.Attributes.Append(Agregar_Atributo("XML_Anno", _Anno))
        xm.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))

        _docxml.DocumentElement.AppendChild(xm)
    End Sub
    Private Sub Armar_XML_GrabacionUtm()
        Dim xm As XmlElement
        Dim vnommeses() As String = {"XML_Ene", "XML_Feb", "XML_Mar", "XML_Abr", "XML_May", "XML_Jun", "XML_Jul", "XML_Ago", "XML_Sep", "XML_Oct", "XML_Nov", "XML_Dic"}
        xm = _docxml.CreateElement("CreacionUtm")

        xm.Attributes.Append(Agregar_Atributo("XML_Anno", _Anno))
        Dim vIndMes As Integer
        Dim vIndValid As Integer
        ' Month index i maps to vnommeses(i), so the first value becomes XML_Ene and the twelfth
        ' XML_Dic.
        For vIndMes = 0 To _ValoresMeses.Split("|").Length - 1
            Dim vMes As String = _ValoresMeses.Split("|")(vIndMes)
            For vIndValid = 0 To vMes.Split("|").Length - 1
                ' The value is parsed as Double, formatted with two decimals and no grouping, then
                ' any comma becomes a dot; under a comma-decimal culture "65443,5" becomes
                ' "65443,50" and then "65443.50".
                xm.Attributes.Append(Agregar_Atributo(vnommeses(vIndMes), Replace(Format(CType(vMes.Split("|")(vIndValid), Double), "###0.00"), ",", ".")))
            Next
        Next

        xm.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))

        _docxml.DocumentElement.AppendChild(xm)
    End Sub

    ''' <summary>
    ''' The attribute is created but not attached; callers append it. Integer arguments such as
    ''' _Anno arrive here converted to text.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim xa As XmlAttribute
        xa = _docxml.CreateAttribute(nombre)
        xa.Value = valor
        Return xa
    End Function

End Class
