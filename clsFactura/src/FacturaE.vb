' Three classes support an invoicing program: Producto and Provconfianza read records through
' stored procedures into a public DataSet and write them by passing XML to
' Conection.Conexion.Execute, while Referencias only carries values. Callers set strConexion and
' the key properties, call a search or write method, and then read Existe, the loaded properties
' or msgError, because failures are stored as message text instead of being thrown. Producto
' builds its write XML in one shared XmlDocument, and each write reloads the root before adding
' child elements. Option Compare Text makes every string = and <> in this file case-insensitive,
' and VB treats a Nothing string as equal to an empty one.
Option Compare Text

Imports System.Web.Mail
Imports System.Data.OleDb
Imports clsValviria
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI
Imports Telerik.Web.UI.MultiPage
Imports Telerik.Web.UI.ColorPicker
Imports Telerik.Web.UI.GridCommandItem
Imports Telerik.Web.UI.GridEditCommandColumn
Imports System.Xml
Imports System.Text

''' <summary>
''' Holds one product's fields plus a tax-detail table. Buscar and Buscar_TLK fill the fields from
''' the first returned row, BuscarMasivo only fills dsProducto for lists, and Grabar, Grabar_TLK and
''' Eliminar send the current fields back.
''' </summary>
Public Class Producto
    Dim _IdUnidMedida As String = Nothing
    Dim _IdTipImpuesto As String = Nothing
    Dim _PorcImp As Double = 0
    Dim _DescUnidMedida As String = Nothing
    Dim _IdProducto As String = Nothing
    Dim _DescProducto As String = Nothing
    Dim _DescProducto_Larga As String = Nothing
    Dim _CodBarra As String = Nothing
    Dim _Vigencia As String = Nothing
    Dim _RutClte As String = Nothing
    Dim _PrecioUnit As Decimal = Nothing
    ''' <summary>
    ''' These are auto-properties, and VB generates a backing field for each: Buscar and Buscar_TLK
    ''' assign _CodOtrImpto and _TasaOtroImpto directly.
    ''' </summary>
    Property CodOtrImpto As Decimal = Nothing
    Property TasaOtroImpto As Double = Nothing
    Dim _AfectoIVA As String = Nothing
    Dim _Usuario As String = Nothing
    ''' <summary>
    ''' _BOrden, _BForma and _BBuscarTXT are sent only by BuscarMasivo; Llenar_cboProducto resets
    ''' them to "A", "A" and "" before its search.
    ''' </summary>
    Dim _BOrden As String = "A"
    Dim _BForma As String = "A"
    Dim _BBuscarTXT As String = ""
    ''' <summary>
    ''' Existe is set by the searches, and _Error is cleared at the start of each search and,
    ''' through Validar_Datos, each write, so both describe only the latest call.
    ''' </summary>
    Dim _Existe As Boolean = False
    Dim _Error As String = Nothing
    Dim _strConexion As String = Nothing
    Dim _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' It is public so that pages can read the tables a search returns. Each search clears the rows
    ''' first and Fill reuses the existing tables, so Tables(0) holds the first result set of the
    ''' latest call.
    ''' </summary>
    Public dsProducto As New Data.DataSet
    Dim _dtDatos As New DataTable
    ''' <summary>
    ''' Every write reuses this document: LoadXml at the start of Grabar, Grabar_TLK or Eliminar
    ''' replaces its whole content. Agregar_Atributo must create attributes from this same document,
    ''' because an XmlDocument only accepts nodes that it created.
    ''' </summary>
    Dim _docxml As New XmlDocument
    ''' <summary>
    ''' This connection string is handed to Conection.Conexion on every call, so it must be set
    ''' before any search or write.
    ''' </summary>
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    Public Property RutClte() As String
        Get
            Return _RutClte
        End Get
        Set(ByVal Value As String)
            _RutClte = Value
        End Set
    End Property
    Public Property PrecioUnit() As Decimal
        Get
            Return _PrecioUnit
        End Get
        Set(ByVal Value As Decimal)
            _PrecioUnit = Value
        End Set
    End Property
    Public Property Usuario() As String
        Get
            Return _Usuario
        End Get
        Set(ByVal Value As String)
            _Usuario = Value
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
    ''' <summary>
    ''' The constructor fixes the column order of the tax-detail table. AgregarFila fills the
    ''' columns by name, but Armar_XML_GrabacionProducto reads the tax code by position 3, so
    ''' TIMP_ID_CODIGO must stay fourth.
    ''' </summary>
    Public Sub New()
        _dtDatos.Columns.Add("IMPO_ACTIVO", GetType(String))
        _dtDatos.Columns.Add("TIMP_NOMBRE", GetType(String))
        _dtDatos.Columns.Add("TIMP_PORCENTAJE", GetType(Double))
        _dtDatos.Columns.Add("TIMP_ID_CODIGO", GetType(Integer))
        _dtDatos.Columns.Add("TIMP_DESC_GENERAL", GetType(String))
    End Sub

    ''' <summary>
    ''' Assigning a different table replaces the one built in the constructor; for Grabar, that
    ''' table must still carry the tax code at column index 3.
    ''' </summary>
    Property TablaDetalle As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal value As DataTable)
            _dtDatos = value
        End Set
    End Property

    ''' <summary>
    ''' Each call appends one tax row. Adding the same code twice gives two rows, and so two
    ''' ImpuestoProd elements in the next Grabar.
    ''' </summary>
    Sub AgregarFila(ByVal _Activo As String, ByVal _Nombre As String, ByVal _Porcentaje As Double, ByVal _Codigo As Integer, ByVal _DESC_GENERAL As String)
        Dim myrow As DataRow = _dtDatos.NewRow
        myrow("IMPO_ACTIVO") = _Activo
        myrow("TIMP_NOMBRE") = _Nombre
        myrow("TIMP_PORCENTAJE") = _Porcentaje
        myrow("TIMP_ID_CODIGO") = _Codigo
        myrow("TIMP_DESC_GENERAL") = _DESC_GENERAL
        _dtDatos.Rows.Add(myrow)
    End Sub

    ''' <summary>
    ''' Removes all rows but keeps the columns, so AgregarFila can be used again for another
    ''' product.
    ''' </summary>
    Sub Inicializar_Tabla_Items()
        _dtDatos.Rows.Clear()
    End Sub

    Public Property IdProducto() As String
        Get
            Return _IdProducto
        End Get
        Set(ByVal Value As String)
            _IdProducto = Value
        End Set
    End Property

    Public Property IdUnidMedida() As String
        Get
            Return _IdUnidMedida
        End Get
        Set(ByVal Value As String)
            _IdUnidMedida = Value
        End Set
    End Property

    Public Property IdTipImpuesto() As String
        Get
            Return _IdTipImpuesto
        End Get
        Set(ByVal Value As String)
            _IdTipImpuesto = Value
        End Set
    End Property

    Public Property PorcImp() As Double
        Get
            Return _PorcImp
        End Get
        Set(ByVal Value As Double)
            _PorcImp = Value
        End Set
    End Property

    Public Property DescUnidMedida() As String
        Get
            Return _DescUnidMedida
        End Get
        Set(ByVal Value As String)
            _DescUnidMedida = Value
        End Set
    End Property

    Public Property DescProducto() As String
        Get
            Return _DescProducto
        End Get
        Set(ByVal Value As String)
            _DescProducto = Value
        End Set
    End Property

    Public Property DescProducto_Larga() As String
        Get
            Return _DescProducto_Larga
        End Get
        Set(ByVal Value As String)
            _DescProducto_Larga = Value
        End Set
    End Property

    Public Property CodBarra() As String
        Get
            Return _CodBarra
        End Get
        Set(ByVal Value As String)
            _CodBarra = Value
        End Set
    End Property

    Public Property Vigencia() As String
        Get
            Return _Vigencia
        End Get
        Set(ByVal Value As String)
            _Vigencia = Value
        End Set
    End Property
    Public Property AfectoIVA() As String
        Get
            Return _AfectoIVA
        End Get
        Set(ByVal Value As String)
            _AfectoIVA = Value
        End Set
    End Property

    ''' <summary>
    ''' Looks up one product by IdProducto and RutClte through Fact_Buscar_Producto_TLK and copies
    ''' the first row of the first result set into the fields. The Vigencia argument shadows the
    ''' property, so the state filter sent is the argument, "" by default, not the stored Vigencia.
    ''' </summary>
    Sub Buscar_TLK(Optional ByVal Vigencia As String = "")
        dsProducto.Clear()
        _Error = ""
        ' Clearing the description means a product that is not found leaves DescProducto empty,
        ' while the other loaded fields keep the previous product's values.
        _DescProducto = ""

        ' Under VB string rules both Nothing and "" pass this test, so an unset IdProducto stops
        ' here with a message and leaves Existe untouched.
        If _IdProducto = "" Then
            _Error = "Debe ingresar código del Producto."
            Exit Sub
        End If

        Try
            Dim oConfig As New Conection.Conexion
            oConfig.Str_Conexion = _strConexion
            _Conn = oConfig.AbrirConexion()
            ' The question marks are positional OleDb placeholders. The parameter names are not
            ' used to match them, so the three AddWithValue calls must stay in this order.
            Dim da As New OleDb.OleDbDataAdapter("EXEC Fact_Buscar_Producto_TLK @IDProducto=?, @Vigencia=?, @RutClte=?", _Conn)
            da.SelectCommand.Parameters.AddWithValue("@IDProducto", If(_IdProducto, ""))
            da.SelectCommand.Parameters.AddWithValue("@Vigencia", If(Vigencia, ""))
            da.SelectCommand.Parameters.AddWithValue("@RutClte", If(_RutClte, ""))
            da.Fill(dsProducto)
            If dsProducto.Tables(0).Rows.Count > 0 Then
                ' Each assignment converts the column value to the field's type. A NULL column
                ' comes back as DBNull, which cannot become a String or Double, so the method ends
                ' in the Catch with msgError set and Existe as it was before.
                _IdUnidMedida = dsProducto.Tables(0).Rows(0)("UNIM_ID_UNIDAD_MEDIDA")
                _IdTipImpuesto = dsProducto.Tables(0).Rows(0)("TIMP_ID_CODIGO")
                _PorcImp = dsProducto.Tables(0).Rows(0)("TIMP_PORCENTAJE")
                _DescUnidMedida = dsProducto.Tables(0).Rows(0)("UNIM_ABREVIACION")
                _DescProducto = dsProducto.Tables(0).Rows(0)("PROD_DESCRIPCION")
                _DescProducto_Larga = dsProducto.Tables(0).Rows(0)("PROD_DESCRIPCION_LARGA")
                _CodBarra = dsProducto.Tables(0).Rows(0)("PROD_CODIGO_BARRA")
                _Vigencia = dsProducto.Tables(0).Rows(0)("ESTADO")
                _AfectoIVA = dsProducto.Tables(0).Rows(0)("PROD_AFECTO_IMPTO")
                ' Here TasaOtroImpto receives the same TIMP_PORCENTAJE as PorcImp; only Buscar
                ' reads it from a separate result set.
                _TasaOtroImpto = dsProducto.Tables(0).Rows(0)("TIMP_PORCENTAJE")
                _Existe = True
            Else
                _Existe = False
            End If
            ' The connection is closed here on success and through _Conn.Close in the Catch.
            ' dsProducto is still read after this Dispose, by Llenar_cboProducto and by callers of
            ' the public field.
            oConfig.CerrarConexion(_Conn)
            da.Dispose()
            dsProducto.Dispose()

        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Does the same lookup as Buscar_TLK through Fact_Buscar_Producto, except that it leaves
    ''' AfectoIVA untouched and can load the sale price and a second tax from later result sets.
    ''' </summary>
    Sub Buscar(Optional ByVal Vigencia As String = "")
        dsProducto.Clear()
        _Error = ""
        _DescProducto = ""

        If _IdProducto = "" Then
            _Error = "Debe ingresar código del Producto."
            Exit Sub
        End If

        Try
            Dim oConfig As New Conection.Conexion
            oConfig.Str_Conexion = _strConexion
            _Conn = oConfig.AbrirConexion()
            Dim da As New OleDb.OleDbDataAdapter("EXEC Fact_Buscar_Producto @IDProducto=?, @Vigencia=?, @RutClte=?", _Conn)
            da.SelectCommand.Parameters.AddWithValue("@IDProducto", If(_IdProducto, ""))
            da.SelectCommand.Parameters.AddWithValue("@Vigencia", If(Vigencia, ""))
            da.SelectCommand.Parameters.AddWithValue("@RutClte", If(_RutClte, ""))
            da.Fill(dsProducto)
            If dsProducto.Tables(0).Rows.Count > 0 Then
                _IdUnidMedida = dsProducto.Tables(0).Rows(0)("UNIM_ID_UNIDAD_MEDIDA")
                _IdTipImpuesto = dsProducto.Tables(0).Rows(0)("TIMP_ID_CODIGO")
                _PorcImp = dsProducto.Tables(0).Rows(0)("TIMP_PORCENTAJE")
                _DescUnidMedida = dsProducto.Tables(0).Rows(0)("UNIM_ABREVIACION")
                _DescProducto = dsProducto.Tables(0).Rows(0)("PROD_DESCRIPCION")
                _DescProducto_Larga = dsProducto.Tables(0).Rows(0)("PROD_DESCRIPCION_LARGA")
                _CodBarra = dsProducto.Tables(0).Rows(0)("PROD_CODIGO_BARRA")
                _Vigencia = dsProducto.Tables(0).Rows(0)("ESTADO")
                ' This branch runs only when more than two result sets arrive. The first row of
                ' table 2 gives PrecioUnit and the first row of table 3 gives CodOtrImpto and
                ' TasaOtroImpto; when those tables are empty, the previous product's values stay.
                If dsProducto.Tables.Count > 2 Then
                    If dsProducto.Tables(2).Rows.Count > 0 Then
                        _PrecioUnit = dsProducto.Tables(2).Rows(0)("LPDE_PRECIO_VENTA")
                    End If
                    If dsProducto.Tables(3).Rows.Count > 0 Then
                        _CodOtrImpto = dsProducto.Tables(3).Rows(0)("TIMP_ID_CODIGO")
                        _TasaOtroImpto = dsProducto.Tables(3).Rows(0)("TIMP_PORCENTAJE")
                    End If
                End If

                _Existe = True
            Else
                _Existe = False
            End If
            oConfig.CerrarConexion(_Conn)
            da.Dispose()
            dsProducto.Dispose()

        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Fills dsProducto with a list for search screens and sets Existe when table 0 has rows;
    ''' nothing is copied into the single-product fields. IdProducto and Vigencia are sent as they
    ''' stand, so values left by an earlier Buscar, which overwrites Vigencia with the ESTADO
    ''' column, still reach the procedure.
    ''' </summary>
    Sub BuscarMasivo()
        dsProducto.Clear()
        _Error = ""
        Try
            Dim oConfig As New Conection.Conexion
            oConfig.Str_Conexion = _strConexion
            _Conn = oConfig.AbrirConexion()
            ' These are positional placeholders again, so the five AddWithValue calls must match
            ' the order of the five question marks.
            Dim da As New OleDb.OleDbDataAdapter("EXEC Fact_Buscar_Producto @IDProducto=?, @Buscar=?, @Vigencia=?, @Orden=?, @Forma=?", _Conn)
            da.SelectCommand.Parameters.AddWithValue("@IDProducto", If(_IdProducto, ""))
            da.SelectCommand.Parameters.AddWithValue("@Buscar", If(Replace(_BBuscarTXT, "'", "''"), ""))
            da.SelectCommand.Parameters.AddWithValue("@Vigencia", If(_Vigencia, ""))
            da.SelectCommand.Parameters.AddWithValue("@Orden", If(_BOrden, ""))
            da.SelectCommand.Parameters.AddWithValue("@Forma", If(_BForma, ""))
            dsProducto.Clear()
            da.Fill(dsProducto)
            If dsProducto.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            oConfig.CerrarConexion(_Conn)
            da.Dispose()
            dsProducto.Dispose()

        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the product by sending an EliminacionProducto element with IdProducto and Usuario.
    ''' It runs Validar_Datos first, so the unit of measure and the description must also be set,
    ''' even though only the code and user are sent.
    ''' </summary>
    Sub Eliminar()
        If Not Validar_Datos() Then
            Exit Sub
        End If
        Try
            Dim oConfig As New Conection.Conexion
            Dim _documento As String = ""
            ' The root is rebuilt on every call, so elements from an earlier write never carry
            ' into this one.
            _documento = "<?xml version='1.0'?>"
            _documento = _documento & "<ENVIOSQL></ENVIOSQL>"

            _docxml.LoadXml(_documento)

            Armar_XML_EliminacionProducto()

            ' The XML text is wrapped in single quotes, and any apostrophe inside it is doubled so
            ' that the literal does not end early.
            oConfig.Execute("Fact_Elimina_Producto", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If oConfig.getError <> "" Then
                Throw New Exception(oConfig.getError())
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    Sub Grabar()
        If Not Validar_Datos() Then
            Exit Sub
        End If
        Try
            Dim oConfig As New Conection.Conexion
            Dim _documento As String = ""
            _documento = "<?xml version='1.0'?>"
            _documento = _documento & "<ENVIOSQL></ENVIOSQL>"

            _docxml.LoadXml(_documento)

            Armar_XML_GrabacionProducto()

            ' Uses the same quoting as Eliminar. XmlDocument writes attribute values in double
            ' quotes and leaves apostrophes as they are, so a description D'Oro is sent as D''Oro.
            oConfig.Execute("Fact_Actualiza_Producto", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            ' A non-empty getError after Execute is turned into an exception, so that it reaches
            ' the Catch and gets the common prefix.
            If oConfig.getError <> "" Then
                Throw New Exception(oConfig.getError())
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Works like Grabar, but builds the XML with Armar_XML_GrabacionProducto_TLK and sends it to
    ''' Fact_Actualiza_Producto_TLK; the tax-detail table is not used.
    ''' </summary>
    Sub Grabar_TLK()
        If Not Validar_Datos() Then
            Exit Sub
        End If

        Try
            Dim oConfig As New Conection.Conexion
            Dim _documento As String = ""
            _documento = "<?xml version='1.0'?>"
            _documento = _documento & "<ENVIOSQL></ENVIOSQL>"

            _docxml.LoadXml(_documento)

            Armar_XML_GrabacionProducto_TLK()

            oConfig.Execute("Fact_Actualiza_Producto_TLK", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If oConfig.getError <> "" Then
                Throw New Exception(oConfig.getError())
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Collects every missing field instead of stopping at the first, adding one line ending in
    ''' &lt;BR&gt; for each. For example, an unset unit and an unset description give two lines and
    ''' False. A unit of "0" counts as missing, just like an empty one.
    ''' </summary>
    Function Validar_Datos() As Boolean
        _Error = ""

        If _IdUnidMedida = "0" Or _IdUnidMedida = "" Then
            _Error = _Error & "- Debe ingresar el código de la Unidad de Medida<BR>"
        End If

        If _IdProducto = "" Then
            _Error = _Error & "- Debe ingresar el código del Producto<BR>"
        End If

        If _DescProducto = "" Then
            _Error = _Error & "- Debe ingresar la descripción del Producto<BR>"
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Adds one EliminacionProducto child under the root loaded by Eliminar, so it must run after
    ''' that LoadXml.
    ''' </summary>
    Private Sub Armar_XML_EliminacionProducto()
        Dim Hijo As XmlElement
        Dim row As Integer = 0
        'Creando el Summary
        Hijo = _docxml.CreateElement("EliminacionProducto")

        Hijo.Attributes.Append(Agregar_Atributo("XML_IdProducto", _IdProducto))
        Hijo.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))
        _docxml.DocumentElement.AppendChild(Hijo)
    End Sub

    ''' <summary>
    ''' Writes one CreacionProducto element with the product fields, then one ImpuestoProd element
    ''' per tax row. For example, rows with codes 14 and 19 give two ImpuestoProd elements, both
    ''' with the same XML_IdProducto, and an empty table gives none.
    ''' </summary>
    Private Sub Armar_XML_GrabacionProducto()
        Dim Hijo As XmlElement
        Dim row As Integer = 0
        'Creando el Summary
        Hijo = _docxml.CreateElement("CreacionProducto")

        Hijo.Attributes.Append(Agregar_Atributo("XML_IdUnidMedida", _IdUnidMedida))
        Hijo.Attributes.Append(Agregar_Atributo("XML_IdTipImpuesto", _IdTipImpuesto))
        Hijo.Attributes.Append(Agregar_Atributo("XML_IdProducto", _IdProducto))
        Hijo.Attributes.Append(Agregar_Atributo("XML_DescProducto", _DescProducto))
        Hijo.Attributes.Append(Agregar_Atributo("XML_CodBarra", _CodBarra))
        Hijo.Attributes.Append(Agregar_Atributo("XML_Vigencia", _Vigencia))
        Hijo.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))

        _docxml.DocumentElement.AppendChild(Hijo)

        Dim row2 As Integer = 1


        For Each myrow As DataRow In _dtDatos.Rows
            'Creando el Summary
            Hijo = _docxml.CreateElement("ImpuestoProd")

            Hijo.Attributes.Append(Agregar_Atributo("XML_IdProducto", _IdProducto))
            ' Reads the fourth column, which is TIMP_ID_CODIGO in the constructor's layout; the
            ' Integer 14 becomes the text "14".
            Hijo.Attributes.Append(Agregar_Atributo("XML_IdTipImpuesto", CStr(myrow(3))))

            _docxml.DocumentElement.AppendChild(Hijo)
        Next
    End Sub

    ''' <summary>
    ''' Adds the long description and AfectoIVA to the product element, plus at most one
    ''' ImpuestoProd built from IdTipImpuesto instead of the tax-detail table.
    ''' </summary>
    Private Sub Armar_XML_GrabacionProducto_TLK()
        Dim Hijo As XmlElement
        Dim row As Integer = 0
        'Creando el Summary
        Hijo = _docxml.CreateElement("CreacionProducto")

        Hijo.Attributes.Append(Agregar_Atributo("XML_IdUnidMedida", _IdUnidMedida))
        Hijo.Attributes.Append(Agregar_Atributo("XML_IdTipImpuesto", _IdTipImpuesto))
        Hijo.Attributes.Append(Agregar_Atributo("XML_IdProducto", _IdProducto))
        Hijo.Attributes.Append(Agregar_Atributo("XML_DescProducto", _DescProducto))
        Hijo.Attributes.Append(Agregar_Atributo("XML_DescProductoLarga", _DescProducto_Larga))
        Hijo.Attributes.Append(Agregar_Atributo("XML_AfectoIVA", Me.AfectoIVA))
        Hijo.Attributes.Append(Agregar_Atributo("XML_CodBarra", _CodBarra))
        Hijo.Attributes.Append(Agregar_Atributo("XML_Vigencia", _Vigencia))
        Hijo.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))

        _docxml.DocumentElement.AppendChild(Hijo)

        ' Nothing and "" both fail this test, so a product with no tax type gets no ImpuestoProd
        ' element.
        If _IdTipImpuesto <> "" Then
            'Creando el Summary
            Hijo = _docxml.CreateElement("ImpuestoProd")

            Hijo.Attributes.Append(Agregar_Atributo("XML_IdProducto", _IdProducto))
            Hijo.Attributes.Append(Agregar_Atributo("XML_IdTipImpuesto", _IdTipImpuesto))

            _docxml.DocumentElement.AppendChild(Hijo)
        End If

    End Sub

    Sub Llenar_cboProducto(ByVal cbo As DropDownList, Optional ByVal Todos As String = "")
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            BuscarMasivo()

            cbo.DataSource = dsProducto.Tables(0)
            cbo.DataTextField = "PROD_DESCRIPCION"
            cbo.DataValueField = "PROD_ID_CODIGO"
            cbo.DataBind()
        Catch ex As Exception
            _Error = ex.Message
        Finally
            ' The Finally block inserts the leading item even when the search or the binding
            ' failed, so the blank choice is still present.
            If Todos = "T" Then
                cbo.Items.Insert(0, "Todos")
                cbo.Items.Item(0).Value = ""
            ElseIf Todos = "V" Then
                cbo.Items.Insert(0, "-- vacio --")
                cbo.Items.Item(0).Value = ""
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The attribute is created from _docxml so that it can be appended to elements of that same
    ''' document.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim Att As XmlAttribute = _docxml.CreateAttribute(nombre)
        Att.Value = valor
        Return Att
    End Function

End Class

''' <summary>
''' Holds one supplier identified by RUT, check digit and business name. Its two searches share
''' dsProvConfianza and Existe, and its writes build the XML as text with String.Format rather than
''' through an XmlDocument.
''' </summary>
Public Class Provconfianza
    Dim _RUT As String = Nothing
    Dim _DV As String = Nothing
    Dim _RazSoc As String = Nothing
    Dim _Vigencia As String = Nothing
    Dim _Existe As Boolean = False
    Dim _Error As String = Nothing
    Dim _strConexion As String = Nothing
    Dim _Conn As OleDbConnection = Nothing

    Public dsProvConfianza As New Data.DataSet

    Public Property strConexion() As String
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

    Public Property RUT() As String
        Get
            Return _RUT
        End Get
        Set(ByVal Value As String)
            _RUT = Value
        End Set
    End Property
    Public Property Razon_Social() As String
        Get
            Return _RazSoc
        End Get
        Set(ByVal Value As String)
            _RazSoc = Value
        End Set
    End Property
    Public Property DigitoRUT() As String
        Get
            Return _DV
        End Get
        Set(ByVal Value As String)
            _DV = Value
        End Set
    End Property
    Public Property Vigencia() As String
        Get
            Return _Vigencia
        End Get
        Set(ByVal Value As String)
            _Vigencia = Value
        End Set
    End Property

    ''' <summary>
    ''' Searches Fact_Buscar_Proveedor_Confianza by RUT and only sets Existe. The rows stay in
    ''' dsProvConfianza for the caller, and Razon_Social and the other fields are not loaded from
    ''' them.
    ''' </summary>
    Sub BuscarMasivo()
        _Error = ""
        Try
            Dim oConfig As New Conection.Conexion
            oConfig.Str_Conexion = _strConexion
            _Conn = oConfig.AbrirConexion()
            Dim da As New OleDb.OleDbDataAdapter("EXEC Fact_Buscar_Proveedor_Confianza @RUT=?", _Conn)
            da.SelectCommand.Parameters.AddWithValue("@RUT", If(_RUT, ""))
            ' Clearing first drops the rows an earlier call on this instance, BuscarContribuyente
            ' too, left in dsProvConfianza, so Existe counts only this search's rows.
            dsProvConfianza.Clear()
            da.Fill(dsProvConfianza)
            If dsProvConfianza.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            oConfig.CerrarConexion(_Conn)
            da.Dispose()
            dsProvConfianza.Dispose()

        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same pattern as BuscarMasivo but calls Fact_Buscar_Proveedor_Contribuyente. Both
    ''' fill the same DataSet, so whichever ran last decides what Tables(0) and Existe describe.
    ''' </summary>
    Sub BuscarContribuyente()
        _Error = ""
        Try
            Dim oConfig As New Conection.Conexion
            oConfig.Str_Conexion = _strConexion
            _Conn = oConfig.AbrirConexion()
            Dim da As New OleDb.OleDbDataAdapter("EXEC Fact_Buscar_Proveedor_Contribuyente @RUT=?", _Conn)
            da.SelectCommand.Parameters.AddWithValue("@RUT", If(_RUT, ""))
            dsProvConfianza.Clear()
            da.Fill(dsProvConfianza)
            If dsProvConfianza.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            oConfig.CerrarConexion(_Conn)
            da.Dispose()
            dsProvConfianza.Dispose()

        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Saves the supplier once Validar_Datos passes, sending one ProveedorConfianza element with
    ''' RUT, check digit, name and state.
    ''' </summary>
    Sub Grabar()
        If Not Validar_Datos() Then
            Exit Sub
        End If
        Try
            Dim oConfig As New Conection.Conexion
            ' The {0} to {3} slots sit inside double-quoted attributes. ValorAtributo escapes each
            ' value first, so a name such as Tienda "Sur" becomes Tienda &quot;Sur&quot; and
            ' cannot close the attribute.
            Dim RelleScap As String = "<?xml version=""1.0"" encoding=""iso-8859-1""?><ENVIOSQL><ProveedorConfianza XML_RUT=""{0}"" XML_DV=""{1}"" XML_RazSoc=""{2}"" XML_Vigencia=""{3}"" /></ENVIOSQL>"
            ' Here the @xml text is joined to the procedure name in the first argument and the
            ' second argument is empty, whereas Eliminar passes the name and the @xml text
            ' separately.
            oConfig.Execute("Fact_Actualiza_Proveedor_Confianza @xml='" & String.Format(RelleScap, ValorAtributo(_RUT), ValorAtributo(_DV), ValorAtributo(_RazSoc), ValorAtributo(_Vigencia)) & "'", "", _strConexion)
            If oConfig.getError <> "" Then
                Throw New Exception(oConfig.getError())
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    Private Shared Function ValorAtributo(ByVal valor As String) As String
        ' Escape turns the five XML special characters into entities, so A&B becomes A&amp;B
        ' and a quote becomes &apos;. The value can then sit inside a double-quoted attribute
        ' that is itself inside a quoted SQL literal.
        Return Replace(System.Security.SecurityElement.Escape(valor), "'", "''")
    End Function

    ''' <summary>
    ''' Requires RUT and business name; DigitoRUT and Vigencia are not checked. Messages end in CR
    ''' LF rather than the &lt;BR&gt; that Producto uses.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""
        If _RUT = "" Then
            _Error = _Error & "- Debe ingresar el RUT del Proveedor." & vbCrLf
        End If
        If _RazSoc = "" Then
            _Error = _Error & "- Debe ingresar la Razón Social" & vbCrLf
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Deletes by RUT alone and skips Validar_Datos, so only a RUT that is empty or Nothing stops
    ''' it before the call.
    ''' </summary>
    Sub Eliminar()
        _Error = ""
        If _RUT = "" Then
            _Error = "Debe ingresar el Código del Banco."
            Exit Sub
        End If
        Try
            Dim oConfig As New Conection.Conexion
            Dim RelleScap As String = ""
            RelleScap = "<?xml version=""1.0"" encoding=""iso-8859-1""?>"
            RelleScap = RelleScap & "<ENVIOSQL><EliminaProveedorConfianza XML_RUT=""{0}"" /></ENVIOSQL>"
            oConfig.Execute("Fact_Elimina_Proveedor_Confianza", "@xml='" & String.Format(RelleScap, ValorAtributo(_RUT)) & "'", _strConexion)
            If oConfig.getError <> "" Then
                Throw New Exception(oConfig.getError())
            End If
        Catch ex As Exception
            _Error = "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub
End Class

''' <summary>
''' Plain holder for the data of one document reference; it stores values and has no other behavior.
''' </summary>
Public Class Referencias
    Private _Folio As String = ""
    Private _IndGlobal As String = ""
    Private _TpoReferencia As String = ""
    ''' <summary>
    ''' Nothing for a Date is the default DateTime.MinValue, so an unset FechaReferencia reads as
    ''' that value rather than as an empty date.
    ''' </summary>
    Private _Fecha As Date = Nothing
    Private _Codigo As String = ""
    Private _Razon As String = ""

    Public Property TipoReferencia As String
        Get
            Return _TpoReferencia
        End Get
        Set(ByVal Value As String)
            _TpoReferencia = Value
        End Set
    End Property

    Public Property IndGlobal As String
        Get
            Return _IndGlobal
        End Get
        Set(ByVal Value As String)
            _IndGlobal = Value
        End Set
    End Property

    Public Property FolioReferencia As String
        Get
            Return _Folio
        End Get
        Set(ByVal Value As String)
            _Folio = Value
        End Set
    End Property

    ''' <summary>
    ''' The code is stored as text in _Codigo: setting 5 keeps "5", and reading converts it back to
    ''' an Integer through VB's implicit conversion.
    ''' </summary>
    Public Property CodigoReferencia As Integer
        Get
            Return _Codigo
        End Get
        Set(ByVal Value As Integer)
            _Codigo = Value
        End Set
    End Property

    Public Property FechaReferencia As Date
        Get
            Return _Fecha
        End Get
        Set(ByVal Value As Date)
            _Fecha = Value
        End Set
    End Property

    Public Property RazonReferencia As String
        Get
            Return _Razon
        End Get
        Set(ByVal Value As String)
            _Razon = Value
        End Set
    End Property
End Class
