' Holds one customer record for the invoicing code. It loads that record from a database through
' stored procedures, saves it back, and fills web drop-down lists from customer and
' delivery-address searches. Callers set search keys through the properties (RUT, company code,
' type, sort column and direction) and then call Buscar, BuscarMasivo, BuscarDireccionDespacho or
' Buscar_Codigo_Empresa. Each search opens a connection from strConexion, fills the shared
' dsClientes, copies first-row values into the fields, and reports through Existe and msgError
' instead of throwing. Grabar and Eliminar go the other way: they rebuild _docxml from the fields
' and the grdDespacho rows and pass it as one quoted string argument. Option Compare Text makes
' string comparisons here case-insensitive, so a Tipo of "p" counts as "P".
Option Compare Text
Imports System.Data.OleDb
Imports Conection
Imports System.Xml
Imports System.Web
Public Class Clientes

    ''' <summary>
    ''' Input RUT as typed. Buscar replaces it with the helper's formatted form, and
    ''' Buscar_Codigo_Empresa replaces it with raw digits followed by the check digit.
    ''' </summary>
    Private _RutCliente As String = ""
    Private _ClienteIN As String = ""
    Private _DigCli As String = ""
    Private _CodEmpresa As Integer = 0
    Private _RazSocial As String = ""
    Private _DirCliente As String = ""
    Private _DirDespacho As String = ""
    Private _IDDirDespacho As String = ""
    Private _Pais As String = ""
    ''' <summary>
    ''' After Buscar this holds the country ID and city ID joined by "|", e.g. country 1 and city 5
    ''' give "1|5". After BuscarDireccionDespacho it holds only the city ID.
    ''' </summary>
    Private _Cuidad As String = ""
    Private _Region As String = ""
    Private _Provincia As String = ""
    ''' <summary>
    ''' After Buscar this is region, province and comuna IDs joined by "|", e.g. 2, 4 and 7 give
    ''' "2|4|7". After BuscarDireccionDespacho it is the comuna ID alone.
    ''' </summary>
    Private _Comuna As String = ""
    Private _NombPais As String = ""
    Private _NombCuidad As String = ""
    Private _NombRegion As String = ""
    Private _NombProvincia As String = ""
    Private _NombComuna As String = ""
    Private _Giro As String = ""
    Private _EmailEnvio As String = ""
    Private _Telefono As String = ""
    Private _NomContTec As String = ""
    Private _FonContTec As String = ""
    Private _EmailContTec As String = ""
    Private _NomContAdm As String = ""
    Private _FonContAdm As String = ""
    Private _EmailContAdm As String = ""
    Private _RUT As Long
    Private _DV As String
    Private _Emisor As String = ""
    Private _Proveedor As String = ""
    Private _Tipo As String = ""
    Private _IdLPrecio As String = ""
    Private _DescListaPrecio As String = ""
    ''' <summary>
    ''' Starts with no value. Buscar sets it to "N" before the lookup and replaces it with the
    ''' stored flag only when a customer is found.
    ''' </summary>
    Private _OtrosImpuestos As String
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    ''' <summary>
    ''' Changed only after a query completes. Validation exits and caught exceptions leave the value
    ''' from the previous search.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' An empty string means success. Each public operation resets it; Grabar relies on
    ''' Validar_Datos to do so.
    ''' </summary>
    Private _Error As String
    Private _strConexion As String
    ''' <summary>
    ''' Kept in a field so the Catch blocks can close it when a query fails before CerrarConexion
    ''' runs.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Shared result set for every search. Each search clears its rows first so Tables(0) holds
    ''' only that search's rows, and the Llenar_cbo methods bind to Tables(0) directly.
    ''' </summary>
    Public dsClientes As New DataSet
    ''' <summary>
    ''' Grid whose rows Grabar turns into Despacho elements. The default, empty grid yields none.
    ''' </summary>
    Private _grdDespacho As New System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Delivery addresses loaded by Buscar, one row per row of the second result set.
    ''' </summary>
    Private _dtDespacho As New DataTable
    ''' <summary>
    ''' Reused by Grabar and Eliminar. Each reloads it with an empty ENVIOSQL root before adding
    ''' elements, so nothing from an earlier request is carried into the next.
    ''' </summary>
    Private _docxml As New XmlDocument

    ''' <summary>
    ''' Defines the delivery table's 20 columns. Their order matters: Armar_XML_GrabacionCliente
    ''' reads grid cells by position, 0 for IDDespacho through 19 for TelContAdm, so a grid laid out
    ''' from this table lines up with those indexes.
    ''' </summary>
    Public Sub New()
        _dtDespacho.Columns.Add("IDDespacho", GetType(Integer))
        _dtDespacho.Columns.Add("Direccion", GetType(String))
        _dtDespacho.Columns.Add("Telefono", GetType(String))
        _dtDespacho.Columns.Add("DirecFact", GetType(String))
        _dtDespacho.Columns.Add("IDPais", GetType(String))
        _dtDespacho.Columns.Add("Pais", GetType(String))
        _dtDespacho.Columns.Add("IDCiudad", GetType(String))
        _dtDespacho.Columns.Add("Ciudad", GetType(String))
        _dtDespacho.Columns.Add("IDRegion", GetType(String))
        _dtDespacho.Columns.Add("Region", GetType(String))
        _dtDespacho.Columns.Add("IDProvincia", GetType(String))
        _dtDespacho.Columns.Add("Provincia", GetType(String))
        _dtDespacho.Columns.Add("IDComuna", GetType(String))
        _dtDespacho.Columns.Add("Comuna", GetType(String))
        _dtDespacho.Columns.Add("NombContTec", GetType(String))
        _dtDespacho.Columns.Add("DirecContTec", GetType(String))
        _dtDespacho.Columns.Add("TelContTec", GetType(String))
        _dtDespacho.Columns.Add("NombContAdm", GetType(String))
        _dtDespacho.Columns.Add("DirecContAdm", GetType(String))
        _dtDespacho.Columns.Add("TelContAdm", GetType(String))
    End Sub

    ''' <summary>
    ''' A replacement table must carry the same column names, since Buscar writes into it by name.
    ''' </summary>
    Public Property TableDespacho() As DataTable
        Get
            TableDespacho = _dtDespacho
        End Get
        Set(ByVal Value As DataTable)
            _dtDespacho = Value
        End Set
    End Property
    ''' <summary>
    ''' Removes the delivery rows but keeps the columns. Buscar appends to the table without
    ''' clearing it, so calling this first keeps two lookups from mixing their addresses.
    ''' </summary>
    Public Sub Inicializar_Tabla_Items()
        _dtDespacho.Rows.Clear()
    End Sub
    Public Property grdDespacho() As System.Windows.Forms.DataGridView
        Get
            grdDespacho = _grdDespacho
        End Get
        Set(ByVal Value As System.Windows.Forms.DataGridView)
            _grdDespacho = Value
        End Set
    End Property
    Public Property strConexion() As String
        Get
            strConexion = _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    Public ReadOnly Property Existe() As Boolean
        Get
            Existe = _Existe
        End Get
    End Property
    Public ReadOnly Property msgError() As String
        Get
            msgError = _Error
        End Get
    End Property

    Public Property Orden() As String
        Get
            Orden = _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property
    Public Property Forma() As String
        Get
            Forma = _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property
    Public Property RutCliente() As String
        Get
            RutCliente = _RutCliente
        End Get
        Set(ByVal Value As String)
            _RutCliente = Value
        End Set
    End Property
    Public Property ClienteIN() As String
        Get
            ClienteIN = _ClienteIN
        End Get
        Set(ByVal Value As String)
            _ClienteIN = Value
        End Set
    End Property
    Public Property DigCli() As String
        Get
            DigCli = _DigCli
        End Get
        Set(ByVal Value As String)
            _DigCli = Value
        End Set
    End Property
    Public Property CodEmpresa() As Integer
        Get
            CodEmpresa = _CodEmpresa
        End Get
        Set(ByVal Value As Integer)
            _CodEmpresa = Value
        End Set
    End Property
    Public Property IDDirDespacho() As String
        Get
            IDDirDespacho = _IDDirDespacho
        End Get
        Set(ByVal Value As String)
            _IDDirDespacho = Value
        End Set
    End Property
    Public Property RazSocial() As String
        Get
            RazSocial = _RazSocial
        End Get
        Set(ByVal Value As String)
            _RazSocial = Value
        End Set
    End Property
    Public Property DirCliente() As String
        Get
            DirCliente = _DirCliente
        End Get
        Set(ByVal Value As String)
            _DirCliente = Value
        End Set
    End Property
    Public Property Pais() As String
        Get
            Pais = _Pais
        End Get
        Set(ByVal Value As String)
            _Pais = Value
        End Set
    End Property
    Public Property Cuidad() As String
        Get
            Cuidad = _Cuidad
        End Get
        Set(ByVal Value As String)
            _Cuidad = Value
        End Set
    End Property
    Public Property Region() As String
        Get
            Region = _Region
        End Get
        Set(ByVal Value As String)
            _Region = Value
        End Set
    End Property
    Public Property Provincia() As String
        Get
            Provincia = _Provincia
        End Get
        Set(ByVal Value As String)
            _Provincia = Value
        End Set
    End Property
    Public Property Comuna() As String
        Get
            Comuna = _Comuna
        End Get
        Set(ByVal Value As String)
            _Comuna = Value
        End Set
    End Property
    Public Property NombPais() As String
        Get
            NombPais = _NombPais
        End Get
        Set(ByVal Value As String)
            _NombPais = Value
        End Set
    End Property
    Public Property NombCuidad() As String
        Get
            NombCuidad = _NombCuidad
        End Get
        Set(ByVal Value As String)
            _NombCuidad = Value
        End Set
    End Property
    Public Property NombRegion() As String
        Get
            NombRegion = _NombRegion
        End Get
        Set(ByVal Value As String)
            _NombRegion = Value
        End Set
    End Property
    Public Property NombProvincia() As String
        Get
            NombProvincia = _NombProvincia
        End Get
        Set(ByVal Value As String)
            _NombProvincia = Value
        End Set
    End Property
    Public Property NombComuna() As String
        Get
            NombComuna = _NombComuna
        End Get
        Set(ByVal Value As String)
            _NombComuna = Value
        End Set
    End Property
    Public Property Giro() As String
        Get
            Giro = _Giro
        End Get
        Set(ByVal Value As String)
            _Giro = Value
        End Set
    End Property
    Public Property EmailEnvio() As String
        Get
            EmailEnvio = _EmailEnvio
        End Get
        Set(ByVal Value As String)
            _EmailEnvio = Value
        End Set
    End Property
    Public Property Telefono() As String
        Get
            Telefono = _Telefono
        End Get
        Set(ByVal Value As String)
            _Telefono = Value
        End Set
    End Property
    Public Property NomContTec() As String
        Get
            NomContTec = _NomContTec
        End Get
        Set(ByVal Value As String)
            _NomContTec = Value
        End Set
    End Property
    Public Property FonContTec() As String
        Get
            FonContTec = _FonContTec
        End Get
        Set(ByVal Value As String)
            _FonContTec = Value
        End Set
    End Property
    Public Property EmailContTec() As String
        Get
            EmailContTec = _EmailContTec
        End Get
        Set(ByVal Value As String)
            _EmailContTec = Value
        End Set
    End Property
    Public Property NomContAdm() As String
        Get
            NomContAdm = _NomContAdm
        End Get
        Set(ByVal Value As String)
            _NomContAdm = Value
        End Set
    End Property
    Public Property FonContAdm() As String
        Get
            FonContAdm = _FonContAdm
        End Get
        Set(ByVal Value As String)
            _FonContAdm = Value
        End Set
    End Property
    Public Property EmailContAdm() As String
        Get
            EmailContAdm = _EmailContAdm
        End Get
        Set(ByVal Value As String)
            _EmailContAdm = Value
        End Set
    End Property
    Public Property Emisor() As String
        Get
            Emisor = _Emisor
        End Get
        Set(ByVal Value As String)
            _Emisor = Value
        End Set
    End Property
    Public Property Proveedor() As String
        Get
            Proveedor = _Proveedor
        End Get
        Set(ByVal Value As String)
            _Proveedor = Value
        End Set
    End Property
    Public Property Tipo() As String
        Get
            Tipo = _Tipo
        End Get
        Set(ByVal Value As String)
            _Tipo = Value
        End Set
    End Property
    Public Property IdLPrecio() As String
        Get
            IdLPrecio = _IdLPrecio
        End Get
        Set(ByVal Value As String)
            _IdLPrecio = Value
        End Set
    End Property
    Public Property OtrosImpuestos() As String
        Get
            OtrosImpuestos = _OtrosImpuestos
        End Get
        Set(ByVal Value As String)
            _OtrosImpuestos = Value
        End Set
    End Property
    Public Property DescListaPrecio() As String
        Get
            DescListaPrecio = _DescListaPrecio
        End Get
        Set(ByVal Value As String)
            _DescListaPrecio = Value
        End Set
    End Property
    ''' <summary>
    ''' Loads one customer by RUT or, with no RUT, by company code. The descriptive fields are
    ''' blanked first so a miss leaves no data from an earlier customer. The first result set fills
    ''' the header fields from its first row, and the second is appended to TableDespacho.
    ''' </summary>
    Public Sub Buscar()
        Dim Rut As New clsValviria.RUT
        Dim vstrRutCotizado As String
        Dim drowCliente As DataRow
        dsClientes.Clear()
        _Error = ""
        _RazSocial = ""
        _DirCliente = ""
        _Pais = ""
        _Cuidad = ""
        _Region = ""
        _Provincia = ""
        _Comuna = ""
        _Giro = ""
        _EmailEnvio = ""
        _Telefono = ""
        _NomContTec = ""
        _FonContTec = ""
        _EmailContTec = ""
        _NomContAdm = ""
        _FonContAdm = ""
        _EmailContAdm = ""
        _Emisor = ""
        _OtrosImpuestos = "N"
        ' At least one key is required. With only a company code the RUT block is skipped and _RUT
        ' keeps its old value.
        If _RutCliente = "" And _CodEmpresa = 0 Then
            _Error = "Debe ingresar el R.U.T. o Código del Cliente."
            Exit Sub
        End If
        vstrRutCotizado = ""
        If _RutCliente <> "" Then
            ' The helper parses the text. Its exception text, if any, is appended to _Error as a
            ' tab, a dash and the message followed by <BR>, so the error list renders in HTML.
            Rut.RutValidar(_RutCliente)
            _RutCliente = Rut.Rut_Con_Formato
            If Rut.RutException <> "" Then
                _Error &= "" & vbTab & "- " & Rut.RutException & "<BR>"
            End If
            _RUT = Rut.RUT
            _DV = Rut.DV_Rut
            _RutCliente = Rut.Rut_Con_Formato
        End If
        ' A RUT rejected by the helper stops here, before any connection is opened.
        If _Error <> "" Then Exit Sub
        Try
            Dim valconn As New Conexion
            valconn.Str_Conexion = _strConexion
            _Conn = valconn.AbrirConexion()
            ' The RUT goes unquoted as a number, while the company code and type go quoted.
            ' Doubling apostrophes keeps a value from closing its literal early.
            Dim daClientes As New OleDb.OleDbDataAdapter("Fact_Buscar_Cliente " & _
                " @RutCLiente=" & Replace(CStr(_RUT), "'", "''") & _
                ", @CodEmpresa='" & Replace(CStr(_CodEmpresa), "'", "''") & "'" & _
                ", @Tipo='" & Replace(_Tipo, "'", "''") & "'", _Conn)
            ' Each result set becomes its own table: Tables(0) for the customer and Tables(1) for
            ' its addresses.
            daClientes.Fill(dsClientes)
            If dsClientes.Tables(0).Rows.Count > 0 Then
                ' The stored RUT is run back through the helper so _RutCliente ends in the same
                ' formatted form as a typed one.
                Rut.Rut_Sin_Formato = dsClientes.Tables(0).Rows(0).Item("RUT")
                _RutCliente = Rut.Rut_Con_Formato
                _CodEmpresa = dsClientes.Tables(0).Rows(0).Item("CLTE_Codigo")
                _RazSocial = dsClientes.Tables(0).Rows(0).Item("CLTE_Razon_Social")
                _DirCliente = dsClientes.Tables(0).Rows(0).Item("CLTE_Direccion")
                _Pais = dsClientes.Tables(0).Rows(0).Item("CLTE_Pais")
                _NombPais = dsClientes.Tables(0).Rows(0).Item("PAIS_DESCRIPCION")
                ' The city is keyed together with its country, joined by "|", in the same way the
                ' delivery rows build IDCiudad below.
                _Cuidad = dsClientes.Tables(0).Rows(0).Item("CLTE_Pais") & "|" & dsClientes.Tables(0).Rows(0).Item("CLTE_Ciudad")
                _NombCuidad = dsClientes.Tables(0).Rows(0).Item("CIUD_DESCRIPCION")
                _Region = dsClientes.Tables(0).Rows(0).Item("CLTE_Region")
                _NombRegion = dsClientes.Tables(0).Rows(0).Item("REGI_DESCRIPCION")
                _Provincia = dsClientes.Tables(0).Rows(0).Item("CLTE_Provincia")
                _NombProvincia = dsClientes.Tables(0).Rows(0).Item("PROV_DESCRIPCION")
                ' Built from the region and province just read, e.g. "2|4|7", matching the
                ' IDComuna form of the delivery rows.
                _Comuna = _Region & "|" & _Provincia & "|" & dsClientes.Tables(0).Rows(0).Item("CLTE_Comuna")
                _NombComuna = dsClientes.Tables(0).Rows(0).Item("COMU_DESCRIPCION")
                _Giro = dsClientes.Tables(0).Rows(0).Item("CLTE_Giro")
                _EmailEnvio = dsClientes.Tables(0).Rows(0).Item("CLTE_Email_Envio")
                _Telefono = dsClientes.Tables(0).Rows(0).Item("CLTE_Telefono")
                ' Assigning a database null to these String fields throws. Control then lands in
                ' the Catch with the header fields only partly filled and _Existe unchanged.
                _Emisor = dsClientes.Tables(0).Rows(0).Item("Emisor")
                _Proveedor = dsClientes.Tables(0).Rows(0).Item("Proveedor")
                _IdLPrecio = dsClientes.Tables(0).Rows(0).Item("LPCA_ID_LISTA")
                _DescListaPrecio = dsClientes.Tables(0).Rows(0).Item("LPCA_DESCRIPCION")
                _Tipo = dsClientes.Tables(0).Rows(0).Item("CLTE_TIPO_CLIENTE")
                _OtrosImpuestos = dsClientes.Tables(0).Rows(0).Item("CLTE_AFECTO_OTROS_IMPTO")
                ' Each address row gets composite IDCiudad and IDComuna keys built the same way as
                ' the header fields.
                For Each filaDE As DataRow In dsClientes.Tables(1).Rows()
                    drowCliente = _dtDespacho.NewRow
                    drowCliente.Item("IDDespacho") = filaDE.Item("DESP_ID_DESPACHO")
                    drowCliente.Item("Direccion") = filaDE.Item("DESP_DIRECCION")
                    drowCliente.Item("Telefono") = filaDE.Item("DESP_TELEFONO")
                    drowCliente.Item("DirecFact") = filaDE.Item("DESP_DIREC_FACT")
                    drowCliente.Item("IDPais") = filaDE.Item("PAIS_ID_PAIS")
                    drowCliente.Item("Pais") = filaDE.Item("PAIS_DESCRIPCION")
                    drowCliente.Item("IDCiudad") = filaDE.Item("PAIS_ID_PAIS") & "|" & filaDE.Item("CIUD_ID_CIUDAD")
                    drowCliente.Item("Ciudad") = filaDE.Item("CIUD_DESCRIPCION")
                    drowCliente.Item("IDRegion") = filaDE.Item("REGI_ID_REGION")
                    drowCliente.Item("Region") = filaDE.Item("REGI_DESCRIPCION")
                    drowCliente.Item("IDProvincia") = filaDE.Item("PROV_ID_PROVINCIA")
                    drowCliente.Item("Provincia") = filaDE.Item("PROV_DESCRIPCION")
                    drowCliente.Item("IDComuna") = filaDE.Item("REGI_ID_REGION") & "|" & filaDE.Item("PROV_ID_PROVINCIA") & "|" & filaDE.Item("COMU_ID_COMUNA")
                    drowCliente.Item("Comuna") = filaDE.Item("COMU_DESCRIPCION")
                    drowCliente.Item("NombContTec") = filaDE.Item("DESP_CONTACTO")
                    drowCliente.Item("DirecContTec") = filaDE.Item("DESP_MAIL_CONTACTO")
                    drowCliente.Item("TelContTec") = filaDE.Item("DESP_FONO_CONTACTO")
                    drowCliente.Item("NombContAdm") = filaDE.Item("DESP_ADMINISTRADOR")
                    drowCliente.Item("DirecContAdm") = filaDE.Item("DESP_MAIL_ADMINISTRADOR")
                    drowCliente.Item("TelContAdm") = filaDE.Item("DESP_FONO_ADMINISTRADOR")
                    _dtDespacho.Rows.Add(drowCliente)
                Next
                _Existe = True
            Else
                _Existe = False
            End If
            ' Reached only on success; on failure the Catch closes the connection itself.
            valconn.CerrarConexion(_Conn)
            daClientes.Dispose()
            dsClientes.Dispose()
        Catch ex As Exception
            ' Only the exception text is kept; _Existe is not changed.
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Searches customers by business name, activity, company code and type with the chosen sort,
    ''' leaving the whole list in dsClientes.Tables(0). Unlike Buscar it copies no row into the
    ''' fields and sets only Existe.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsClientes.Clear()
        _Error = ""
        Try
            Dim valconn As New Conexion
            valconn.Str_Conexion = _strConexion
            _Conn = valconn.AbrirConexion()
            ' Every filter goes as a quoted string, including the integer company code, with
            ' apostrophes doubled.
            Dim daClientes As New OleDb.OleDbDataAdapter("Fact_Buscar_Cliente" & _
                " @RazSocial='" & Replace(_RazSocial, "'", "''") & "'" & _
                ", @Giro='" & Replace(_Giro, "'", "''") & "'" & _
                ", @CodEmpresa='" & Replace(CStr(_CodEmpresa), "'", "''") & "'" & _
                ", @Tipo='" & Replace(_Tipo, "'", "''") & "'" & _
                ", @Orden='" & Replace(_BOrden, "'", "''") & "'" & _
                ", @Forma='" & Replace(_BForma, "'", "''") & "'", _Conn)
            dsClientes.Clear()
            daClientes.Fill(dsClientes)
            If dsClientes.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            valconn.CerrarConexion(_Conn)
            daClientes.Dispose()
            dsClientes.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Looks up delivery addresses for ClienteIN, narrowed by _DirDespacho and _IDDirDespacho. The
    ''' full list stays in dsClientes.Tables(0). Only the first row's city, province and comuna go
    ''' into the fields, as plain IDs rather than the composite keys Buscar builds.
    ''' </summary>
    Public Sub BuscarDireccionDespacho()
        dsClientes.Clear()
        _Error = ""
        Try
            Dim valconn As New Conexion
            valconn.Str_Conexion = _strConexion
            _Conn = valconn.AbrirConexion()
            ' Uses the ClienteIN property rather than a formatted RUT; the Llenar_cbo address
            ' methods fill it with digits only.
            Dim daClientes As New OleDb.OleDbDataAdapter("Fact_Buscar_Direccion_despacho" & _
                " @RutCLiente='" & Replace(ClienteIN, "'", "''") & "'" & _
                ", @DirDespacho='" & Replace(_DirDespacho, "'", "''") & "'" & _
                ", @IDDirDespacho='" & Replace(_IDDirDespacho, "'", "''") & "'" & _
                ", @Orden='" & Replace(_BOrden, "'", "''") & "'" & _
                ", @Forma='" & Replace(_BForma, "'", "''") & "'", _Conn)
            dsClientes.Clear()
            daClientes.Fill(dsClientes)
            If dsClientes.Tables(0).Rows.Count > 0 Then
                _Cuidad = dsClientes.Tables(0).Rows(0).Item("CIUD_ID_CIUDAD")
                _NombCuidad = dsClientes.Tables(0).Rows(0).Item("CIUD_DESCRIPCION")
                _Provincia = dsClientes.Tables(0).Rows(0).Item("PROV_ID_PROVINCIA")
                _NombProvincia = dsClientes.Tables(0).Rows(0).Item("PROV_DESCRIPCION")
                _Comuna = dsClientes.Tables(0).Rows(0).Item("COMU_ID_COMUNA")
                _NombComuna = dsClientes.Tables(0).Rows(0).Item("COMU_DESCRIPCION")
                _Existe = True
            Else
                _Existe = False
            End If
            valconn.CerrarConexion(_Conn)
            daClientes.Dispose()
            dsClientes.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Saves the customer and its delivery rows as one XML request. Validation runs first; on
    ''' failure it leaves the list of problems in msgError and sends nothing. A thrown exception and
    ''' an error text reported by the connection object both end in the same prefixed message.
    ''' </summary>
    Public Sub Grabar()
        Dim vstrXML As String
        If Not Validar_Datos() Then Exit Sub
        Try
            Dim valconn As New Conexion
            ' Reloading the document drops the elements of any earlier request before the new ones
            ' are added.
            vstrXML = "<?xml version='1.0'?>"
            vstrXML &= "<ENVIOSQL></ENVIOSQL>"
            _docxml.LoadXml(vstrXML)
            Armar_XML_GrabacionCliente()
            ' The whole XML travels as one quoted string argument. Apostrophes inside attribute
            ' values are doubled so the literal stays intact.
            valconn.Execute("Fact_Actualiza_Cliente", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If valconn.getError <> "" Then
                ' Rethrowing routes the connection's own error through the Catch, so the caller
                ' sees one message format.
                Throw New Exception(valconn.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the customer identified by _RutCliente, sent in an EliminacionCliente element. Val
    ''' reads only the leading numeric part, so an empty value, or one not starting with a digit,
    ''' gives 0 and is rejected before anything runs.
    ''' </summary>
    Public Sub Eliminar()
        Dim vstrXML As String
        _Error = ""
        If Val(_RutCliente) = 0 Then
            _Error = "Debe Ingresar el R.U.T. del Cliente"
            Exit Sub
        End If
        Try
            Dim valconn As New Conexion
            vstrXML = "<?xml version='1.0'?>"
            vstrXML &= "<ENVIOSQL></ENVIOSQL>"
            _docxml.LoadXml(vstrXML)
            Armar_XML_EliminacionCliente()
            valconn.Execute("Fact_Elimina_Cliente", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If valconn.getError <> "" Then
                Throw New Exception(valconn.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Appends one CreacionCliente element with the header fields as attributes, then one Despacho
    ''' element per grid row. Values pass through Agregar_Atributo's String parameter, so numbers
    ''' such as the company code arrive as text.
    ''' </summary>
    Private Sub Armar_XML_GrabacionCliente()
        Dim Elemento As XmlElement
        Dim Nodo As Integer = 0
        Elemento = _docxml.CreateElement("CreacionCliente")
        Elemento.Attributes.Append(Agregar_Atributo("XML_RutCliente", _RutCliente))
        Elemento.Attributes.Append(Agregar_Atributo("XML_DigCli", _DigCli))
        Elemento.Attributes.Append(Agregar_Atributo("XML_CodEmpresa", _CodEmpresa))
        Elemento.Attributes.Append(Agregar_Atributo("XML_CodEmpresa", _CodEmpresa))
        Elemento.Attributes.Append(Agregar_Atributo("XML_RazSocial", _RazSocial))
        Elemento.Attributes.Append(Agregar_Atributo("XML_DirCliente", _DirCliente))
        Elemento.Attributes.Append(Agregar_Atributo("XML_Pais", _Pais))
        Elemento.Attributes.Append(Agregar_Atributo("XML_Cuidad", _Cuidad))
        Elemento.Attributes.Append(Agregar_Atributo("XML_Region", _Region))
        Elemento.Attributes.Append(Agregar_Atributo("XML_Provincia", _Provincia))
        Elemento.Attributes.Append(Agregar_Atributo("XML_Comuna", _Comuna))
        Elemento.Attributes.Append(Agregar_Atributo("XML_EmailEnvio", _EmailEnvio))
        Elemento.Attributes.Append(Agregar_Atributo("XML_Giro", _Giro))
        Elemento.Attributes.Append(Agregar_Atributo("XML_Telefono", _Telefono))
        Elemento.Attributes.Append(Agregar_Atributo("XML_Emisor", _Emisor))
        Elemento.Attributes.Append(Agregar_Atributo("XML_Proveedor", _Proveedor))
        Elemento.Attributes.Append(Agregar_Atributo("XML_Tipo", _Tipo))
        Elemento.Attributes.Append(Agregar_Atributo("XML_IdLPrecio", _IdLPrecio))
        Elemento.Attributes.Append(Agregar_Atributo("XML_OTROS_IMPTO", _OtrosImpuestos))
        _docxml.DocumentElement.AppendChild(Elemento)
        ' Cells are read by position, not by name, following the column order set in the
        ' constructor. The name cells 5, 7, 9, 11 and 13 are not sent.
        If grdDespacho.Rows IsNot Nothing Then
            For Each _row As Windows.Forms.DataGridViewRow In grdDespacho.Rows
                Elemento = _docxml.CreateElement("Despacho")
                Elemento.Attributes.Append(Agregar_Atributo("XML_Id_Despacho", _row.Cells(0).Value))
                Elemento.Attributes.Append(Agregar_Atributo("XML_DireccionDesp", _row.Cells(1).Value))
                Elemento.Attributes.Append(Agregar_Atributo("XML_TelefonoDesp", _row.Cells(2).Value))
                ' The invoicing-address cell is read as a Boolean: true gives "S" and false gives
                ' "N".
                Elemento.Attributes.Append(Agregar_Atributo("XML_DirecFact", IIf(_row.Cells(3).Value, "S", "N")))
                ' A cell holding the text "&nbsp;" is sent as "0".
                Elemento.Attributes.Append(Agregar_Atributo("XML_Id_PaisDesp", IIf(_row.Cells(4).Value = "&nbsp;", "0", _row.Cells(4).Value)))
                ' Because Option Compare Text applies, the placeholder test also matches "&NBSP;"
                ' in any letter case.
                Elemento.Attributes.Append(Agregar_Atributo("XML_Id_CiudadDesp", IIf(_row.Cells(6).Value = "&nbsp;", "0", _row.Cells(6).Value)))
                Elemento.Attributes.Append(Agregar_Atributo("XML_Id_RegionDesp", IIf(_row.Cells(8).Value = "&nbsp;", "0", _row.Cells(8).Value)))
                Elemento.Attributes.Append(Agregar_Atributo("XML_Id_ProvinciaDeps", IIf(_row.Cells(10).Value = "&nbsp;", "0", _row.Cells(10).Value)))
                Elemento.Attributes.Append(Agregar_Atributo("XML_Id_ComunaDesp", IIf(_row.Cells(12).Value = "&nbsp;", "0", _row.Cells(12).Value)))
                ' Technical contact attributes read cells 14, 16 and 15 in that order (name,
                ' phone, email), which are the NombContTec, TelContTec and DirecContTec columns.
                Elemento.Attributes.Append(Agregar_Atributo("XML_NomContTec", _row.Cells(14).Value))
                Elemento.Attributes.Append(Agregar_Atributo("XML_FonContTec", _row.Cells(16).Value))
                Elemento.Attributes.Append(Agregar_Atributo("XML_EmailContTec", _row.Cells(15).Value))
                ' Administrator attributes follow the same pattern: cells 17, 19 and 18 for name,
                ' phone and email.
                Elemento.Attributes.Append(Agregar_Atributo("XML_Administrador", _row.Cells(17).Value))
                Elemento.Attributes.Append(Agregar_Atributo("XML_Fono_Administrador", _row.Cells(19).Value))
                Elemento.Attributes.Append(Agregar_Atributo("XML_Mail_Administrador", _row.Cells(18).Value))
                _docxml.DocumentElement.AppendChild(Elemento)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Builds the single-element delete request; only the RUT is sent.
    ''' </summary>
    Private Sub Armar_XML_EliminacionCliente()
        Dim Elemento As XmlElement
        Dim Nodo As Integer = 0

        Elemento = _docxml.CreateElement("EliminacionCliente")
        Elemento.Attributes.Append(Agregar_Atributo("XML_RutCliente", _RutCliente))
        _docxml.DocumentElement.AppendChild(Elemento)
    End Sub
    ''' <summary>
    ''' Collects every missing required field rather than stopping at the first, one line each ended
    ''' by vbNewLine, and returns True only when none was found. A price list is required unless
    ''' Tipo is "P"; under Option Compare Text, "p" also skips that check.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""

        ' Val gives 0 for an empty RUT or one not starting with a digit.
        If Val(_RutCliente) = 0 Then _Error &= "- Debe ingresar el Rut del Cliente." & vbNewLine
        If Not IsNumeric(_CodEmpresa) Then _Error &= "- Debe ingresar el Cod. de Empresa numerico." & vbNewLine
        If _RazSocial = "" Then _Error &= "- Debe ingresar la Razon Social." & vbNewLine
        If _DirCliente = "" Then _Error &= "- Debe ingresar la Dirección." & vbNewLine
        If _Giro = "" Then _Error &= "- Debe ingresar el Giro." & vbNewLine
        ' Only _Comuna is checked, not _Region or _Provincia. Buscar's composite form such as
        ' "2|4|7" is non-empty and passes.
        If _Comuna = "" Then _Error &= "- Debe ingresar la Cumuna." & vbNewLine
        If _Tipo <> "P" Then
            If _IdLPrecio = "" Then _Error &= "- Debe ingresar una Lista de Precio." & vbNewLine
        End If
        If _Error = "" Then
            Validar_Datos = True
        Else
            Validar_Datos = False
        End If
    End Function
    ''' <summary>
    ''' Creates the attribute from _docxml, because an attribute made by another XmlDocument cannot
    ''' be appended to this document's elements. Value holds raw text; characters such as &amp; and
    ''' &lt; are escaped when InnerXml is read.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim _Att As XmlAttribute
        _Att = _docxml.CreateAttribute(nombre)
        _Att.Value = valor
        Return _Att
    End Function
    ''' <summary>
    ''' Fills a web drop-down with the customers BuscarMasivo finds using the current filters and an
    ''' "A"/"A" sort. The business name is shown and CLTE_RUT is the value. Any failure is
    ''' swallowed, and the Finally always puts a "-- vacio --" item at the top, so the list has at
    ''' least that entry.
    ''' </summary>
    Public Sub Llenar_cboCliente(ByRef cbo As System.Web.UI.WebControls.DropDownList)
        Try
            _BOrden = "A"
            _BForma = "A"
            BuscarMasivo()
            cbo.DataSource = dsClientes.Tables(0)
            cbo.DataTextField = "CLTE_Razon_Social"
            cbo.DataValueField = "CLTE_RUT"
            cbo.DataBind()
        Catch
        Finally
            cbo.Items.Insert(0, "-- vacio --")
            ' The Integer 0 becomes the item value "0".
            cbo.Items(0).Value = 0
        End Try
    End Sub
    ''' <summary>
    ''' Lists delivery addresses of the customer given as a formatted RUT, with DESP_DIRECCION as
    ''' text and DESP_ID_DESPACHO as value. The first item is the same "-- vacio --" entry with
    ''' value "0".
    ''' </summary>
    Public Sub Llenar_cboDireccionDespacho(ByRef cbo As System.Web.UI.WebControls.DropDownList, ByVal Cliente As String)
        Dim rstCliente As String
        Try
            _BOrden = "A"
            _BForma = "A"
            ' Dots and dash are stripped and the last character, the check digit, is dropped:
            ' "12.345.678-5" becomes "123456785", then "12345678", and Val stores 12345678 as text
            ' in ClienteIN. An empty Cliente makes Mid's length -1, which throws; the empty Catch
            ' hides this and only the placeholder is added.
            rstCliente = Replace(Replace(Cliente, ".", ""), "-", "")
            ClienteIN = Val(Mid(rstCliente, 1, Len(rstCliente) - 1))
            ' An empty @DirDespacho filter; the facturación variant sends "S" instead.
            _DirDespacho = ""
            BuscarDireccionDespacho()
            cbo.DataSource = dsClientes.Tables(0)
            cbo.DataTextField = "DESP_DIRECCION"
            cbo.DataValueField = "DESP_ID_DESPACHO"
            cbo.DataBind()
        Catch
        Finally
            cbo.Items.Insert(0, "-- vacio --")
            cbo.Items(0).Value = 0
        End Try
    End Sub
    Public Sub Llenar_cboDireccionFacturacion(ByRef cbo As System.Web.UI.WebControls.DropDownList, ByVal Cliente As String)
        Dim rstCliente As String
        Try
            _BOrden = "A"
            _BForma = "A"
            rstCliente = Replace(Replace(Cliente, ".", ""), "-", "")
            ClienteIN = Val(Mid(rstCliente, 1, Len(rstCliente) - 1))
            _DirDespacho = "S"
            BuscarDireccionDespacho()
            cbo.DataSource = dsClientes.Tables(0)
            cbo.DataTextField = "DESP_DIRECCION"
            cbo.DataValueField = "DESP_ID_DESPACHO"
            cbo.DataBind()
        Catch
        Finally
            cbo.Items.Insert(0, "-- vacio --")
            cbo.Items(0).Value = 0
        End Try
    End Sub
    ''' <summary>
    ''' Looks up a customer by company code alone and copies the RUT, code and business name from
    ''' the first row; other fields keep their values. The RUT is stored unformatted, e.g. 12345678
    ''' and "5" give "123456785", unlike the formatted form Buscar leaves.
    ''' </summary>
    Public Sub Buscar_Codigo_Empresa()
        Dim Rut As New clsValviria.RUT
        dsClientes.Clear()
        _Error = ""
        Try
            Dim valconn As New Conexion
            valconn.Str_Conexion = _strConexion
            _Conn = valconn.AbrirConexion()
            Dim daClientes As New OleDb.OleDbDataAdapter("Fact_Buscar_Codigo_Empresa" & _
                " @IDCodigo='" & Replace(CStr(_CodEmpresa), "'", "''") & "'" & _
                ", @Orden='" & Replace(_BOrden, "'", "''") & "'" & _
                ", @Forma='" & Replace(_BForma, "'", "''") & "'", _Conn)
            dsClientes.Clear()
            daClientes.Fill(dsClientes)
            If dsClientes.Tables(0).Rows.Count > 0 Then
                _RutCliente = dsClientes.Tables(0).Rows(0).Item("CLTE_RUT") & dsClientes.Tables(0).Rows(0).Item("CLTE_DV")
                _CodEmpresa = dsClientes.Tables(0).Rows(0).Item("CLTE_Codigo")
                _RazSocial = dsClientes.Tables(0).Rows(0).Item("CLTE_Razon_Social")
                _Existe = True
            Else
                _Existe = False
            End If
            valconn.CerrarConexion(_Conn)
            daClientes.Dispose()
            dsClientes.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
End Class
