' Keeps one tax type record in fields and reads and writes it through stored procedures over
' OleDb. Buscar loads one record by IdImpuesto into the fields. BuscarMasivo fills the public
' DataSet with a list shaped by Orden, Forma and BuscarTXT, and three combo fillers bind that list
' to a Telerik RadComboBox or a web DropDownList. Grabar validates the fields, packs them with the
' user into a one-element XML document and sends it as one quoted parameter, while Eliminar sends
' only the id and the user. strConexion must be set first, and results are read from Existe,
' msgError and the DataSet.
Option Compare Text
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Xml
Imports System.Web.UI.WebControls
Imports Conection

Imports Telerik.Web.UI


Public Class TipoImpuesto

#Region "Declaracion de Variables"
    'variables globales
    Private _IdImpuesto As Integer = 0
    Private _CodCambio As Integer = 0
    Private _NombImp As String = Nothing
    Private _DescGener As String = Nothing
    ''' <summary>
    ''' Stored as a Double. Genera_XML forces a dot as the decimal separator when it sends this
    ''' value.
    ''' </summary>
    Private _Porcentaje As Double = 0
    Private _Vigencia As String = Nothing
    ''' <summary>
    ''' Buscar does not load this field. The caller must set it before Grabar or Eliminar, because
    ''' both send it in the XML.
    ''' </summary>
    Private _Usuario As String = Nothing

    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    ''' <summary>
    ''' Only Buscar and BuscarMasivo change this, and it keeps its old value when either one fails
    ''' or returns early.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Each search replaces it with the connection it opens. The catch closes it only when it is
    ''' not already closed.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing

    'Crear DataSet
    Public dsTipImpusto As New DataSet
    ''' <summary>
    ''' Shared by Genera_XML and Eliminar. Each LoadXml discards the previous document.
    ''' </summary>
    Private _docxml As New System.Xml.XmlDocument 'documento xml

    'fin declaracion de variables

#End Region

#Region "Declaracion de propiedades"
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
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

    Public Property IdImpuesto() As Integer
        Get
            Return _IdImpuesto
        End Get
        Set(ByVal value As Integer)
            _IdImpuesto = value
        End Set
    End Property

    Public Property CodCambio() As Integer
        Get
            Return _CodCambio
        End Get
        Set(ByVal value As Integer)
            _CodCambio = value
        End Set
    End Property
    Public Property NombImp() As String
        Get
            Return _NombImp
        End Get
        Set(ByVal value As String)
            _NombImp = value
        End Set
    End Property

    Public Property DescGener() As String
        Get
            Return _DescGener
        End Get
        Set(ByVal value As String)
            _DescGener = value
        End Set
    End Property


    Public Property Vigencia() As String
        Get
            Return _Vigencia
        End Get
        Set(ByVal value As String)
            _Vigencia = value
        End Set
    End Property

    Public Property Porcentaje() As Double
        Get
            Return _Porcentaje
        End Get
        Set(ByVal Value As Double)
            _Porcentaje = Value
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

    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property

    'Fin declaracion de propiedades

#End Region

#Region "buscar Unitario"

    Public Sub Buscar()

        _Error = ""
        ' Zero is the default, so an id that was never set is refused before any connection opens,
        ' and Existe keeps its previous value.
        If _IdImpuesto = 0 Then
            _Error = "Debe ingresar El Código del Impuesto."
            Exit Sub
        End If

        Try
            Dim cn As New Conexion
            cn.Str_Conexion = _strConexion
            _Conn = cn.AbrirConexion


            ' The id is sent as a quoted literal: for 7 the text is "Fact_Buscar_TipoImpuesto
            ' @IdImpuesto='7'". Replace turns the Integer into text, and that text has no quotes.
            Dim cmdBuscar As New OleDbDataAdapter("Fact_Buscar_TipoImpuesto @IdImpuesto='" _
                                                     & Replace(_IdImpuesto, "'", "''") & "'", _Conn)

            ' Cleared right before Fill, because Fill appends to existing rows.
            dsTipImpusto.Clear()
            cmdBuscar.Fill(dsTipImpusto)

            If dsTipImpusto.Tables(0).Rows.Count > 0 Then
                ' These casts are direct, so a DBNull in any of these columns throws. The catch
                ' then records the message, and any fields assigned before the failing column keep
                ' their new values.
                _CodCambio = CInt(dsTipImpusto.Tables(0).Rows(0)("TIMP_COD_CAMBIO"))
                _NombImp = CStr(dsTipImpusto.Tables(0).Rows(0)("TIMP_NOMBRE"))
                _DescGener = CStr(dsTipImpusto.Tables(0).Rows(0)("TIMP_DESC_GENERAL"))
                _Porcentaje = CDbl(dsTipImpusto.Tables(0).Rows(0)("TIMP_PORCENTAJE"))
                ' Vigencia is read from the ESTADO column, not from a TIMP_ column.
                _Vigencia = CStr(dsTipImpusto.Tables(0).Rows(0)("ESTADO"))

                _Existe = True
            Else
                _Existe = False
            End If
            cn.CerrarConexion(_Conn)
            cmdBuscar.Dispose()
            dsTipImpusto.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing AndAlso _Conn.State <> ConnectionState.Closed Then _Conn.Close()
        End Try

    End Sub
#End Region

#Region "Buscar Masivo"

    ''' <summary>
    ''' Lists tax types ordered by Orden and Forma and filtered by BuscarTXT. The DataSet and
    ''' _Error are cleared first.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsTipImpusto.Clear()
        _Error = ""


        Try
            Dim cn As New Conexion
            cn.Str_Conexion = _strConexion
            _Conn = cn.AbrirConexion


            ' The current IdImpuesto is sent with the filters, so a value left over from Buscar or
            ' Grabar goes along too. Apostrophes in the text filters are doubled, so a BuscarTXT
            ' of it's becomes 'it''s'.
            Dim cmdBuscar As New OleDbDataAdapter("Fact_Buscar_TipoImpuesto @IdImpuesto='" & _IdImpuesto & "', " & _
                                                         "@Orden='" & Replace(_BOrden, "'", "''") & "', " & _
                                                         "@Forma='" & Replace(_BForma, "'", "''") & "', " & _
                                                         "@Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)

            cmdBuscar.Fill(dsTipImpusto)

            ' Existe means only that the list has rows. The single-record fields stay as they
            ' were.
            If dsTipImpusto.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            cn.CerrarConexion(_Conn)
            cmdBuscar.Dispose()
            dsTipImpusto.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing AndAlso _Conn.State <> ConnectionState.Closed Then _Conn.Close()
        End Try

    End Sub


#End Region

#Region "Grabar con XML"


    Private Function Validar_Datos() As Boolean
        _Error = ""
        ' Messages are joined with vbCrLf so every missing field is reported at once. The result
        ' is True only when no message was added.
        If _IdImpuesto = 0 Then
            _Error = _Error & "- Debe ingresar el Código del Impuesto." & vbCrLf
        End If

        ' VB treats Nothing as equal to "", so a name that was never set fails this check just
        ' like an empty one.
        If _NombImp = "" Then
            _Error = _Error & "- Debe ingresar la Nombre del Impuesto." & vbCrLf
        End If
        If Not IsNumeric(_Porcentaje) Then
            _Error = _Error & "- Debe ingresar el Porcentaje de Impuesto." & vbCrLf
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim nuevoAtributo As XmlAttribute
        nuevoAtributo = _docxml.CreateAttribute(nombre)
        nuevoAtributo.Value = valor
        Return nuevoAtributo
    End Function


    Public Sub Grabar()

        ' On failure, msgError already holds the validation messages and nothing is sent.
        If Not Validar_Datos() Then
            Exit Sub
        End If

        Try
            Dim cn As New Conexion
            Genera_XML()
            ' The XML text goes inside one quoted literal. Doubling apostrophes keeps a name such
            ' as D'Or from ending that literal.
            cn.Execute("Fact_Actualiza_TipoImpuesto", "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)

            ' A Conexion error is rethrown so msgError gets the same prefix as it does for an
            ' exception.
            If cn.getError <> "" Then
                Throw New Exception(cn.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try

    End Sub

    Private Sub Genera_XML()
        Dim StrXML As String = ""
        StrXML = "<?xml version='1.0' encoding='iso-8859-1'?>"
        StrXML += "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(StrXML)
        'elemento que estará dentro del elemento raíz
        Dim Elemento As XmlElement = _docxml.CreateElement("TipImpuesto")
        'agregamos los atributos a item
        Elemento.Attributes.Append(Agregar_Atributo("XML_IdImpuesto", _IdImpuesto))
        Elemento.Attributes.Append(Agregar_Atributo("XML_CodCambio", _CodCambio))
        Elemento.Attributes.Append(Agregar_Atributo("XML_NombImp", _NombImp))
        Elemento.Attributes.Append(Agregar_Atributo("XML_DescGener", _DescGener))
        ' Porcentaje becomes text through the current culture, and then commas are turned into
        ' dots: 19.5 written as "19,5" under a comma-decimal culture is sent as "19.5".
        Elemento.Attributes.Append(Agregar_Atributo("XML_Porcentaje", Replace(_Porcentaje, ",", ".")))
        Elemento.Attributes.Append(Agregar_Atributo("XML_Vigencia", _Vigencia))
        ' All seven values go as attributes of one TipImpuesto element under the ENVIOSQL root.
        Elemento.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))

        'Ingresamos el elemento a docxml
        _docxml.DocumentElement.AppendChild(Elemento)
    End Sub

#End Region

#Region "Eliminar con XML"

    ''' <summary>
    ''' Zero counts as no id. _Error is cleared on entry, so after a successful delete
    ''' msgError is "".
    ''' </summary>
    Public Sub Eliminar()
        _Error = ""

        If _IdImpuesto = 0 Then
            _Error = "Debe ingresar el Código del Impuesto."
            Exit Sub
        End If

        Try
            Dim cn As New Conexion
            Dim StrXMLEliminar As String = ""
            StrXMLEliminar = "<?xml version='1.0' encoding='iso-8859-1'?>"
            StrXMLEliminar += "<ENVIOSQL></ENVIOSQL>"
            ' The element here is EliminaTipImpuesto, not TipImpuesto, and it carries only the id
            ' and the user.
            _docxml.LoadXml(StrXMLEliminar)
            'elemento que estará dentro del elemento raíz
            Dim Elemento As XmlElement = _docxml.CreateElement("EliminaTipImpuesto")
            'agregamos los atributos a item
            Elemento.Attributes.Append(Agregar_Atributo("XML_IdImpuesto", _IdImpuesto))
            Elemento.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))

            'Ingresamos el elemento a docxml
            _docxml.DocumentElement.AppendChild(Elemento)
            ' Uses the same quoting as Grabar. A Conexion error is rethrown and lands in msgError
            ' with the database prefix.
            cn.Execute("Fact_Elimina_TipoImpuesto", "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)

            If cn.getError <> "" Then
                Throw New Exception(cn.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try

    End Sub

#End Region

    'funcion para llenar combo
    Public Sub LlenarcboOtrosImpuestosRadWeb(ByRef cbo As RadComboBox, Optional ByVal Todos As String = "")
        ' BuscarMasivo clears the DataSet again, so any rows the caller had in it are gone either
        ' way.
        dsTipImpusto.Clear()
        Try


            'combo de tipos de impuesto 
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            BuscarMasivo()
            cbo.DataSource = dsTipImpusto.Tables(0)
            cbo.DataTextField = "TIMP_NOMBRE"
            ' Items show TIMP_NOMBRE and use TIMP_ID_CODIGO as their value; Buscar never reads
            ' that column.
            cbo.DataValueField = "TIMP_ID_CODIGO"

            cbo.DataBind()
        Catch
        Finally
            ' Runs even when the search or the bind failed, because the bare Catch hides the
            ' error. In that case the list holds only the placeholder.
            Dim cboItemBuscar As New RadComboBoxItem

            cboItemBuscar.Text = ""
            If Todos = "T" Then
                cboItemBuscar.Text = "Todos"
                cbo.Items.Insert(0, cboItemBuscar)
                cbo.Items(0).Value = ""
            Else

                cboItemBuscar.Text = "-- vacio --"
                cbo.Items.Insert(0, cboItemBuscar)
                cbo.Items(0).Value = ""
            End If
        End Try
    End Sub

    'Llenar combo
    Public Sub Llenar_cboBanco(ByRef cbo As DropDownList)
        ' dsTipImpusto is cleared before this fill, since Fill appends to any rows already
        ' loaded on this instance. The placeholder is inserted in Finally even if the fill
        ' failed.
        dsTipImpusto.Clear()
        Try
            'combo de tipos de impuesto 
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            BuscarMasivo()
            cbo.DataSource = dsTipImpusto.Tables(0)
            cbo.DataTextField = "TIMP_NOMBRE"
            cbo.DataValueField = "TIMP_ID_CODIGO"
            cbo.DataBind()

        Catch
        Finally
            cbo.Items.Insert(0, "-- vacio --")
            ' The placeholder value here is 0, stored as "0", while the RadComboBox filler uses
            ' "". Callers must test for the right one.
            cbo.Items(0).Value = 0
        End Try
    End Sub

    'Llenar combo
    Public Sub Llenar_cboBancoNom(ByRef cbo As DropDownList)
        ' Fills the list exactly like Llenar_cboBanco, with the same placeholder and the same
        ' value 0.
        dsTipImpusto.Clear()
        Try
            'combo de tipos de impuesto 
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            BuscarMasivo()
            cbo.DataSource = dsTipImpusto.Tables(0)
            cbo.DataTextField = "TIMP_NOMBRE"
            cbo.DataValueField = "TIMP_ID_CODIGO"
            cbo.DataBind()

        Catch
        Finally
            cbo.Items.Insert(0, "-- vacio --")
            cbo.Items(0).Value = 0
        End Try
    End Sub

End Class
