' Loads, lists, saves and deletes economic activity records: the caller sets strConexion and the
' public properties, calls a method, then checks msgError and Existe. Buscar looks up one record
' by Codigo and copies its columns into the properties, while BuscarMasivo fetches a filtered list
' into dsDatasetMantActeco, which the combo fillers bind to Windows Forms or web lists. Grabar and
' Eliminar validate the properties, wrap them as attributes of a MantActeco element inside an
' ENVIOSQL XML document and pass it as @xml to a stored procedure. Errors caught inside each
' method are reported through msgError rather than rethrown, and Option Compare Text makes every
' string = comparison here ignore case.
Option Compare Text

Imports System
Imports System.Xml
Imports Conection.Conexion
Imports System.Data
Imports System.Text
Imports System.Data.OleDb

Public Class MantActeco

#Region "Declaracion de Variables"
    ''' <summary>
    ''' Key of the record: Buscar, Grabar and Eliminar all use it, and Validar_Datos rejects 0.
    ''' </summary>
    Private _Codigo As Integer = 0
    Private _Actividad As String = 0
    Private _SubRubro As Integer = 0
    Private _Rubro As String = 0
    Private _Descripcion As String = ""


    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

    ''' <summary>
    ''' Set by Buscar and BuscarMasivo to whether the last query returned rows, and left unchanged
    ''' when a query fails.
    ''' </summary>
    Private _Existe As Boolean = False

    ''' <summary>
    ''' Holds the last error text. Searches and validation reset it to empty, but
    ''' Llenar_cboMantActecoWinForms does not, so an earlier message can remain after it succeeds.
    ''' </summary>
    Private _Error As String = Nothing
    ''' <summary>
    ''' Grabar passes this to Validar_Datos as is and Eliminar passes its negation, so while it is
    ''' False Grabar requires a description and Eliminar does not.
    ''' </summary>
    Private _OpcDesc As Boolean = False

    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Shared slot for the connection each database method opens, so that its Catch or Finally can
    ''' close it.
    ''' </summary>
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing

    ''' <summary>
    ''' Receives the results of Buscar and BuscarMasivo. The combo fillers bind controls to its
    ''' first table, so a later search clears the rows a bound control shows.
    ''' </summary>
    Public dsDatasetMantActeco As New DataSet

    ''' <summary>
    ''' Reused by Genera_XML and Eliminar; each LoadXml replaces the previous content, so nothing
    ''' carries over between calls.
    ''' </summary>
    Private _docxml As New System.Xml.XmlDocument
    Private StrXML As String
    Private docElemento As System.Xml.XmlElement
#End Region

#Region "Propiedades"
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

    Public Property Codigo() As Integer
        Get
            Return _Codigo
        End Get
        Set(ByVal Value As Integer)
            _Codigo = Value
        End Set
    End Property

    Public Property Actividad() As Integer
        Get
            Return _Actividad
        End Get
        Set(ByVal Value As Integer)
            _Actividad = Value
        End Set
    End Property

    Public Property SubRubro() As Integer
        Get
            Return _SubRubro
        End Get
        Set(ByVal Value As Integer)
            _SubRubro = Value
        End Set
    End Property

    Public Property Rubro() As Integer
        Get
            Return _Rubro
        End Get
        Set(ByVal Value As Integer)
            _Rubro = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal Value As String)
            _Descripcion = Value
        End Set
    End Property

    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property

    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property
    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property
#End Region

#Region "Método Buscar"
    Public Sub Buscar()
        _Error = ""
        Try
            Dim bd As New Conection.Conexion
            bd.Str_Conexion = _strConexion
            _Conn = bd.AbrirConexion
            ' Codigo is an Integer, so it is concatenated without quoting: Codigo 7 gives
            ' "Fact_Buscar_MantActeco @codigo=7".
            Dim da As New OleDb.OleDbDataAdapter("Fact_Buscar_MantActeco @codigo=" & _Codigo, _Conn)
            ' Fill appends rows, so the dataset is cleared first and Rows(0) is this code's row.
            dsDatasetMantActeco.Clear()
            da.Fill(dsDatasetMantActeco)
            ' Only the first row is read. When no row matches, the properties are reset so that
            ' values from an earlier lookup do not linger.
            If dsDatasetMantActeco.Tables(0).Rows.Count > 0 Then
                _Descripcion = dsDatasetMantActeco.Tables(0).Rows(0)("ACEC_Descripcion")
                _Actividad = dsDatasetMantActeco.Tables(0).Rows(0)("ACEC_Codigo_Actividad")
                _SubRubro = dsDatasetMantActeco.Tables(0).Rows(0)("ACEC_Codigo_SubRubro")
                _Rubro = dsDatasetMantActeco.Tables(0).Rows(0)("ACEC_Codigo_Rubro")
                _Existe = True
            Else
                _Actividad = 0
                _SubRubro = 0
                _Rubro = 0
                _Descripcion = ""
                _Existe = False
            End If
            bd.CerrarConexion(_Conn)
            da.Dispose()
            dsDatasetMantActeco.Dispose()
        Catch ex As Exception
            ' On failure the properties and Existe keep their previous values, so callers should
            ' test msgError before trusting them.
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
#End Region

#Region "Método Buscar Masivo"
    Public Sub BuscarMasivo()
        _Error = ""
        Try
            Dim bd As New Conection.Conexion
            bd.Str_Conexion = _strConexion
            _Conn = bd.AbrirConexion
            ' Each text filter has its single quotes doubled so it stays inside its quoted
            ' literal; a BuscarTXT of Agro's is sent as @Buscar='Agro''s'.
            Dim da As New OleDb.OleDbDataAdapter("Fact_Buscar_MantActeco  @Codigo=0, @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)
            dsDatasetMantActeco.Clear()
            da.Fill(dsDatasetMantActeco)
            If dsDatasetMantActeco.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            bd.CerrarConexion(_Conn)
            da.Dispose()
            dsDatasetMantActeco.Dispose()

        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
#End Region

#Region "Validar_Datos"
    ''' <summary>
    ''' The parameter shadows the field of the same name, and True skips the description check. Both
    ''' checks add to _Error, and the result is True only when no message was added.
    ''' </summary>
    Private Function Validar_Datos(ByVal _OpcDesc As Boolean) As Boolean
        _Error = ""
        If _Codigo = 0 Then
            _Error &= "- Debe ingresar el Código de la Actividad Economica (numerico de enteros distinto de cero)." & vbCrLf
        Else
            If Not IsNumeric(_Codigo) Then _Error = ("El Código de la Actividad Economicaa debe ser un campo numerico.")
        End If

        If Not _OpcDesc Then
            If _Descripcion = "" Then _Error &= "- Debe ingresar la Descripción de Actividad Economica" & vbCrLf
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "Método Guardar"


    'Función que crea un Atributo con el nombre y valor indicados
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As System.Xml.XmlAttribute
        Dim docAtributo As System.Xml.XmlAttribute
        docAtributo = _docxml.CreateAttribute(nombre)
        docAtributo.Value = valor
        Return docAtributo
    End Function

    ' guarda los datos de la Actividad Economica
    Public Sub Grabar()
        ' When validation fails, its messages stay in msgError and nothing is sent.
        If Not Validar_Datos(_OpcDesc) Then Exit Sub
        Try
            Dim bd As New Conection.Conexion
            ' Genera_XML must run first, because the call below sends whatever _docxml holds at
            ' that moment.
            Genera_XML() ' Se genera el XML

            ' Single quotes inside the XML are doubled because the XML is embedded in the
            ' single-quoted @xml literal; a description such as Agro's therefore reaches the
            ' procedure intact.
            bd.Execute("Fact_Actualiza_MantActeco ", " @xml='" &
                       Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)

            ' The helper reports failure through getError instead of throwing, so the error is
            ' raised here to pick up the common prefix in the Catch.
            If bd.getError <> "" Then Throw New Exception(bd.getError)
        Catch ex As Exception
            ' The prefix and detail are joined by an HTML <BR>, so they appear on separate lines
            ' only where the text is rendered as HTML.
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Builds an ENVIOSQL root holding one MantActeco element whose attributes are the five
    ''' properties as text; Codigo 5 and Rubro 2 give attributes Codigo="5" and Rubro="2".
    ''' </summary>
    Private Sub Genera_XML()
        StrXML = ""
        StrXML = "<?xml version='1.0' encoding='iso-8859-1'?>"
        StrXML &= "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(StrXML)

        docElemento = _docxml.CreateElement("MantActeco")
        docElemento.Attributes.Append(Agregar_Atributo("Codigo", _Codigo))
        docElemento.Attributes.Append(Agregar_Atributo("Actividad", _Actividad))
        docElemento.Attributes.Append(Agregar_Atributo("SubRubro", _SubRubro))
        docElemento.Attributes.Append(Agregar_Atributo("Rubro", _Rubro))
        docElemento.Attributes.Append(Agregar_Atributo("Descripcion", _Descripcion))
        _docxml.DocumentElement.AppendChild(docElemento)
    End Sub

#End Region

#Region "Método Eliminar"
    Public Sub Eliminar()
        ' Valida Datos. No revisa descripción 
        If Not Validar_Datos((Not _OpcDesc)) Then Exit Sub

        Try
            Dim bd As New Conection.Conexion

            '   Genera XML con el Código de la Actividad Economica
            Dim StrXML As String = ""
            StrXML = "<?xml version='1.0' encoding='iso-8859-1'?>"
            StrXML &= "<ENVIOSQL></ENVIOSQL>"
            _docxml.LoadXml(StrXML)

            Dim docElemento As System.Xml.XmlElement
            docElemento = _docxml.CreateElement("MantActeco")
            ' Only Codigo is sent, so this element carries a single attribute, unlike the five
            ' that Grabar sends.
            docElemento.Attributes.Append(Agregar_Atributo("Codigo", _Codigo))
            _docxml.DocumentElement.AppendChild(docElemento)

            bd.Execute("fact_Elimina_MantActeco", " @xml='" &
                       Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)

            If bd.getError <> "" Then Throw New Exception(bd.getError)

        Catch ex As Exception
            _Error = "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

#End Region

#Region "Llena cbo"

    Public Sub Llenar_cboTipoRodanteWForms(ByRef cbo As System.Windows.Forms.ComboBox, Optional ByVal AgregaVacio As Boolean = False)
        Try
            ' Resets the filters so the list always uses the defaults, whatever an earlier
            ' BuscarMasivo call was given.
            Me._BOrden = "A"
            Me._BForma = "A"
            Me._BBuscarTXT = ""

            cbo.DataSource = Nothing
            cbo.Items.Clear()
            dsDatasetMantActeco.Clear()

            ' BuscarMasivo swallows its own errors. If no table was ever filled, Tables(0) throws
            ' here and the Catch replaces the search's message with its own.
            BuscarMasivo()
            If dsDatasetMantActeco.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = dsDatasetMantActeco.Tables(0)
                cbo.DisplayMember = "ACEC_DESCRIPCION"
                cbo.ValueMember = "ACEC_ACTECO"
            End If
            ' Unbound, the combo accepts a blank text item. Once bound, its Items cannot be edited
            ' directly, so a row with a blank description and no ACEC_ACTECO value is inserted at
            ' the top of the table instead.
            If AgregaVacio = True Then
                If cbo.DataSource Is Nothing Then
                    cbo.Items.Insert(0, " ")
                Else
                    Dim fila As DataRow = dsDatasetMantActeco.Tables(0).NewRow()
                    fila("ACEC_DESCRIPCION") = " "
                    dsDatasetMantActeco.Tables(0).Rows.InsertAt(fila, 0)
                End If
            End If


        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
        End Try
    End Sub


    ''' <summary>
    ''' Fills the caller's DataSet rather than dsDatasetMantActeco, so this binding survives later
    ''' searches made on this object.
    ''' </summary>
    Public Sub Llenar_cboMantActecoWinForms(ByRef cbo As System.Windows.Forms.ComboBox, ByRef ds As DataSet)

        Try
            Me._BOrden = "A"
            Me._BForma = "A"
            Me._BBuscarTXT = ""

            cbo.DataSource = Nothing
            cbo.Items.Clear()
            ds.Clear()

            Dim bd As New Conection.Conexion
            bd.Str_Conexion = _strConexion
            _Conn = bd.AbrirConexion
            ' The filter values are the constants set just above, so unlike BuscarMasivo no quote
            ' doubling is applied.
            Dim da As New OleDb.OleDbDataAdapter("Fact_Buscar_MantActeco  @Codigo=0 ,@Orden='" & Me._BOrden & "', @Forma='" & Me._BForma & "', @Buscar='" & Me._BBuscarTXT & "'", _Conn)
            da.Fill(ds)

            If ds.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = ds.Tables(0)
                cbo.DisplayMember = "ACEC_DESCRIPCION"
                cbo.ValueMember = "ACEC_ACTECO"
            End If

        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
        Finally
            ' Closes the connection after success as well as after failure.
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

    Public Sub Llenar_cboCategoriaContratista(ByRef cbo As System.Web.UI.WebControls.DropDownList, Optional ByVal Todos As String = "")
        dsDatasetMantActeco.Clear()
        Try
            Me._BOrden = "A"
            Me._BForma = "A"
            Me._BBuscarTXT = ""

            BuscarMasivo()
            ' Binds even when no rows came back, which gives an empty list that still receives the
            ' placeholder below.
            cbo.DataSource = dsDatasetMantActeco.Tables(0)
            cbo.DataTextField = "ACEC_DESCRIPCION"
            cbo.DataValueField = "ACEC_ACTECO"
            cbo.DataBind()
        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
        Finally
            If Todos = "T" Then
                cbo.Items.Insert(0, "Todos")
                cbo.Items(0).Value = ""
            Else
                cbo.Items.Insert(0, "-- vacio --")
                cbo.Items(0).Value = ""
            End If
        End Try
    End Sub

#End Region

End Class
