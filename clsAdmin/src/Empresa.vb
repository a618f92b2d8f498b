' Loads, validates, saves and deletes a company record through OLE DB stored-procedure calls, and
' fills Windows Forms and Web Forms lists with companies or branches. The company's scalar fields
' live in private members exposed as properties. Buscar fills those fields from the first result
' table and appends branch and system rows to two in-memory tables whose columns the constructor
' defines. Grabar and Grabar_Crea_BD check required fields and build one XML document from the
' fields and, when Origen is "WIN", from two grids that must be assigned first. Failures are
' reported through msgError, except in Buscar_Empresas and Buscar_Empresas_V2, which rethrow.
Imports System.Xml
Imports System.Web.UI.WebControls
Imports System.Windows.Forms
Imports System.Data.OleDb

Public Class Empresa
    ''' <summary>
    ''' Defines the column schema once per instance. Buscar writes rows by these exact names, so
    ''' renaming a column here means renaming it in Buscar too. Only IDSucursal is typed Integer;
    ''' every ID and description column is String, so numeric IDs coming from the database are
    ''' stored as their text.
    ''' </summary>
    Public Sub New()
        _dtSucursales.Columns.Add("IDSucursal", GetType(Integer))
        _dtSucursales.Columns.Add("IDLegal", GetType(String))
        _dtSucursales.Columns.Add("Vigencia", GetType(String))
        _dtSucursales.Columns.Add("Descripcion", GetType(String))
        _dtSucursales.Columns.Add("Direccion", GetType(String))
        _dtSucursales.Columns.Add("IDPais", GetType(String))
        _dtSucursales.Columns.Add("Pais", GetType(String))
        _dtSucursales.Columns.Add("IDCiudad", GetType(String))
        _dtSucursales.Columns.Add("Ciudad", GetType(String))
        _dtSucursales.Columns.Add("IDRegion", GetType(String))
        _dtSucursales.Columns.Add("Region", GetType(String))
        _dtSucursales.Columns.Add("IDProvincia", GetType(String))
        _dtSucursales.Columns.Add("Provincia", GetType(String))
        _dtSucursales.Columns.Add("IDComuna", GetType(String))
        _dtSucursales.Columns.Add("Comuna", GetType(String))
        _dtSucursales.Columns.Add("Telefono_1", GetType(String))
        _dtSucursales.Columns.Add("Telefono_2", GetType(String))
        _dtSucursales.Columns.Add("Fax", GetType(String))


        ' Every system column is String, so the date columns filled by Buscar hold the text form
        ' of whatever the query returns rather than Date values.
        _dtSistema.Columns.Add("IDSistema", GetType(String))
        _dtSistema.Columns.Add("Standard", GetType(String))
        _dtSistema.Columns.Add("Descripcion", GetType(String))
        _dtSistema.Columns.Add("Version", GetType(String))
        _dtSistema.Columns.Add("FCreacion", GetType(String))
        _dtSistema.Columns.Add("UltVersion", GetType(String))
        _dtSistema.Columns.Add("UltAct", GetType(String))
        _dtSistema.Columns.Add("ServProd", GetType(String))
        _dtSistema.Columns.Add("BDProd", GetType(String))
        _dtSistema.Columns.Add("UsuarioProd", GetType(String))
        _dtSistema.Columns.Add("PassProd", GetType(String))
        _dtSistema.Columns.Add("ServPrue", GetType(String))
        _dtSistema.Columns.Add("BDPrue", GetType(String))
        _dtSistema.Columns.Add("UsuarioPrue", GetType(String))
        _dtSistema.Columns.Add("PassPrue", GetType(String))

    End Sub
    ''' <summary>
    ''' The field initializer creates the table before the constructor body adds its columns, so the
    ''' constructor can use it directly.
    ''' </summary>
    Private _dtSucursales As New DataTable
    ''' <summary>
    ''' A table assigned through the setter must carry the same column names, because Buscar assigns
    ''' row cells by name and an unknown name raises an ArgumentException.
    ''' </summary>
    Public Property TableSucursales() As DataTable
        Get
            Return _dtSucursales
        End Get
        Set(value As DataTable)
            _dtSucursales = value
        End Set
    End Property
    Private _dtSistema As New DataTable
    Public Property TableSistema() As DataTable
        Get
            Return _dtSistema
        End Get
        Set(value As DataTable)
            _dtSistema = value
        End Set
    End Property
    ''' <summary>
    ''' Removes rows but keeps the columns. Buscar appends to both tables without clearing them, so
    ''' calling this first keeps a second company's branches and systems from piling onto the first
    ''' one's.
    ''' </summary>
    Public Sub Inicializar_Tabla_Items()
        _dtSucursales.Rows.Clear()
        _dtSistema.Rows.Clear()
    End Sub

    Private _strConexion As String = Nothing
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property

    ''' <summary>
    ''' Armar_XML_Grabacion compares this with "WIN"; any other value sends only the CLIENTE element
    ''' and ignores both grids.
    ''' </summary>
    Private _Origen As String = "WIN"
    Public Property Origen() As String
        Get
            Return _Origen
        End Get
        Set(ByVal Value As String)
            _Origen = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by Buscar, BuscarMasivo and the two Buscar_Empresas methods from whether their first
    ''' result table had rows. A failed call leaves the previous value in place.
    ''' </summary>
    Private _Existe As Boolean = False
    Public ReadOnly Property Existe() As Boolean
        Get
            Return (_Existe)
        End Get
    End Property

    ''' <summary>
    ''' Starts as Nothing. Buscar, BuscarMasivo, Eliminar and Validar_Datos reset it to "" before
    ''' working, while the list-filling methods only write it when something fails.
    ''' </summary>
    Private _Error As String = Nothing
    Public ReadOnly Property msgError() As String
        Get
            Return (_Error)
        End Get
    End Property

    ''' <summary>
    ''' Shared by every method that opens its own adapter. Each of them overwrites it with a fresh
    ''' connection from Conection.Conexion, and the catch blocks close whichever connection it holds
    ''' last.
    ''' </summary>
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing

    Private _IDEmpresa As String = Nothing
    Public Property IDEmpresa() As String
        Get
            Return _IDEmpresa
        End Get
        Set(ByVal Value As String)
            _IDEmpresa = Value
        End Set
    End Property

    Private _IDLegal As String = Nothing
    Public Property IDLegal() As String
        Get
            Return _IDLegal
        End Get
        Set(ByVal Value As String)
            _IDLegal = Value
        End Set
    End Property

    Private _RazonSocial As String = Nothing
    Public Property RazonSocial() As String
        Get
            Return _RazonSocial
        End Get
        Set(ByVal Value As String)
            _RazonSocial = Value
        End Set
    End Property

    Private _Direccion As String = Nothing
    Public Property Direccion() As String
        Get
            Return _Direccion
        End Get
        Set(ByVal Value As String)
            _Direccion = Value
        End Set
    End Property

    Private _Giro As String = Nothing
    Public Property Giro() As String
        Get
            Return _Giro
        End Get
        Set(ByVal Value As String)
            _Giro = Value
        End Set
    End Property

    Private _Telefono1 As String = Nothing
    Public Property Telefono1() As String
        Get
            Return _Telefono1
        End Get
        Set(ByVal Value As String)
            _Telefono1 = Value
        End Set
    End Property

    Private _Telefono2 As String = Nothing
    Public Property Telefono2() As String
        Get
            Return _Telefono2
        End Get
        Set(ByVal Value As String)
            _Telefono2 = Value
        End Set
    End Property

    Private _Fax As String = Nothing
    Public Property Fax() As String
        Get
            Return _Fax
        End Get
        Set(ByVal Value As String)
            _Fax = Value
        End Set
    End Property

    Private _Pagina As String = Nothing
    Public Property Pagina() As String
        Get
            Return _Pagina
        End Get
        Set(ByVal Value As String)
            _Pagina = Value
        End Set
    End Property

    Private _Mail As String = Nothing
    Public Property Mail() As String
        Get
            Return _Mail
        End Get
        Set(ByVal Value As String)
            _Mail = Value
        End Set
    End Property

    ''' <summary>
    ''' A Date set to Nothing holds the type's default value, so FechaCreacion returns that
    ''' default's text until Buscar finds a record. CStr formats the date with the current culture.
    ''' </summary>
    Private _FechaCreacion As Date = Nothing
    Public ReadOnly Property FechaCreacion() As String
        Get
            Return CStr(_FechaCreacion)
        End Get
    End Property

    Private _Logo As String = Nothing
    Public Property Logo() As String
        Get
            Return _Logo
        End Get
        Set(ByVal Value As String)
            _Logo = Value
        End Set
    End Property

    Private _LogoWEB As String = ""
    Public Property LogoWEB() As String
        Get
            Return _LogoWEB
        End Get
        Set(ByVal Value As String)
            _LogoWEB = Value
        End Set
    End Property

    Private _Vigente As Boolean = False
    Public Property Vigente() As Boolean
        Get
            Return _Vigente
        End Get
        Set(ByVal Value As Boolean)
            _Vigente = Value
        End Set
    End Property

    Private _IDPais As String = Nothing
    Public Property IDPais() As String
        Get
            Return _IDPais
        End Get
        Set(ByVal Value As String)
            _IDPais = Value
        End Set
    End Property

    ''' <summary>
    ''' The four location IDs use 0 to mean "not chosen", which is exactly what Validar_Datos
    ''' rejects.
    ''' </summary>
    Private _IDCiudad As Integer = 0
    Public Property IDCiudad() As Integer
        Get
            Return _IDCiudad
        End Get
        Set(ByVal Value As Integer)
            _IDCiudad = Value
        End Set
    End Property

    Private _Region As Integer = 0
    Public Property Region() As Integer
        Get
            Return _Region
        End Get
        Set(ByVal Value As Integer)
            _Region = Value
        End Set
    End Property

    Private _Provincia As Integer = 0
    Public Property Provincia() As Integer
        Get
            Return _Provincia
        End Get
        Set(ByVal Value As Integer)
            _Provincia = Value
        End Set
    End Property

    Private _Comuna As Integer = 0
    Public Property Comuna() As Integer
        Get
            Return _Comuna
        End Get
        Set(ByVal Value As Integer)
            _Comuna = Value
        End Set
    End Property

    Private _BOrden As String = "A"
    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property

    Private _BForma As String = "A"
    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property

    Private _BBuscarTXT As String = ""
    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by position in Armar_XML_Grabacion when Origen is "WIN", so both grids must be assigned
    ''' before Grabar or Grabar_Crea_BD runs in that mode.
    ''' </summary>
    Private _grdSucursal As DataGridView
    Public Property grdSucursal() As DataGridView
        Get
            Return _grdSucursal
        End Get
        Set(ByVal value As DataGridView)
            _grdSucursal = value
        End Set
    End Property

    Private _grdSistema As DataGridView
    Public Property grdSistema() As DataGridView
        Get
            Return _grdSistema
        End Get
        Set(ByVal value As DataGridView)
            _grdSistema = value
        End Set
    End Property

    ''' <summary>
    ''' Shared result holder for Buscar, BuscarMasivo, Llenar_cboWeb and Buscar_Empresas(_V2). Each
    ''' call clears its rows and refills it, so only the latest query's data remains. Callers read
    ''' Tables(0) after those methods have called Dispose on it.
    ''' </summary>
    Public dsDataset As New DataSet
    Private _docxml As New XmlDocument

    ''' <summary>
    ''' Needs IDEmpresa. The call expects three result sets in order: table 0 holds the company row,
    ''' table 1 the branches and table 2 the systems. On a hit it copies the company row into the
    ''' fields and appends the other two sets to the local tables. On a miss it blanks the fields.
    ''' </summary>
    Public Sub Buscar()
        _Error = ""
        ' VB string equality treats Nothing as "", so an unset ID is caught here as well as an
        ' empty one.
        If _IDEmpresa = "" Then
            _Error = "Debe ingresar el código de la Empresa (ID)."
        Else
            Try
                Dim Conex As New Conection.Conexion
                Conex.Str_Conexion = _strConexion
                _Conn = Conex.AbrirConexion
                ' Procedure name and named argument are sent as one command text. Single quotes in
                ' the ID are doubled so the value stays one literal, e.g. O'Neil is sent as
                ' 'O''Neil'.
                Dim Da As New System.Data.OleDb.OleDbDataAdapter("admi_Buscar_Empresa  @IdEmpresa='" & Replace(_IDEmpresa, "'", "''") & "'", _Conn)
                ' Clear keeps the tables from a previous fill, so Fill reloads Table, Table1 and
                ' Table2 in place.
                dsDataset.Clear()
                Da.Fill(dsDataset)
                If dsDataset.Tables(0).Rows.Count > 0 Then
                    ' Only the first row is read. A DBNull in any of these columns makes CStr,
                    ' CDate or CInt throw, which jumps to the catch with the fields assigned so
                    ' far kept and Existe unchanged.
                    _IDEmpresa = CStr(dsDataset.Tables(0).Rows(0)("EMPR_ID_EMPRESA"))
                    _IDLegal = CStr(dsDataset.Tables(0).Rows(0)("EMPR_ID_LEGAL_EMPRESA"))
                    _RazonSocial = CStr(dsDataset.Tables(0).Rows(0)("EMPR_RAZON_SOCIAL"))
                    _Direccion = CStr(dsDataset.Tables(0).Rows(0)("EMPR_DIRECCION"))
                    _Giro = CStr(dsDataset.Tables(0).Rows(0)("EMPR_GIRO"))
                    _Telefono1 = CStr(dsDataset.Tables(0).Rows(0)("EMPR_TELEFONO1"))
                    _Telefono2 = CStr(dsDataset.Tables(0).Rows(0)("EMPR_TELEFONO2"))
                    _Fax = CStr(dsDataset.Tables(0).Rows(0)("EMPR_FAX"))
                    _Pagina = CStr(dsDataset.Tables(0).Rows(0)("EMPR_PAGINA_WEB"))
                    _Mail = CStr(dsDataset.Tables(0).Rows(0)("EMPR_MAIL_GRAL"))
                    _FechaCreacion = CDate(dsDataset.Tables(0).Rows(0)("EMPR_FECHA_CREACION"))
                    _Logo = CStr(dsDataset.Tables(0).Rows(0)("EMPR_LOGO"))
                    _LogoWEB = CStr(dsDataset.Tables(0).Rows(0)("EMPR_LOGO_WEB"))
                    ' Only the code "V" counts as current; any other stored value gives False.
                    _Vigente = CBool(IIf(dsDataset.Tables(0).Rows(0)("EMPR_VIGENCIA") = "V", True, False))
                    _IDPais = CStr(dsDataset.Tables(0).Rows(0)("PAIS_ID_PAIS"))
                    _IDCiudad = CInt(dsDataset.Tables(0).Rows(0)("CIUD_ID_CIUDAD"))
                    _Region = CInt(dsDataset.Tables(0).Rows(0)("REGI_ID_REGION"))
                    _Provincia = CInt(dsDataset.Tables(0).Rows(0)("PROV_ID_PROVINCIA"))
                    _Comuna = CInt(dsDataset.Tables(0).Rows(0)("COMU_ID_COMUNA"))
                    Dim row As DataRow
                    ' The database code "V" becomes "S" in the Vigencia column and everything else
                    ' becomes "N", e.g. "V" → "S", "X" → "N".
                    For Each Dr As DataRow In dsDataset.Tables(1).Rows
                        row = _dtSucursales.NewRow
                        row("IDSucursal") = Dr("SUCU_ID_SUCURSAL")
                        row("IDLegal") = Dr("SUCU_ID_LEGAL")
                        row("Vigencia") = IIf(Dr("SUCU_VIGENCIA") = "V", "S", "N")
                        row("Descripcion") = Dr("SUCU_DESCRIPCION")
                        row("Direccion") = Dr("SUCU_DIRECCION")
                        row("IDPais") = Dr("PAIS_ID_PAIS")
                        row("Pais") = Dr("PAIS_DESCRIPCION")
                        row("IDCiudad") = Dr("CIUD_ID_CIUDAD")
                        row("Ciudad") = Dr("CIUD_DESCRIPCION")
                        row("IDRegion") = Dr("REGI_ID_REGION")
                        row("Region") = Dr("REGI_DESCRIPCION")
                        row("IDProvincia") = Dr("PROV_ID_PROVINCIA")
                        row("Provincia") = Dr("PROV_DESCRIPCION")
                        row("IDComuna") = Dr("COMU_ID_COMUNA")
                        row("Comuna") = Dr("COMU_DESCRIPCION")
                        row("Telefono_1") = Dr("SUCU_TELEFONO1")
                        row("Telefono_2") = Dr("SUCU_TELEFONO2")
                        row("Fax") = Dr("SUCU_FAX")
                        _dtSucursales.Rows.Add(row)
                    Next
                    ' Each system row is copied column for column, with the SIEM date fields
                    ' landing in String columns.
                    For Each Dr As DataRow In dsDataset.Tables(2).Rows
                        row = _dtSistema.NewRow
                        row("IDSistema") = Dr("SIST_ID_SISTEMA")
                        row("Standard") = Dr("SIEM_SISTEMA_STANDARD")
                        row("Descripcion") = Dr("SIEM_DESCRIPCION")
                        row("Version") = Dr("SIEM_VERSION")
                        row("FCreacion") = Dr("SIEM_FECHA_CREACION")
                        row("UltVersion") = Dr("SIEM_FECHA_ULTIMA_VERSION")
                        row("UltAct") = Dr("SIEM_FECHA_ULTIMA_ACTUALIZACION")
                        row("ServProd") = Dr("SIEM_SERVIDOR_PRODUCCION")
                        row("BDProd") = Dr("SIEM_DATA_PRODUCCION")
                        row("UsuarioProd") = Dr("SIEM_DATA_PRODUCCION_USR")
                        row("PassProd") = Dr("SIEM_DATA_PRODUCCION_PWD")
                        row("ServPrue") = Dr("SIEM_SERVIDOR_DESARROLLO")
                        row("BDPrue") = Dr("SIEM_DATA_DESARROLLO")
                        row("UsuarioPrue") = Dr("SIEM_DATA_DESARROLLO_USR")
                        row("PassPrue") = Dr("SIEM_DATA_DESARROLLO_PWD")
                        _dtSistema.Rows.Add(row)
                    Next
                    _Existe = True
                Else
                    ' A code that matches nothing is upper-cased, e.g. "emp01" becomes "EMP01".
                    ' All other fields are reset to empty values, so the object holds a blank
                    ' record under that code. The two local tables are left as they were.
                    _IDEmpresa = _IDEmpresa.ToUpper
                    _IDLegal = ""
                    _RazonSocial = ""
                    _Direccion = ""
                    _Giro = ""
                    _Telefono1 = ""
                    _Telefono2 = ""
                    _Fax = ""
                    _Pagina = ""
                    _Mail = ""
                    _FechaCreacion = Nothing
                    _Logo = ""
                    _LogoWEB = ""
                    _Vigente = False
                    _IDPais = ""
                    _IDCiudad = 0
                    _Region = 0
                    _Provincia = 0
                    _Comuna = 0
                    _Existe = False
                End If
                ' Cleanup runs only on the success path; the catch below closes the connection
                ' itself.
                Conex.CerrarConexion(_Conn)
                Da.Dispose()
                dsDataset.Dispose()
            Catch ex As Exception
                ' Only the exception text is kept. The fields and Existe keep whatever state the
                ' failure left them in.
                _Error = ex.Message
                If _Conn IsNot Nothing Then _Conn.Close()
            End Try
        End If
    End Sub

    Public Sub BuscarMasivo()
        _Error = ""
        Try
            Dim Conex As New Conection.Conexion
            Conex.Str_Conexion = _strConexion
            _Conn = Conex.AbrirConexion
            Dim Da As New System.Data.OleDb.OleDbDataAdapter("admi_Buscar_Empresa  @IdEmpresa='', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)
            dsDataset.Clear()
            Da.Fill(dsDataset)
            If dsDataset.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            Conex.CerrarConexion(_Conn)
            Da.Dispose()
            dsDataset.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Collects one line per missing required field instead of stopping at the first, each starting
    ''' with "- " and ending in CRLF. For example, an empty IDLegal together with Comuna = 0 yields
    ''' two lines. Giro, phones, fax, page, mail and logos are optional.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""
        If _IDEmpresa = "" Then
            _Error &= "- Debe ingresar el Código de la Empresa." & vbCrLf
        End If
        If _IDLegal = "" Then
            _Error &= "- Debe ingresar la Identificación Legal de la Empresa." & vbCrLf
        End If
        If _RazonSocial = "" Then
            _Error &= "- Debe ingresar la Razón Social de la Empresa." & vbCrLf
        End If
        If _Direccion = "" Then
            _Error &= "- Debe ingresar la Dirección." & vbCrLf
        End If
        If _IDPais = "" Then
            _Error &= "- Debe ingresar el País." & vbCrLf
        End If
        If _IDCiudad = 0 Then
            _Error &= "- Debe ingresar la Ciudad." & vbCrLf
        End If
        If _Region = 0 Then
            _Error &= "- Debe ingresar la Región." & vbCrLf
        End If
        If _Provincia = 0 Then
            _Error &= "- Debe ingresar la Provincia." & vbCrLf
        End If
        If _Comuna = 0 Then
            _Error &= "- Debe ingresar la Comuna." & vbCrLf
        End If

        ' The result follows the message alone: True only when no check appended text.
        If _Error = "" Then
            Validar_Datos = True
        Else
            Validar_Datos = False
        End If
    End Function

    ''' <summary>
    ''' A fresh document with the ENVIOSQL root is loaded on every call, so elements from an earlier
    ''' save are discarded. The whole InnerXml, including the declaration, goes to
    ''' admi_Actualiza_Empresa as one quoted string with its single quotes doubled; the
    ''' declaration's version='1.0' is sent as version=''1.0''. When validation fails, nothing is
    ''' sent and msgError holds the validation list.
    ''' </summary>
    Public Sub Grabar()
        If Validar_Datos() Then
            Try
                Dim Conex As New Conection.Conexion
                Dim strXML As String = ""
                strXML = "<?xml version='1.0'?>"
                strXML &= "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(strXML)
                Armar_XML_Grabacion()
                Conex.Execute("admi_Actualiza_Empresa", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                ' Conexion reports failure through getError instead of throwing, so a non-empty
                ' value is turned into an exception to reach the shared message below.
                If Not (Conex.getError = "") Then
                    Throw New Exception(Conex.getError)
                End If
            Catch ex As Exception
                ' The <BR> tag suits display in a web page. On success msgError stays "" because
                ' Validar_Datos cleared it.
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same flow and XML as Grabar, but handed to admi_Actualiza_Empresa_Facturacion; any change to
    ''' the XML layout affects both procedures.
    ''' </summary>
    Public Sub Grabar_Crea_BD()
        If Validar_Datos() Then
            Try
                Dim Conex As New Conection.Conexion
                Dim strXML As String = ""
                strXML = "<?xml version='1.0'?>"
                strXML &= "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(strXML)
                Armar_XML_Grabacion()
                Conex.Execute("admi_Actualiza_Empresa_Facturacion", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                If Not (Conex.getError = "") Then
                    Throw New Exception(Conex.getError)
                End If
            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub
    'BD
    Private Sub Armar_XML_Grabacion()
        ' The result is a CLIENTE element with every company field as an attribute, followed, in
        ' "WIN" mode, by one SUCURSAL element per row of grdSucursal and one SISTEMA element per
        ' row of grdSistema. All of them are appended under the ENVIOSQL root that the caller just
        ' loaded.
        Dim Nodo As XmlElement
        Dim Linea As Integer = 0
        Nodo = _docxml.CreateElement("CLIENTE")
        Nodo.Attributes.Append(Agregar_Atributo("IDEmpresa", _IDEmpresa))
        Nodo.Attributes.Append(Agregar_Atributo("IDPais", _IDPais))
        Nodo.Attributes.Append(Agregar_Atributo("IDCiudad", CStr(_IDCiudad)))
        Nodo.Attributes.Append(Agregar_Atributo("Region", CStr(_Region)))
        Nodo.Attributes.Append(Agregar_Atributo("Provincia", CStr(_Provincia)))
        Nodo.Attributes.Append(Agregar_Atributo("Comuna", CStr(_Comuna)))
        Nodo.Attributes.Append(Agregar_Atributo("IDLegal", _IDLegal))
        Nodo.Attributes.Append(Agregar_Atributo("RazonSocial", _RazonSocial))
        Nodo.Attributes.Append(Agregar_Atributo("Giro", _Giro))
        Nodo.Attributes.Append(Agregar_Atributo("Direccion", _Direccion))
        Nodo.Attributes.Append(Agregar_Atributo("Telefono1", _Telefono1))
        Nodo.Attributes.Append(Agregar_Atributo("Telefono2", _Telefono2))
        Nodo.Attributes.Append(Agregar_Atributo("Fax", _Fax))
        Nodo.Attributes.Append(Agregar_Atributo("Pagina", _Pagina))
        Nodo.Attributes.Append(Agregar_Atributo("Mail", _Mail))
        Nodo.Attributes.Append(Agregar_Atributo("Logo", _Logo))
        Nodo.Attributes.Append(Agregar_Atributo("LogoWEB", _LogoWEB))
        ' Stored as "V" for current and "N" otherwise, matching the code Buscar reads back.
        Nodo.Attributes.Append(Agregar_Atributo("Vigente", CStr(IIf(_Vigente, "V", "N"))))

        _docxml.DocumentElement.AppendChild(Nodo)
        If _Origen = "WIN" Then
            ' Each attribute comes from a fixed cell index, so the grid's own column layout
            ' decides what is sent. These indexes do not follow TableSucursales' column order:
            ' there index 10 is Region, while here cell 10 is sent as Telefono1. Reordering the
            ' grid's columns changes the XML.
            For Each Dr As DataGridViewRow In grdSucursal.Rows
                Nodo = _docxml.CreateElement("SUCURSAL")
                Nodo.Attributes.Append(Agregar_Atributo("Id_Sucursal", CStr(Dr.Cells(0).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("Id_Region", CStr(Dr.Cells(15).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("Id_Provincia", CStr(Dr.Cells(16).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("Id_Comuna", CStr(Dr.Cells(17).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("Id_Pais", CStr(Dr.Cells(13).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("Id_Ciudad", CStr(Dr.Cells(14).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("Id_Legal", CStr(Dr.Cells(1).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("Descripcion", CStr(Dr.Cells(3).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("Direccion", CStr(Dr.Cells(4).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("Telefono1", CStr(Dr.Cells(10).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("Telefono2", CStr(Dr.Cells(11).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("Fax", CStr(Dr.Cells(12).Value)))
                ' Cell 2 must hold a value CBool accepts, such as a check-box state; True → "V",
                ' False → "N".
                Nodo.Attributes.Append(Agregar_Atributo("Vigencia", CStr(IIf(CBool(Dr.Cells(2).Value), "V", "N"))))
                _docxml.DocumentElement.AppendChild(Nodo)
            Next
            For Each Dr As DataGridViewRow In grdSistema.Rows
                Nodo = _docxml.CreateElement("SISTEMA")
                ' Here the indexes 0 to 14 line up with TableSucursales' sibling TableSistema's
                ' column order, from IDSistema through PassPrue.
                Nodo.Attributes.Append(Agregar_Atributo("Id_Sistema", CStr(Dr.Cells(0).Value)))
                ' The Standard cell is read as a Boolean and sent as "S" or "N".
                Nodo.Attributes.Append(Agregar_Atributo("Standard", CStr(IIf(CBool(Dr.Cells(1).Value), "S", "N"))))
                Nodo.Attributes.Append(Agregar_Atributo("Descripcion", CStr(Dr.Cells(2).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("Version", CStr(Dr.Cells(3).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("F_Creacion", CStr(Dr.Cells(4).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("FUVersion", CStr(Dr.Cells(5).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("FUActualizacion", CStr(Dr.Cells(6).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("SVR_Produccion", CStr(Dr.Cells(7).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("BD_Produccion", CStr(Dr.Cells(8).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("USR_Produccion", CStr(Dr.Cells(9).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("PWD_Produccion", CStr(Dr.Cells(10).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("SVR_Prueba", CStr(Dr.Cells(11).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("BD_Prueba", CStr(Dr.Cells(12).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("USR_Prueba", CStr(Dr.Cells(13).Value)))
                Nodo.Attributes.Append(Agregar_Atributo("PWD_Prueba", CStr(Dr.Cells(14).Value)))
                _docxml.DocumentElement.AppendChild(Nodo)
            Next

        End If

    End Sub

    ''' <summary>
    ''' The attribute is created by _docxml, because XmlDocument refuses to attach nodes made by a
    ''' different document. Special characters such as &amp; or &lt; in the value are escaped when
    ''' InnerXml is serialized, so callers pass raw text.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Agregar_Atributo = _docxml.CreateAttribute(nombre)
        Agregar_Atributo.Value = valor
    End Function

    Public Sub Eliminar()
        _Error = ""
        Try
            If _IDEmpresa = "" Then
                Throw New Exception("Debe ingresar código de la Empresa.")
            Else
                Dim Conex As New Conection.Conexion
                Conex.Execute("admi_Elimina_Empresa", "@Id_Empresa='" & Replace(_IDEmpresa, "'", "''") & "'", _strConexion)
                If Not (Conex.getError = "") Then
                    Throw New Exception(Conex.getError)
                End If
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Binds the companies returned for Usuario to a Web Forms list, with the name as text and the
    ''' ID as value. The connection and adapter are created before the Try, so a failure there
    ''' reaches the caller instead of msgError. The Finally block adds the placeholder and cleans up
    ''' even when binding fails.
    ''' </summary>
    Public Sub Llenar_cboWeb(ByVal cbo As DropDownList, ByVal Usuario As String, ByVal Vacio As Boolean)
        Dim Conex As New Conection.Conexion
        Conex.Str_Conexion = _strConexion
        _Conn = Conex.AbrirConexion
        Dim Da As New System.Data.OleDb.OleDbDataAdapter("admi_Buscar_Empresa_Usuario @IdUsuario='" & Replace(Usuario, "'", "''") & "'", _Conn)
        Try
            dsDataset.Clear()
            Da.Fill(dsDataset)
            cbo.DataSource = dsDataset.Tables(0)
            cbo.DataTextField = "EMPR_RAZON_SOCIAL"
            cbo.DataValueField = "EMPR_ID_EMPRESA"
            cbo.DataBind()
        Catch ex As Exception
            _Error = ex.Message
        Finally
            If Vacio Then
                ' Insert with a string makes an item whose text and value are both the placeholder
                ' text, so the value is set to "" right after; the empty value is what
                ' distinguishes it from a real company.
                cbo.Items.Insert(0, "-- vacio --")
                cbo.Items(0).Value = ""
            End If
            Da.Dispose()
            dsDataset.Dispose()
            Conex.CerrarConexion(_Conn)
        End Try
    End Sub

    Public Sub Llenar_cboWeb(ByVal cbo As DropDownList, ByVal Usuario As String, ByVal Vacio As Boolean, ByVal Vigencia As String)
        Dim Conex As New Conection.Conexion
        Conex.Str_Conexion = _strConexion
        _Conn = Conex.AbrirConexion
        Dim Da As New System.Data.OleDb.OleDbDataAdapter("admi_Buscar_Empresa_Usuario @IdUsuario='" & Replace(Usuario, "'", "''") & "', @Vigencia='" & Replace(Vigencia, "'", "''") & "'", _Conn)
        Try
            dsDataset.Clear()
            Da.Fill(dsDataset)
            cbo.DataSource = dsDataset.Tables(0)
            cbo.DataTextField = "EMPR_RAZON_SOCIAL"
            cbo.DataValueField = "EMPR_ID_EMPRESA"
            cbo.DataBind()
        Catch ex As Exception
            _Error = ex.Message
        Finally
            If Vacio Then
                cbo.Items.Insert(0, "-- vacio --")
                cbo.Items(0).Value = ""
            End If
            Da.Dispose()
            dsDataset.Dispose()
            Conex.CerrarConexion(_Conn)
        End Try
    End Sub
    ''' <summary>
    ''' Lists every company in a Windows Forms ComboBox through BuscarMasivo with default ordering
    ''' and no search text. DataSource is released before Items.Clear because a ComboBox rejects
    ''' item changes while it is bound. Errors from BuscarMasivo sit in msgError; if no table 0
    ''' exists at all, the indexer throws and the message below replaces it.
    ''' </summary>
    Public Sub Llenar_cboEmpresaWForms(ByRef cbo As ComboBox)
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            dsDataset.Clear()
            BuscarMasivo()
            If dsDataset.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = dsDataset.Tables(0)
                cbo.DisplayMember = "EMPR_RAZON_SOCIAL"
                cbo.ValueMember = "EMPR_ID_EMPRESA"
            End If
        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message

        End Try
    End Sub
    ''' <summary>
    ''' Loads the branches of the given company into the caller's DataSet and binds the ComboBox to
    ''' its first table. The caller's DataSet is not disposed because the ComboBox stays bound to
    ''' it. The query sends literal "A", "A" and "" rather than the search fields reset above.
    ''' </summary>
    Public Sub Llenar_cboSucursalWForms(ByRef cbo As ComboBox, ByVal IDEmpresa As String, ByRef ds As DataSet)
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            ds.Clear()
            Dim Conex As New Conection.Conexion
            Conex.Str_Conexion = _strConexion
            _Conn = Conex.AbrirConexion
            Dim Da As New System.Data.OleDb.OleDbDataAdapter("admi_Buscar_Sucursal  @IdEmpresa='" & Replace(IDEmpresa, "'", "''") & "', @Orden='A', @Forma='A', @Buscar=''", _Conn)
            Da.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                cbo.DataSource = ds.Tables(0)
                cbo.DisplayMember = "SUCU_DESCRIPCION"
                cbo.ValueMember = "SUCU_ID_SUCURSAL"
            End If
            Conex.CerrarConexion(_Conn)
            Da.Dispose()
        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()

        End Try
    End Sub
    ''' <summary>
    ''' The Web Forms version of the company list, built on BuscarMasivo. The Catch block records
    ''' nothing, so only the message left by BuscarMasivo signals a failure. The Finally block
    ''' always inserts the placeholder, here with value "0" rather than the "" used by the other Web
    ''' lists.
    ''' </summary>
    Public Sub Llenar_cboEmpresa(ByRef cbo As DropDownList)
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            BuscarMasivo()
            cbo.DataSource = dsDataset.Tables(0)
            cbo.DataTextField = "EMPR_RAZON_SOCIAL"
            cbo.DataValueField = "EMPR_ID_EMPRESA"
            cbo.DataBind()
        Catch ex As Exception
        Finally
            cbo.Items.Insert(0, "-- vacio --")
            cbo.Items(0).Value = CStr(0)
        End Try
    End Sub
    ''' <summary>
    ''' Uses a local DataSet instead of dsDataset, so the shared results from other calls stay
    ''' intact. DataBind copies the rows into list items, which is why disposing ds afterwards
    ''' leaves the list filled. The placeholder is added only when Vacio is True.
    ''' </summary>
    Public Sub Llenar_cboWeb_CambioEmpresa(ByVal cbo As DropDownList, ByVal Usuario As String, ByVal Sistema As String, ByVal Vacio As Boolean, ByVal Vigencia As String)
        Dim Conex As New Conection.Conexion
        Conex.Str_Conexion = _strConexion
        _Conn = Conex.AbrirConexion
        Dim ds As New DataSet
        Dim Da As New System.Data.OleDb.OleDbDataAdapter("admi_Buscar_Empresa_Usuario_Cbo_V2 @IdUsuario='" & Replace(Usuario, "'", "''") & "', @Vigencia='" & Replace(Vigencia, "'", "''") & "', @IDSistema='" & Replace(Sistema, "'", "''") & "'", _Conn)
        Try
            Da.Fill(ds)
            cbo.DataSource = ds.Tables(0)
            cbo.DataTextField = "EMPR_RAZON_SOCIAL"
            cbo.DataValueField = "EMPR_ID_EMPRESA"
            cbo.DataBind()
        Catch ex As Exception
            _Error = ex.Message
        Finally
            If Vacio Then
                cbo.Items.Insert(0, "-- vacio --")
                cbo.Items(0).Value = ""
            End If
            Da.Dispose()
            ds.Dispose()
            Conex.CerrarConexion(_Conn)
        End Try
    End Sub

    ''' <summary>
    ''' Runs admi_Buscar_Empresa_Usuario_Cbo for a user, status and system, and leaves the rows in
    ''' dsDataset with Existe telling whether table 0 has any. Unlike the other methods, a failure
    ''' closes the connection and is rethrown with the method name prefixed, so callers must catch
    ''' it.
    ''' </summary>
    Public Sub Buscar_Empresas(ByVal Usuario As String, ByVal Sistema As String, ByVal Vacio As Boolean, ByVal Vigencia As String)
        Dim Conex As New Conection.Conexion
        Conex.Str_Conexion = _strConexion
        _Conn = Conex.AbrirConexion
        Dim Da As New System.Data.OleDb.OleDbDataAdapter("admi_Buscar_Empresa_Usuario_Cbo @IdUsuario='" & Replace(Usuario, "'", "''") & "', @Vigencia='" & Replace(Vigencia, "'", "''") & "', @IDSistema='" & Replace(Sistema, "'", "''") & "'", _Conn)
        Try
            dsDataset.Clear()
            Da.Fill(dsDataset)
            If dsDataset.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            Conex.CerrarConexion(_Conn)
            Da.Dispose()
            dsDataset.Dispose()
        Catch ex As Exception
            Conex.CerrarConexion(_Conn)
            Throw New Exception("Empresa.Buscar_Empresas" & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Identical to Buscar_Empresas apart from calling the _V2 procedure. The rethrown message
    ''' carries the same "Empresa.Buscar_Empresas" prefix, so the text alone does not show which of
    ''' the two failed.
    ''' </summary>
    Public Sub Buscar_Empresas_V2(ByVal Usuario As String, ByVal Sistema As String, ByVal Vacio As Boolean, ByVal Vigencia As String)
        Dim Conex As New Conection.Conexion
        Conex.Str_Conexion = _strConexion
        _Conn = Conex.AbrirConexion
        Dim Da As New System.Data.OleDb.OleDbDataAdapter("admi_Buscar_Empresa_Usuario_Cbo_V2 @IdUsuario='" & Replace(Usuario, "'", "''") & "', @Vigencia='" & Replace(Vigencia, "'", "''") & "', @IDSistema='" & Replace(Sistema, "'", "''") & "'", _Conn)
        Try
            dsDataset.Clear()
            Da.Fill(dsDataset)
            If dsDataset.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            Conex.CerrarConexion(_Conn)
            Da.Dispose()
            dsDataset.Dispose()
        Catch ex As Exception
            Conex.CerrarConexion(_Conn)
            Throw New Exception("Empresa.Buscar_Empresas" & vbCrLf & ex.Message)
        End Try
    End Sub

End Class
