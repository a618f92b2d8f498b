' Collects product-code change lines for a customer's documents and sends them to the database in
' a single batch. BuscarMasivo looks up document detail lines for a RUT, product, document type
' and number into dsProCambioCodProv and sets Existe. The caller adds one DetalleCambioCod per
' change through AgregarDetalle, and Grabar then checks that there is at least one line. Grabar
' builds an XML document with one element per line and passes it to a stored procedure through a
' data adapter. Errors are stored in msgError rather than thrown.
Option Compare Text

Imports Conection.Conexion
Imports clsValviria.RUT
Imports System.Data.OleDb
Imports System.Text
Public Class ProCambioCodProv
    ''' <summary>
    ''' Created eagerly and exposed as RUTCliente. The search uses the separate string _RutClte, not
    ''' this object.
    ''' </summary>
    Private _RUTCliente As New clsValviria.RUT
    Private _RutClte As String
    Private _CodCliente As Integer
    Private _NombreCliente As String
    Private _IdProducto As String = Nothing
    Private _TipoDocto As Integer = Nothing
    Private _NroDocto As Integer = Nothing

    '--- Opciones de Buscar
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    '--- Variables Generales del Objeto
    Private _Existe As Boolean = Nothing
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing

    Public dsProCambioCodProv As New DataSet
    Private _docxml As New Xml.XmlDocument
    ''' <summary>
    ''' Holds DetalleCambioCod items in the order they were added. Entries are only ever added here,
    ''' never removed.
    ''' </summary>
    Private _detalle As New ArrayList
    Private StrXML As String
    Private docElemento As Xml.XmlElement


    Public Property RUTCliente() As clsValviria.RUT
        Get
            Return _RUTCliente
        End Get
        Set(ByVal Value As clsValviria.RUT)
            _RUTCliente = Value
        End Set
    End Property
    Property RutClte() As String
        Get
            Return _RutClte
        End Get
        Set(ByVal Value As String)
            _RutClte = Value
        End Set
    End Property
    Property CodCliente() As Integer
        Get
            Return _CodCliente
        End Get
        Set(ByVal Value As Integer)
            _CodCliente = Value
        End Set
    End Property
    Public Property Nombre_Cliente() As String
        Get
            Return _NombreCliente
        End Get
        Set(ByVal Value As String)
            _NombreCliente = Value
        End Set
    End Property
    Public Property TipoDocto() As Integer
        Get
            Return _TipoDocto
        End Get
        Set(ByVal Value As Integer)
            _TipoDocto = Value
        End Set
    End Property
    Public Property NroDocto() As Integer
        Get
            Return _NroDocto
        End Get
        Set(ByVal Value As Integer)
            _NroDocto = Value
        End Set
    End Property

    Public Property IdProducto() As String
        Get
            Return _IdProducto
        End Get
        Set(ByVal Value As String)
            _IdProducto = Value
        End Set
    End Property

    ''' <summary>
    ''' Every argument arrives as a String and is assigned straight to the matching property of a
    ''' new DetalleCambioCod, which is then appended to _detalle.
    ''' </summary>
    Public Sub AgregarDetalle(ByVal TipoDocto As String, ByVal Rut As String, ByVal NroDocto As String, ByVal IdLinea As String, ByVal CodNewProd As String)
        Dim aux As New DetalleCambioCod
        aux.TipoDocto = TipoDocto
        aux.NroDocto = NroDocto
        aux.Rut = Rut
        aux.IDLinea = IdLinea
        aux.CodNewProd = CodNewProd
        _detalle.Add(aux)
    End Sub

    ''' <summary>
    ''' Valid indexes run from 0 to DetalleCount minus 1. With three lines, i = 3 throws. Any
    ''' exception is rewrapped as a plain Exception carrying the same message.
    ''' </summary>
    Public ReadOnly Property LineaDetalle(ByVal i As Integer) As DetalleCambioCod
        Get
            Try
                If i > (_detalle.Count - 1) Or i < 0 Then
                    Throw (New Exception("El indice esta fuera de rango."))
                End If
                Return _detalle.Item(i)
            Catch ex As Exception
                Throw (New Exception(ex.Message))
            End Try
        End Get
    End Property
    Public ReadOnly Property DetalleCount() As Integer
        Get
            Return _detalle.Count
        End Get
    End Property
    Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property

    ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property
    '--------------------------------------------------------
    '---- Para Establecer Condiciones de buscar con Grilla
    '--------------------------------------------------------
    Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property
    Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property
    Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property

    Public Sub BuscarMasivo()
        ' Cleared before the Try, so earlier results are gone even if opening the connection
        ' fails.
        dsProCambioCodProv.Clear()
        _Error = ""
        Try
            Dim Buscar As New Conection.Conexion
            Buscar.Str_Conexion = _strConexion
            _Conn = Buscar.AbrirConexion
            ' The RUT and product code have their quotes doubled. Document type and number are
            ' numeric but are sent inside quotes.
            Dim da As New OleDbDataAdapter("Fact_Buscar_DetalleProductoProv @RutClte='" & Replace(_RutClte, "'", "''") & "', @IdProducto='" & Replace(_IdProducto, "'", "''") & "', @TipoDocto='" & _TipoDocto & "', @NroDocto='" & _NroDocto & "'", _Conn)
            dsProCambioCodProv.Clear()
            da.Fill(dsProCambioCodProv)

            If dsProCambioCodProv.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            Buscar.CerrarConexion(_Conn)
            da.Dispose()
            dsProCambioCodProv.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
    Public Sub Grabar()
        ' With no lines added, nothing is sent and msgError explains why.
        If Validar_Datos() Then
            Try
                Dim dsGrabar As New DataSet
                Dim Grabar As New Conection.Conexion

                Grabar.Str_Conexion = _strConexion
                _Conn = Grabar.AbrirConexion
                ' Must run before the command text is built, because that text embeds
                ' _docxml.InnerXml.
                Armar_XML_GrabacionCambioCodProd()

                ' The XML is passed as the procedure's single positional argument. Any result set
                ' goes into the local dsGrabar and is discarded.
                Dim da As New OleDbDataAdapter("Fact_Cambio_Codigo_Proveedor '" & Replace(_docxml.InnerXml, "'", "''") & "'", _Conn)
                ' Clears the previous search results, so the caller must search again after saving
                ' to see current data.
                dsProCambioCodProv.Clear()
                da.Fill(dsGrabar)

                Grabar.CerrarConexion(_Conn)
                da.Dispose()
                dsGrabar.Dispose()
            Catch ex As Exception
                ' The HTML line break in the message targets web display. The connection opened
                ' above is closed here if the fill fails.
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
                If _Conn IsNot Nothing Then _Conn.Close()
            End Try
        End If
    End Sub

    Private Function Validar_Datos() As Boolean
        _Error = ""
        ' The only rule checked is that at least one detail line exists.
        If _detalle.Count < 1 Then
            _Error += "- Debe al menos seleccionar algun producto para realizar el Cambio." & vbCrLf
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Rebuilds the document from scratch and adds one CreacionDetalleDocto element per line, in
    ''' the order the lines were added. For example, two lines produce two elements under ENVIOSQL.
    ''' </summary>
    Private Sub Armar_XML_GrabacionCambioCodProd()
        Dim docs As String = ""
        docs = "<?xml version='1.0' encoding='iso-8859-1'?>"
        docs += "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(docs)
        Dim docElemento As Xml.XmlElement
        Dim cont As Integer = 1
        For Each aux As DetalleCambioCod In _detalle
            docElemento = _docxml.CreateElement("CreacionDetalleDocto")
            docElemento.Attributes.Append(Agregar_Atributo("XML_NroDocto", aux.NroDocto))
            docElemento.Attributes.Append(Agregar_Atributo("XML_TipoDocto", aux.TipoDocto))
            docElemento.Attributes.Append(Agregar_Atributo("XML_IDLinea", aux.IDLinea))
            docElemento.Attributes.Append(Agregar_Atributo("XML_Rut", aux.Rut))
            docElemento.Attributes.Append(Agregar_Atributo("XML_CodNewProd", aux.CodNewProd))
            _docxml.DocumentElement.AppendChild(docElemento)

        Next
    End Sub
    ''' <summary>
    ''' Attributes must be created by _docxml to be appendable to its elements. Numeric values
    ''' passed in are converted to String by the parameter type.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim Atrib As Xml.XmlAttribute
        Atrib = _docxml.CreateAttribute(nombre)
        Atrib.Value = valor
        Return Atrib
    End Function

End Class
