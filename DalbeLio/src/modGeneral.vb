' Holds the application's global state and start-up helpers: company settings, the current
' customer's data and the running document totals, all as module-level fields. Cargar_Variables
' fills _dtoEmpresa from Empresa.xml in grl_DirectorioAplicacion, or from built-in defaults when
' the file is missing, and then checks the product key. Descargar_Datos depends on that object,
' since it reads the service URL, company RUT and data folder from it. VerificarDirectorios
' creates a folder path one level at a time. The remaining routines hide or show the Windows
' taskbar and Start button through user32 calls.
Imports System.Runtime.InteropServices
Imports System.IO
Imports syroBex
Imports System.Xml.Serialization

Module modGeneral
    ''' <summary>
    ''' Returns IntPtr.Zero when no top-level window matches both the class and the title, so every
    ''' caller checks for that before calling ShowWindow.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="FindWindow")> Private Function FindWindow(ByVal className As String, ByVal windowText As String) As IntPtr
    End Function

    ''' <summary>
    ''' The Boolean result tells whether the window was visible before the call, not whether the
    ''' call succeeded.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="ShowWindow")> Private Function ShowWindow(ByVal hwnd As IntPtr, ByVal command As Integer) As Boolean
    End Function

    Private Const SW_HIDE As Integer = 0
    Private Const SW_SHOW As Integer = 1
    ''' <summary>
    ''' Stays Nothing until Cargar_Variables runs, so Descargar_Datos must not be called before it.
    ''' </summary>
    Public _dtoEmpresa As dtoEmpresa

    ''' <summary>
    ''' Customer fields (clt_) and document amounts (grl_) down to grl_recargos are public module
    ''' fields, reachable from the whole project; nothing in this module reads or writes them.
    ''' </summary>
    Public clt_RUT As Integer
    Public clt_DV As String
    Public clt_RazonSocial As String
    Public clt_Direccion As String
    Public clt_IDComuna As String
    Public clt_IDProvincia As String
    Public clt_IDRegion As String
    Public clt_IDCiudad As String
    Public clt_Comuna As String
    Public clt_Ciudad As String
    Public clt_Giro As String
    Public clt_IDLPrecio As Integer
    Public clt_LPrecio As String
    Public grl_total As Decimal
    Public grl_totalAPagar As Decimal
    Public grl_Subtotal As Decimal
    Public grl_Mtoiva As Decimal
    Public grl_Poriva As Decimal
    Public grl_neto As Decimal
    Public grl_afecto As Decimal
    Public grl_exento As Decimal
    Public grl_Mtodescuento As Decimal
    Public grl_Pordescuento As Decimal
    Public grl_recargos As Decimal
    Public DTDescto As New System.Data.DataTable
    Public DTReferencias As New System.Data.DataTable
    Public grl_redondeo As Integer = 0
    ''' <summary>
    ''' Must be set before Cargar_Variables runs. If it is Nothing, VB's &amp; treats it as an empty
    ''' string and the path becomes "\Empresa.xml" at the root of the current drive.
    ''' </summary>
    Public grl_DirectorioAplicacion As String
    Public grl_TipoDocumento As Integer
    Public grl_Folio As Integer
    Public grl_EsBoleta As Boolean
    Public grl_Monto_Pago As Decimal
    Public grl_Cobranza As Boolean
    Public grl_MedioPago As String
    Public grl_Efectivo As Decimal
    Public grl_Vuelto As Decimal
    Public grl_Banco As String
    Public grl_IDbanco As String
    Public grl_Nro_Cheque As Integer
    Public grl_Fecha_pago As String
    Public grl_Nro_Comprobante As String
    Public grl_CancelaPago As Boolean
    Public str_retorno As String
    Public grl_vendedor As String = ""
    Public Tablas As String = ""

    ''' <summary>
    ''' Read once when the module is first initialised, so a later change of culture does not update
    ''' it.
    ''' </summary>
    Private _SepDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    Public grl_UTM As Decimal = 0

    Public Sub Cargar_Variables()

        Dim existe As Boolean

        existe = File.Exists(grl_DirectorioAplicacion & "\Empresa.xml")

        If existe Then

            _dtoEmpresa = New dtoEmpresa
            Dim x As XmlSerializer = New XmlSerializer(_dtoEmpresa.GetType())

            Using reader As StreamReader = New StreamReader(grl_DirectorioAplicacion & "\Empresa.xml")

                ' Deserialize returns Object, which is converted implicitly to dtoEmpresa. A file
                ' that does not match the type makes XmlSerializer throw
                ' InvalidOperationException.
                _dtoEmpresa = x.Deserialize(reader)

            End Using

        Else

            ' These defaults live only in memory and are not written back to Empresa.xml.
            _dtoEmpresa = New dtoEmpresa
            _dtoEmpresa.ACTECO1 = ""
            _dtoEmpresa.ACTECO2 = ""
            _dtoEmpresa.ACTECO3 = ""
            _dtoEmpresa.ACTECO4 = ""
            _dtoEmpresa.ACTECO5 = ""
            _dtoEmpresa.ACTECO6 = ""
            _dtoEmpresa.Certificado = ""
            _dtoEmpresa.Ciudad = ""
            _dtoEmpresa.DesCiudad = ""
            _dtoEmpresa.Comuna = ""
            _dtoEmpresa.DesComuna = ""
            _dtoEmpresa.Direccion = ""
            _dtoEmpresa.FechaResolucion = "22/08/2014"
            _dtoEmpresa.Giro = ""
            _dtoEmpresa.GiroLargo = ""
            _dtoEmpresa.Impresora = ""
            _dtoEmpresa.NroCopias = 1
            _dtoEmpresa.ImprimeCedible = -1
            _dtoEmpresa.Logo = ""
            _dtoEmpresa.KEY = ""
            _dtoEmpresa.NroResolucion = 80
            _dtoEmpresa.Password = ""
            _dtoEmpresa.RazonSocial = ""
            _dtoEmpresa.RUT = ""
            _dtoEmpresa.RUTCert = ""
            _dtoEmpresa.IDEquipo = ""
            _dtoEmpresa.RUTSII = "60803000-K"
            _dtoEmpresa.DirectorioDatos = grl_DirectorioAplicacion & "\Data"
            _dtoEmpresa.BarraWindows = -1
            _dtoEmpresa.FormatoDoctos = 1
            _dtoEmpresa.MontosBrutos = -1
            _dtoEmpresa.TasaIVA = 19
            _dtoEmpresa.Caja = 0
            _dtoEmpresa.CodSucursal = "99999999"
            _dtoEmpresa.SolicitaVendedor = 0
            _dtoEmpresa.ImprimeVendedorBOL = 0
            _dtoEmpresa.ImprimeVendedorFac = 0
            _dtoEmpresa.DecimalCantidadBOL = 0
            _dtoEmpresa.DecimalCantidadFac = 0
            _dtoEmpresa.DecimalPrecioFac = 0
            _dtoEmpresa.DecimalPrecioBOL = 0
            _dtoEmpresa.ConexionSQL = "Provider=SQLOLEDB.1;User ID=sa;password=<DB_PASSWORD>;Persist Security Info=true;Data Source=demo.example;Initial Catalog=GDPOS"

        End If

        Dim dsSql As New DataSet

        'Validar KEY
        If _dtoEmpresa.KEY <> "" Then
            ' Dots and commas are removed from the RUT and the hyphen is kept, so "76.123.456-7"
            ' is passed as "76123456-7".
            If Not Conection.KeyProducto.Validar_Key(Replace(Replace(_dtoEmpresa.RUT, ".", ""), ",", ""), "VALLEDOR", "NODM", _dtoEmpresa.KEY) Then
                Throw New Exception("La clave del producto (Key) no es correcta.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates every missing folder along str_Directorio, not just the last one. Any failure is
    ''' rethrown with the folder name added.
    ''' </summary>
    Public Sub VerificarDirectorios(ByVal str_Directorio As String)

        Dim intI As Integer
        Dim str_Dir As String

        Try

            str_Dir = ""

            If Not Directory.Exists(str_Directorio) Then
                ' For "C:\App\Data" the pieces are "C:", "App" and "Data", so str_Dir grows to
                ' "C:", then "C:\App", then "C:\App\Data", and each step is created if it is
                ' missing.
                For intI = 0 To str_Directorio.Split("\"c).Length - 1
                    str_Dir &= str_Directorio.Split("\"c)(intI)
                    ' The length test skips the drive piece: "C:" is 2 characters long, which is
                    ' not more than the 3 characters of the root "C:\".
                    If str_Dir.Length > Path.GetPathRoot(str_Directorio).Length AndAlso Not Directory.Exists(str_Dir) Then
                        Directory.CreateDirectory(str_Dir)
                    End If
                    str_Dir &= "\"
                Next
            End If

        Catch ex As Exception
            Throw New Exception("Error al verificar Directorio " + str_Directorio + "." + vbCrLf + vbCrLf + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Hides the taskbar and then the Start button. The result reflects only the Start button: it
    ''' is False if that window is not found or was already hidden.
    ''' </summary>
    Public Function OCULTAINICIO() As Boolean
        ' Without the Windows shell (Mono on Linux) there is no taskbar or Start button to find.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return False

        Dim Trayhwnd As IntPtr
        Dim Respuesta As Boolean = False
        ' The taskbar is hidden first, and this step runs even when the Start button cannot be
        ' found.
        OCULTABARRA()

        Trayhwnd = FindWindow("Button", "Start")
        If Trayhwnd <> System.IntPtr.Zero Then
            Respuesta = ShowWindow(Trayhwnd, 0)
        End If
        Return Respuesta
    End Function
    ''' <summary>
    ''' Returns False when no Shell_TrayWnd window exists. Otherwise it returns whether the taskbar
    ''' had been visible.
    ''' </summary>
    Public Function OCULTABARRA() As Boolean
        Dim Barrahwnd As IntPtr
        Dim Respuesta As Boolean = False
        Barrahwnd = FindWindow("Shell_TrayWnd", "")
        If Barrahwnd <> System.IntPtr.Zero Then
            'ocultamos la barra de tareas
            Respuesta = ShowWindow(Barrahwnd, SW_HIDE)
        End If
        Return Respuesta
    End Function
    ''' <summary>
    ''' Mirror of OCULTAINICIO: shows the taskbar, then the Start button, and reports only the Start
    ''' button's earlier visibility.
    ''' </summary>
    Public Function MUESTRAINICIO() As Boolean
        ' Without the Windows shell (Mono on Linux) there is no taskbar or Start button to find.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return False

        Dim Trayhwnd As IntPtr
        Dim Respuesta As Boolean = False
        MUESTRABARRA()

        Trayhwnd = FindWindow("Button", "Start")
        If Trayhwnd <> System.IntPtr.Zero Then
            Respuesta = ShowWindow(Trayhwnd, 1)
        End If
        Return Respuesta
    End Function
    Public Function MUESTRABARRA() As Boolean

        Dim Barrahwnd As IntPtr
        Dim Respuesta As Boolean = False
        Barrahwnd = FindWindow("Shell_TrayWnd", "")
        If Barrahwnd <> System.IntPtr.Zero Then
            'Mostramos la barra de tareas
            Respuesta = ShowWindow(Barrahwnd, SW_SHOW)
        End If
        Return Respuesta
    End Function



    ''' <summary>
    ''' Asks the synchronisation web service for one table of the company's data and saves the
    ''' returned XML as &lt;table&gt;.XML in DirectorioDatos.
    ''' </summary>
    Public Sub Descargar_Datos(ByVal _Tabla As String)

        Dim _dtoSinc As New wsSincronizar.SincronizaTablas
        Dim _WSSincronizar As New wsSincronizar.Sincronizar

        ' The endpoint comes from the loaded settings, so Cargar_Variables must run first or
        ' _dtoEmpresa is Nothing here.
        _WSSincronizar.Url = _dtoEmpresa.wsSincronizado

        _dtoSinc = _WSSincronizar.DescargarInformación(_dtoEmpresa.RUT, _Tabla)

        ' A status of 0 means success. Any other status turns the service's message into an
        ' exception, and no file is written.
        If _dtoSinc.Estatus = 0 Then

            Dim str_PathArchivo As String = _dtoEmpresa.DirectorioDatos & "\" & _Tabla & ".XML"

            ' Append is False, so each download replaces the earlier file. The text is written as
            ' ISO-8859-1 with a trailing newline, and DirectorioDatos must already exist.
            Using oSWR As New StreamWriter(str_PathArchivo, False, System.Text.Encoding.GetEncoding("ISO-8859-1"))

                oSWR.WriteLine(_dtoSinc.XMLTabla)
            End Using

        Else
            Throw New Exception(_dtoSinc.MsgEstatus)
        End If

    End Sub

End Module
