Option Compare Text

Imports System.Data.OleDb
Imports System.Web.UI.WebControls
Imports System.Xml
Imports Conection


''' <summary>
''' Holds one price list's header fields, one selected product's price fields and a detail table of
''' product rows, and moves them to and from the database through the Conexion helper. Results and
''' failures are reported through Existe and msgError rather than by throwing.
''' </summary>
Public Class ListaPrecio
    Private _IDLPrecio As String = Nothing
    Private _DescLPrecio As String = Nothing
    Private _DescProducto As String = Nothing
    ''' <summary>
    ''' Decimal fields initialised with Nothing start at 0, so an unset price or discount is sent as
    ''' 0 rather than left out.
    ''' </summary>
    Private _PrecioProducto As Decimal = Nothing
    Private _PrecioProductoNeto As Decimal = Nothing
    Private _CodProducto As String = Nothing
    Private _Descto As Decimal = Nothing
    Private _CodUniMedida As String = Nothing
    Private _DescUniMedida As String = Nothing
    Private _Usuario As String = Nothing
    ''' <summary>
    ''' Search order, direction and text used by BuscarMasivo. Llenar_cboListaPrecio resets them to
    ''' these same defaults before loading.
    ''' </summary>
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Public and reused: Buscar, BuscarMasivo and Llenar_cboListaPrecio clear it before refilling.
    ''' After each call Tables(0) and, for Buscar, Tables(1) reflect only the latest query.
    ''' </summary>
    Public dsLPrecio As New DataSet
    ''' <summary>
    ''' Column order matters because Armar_XML_GrabacionListaPrecio reads cells by position, not by
    ''' name: 0 is Codigo, 2 is PrecioVta, 3 is PorcDescto and 7 is CodUnidMed.
    ''' </summary>
    Private _dtDatos As New DataTable
    ''' <summary>
    ''' Shared by every XML builder. Each builder reloads it with LoadXml, so its content always
    ''' belongs to the last save or delete that built it.
    ''' </summary>
    Private _docxml As New XmlDocument

    ''' <summary>
    ''' Defines the detail columns once. Callers add rows through TablaDetalle.
    ''' </summary>
    Sub New()
        _dtDatos.Columns.Add("Codigo", GetType(String))
        _dtDatos.Columns.Add("Descripcion", GetType(String))
        _dtDatos.Columns.Add("PrecioVta", GetType(Double))
        _dtDatos.Columns.Add("PorcDescto", GetType(Double))
        _dtDatos.Columns.Add("Descuento", GetType(Double))
        _dtDatos.Columns.Add("Total", GetType(Double))
        _dtDatos.Columns.Add("Exento", GetType(Double))
        _dtDatos.Columns.Add("CodUnidMed", GetType(String))
        _dtDatos.Columns.Add("UnidadMedida", GetType(String))
        _dtDatos.Columns.Add("PrecioVtaNeto", GetType(Double))
        _dtDatos.Columns.Add("AFE_OTR_IMPUESTOS", GetType(String))

    End Sub

    ''' <summary>
    ''' A table assigned here replaces the built-in one. It must keep the constructor's column order
    ''' for the positional reads in Armar_XML_GrabacionListaPrecio.
    ''' </summary>
    Public Property TablaDetalle() As DataTable
        Get
            Return (CType(_dtDatos, DataTable))
        End Get
        Set(ByVal value As DataTable)
            _dtDatos = value
        End Set
    End Property

    ''' <summary>
    ''' Removes rows only, so the column schema stays in place for the next list.
    ''' </summary>
    Public Sub Inicializar_Tabla_Items()
        _dtDatos.Rows.Clear()
    End Sub

    Public Property CodProducto() As String
        Get
            Return _CodProducto
        End Get
        Set(ByVal Value As String)
            _CodProducto = Value
        End Set
    End Property

    Public Property IDLPrecio() As String
        Get
            Return _IDLPrecio
        End Get
        Set(ByVal Value As String)
            _IDLPrecio = Value
        End Set
    End Property

    Public Property DescLPrecio() As String
        Get
            Return _DescLPrecio
        End Get
        Set(ByVal Value As String)
            _DescLPrecio = Value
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

    Public Property PrecioProducto() As Decimal
        Get
            Return _PrecioProducto
        End Get
        Set(ByVal Value As Decimal)
            _PrecioProducto = Value
        End Set
    End Property

    Public Property PrecioProductoNeto() As Decimal
        Get
            Return _PrecioProductoNeto
        End Get
        Set(ByVal Value As Decimal)
            _PrecioProductoNeto = Value
        End Set
    End Property

    Public Property CodUniMedida() As String
        Get
            Return _CodUniMedida
        End Get
        Set(ByVal Value As String)
            _CodUniMedida = Value
        End Set
    End Property

    Public Property DescUniMedida() As String
        Get
            Return _DescUniMedida
        End Get
        Set(ByVal Value As String)
            _DescUniMedida = Value
        End Set
    End Property

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property

    Public Property Descuento() As Decimal
        Get
            Return _Descto
        End Get
        Set(ByVal Value As Decimal)
            _Descto = Value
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

    ''' <summary>
    ''' True after a search returned at least one row in its first result set. It stays unchanged
    ''' when the search exits early or throws.
    ''' </summary>
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ''' <summary>
    ''' Each database operation of this class clears it first. It then holds validation text or an
    ''' exception message when that operation fails, so callers must check it after every call.
    ''' </summary>
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    ''' <summary>
    ''' Looks up a list by IDLPrecio and, optionally, a product in it. The first result set is the
    ''' list header and the second is the product price row.
    ''' </summary>
    Public Sub Buscar()
        _Error = ""
        ' Under VB string comparison a Nothing string equals "", so an unset ID is rejected here
        ' as well as an empty one.
        If _IDLPrecio = "" Then
            _Error = "Debe ingresar código de la Lista."
            Exit Sub
        End If

        Dim cone As New Conexion
        Try
            cone.Str_Conexion = _strConexion
            _Conn = cone.AbrirConexion
            ' Each value is wrapped in single quotes with embedded quotes doubled, so L'A becomes
            ' 'L''A' and stays within one literal of the command text.
            Dim da As New OleDbDataAdapter("Fact_Buscar_ListaPrecio @IDLPrecio='" & Replace(_IDLPrecio, "'", "''") & "', @IDCodProducto='" & Replace(_CodProducto, "'", "''") & "'", _Conn)
            dsLPrecio.Clear()
            da.Fill(dsLPrecio)
            If dsLPrecio.Tables(0).Rows.Count > 0 Then
                ' The header values are copied back from the result, so IDLPrecio is overwritten
                ' with the value the database returns.
                _IDLPrecio = dsLPrecio.Tables(0).Rows(0).Item("LPCA_ID_LISTA")
                _DescLPrecio = dsLPrecio.Tables(0).Rows(0).Item("LPCA_DESCRIPCION")
                ' If the list exists but the product does not, the product fields keep their
                ' previous values while Existe still becomes True.
                If dsLPrecio.Tables(1).Rows.Count > 0 Then
                    _CodProducto = dsLPrecio.Tables(1).Rows(0).Item("PROD_ID_CODIGO")
                    _DescProducto = dsLPrecio.Tables(1).Rows(0).Item("PROD_DESCRIPCION")
                    _PrecioProducto = dsLPrecio.Tables(1).Rows(0).Item("LPDE_PRECIO_VENTA")
                    _CodUniMedida = dsLPrecio.Tables(1).Rows(0).Item("UNIM_ID_UNIDAD_MEDIDA")
                    _DescUniMedida = dsLPrecio.Tables(1).Rows(0).Item("UNIM_ABREVIACION")
                End If
                _Existe = True
            Else
                _Existe = False
            End If
            da.Dispose()
            dsLPrecio.Dispose()
        Catch ex As Exception
            _Error = ex.Message
        Finally
            cone.CerrarConexion(_Conn)
        End Try

    End Sub

    ''' <summary>
    ''' Lists the matches for the Orden, Forma and BuscarTXT filters within IDLPrecio. Results stay
    ''' in dsLPrecio.Tables(0) for the caller to bind, and only Existe and msgError summarise them.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsLPrecio.Clear()
        _Error = ""
        Dim cone As New Conexion
        Try
            cone.Str_Conexion = _strConexion
            _Conn = cone.AbrirConexion
            Dim da As New OleDbDataAdapter("Fact_Buscar_ListaPrecio_Masivo @IDLPrecio='" & Replace(_IDLPrecio, "'", "''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)
            dsLPrecio.Clear()
            da.Fill(dsLPrecio)

            If dsLPrecio.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            da.Dispose()
            dsLPrecio.Dispose()
        Catch ex As Exception
            _Error = ex.Message
        Finally
            cone.CerrarConexion(_Conn)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the header and all rows of TablaDetalle as one XML payload. On a validation failure
    ''' nothing is sent and msgError holds the reason.
    ''' </summary>
    Public Sub Grabar()
        If Not Validar_Datos() Then
            Exit Sub
        End If
        Try
            Dim cone As New Conexion
            Armar_XML_GrabacionListaPrecio()
            ' The XML text is embedded as a quoted literal, so an apostrophe in a description such
            ' as Lista d'oro goes out doubled as Lista d''oro. XmlDocument has already escaped
            ' characters like & inside attribute values.
            cone.Execute("Fact_Actualiza_ListaPrecio", " @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            ' A non-empty getError is the failure signal from Execute. Throwing here routes it
            ' into the same message prefix as any other exception.
            If cone.getError <> "" Then
                Throw New Exception(cone.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message()
        End Try
    End Sub

    ''' <summary>
    ''' Sends a header-only XML with the list ID and user to the delete procedure. No detail rows
    ''' are included.
    ''' </summary>
    Public Sub Eliminar()
        _Error = ""
        If _IDLPrecio = "" Then
            _Error = "Debe ingresar el Nro de la Lista Precio."
            Exit Sub
        End If
        Try
            Dim cone As New Conexion
            Dim xml As String = ""
            xml = "<?xml version='1.0' encoding='iso-8859-1'?>"
            xml &= "<ENVIOSQL></ENVIOSQL>"
            ' LoadXml discards whatever the previous save or delete left in the shared document.
            _docxml.LoadXml(xml)
            Dim nodo As XmlElement
            nodo = _docxml.CreateElement("ListaPrecio")
            nodo.Attributes.Append(Agregar_Atributo("XML_IDLPrecio", _IDLPrecio))
            nodo.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))
            _docxml.DocumentElement.AppendChild(nodo)

            cone.Execute("Fact_Elimina_ListaPrecio", "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If cone.getError <> "" Then
                Throw New Exception(cone.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message()
        End Try

    End Sub

    ''' <summary>
    ''' Only the list ID is required. TablaDetalle rows are not checked, so an empty table sends
    ''' just the header node.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""
        If _IDLPrecio = "" Then
            _Error &= "- Debe ingresar código de Producto." & vbCrLf
        End If

        If _Error = "" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds an ENVIOSQL root with a ListaPrecio header node followed by one DetalleListaPrecio
    ''' node per table row. Each detail node repeats the list ID.
    ''' </summary>
    Private Sub Armar_XML_GrabacionListaPrecio()

        Dim xml As String = ""
        xml = "<?xml version='1.0' encoding='iso-8859-1'?>"
        xml &= "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(xml)
        Dim nodo As XmlElement
        nodo = _docxml.CreateElement("ListaPrecio")
        nodo.Attributes.Append(Agregar_Atributo("XML_IDLPrecio", _IDLPrecio))
        nodo.Attributes.Append(Agregar_Atributo("XML_DescLPrecio", _DescLPrecio))
        nodo.Attributes.Append(Agregar_Atributo("XML_USUARIO", _Usuario))
        _docxml.DocumentElement.AppendChild(nodo)
        ' Item numbers follow row order starting at 1, so three rows are sent as XML_NRO_ITEM 1, 2
        ' and 3.
        Dim Linea As Integer = 1
        For Each FilaDet As DataRow In _dtDatos.Rows
            nodo = _docxml.CreateElement("DetalleListaPrecio")
            nodo.Attributes.Append(Agregar_Atributo("XML_IDLPrecio", _IDLPrecio))
            nodo.Attributes.Append(Agregar_Atributo("XML_NRO_ITEM", Linea))
            nodo.Attributes.Append(Agregar_Atributo("XML_CODPRODUCTO", FilaDet(0)))
            nodo.Attributes.Append(Agregar_Atributo("XML_COD_UNI_MED", FilaDet(7)))
            ' The cell is turned into text using the current culture, then any comma becomes a
            ' dot, so a price written 1234,5 is sent as 1234.5.
            nodo.Attributes.Append(Agregar_Atributo("XML_PRECIO_VTA", Replace(FilaDet(2), ",", ".")))
            nodo.Attributes.Append(Agregar_Atributo("XML_DESCTO", Replace(FilaDet(3), ",", ".")))
            Linea += 1
            _docxml.DocumentElement.AppendChild(nodo)
        Next
    End Sub

    ''' <summary>
    ''' Creates the attribute from _docxml so that it can be appended to nodes of that same
    ''' document. Numeric and cell arguments are converted to String implicitly on the call.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim attr As XmlAttribute = _docxml.CreateAttribute(nombre)
        attr.Value = valor
        Return attr
    End Function

    ''' <summary>
    ''' Fills a DropDownList with every list's description as text and its ID as value, then puts a
    ''' blank-valued first entry on top.
    ''' </summary>
    Public Sub Llenar_cboListaPrecio(ByRef cbo As DropDownList, Optional ByVal Todos As String = "")

        dsLPrecio.Clear()
        Try
            ' Clearing the filters makes BuscarMasivo run without search text. These values remain
            ' set after the call.
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            ' BuscarMasivo records its own failures in msgError. The Catch below covers binding
            ' errors, so the Finally step still runs.
            BuscarMasivo()
            cbo.DataSource = (dsLPrecio.Tables(0))
            cbo.DataTextField = "LPCA_DESCRIPCION"
            cbo.DataValueField = "LPCA_ID_LISTA"
            cbo.DataBind()
        Catch ex As Exception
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

    ''' <summary>
    ''' Saves a single product price taken from the properties rather than from TablaDetalle. It
    ''' requires both IDLPrecio and CodProducto.
    ''' </summary>
    Public Sub Grabar_Producto()
        If Not Validar_Datos_Producto() Then
            Exit Sub
        End If
        Try
            Dim cone As New Conexion
            Armar_XML_GrabacionProductoListaPrecio()
            cone.Execute("Fact_Actualiza_Producto_ListaPrecio", " @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If cone.getError <> "" Then
                Throw New Exception(cone.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message()
        End Try
    End Sub

    ''' <summary>
    ''' Both messages accumulate, so a call with neither ID set reports two lines.
    ''' </summary>
    Private Function Validar_Datos_Producto() As Boolean
        _Error = ""
        If _IDLPrecio = "" Then
            _Error &= "- Debe ingresar código Lista Precio de Producto." & vbCrLf
        End If
        If _CodProducto = "" Then
            _Error &= "- Debe ingresar código de Producto." & vbCrLf
        End If

        If _Error = "" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Uses the same header as the full save, plus one detail node built from the scalar
    ''' properties. Unlike the table version, it carries a net price and no item number.
    ''' </summary>
    Private Sub Armar_XML_GrabacionProductoListaPrecio()

        Dim xml As String = ""
        xml = "<?xml version='1.0' encoding='iso-8859-1'?>"
        xml &= "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(xml)
        Dim nodo As XmlElement
        nodo = _docxml.CreateElement("ListaPrecio")
        nodo.Attributes.Append(Agregar_Atributo("XML_IDLPrecio", _IDLPrecio))
        nodo.Attributes.Append(Agregar_Atributo("XML_DescLPrecio", _DescLPrecio))
        nodo.Attributes.Append(Agregar_Atributo("XML_USUARIO", _Usuario))
        _docxml.DocumentElement.AppendChild(nodo)
        nodo = _docxml.CreateElement("DetalleListaPrecio")
        nodo.Attributes.Append(Agregar_Atributo("XML_IDLPrecio", _IDLPrecio))
        nodo.Attributes.Append(Agregar_Atributo("XML_CODPRODUCTO", _CodProducto))
        nodo.Attributes.Append(Agregar_Atributo("XML_COD_UNI_MED", _CodUniMedida))
        ' The Decimal becomes text and then any comma becomes a dot, so 1500,75 becomes 1500.75.
        ' An unset price goes out as 0.
        nodo.Attributes.Append(Agregar_Atributo("XML_PRECIO_VTA", Replace(_PrecioProducto, ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_DESCTO", Replace(_Descto, ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_PRECIO_VTA_NETO", Replace(_PrecioProductoNeto, ",", ".")))

        _docxml.DocumentElement.AppendChild(nodo)
    End Sub

    ''' <summary>
    ''' Deletes one product from one list, identified by IDLPrecio and CodProducto passed as
    ''' separate quoted parameters.
    ''' </summary>
    Public Sub Eliminar_Producto()
        If Not Validar_Datos_Producto() Then
            Exit Sub
        End If
        Try
            Dim cone As New Conexion
            Armar_XML_GrabacionProductoListaPrecio()
            cone.Execute("Fact_Elimina_Producto_ListaPrecio", " @IDLista='" & Replace(IDLPrecio, "'", "''") & "' , @CodPro='" & Replace(CodProducto, "'", "''") & "'", _strConexion)
            If cone.getError <> "" Then
                Throw New Exception(cone.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message()
        End Try
    End Sub

    ''' <summary>
    ''' Updates only the list header's description and user. No detail rows are sent.
    ''' </summary>
    Public Sub Grabar_ProductoEncabezadoLP()
        If Not Validar_Datos_EncabezadoLP() Then
            Exit Sub
        End If
        Try
            Dim cone As New Conexion
            Armar_XML_GrabacionEncabezadoLP()
            cone.Execute("Fact_Actualiza_Encabezado_ListaPrecio", " @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If cone.getError <> "" Then
                Throw New Exception(cone.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message()
        End Try
    End Sub

    ''' <summary>
    ''' Requires both the list ID and the description. Each missing one adds its own line to
    ''' msgError.
    ''' </summary>
    Private Function Validar_Datos_EncabezadoLP() As Boolean
        _Error = ""
        If _IDLPrecio = "" Then
            _Error &= "- Debe ingresar código Lista Precio de Producto." & vbCrLf
        End If
        If _DescLPrecio = "" Then
            _Error &= "- Debe ingresar la descripción de la lista de precio." & vbCrLf
        End If
        If _Error = "" Then
            Return True
        End If
        Return False
    End Function

    Private Sub Armar_XML_GrabacionEncabezadoLP()

        Dim xml As String = ""
        xml = "<?xml version='1.0' encoding='iso-8859-1'?>"
        xml &= "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(xml)
        Dim nodo As XmlElement
        nodo = _docxml.CreateElement("ListaPrecio")
        nodo.Attributes.Append(Agregar_Atributo("XML_IDLPrecio", _IDLPrecio))
        nodo.Attributes.Append(Agregar_Atributo("XML_DescLPrecio", _DescLPrecio))
        nodo.Attributes.Append(Agregar_Atributo("XML_USUARIO", _Usuario))
        _docxml.DocumentElement.AppendChild(nodo)

    End Sub
End Class


''' <summary>
''' Authenticates a user against the database and, when the account is active, loads the user's
''' name, administrator flag and company data.
''' </summary>
Public Class Login

    Private _IDUsuario As String = Nothing
    Private _Password As String = Nothing
    Private _NomUser As String = Nothing
    Private _IDEmpresa As String = Nothing
    ''' <summary>
    ''' Integer fields set to Nothing start at 0 until Buscar_Usuario loads them.
    ''' </summary>
    Private _RutEmpresa As Integer = Nothing
    Private _DVEmpresa As String = Nothing
    Private _RazonSocial As String = Nothing
    Private _Direccion As String = Nothing
    Private _Ciudad As String = Nothing
    Private _Giro As String = Nothing
    Private _Comuna As String = Nothing
    Private _Vigencia As String = Nothing
    Private _Administrador As String = Nothing
    Private _NroResolucion As Integer = Nothing
    ''' <summary>
    ''' The literal 0 is converted to the string "0", which FechaResolucion returns until a
    ''' successful login replaces it.
    ''' </summary>
    Private _FResolucion As String = 0
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Private dsUsuario As New DataSet

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property

    Public Property IDUsuario() As String
        Get
            Return _IDUsuario
        End Get
        Set(ByVal Value As String)
            _IDUsuario = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only, so the value is used by Buscar_Usuario and Grabar_Clave but can never be read
    ''' back.
    ''' </summary>
    Public WriteOnly Property Password() As String
        Set(ByVal Value As String)
            _Password = Value
        End Set
    End Property

    Public Property NombreUsuario() As String
        Get
            Return _NomUser
        End Get
        Set(ByVal Value As String)
            _NomUser = Value
        End Set
    End Property

    Public Property IDEmpresa() As String
        Get
            Return _IDEmpresa
        End Get
        Set(ByVal Value As String)
            _IDEmpresa = Value
        End Set
    End Property

    Public Property RazonSocial() As String
        Get
            Return _RazonSocial
        End Get
        Set(ByVal Value As String)
            _RazonSocial = Value
        End Set
    End Property

    Public Property Giro() As String
        Get
            Return _Giro
        End Get
        Set(ByVal Value As String)
            _Giro = Value
        End Set
    End Property

    Public Property RutEmpresa() As Integer
        Get
            Return _RutEmpresa
        End Get
        Set(ByVal Value As Integer)
            _RutEmpresa = Value
        End Set
    End Property

    Public Property DVEmpresa() As String
        Get
            Return _DVEmpresa
        End Get
        Set(ByVal Value As String)
            _DVEmpresa = Value
        End Set
    End Property

    Public Property DireccionSucursal() As String
        Get
            Return _Direccion
        End Get
        Set(ByVal Value As String)
            _Direccion = Value
        End Set
    End Property

    Public Property CiudadSucursal() As String
        Get
            Return _Ciudad
        End Get
        Set(ByVal Value As String)
            _Ciudad = Value
        End Set
    End Property

    Public Property ComunaSucursal() As String
        Get
            Return _Comuna
        End Get
        Set(ByVal Value As String)
            _Comuna = Value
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

    Public Property Administrador() As String
        Get
            Return _Administrador
        End Get
        Set(ByVal Value As String)
            _Administrador = Value
        End Set
    End Property

    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    Public ReadOnly Property NroResolucion() As Integer
        Get
            Return _NroResolucion
        End Get
    End Property

    Public ReadOnly Property FechaResolucion() As String
        Get
            Return _FResolucion
        End Get
    End Property

    ''' <summary>
    ''' Checks that the ID and password are set, runs the access procedure and fills the user and
    ''' company fields. On any rejection msgError holds the message.
    ''' </summary>
    Public Sub Buscar_Usuario()
        Dim Errores = ""

        _Error = ""
        ' Both checks run before the exit, so a missing ID and a missing password are reported
        ' together as two lines.
        If _IDUsuario = "" Then
            Errores = "- Debe ingresar la Identificacion del Usuario." & vbCrLf
        End If
        If _Password = "" Then
            Errores &= "- Debe ingresar clave de acceso." & vbCrLf
        End If
        If Errores <> "" Then
            _Error = Errores
            Exit Sub
        End If

        ' Realiza la consulta del usuario
        _Error = ""
        Dim cone As New Conexion
        Try
            cone.Str_Conexion = _strConexion
            _Conn = cone.AbrirConexion
            ' The first result set is the user row and the second is the company row. Quotes in
            ' the ID and password are doubled so each stays inside its literal.
            Dim da As New OleDbDataAdapter("SP_ACCESO_USUARIO  @Cta='" & Replace(_IDUsuario, "'", "''") & "', @us_pas='" & Replace(_Password, "'", "''") & "'", _Conn)
            dsUsuario.Clear()
            da.Fill(dsUsuario)
            ' Verifica si se han encontrado usuarios
            If dsUsuario.Tables(0).Rows.Count > 0 Then
                ' Option Compare Text makes this match "s" as well as "S". Any other value is
                ' denied even when the password matched.
                If dsUsuario.Tables(0).Rows(0).Item("USER_VIGENCIA") = "S" Then
                    _NomUser = dsUsuario.Tables(0).Rows(0).Item("USER_NOMBRE")
                    _Administrador = dsUsuario.Tables(0).Rows(0).Item("USER_Administrador")
                    ' An active user needs a company row in the second result set. Without one,
                    ' the exception message ends up in msgError after the name and administrator
                    ' flag were already set.
                    _IDEmpresa = dsUsuario.Tables(1).Rows(0).Item("EMPR_Codigo")
                    _RazonSocial = dsUsuario.Tables(1).Rows(0).Item("EMPR_Rason_Social")
                    _Giro = dsUsuario.Tables(1).Rows(0).Item("EMPR_Giro")
                    _RutEmpresa = dsUsuario.Tables(1).Rows(0).Item("EMPR_RUT")
                    _DVEmpresa = dsUsuario.Tables(1).Rows(0).Item("EMPR_DV")
                    _Direccion = dsUsuario.Tables(1).Rows(0).Item("EMPR_Direccion")
                    _Comuna = dsUsuario.Tables(1).Rows(0).Item("EMPR_comuna")
                    _Ciudad = dsUsuario.Tables(1).Rows(0).Item("EMPR_Ciudad")
                    _NroResolucion = dsUsuario.Tables(1).Rows(0).Item("EMPR_Numero_Resolucion")
                    _FResolucion = dsUsuario.Tables(1).Rows(0).Item("EMPR_Fecha_Resolucion")
                Else
                    _Error = "Acceso Negado."
                End If
            Else
                ' No row and an inactive row give the same message, so callers cannot tell them
                ' apart.
                _Error = "Acceso Negado."
            End If
        Catch ex As Exception
            _Error = ex.Message
        Finally
            cone.CerrarConexion(_Conn)
        End Try
    End Sub

    ''' <summary>
    ''' Sends IDUsuario and Password to the password-change procedure, so both must be set before
    ''' the call.
    ''' </summary>
    Public Sub Grabar_Clave()
        Try
            Dim cone As New Conexion
            cone.Execute("SP_Cambio_Password", "@Cuenta='" & Replace(_IDUsuario, "'", "''") & "', @Password='" & Replace(_Password, "'", "''") & "'", _strConexion)
            If cone.getError <> "" Then
                Throw New Exception(cone.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message()
        End Try
    End Sub

End Class
