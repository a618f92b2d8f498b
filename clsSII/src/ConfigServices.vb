' Loads or builds the settings for the document services and for an Informix connection, kept as
' XML files. Config and ConfigInformix each fill their settings object in the constructor. If the
' XML file exists in the application startup folder, its full text goes to
' Serializar.DesSerializeObjeto; otherwise a default tree is built in code, and only
' ConfigInformix then writes that default to disk. Abrir_ConfigServices later rereads the same
' file name from the folder given through the write-only Directorio_ConfigServices, so that
' property must be set first. Option Strict Off lets the defaults assign Integer values straight
' into String fields.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Owns one ConfigServices tree. The constructor fills it from the startup folder or with defaults,
''' and Abrir_ConfigServices can later replace it from another folder.
''' </summary>
Public Class Config

    ''' <summary>
    ''' Each load assigns a new tree here. A reference taken earlier through the ConfigServices
    ''' property still points to the old tree after Abrir_ConfigServices runs.
    ''' </summary>
    Private _CnfgServ As ConfigServices

    ''' <summary>
    ''' Stays Nothing until Directorio_ConfigServices is set. Only Abrir_ConfigServices reads it;
    ''' the constructor never does.
    ''' </summary>
    Private _Directorio As String

    ''' <summary>
    ''' Setting this does not load anything and there is no getter, so the folder cannot be read
    ''' back.
    ''' </summary>
    Public WriteOnly Property Directorio_ConfigServices() As String
        Set(value As String)
            _Directorio = value
        End Set
    End Property


    ''' <summary>
    ''' The folder and this name are joined with a literal backslash, both here and in
    ''' Abrir_ConfigServices.
    ''' </summary>
    Const nameConfigServices As String = "ConfigServices.xml"

    ''' <summary>
    ''' The setter swaps the whole tree in memory. Nothing in this class writes it back to the file.
    ''' </summary>
    Public Property ConfigServices() As ConfigServices
        Get
            Return _CnfgServ
        End Get
        Set(ByVal value As ConfigServices)
            _CnfgServ = value
        End Set
    End Property

    Public Sub New()

        _CnfgServ = New ConfigServices

        ' The constructor always looks in the startup folder, because Directorio_ConfigServices
        ' cannot have been set before the object exists.
        If IO.File.Exists(Application.StartupPath & "\" & nameConfigServices) Then

            Dim sr As IO.StreamReader = New StreamReader(Application.StartupPath & "\" & nameConfigServices)

            Dim vObj As String = sr.ReadToEnd()

            ' The deserialized object replaces the tree as a whole. None of the defaults below are
            ' merged in, so a section missing from the file is not filled from them.
            _CnfgServ = Serializar.DesSerializeObjeto(Of ConfigServices)(vObj)

            sr.Close()
            sr.Dispose()
        Else
            ' These defaults live only in memory and are never saved, so every start without the
            ' file rebuilds them. Aceptacion_Rechazo_envio_Prov, Aceptacion_Rechazo_Clientes,
            ' FechaRecepcion_DTEProv, Consulta_Estado_SII and EnviarDTE.MinutosTimeOut stay
            ' Nothing, and readers must allow for that.
            _CnfgServ = New ConfigServices

            _CnfgServ.General = New ConfigServicesGeneral
            _CnfgServ.General.ConexionGrl = ""
            ' The @USR, @PWD, @SVR and @DATA tokens are kept as literal text; this class never
            ' replaces them.
            _CnfgServ.General.Conexion = "Provider=SQLOLEDB.1;User ID=@USR;password=@PWD;Persist Security Info=true;Data Source=@SVR;Initial Catalog=@DATA"
            _CnfgServ.General.ID_Sistema = "WGSIEFACTURA"
            ' Tasa_IVA is a Decimal set to the whole number 19, not a fraction such as 0.19.
            _CnfgServ.General.Tasa_IVA = 19
            _CnfgServ.General.RUT_SII = "60803000-K"
            _CnfgServ.General.TIPO_ARCHIVO = "TXT"
            ' This folder ends with a backslash. The CargaDTE folders below do not, so code that
            ' joins names onto them must treat the two differently.
            _CnfgServ.General.DIR_Esquemas = Application.StartupPath & "\esquemas\"

            _CnfgServ.Boletas = New ConfigServicesBoletas
            _CnfgServ.Boletas.Directorios = New ConfigServicesBoletasDirectorios
            ' The Boletas folders are empty strings rather than Nothing, so string operations on
            ' them do not fail on a null.
            _CnfgServ.Boletas.Directorios.Entrada = ""
            _CnfgServ.Boletas.Directorios.Salida = ""
            _CnfgServ.Boletas.Directorios.Errores = ""
            _CnfgServ.Boletas.Directorios.Printer = ""

            _CnfgServ.MsgAlertDTE = New ConfigServicesMsgAlertDTE
            ' Horas is a String. Under Option Strict Off, CInt(12) becomes "12", and the integer
            ' data type makes the serializer write and read it as an xs:integer element.
            _CnfgServ.MsgAlertDTE.Horas = CInt(12)
            _CnfgServ.MsgAlertDTE.Minutos = CInt(0)
            ' DiasVctoCert is a UInt16, so it accepts only 0 to 65535.
            _CnfgServ.MsgAlertDTE.DiasVctoCert = 30
            _CnfgServ.MsgAlertDTE.Folios = New ConfigServicesMsgAlertDTEFolios
            ' FACT, NDB and NCR are UInt16 fields and get 100, 50 and 50. The other Folios members
            ' are integer-typed strings set to "0".
            _CnfgServ.MsgAlertDTE.Folios.FACT = 100
            _CnfgServ.MsgAlertDTE.Folios.FAEX = CInt(0)
            _CnfgServ.MsgAlertDTE.Folios.BVTA = CInt(0)
            _CnfgServ.MsgAlertDTE.Folios.BVTE = CInt(0)
            _CnfgServ.MsgAlertDTE.Folios.LFAC = CInt(0)
            _CnfgServ.MsgAlertDTE.Folios.FACO = CInt(0)
            _CnfgServ.MsgAlertDTE.Folios.GUID = CInt(0)
            _CnfgServ.MsgAlertDTE.Folios.NDB = 50
            _CnfgServ.MsgAlertDTE.Folios.NCR = 50
            _CnfgServ.MsgAlertDTE.Folios.FEXP = CInt(0)
            _CnfgServ.MsgAlertDTE.Folios.NDBE = CInt(0)
            _CnfgServ.MsgAlertDTE.Folios.NCRE = CInt(0)

            _CnfgServ.CargaDTE = New ConfigServicesCargaDTE
            _CnfgServ.CargaDTE.Directorios = New ConfigServicesCargaDTEDirectorios
            ' These CargaDTE folders are fixed absolute paths on drive C, unlike the Boletas
            ' folders, which are left empty.
            _CnfgServ.CargaDTE.Directorios.Entrada = "C:\Facturacion\EntradaDTE"
            _CnfgServ.CargaDTE.Directorios.Errores_No_Procesables = "C:\Facturacion\NoProcesados"
            ' Each scheduled section stores Horas and Minutos as a pair of integer strings. Here
            ' the pair is "0" and "3".
            _CnfgServ.CargaDTE.Horas = CInt(0)
            _CnfgServ.CargaDTE.Minutos = CInt(3)

            _CnfgServ.EnviarDTE = New ConfigServicesEnviarDTE
            _CnfgServ.EnviarDTE.Certificacion = New ConfigServicesEnviarDTECertificacion
            ' Certificacion and Produccion both receive only seed, token and upload addresses plus
            ' a port. URL_ConsEstadoDTE, URL_ReenvioCorreo, URL_AceptacionReclamo, URL_ConsultaSII
            ' and the three interoperability URLs stay Nothing in both.
            _CnfgServ.EnviarDTE.Certificacion.URL_Semilla = "https://maullin.sii.cl/DTEWS/CrSeed.jws?wsdl"
            _CnfgServ.EnviarDTE.Certificacion.URL_Token = "https://maullin.sii.cl/DTEWS/GetTokenFromSeed.jws?wsdl"
            _CnfgServ.EnviarDTE.Certificacion.URL_Upload = "https://maullin.sii.cl/cgi_dte/UPL/DTEUpload"
            ' The upload port is kept apart from the upload address as a UInt16, so the address
            ' and the port must be changed together.
            _CnfgServ.EnviarDTE.Certificacion.URL_Upload_PTO = 443

            _CnfgServ.EnviarDTE.Produccion = New ConfigServicesEnviarDTEProduccion
            _CnfgServ.EnviarDTE.Produccion.URL_Semilla = "https://palena.sii.cl/DTEWS/CrSeed.jws?wsdl"
            _CnfgServ.EnviarDTE.Produccion.URL_Token = "https://palena.sii.cl/DTEWS/GetTokenFromSeed.jws?wsdl"
            _CnfgServ.EnviarDTE.Produccion.URL_Upload = "https://palena.sii.cl/cgi_dte/UPL/DTEUpload"
            _CnfgServ.EnviarDTE.Produccion.URL_Upload_PTO = 443

            _CnfgServ.EnviarDTE.Horas = CInt(0)
            _CnfgServ.EnviarDTE.Minutos = CInt(3)

            _CnfgServ.EnviarDTEClte = New ConfigServicesEnviarDTEClte
            _CnfgServ.EnviarDTEClte.Horas = CInt(0)
            _CnfgServ.EnviarDTEClte.Minutos = CInt(3)

            _CnfgServ.EnviarBoleta = New ConfigServicesEnviarBoleta
            _CnfgServ.EnviarBoleta.Horas = CInt(6)
            _CnfgServ.EnviarBoleta.Minutos = CInt(0)

            _CnfgServ.FirmaEnvioDTEs = New ConfigServicesFirmaEnvioDTEs
            _CnfgServ.FirmaEnvioDTEs.Horas = CInt(0)
            _CnfgServ.FirmaEnvioDTEs.Minutos = CInt(3)
            ' CantidadDoctos is an integer string, so the CInt(100) here becomes "100".
            _CnfgServ.FirmaEnvioDTEs.CantidadDoctos = CInt(100)

            _CnfgServ.LeerEmails = New ConfigServicesLeerEmails
            _CnfgServ.LeerEmails.Horas = CInt(0)
            _CnfgServ.LeerEmails.Minutos = CInt(5)

            _CnfgServ.LeerEmailsProv = New ConfigServicesLeerEmailsProv
            _CnfgServ.LeerEmailsProv.Horas = CInt(4)
            _CnfgServ.LeerEmailsProv.Minutos = CInt(0)

            _CnfgServ.Estados = New ConfigServicesEstados
            _CnfgServ.Estados.Envio = New ConfigServicesEstadosEnvio
            ' Envio states run 0, 1, 2, 4, 8, and Aceptado_Reparos_SII is 12, which equals
            ' Validado_SII (4) Or Rechazado_SII (8). A test for either bit alone with And
            ' therefore also matches 12.
            _CnfgServ.Estados.Envio.Por_Firmar = CInt(0)
            _CnfgServ.Estados.Envio.Firmado = CInt(1)
            _CnfgServ.Estados.Envio.Enviado_SII = CInt(2)
            _CnfgServ.Estados.Envio.Validado_SII = CInt(4)
            _CnfgServ.Estados.Envio.Rechazado_SII = CInt(8)
            _CnfgServ.Estados.Envio.Aceptado_Reparos_SII = CInt(12)
            _CnfgServ.Estados.DTE = New ConfigServicesEstadosDTE
            ' After Por_Firmar = 0, each DTE state is its own power of two from 1 to 256. Any
            ' combination joined with Or stays unique, but a zero value cannot be tested with And.
            _CnfgServ.Estados.DTE.Por_Firmar = CInt(0)
            _CnfgServ.Estados.DTE.Firmado = CInt(1)
            _CnfgServ.Estados.DTE.Error = CInt(2)
            _CnfgServ.Estados.DTE.Empaquetado = CInt(4)
            _CnfgServ.Estados.DTE.Enviado_SII = CInt(8)
            _CnfgServ.Estados.DTE.Aceptado_SII = CInt(16)
            _CnfgServ.Estados.DTE.Aceptado_Reparos_SII = CInt(32)
            _CnfgServ.Estados.DTE.Rechazado_SII = CInt(64)
            _CnfgServ.Estados.DTE.Enviado_Cliente = CInt(128)
            _CnfgServ.Estados.DTE.Aceptado_Cliente = CInt(256)
            _CnfgServ.Estados.Libro = New ConfigServicesEstadosLibro
            ' Libro uses the same layout: 0, then single bits 1 through 8.
            _CnfgServ.Estados.Libro.Generado = CInt(0)
            _CnfgServ.Estados.Libro.Enviado_SII = CInt(1)
            _CnfgServ.Estados.Libro.Aceptado_SII = CInt(2)
            _CnfgServ.Estados.Libro.Rechazado_SII = CInt(4)
            _CnfgServ.Estados.Libro.Aceptado_Reparos_SII = CInt(8)
            _CnfgServ.Estados.Proveedores = New ConfigServicesEstadosProveedores

            _CnfgServ.Estados.Proveedores.EnvioXML = New ConfigServicesEstadosProveedoresEnvioXML
            _CnfgServ.Estados.Proveedores.EnvioXML.Generado = CInt(0)
            _CnfgServ.Estados.Proveedores.EnvioXML.Enviado = CInt(1)
            _CnfgServ.Estados.Proveedores.EnvioXML.RecibidaRespuesta = CInt(2)

            _CnfgServ.Estados.Proveedores.Recepcion = New ConfigServicesEstadosProveedoresRecepcion
            ' Recepcion starts at Pendiente = 0, followed by single bits up to RechazadoEsquema =
            ' 128.
            _CnfgServ.Estados.Proveedores.Recepcion.Pendiente = CInt(0)
            _CnfgServ.Estados.Proveedores.Recepcion.Procesado = CInt(1)
            _CnfgServ.Estados.Proveedores.Recepcion.Aceptado = CInt(2)
            _CnfgServ.Estados.Proveedores.Recepcion.Reparado = CInt(4)
            _CnfgServ.Estados.Proveedores.Recepcion.Rechazado = CInt(8)
            _CnfgServ.Estados.Proveedores.Recepcion.Anulado = CInt(16)
            _CnfgServ.Estados.Proveedores.Recepcion.Respondido = CInt(32)
            _CnfgServ.Estados.Proveedores.Recepcion.RechazadoFirma = CInt(64)
            _CnfgServ.Estados.Proveedores.Recepcion.RechazadoEsquema = CInt(128)

            _CnfgServ.Estados.Proveedores.DTERecibidos = New ConfigServicesEstadosProveedoresDTERecibidos
            ' DTERecibidos values repeat. NoExportado equals Recibido (0) and Exportado equals
            ' MercaderiasEnviado (10), so a stored number alone cannot tell these pairs apart
            ' unless they are kept in separate columns.
            _CnfgServ.Estados.Proveedores.DTERecibidos.Recibido = CInt(0)
            _CnfgServ.Estados.Proveedores.DTERecibidos.Validado = CInt(1)
            _CnfgServ.Estados.Proveedores.DTERecibidos.MercaderiasEmpaquetado = CInt(5)
            _CnfgServ.Estados.Proveedores.DTERecibidos.MercaderiasEnviado = CInt(10)
            _CnfgServ.Estados.Proveedores.DTERecibidos.NoExportado = CInt(0)
            _CnfgServ.Estados.Proveedores.DTERecibidos.Exportado = CInt(10)

            _CnfgServ.Estados.Proveedores.Respuestas = New ConfigServicesEstadosProveedoresRespuestas
            ' Respuestas starts at 1 and has no member with the value 0.
            _CnfgServ.Estados.Proveedores.Respuestas.Recibida = CInt(1)
            _CnfgServ.Estados.Proveedores.Respuestas.Validada = CInt(2)
        End If

    End Sub


    ''' <summary>
    ''' Replaces the current tree with the file found in _Directorio. The tree is left untouched
    ''' when the file is missing.
    ''' </summary>
    Public Sub Abrir_ConfigServices()

        ' If Directorio_ConfigServices was never set, Nothing joined with "\" gives
        ' "\ConfigServices.xml", a path at the root of the current drive.
        If IO.File.Exists(_Directorio & "\" & nameConfigServices) Then
            Dim sr As IO.StreamReader = New StreamReader(_Directorio & "\" & nameConfigServices)
            Dim vObj As String = sr.ReadToEnd()

            _CnfgServ = Serializar.DesSerializeObjeto(Of ConfigServices)(vObj)

            sr.Close()
            sr.Dispose()
        Else
            ' A missing file raises a plain Exception with a Spanish message. Nothing is loaded
            ' and no defaults are applied here.
            Throw New Exception("Falta configuración directorio del archivo " & nameConfigServices & ".")
        End If

    End Sub

End Class

''' <summary>
''' Does for ConfInformix what Config does for ConfigServices. It uses its own file name, and it
''' saves the defaults when the file is absent.
''' </summary>
Public Class ConfigInformix
    Private _CnfgInf As ConfInformix
    Private _Directorio As String

    Public WriteOnly Property Directorio_ConfigServices() As String
        Set(value As String)
            _Directorio = value
        End Set
    End Property

    ''' <summary>
    ''' This constant has the same name as the one in Config but names a different file.
    ''' </summary>
    Const nameConfigServices As String = "ConfInformix.xml"
    ''' <summary>
    ''' Returns and replaces _CnfgInf directly; the setter writes nothing to disk.
    ''' </summary>
    Public Property b() As ConfInformix
        Get
            Return _CnfgInf
        End Get
        Set(ByVal value As ConfInformix)
            _CnfgInf = value
        End Set
    End Property

    Public Sub New()
        _CnfgInf = New ConfInformix()

        ' As in Config, only the startup folder is checked during construction.
        If IO.File.Exists(Application.StartupPath & "\" & nameConfigServices) Then

            Dim sr As IO.StreamReader = New StreamReader(Application.StartupPath & "\" & nameConfigServices)
            Dim vObj As String = sr.ReadToEnd()

            _CnfgInf = Serializar.DesSerializeObjeto(Of ConfInformix)(vObj)

            sr.Close()
            sr.Dispose()
        Else
            ' Only General is created and filled. ConfInformix has no other members set here.
            _CnfgInf = New ConfInformix()
            _CnfgInf.General = New ConfInformixGeneral()

            _CnfgInf.General.Conexion = "Host=203.0.113.10;Server=ifx_srv;Service=ifx_svc;database=archi;user id=informix;password=<PASSWORD>"
            _CnfgInf.General.Horas = CInt(0)
            _CnfgInf.General.Minutos = CInt(3)
            ' The template folder and the print program are fixed absolute paths.
            _CnfgInf.General.DIRPlantillaCompra = "c:\Facturacion\12345678\Imagenes"
            _CnfgInf.General.Impresora = "lpdtefc01"
            _CnfgInf.General.Minutos = CInt(3)
            _CnfgInf.General.ProgamaImpresion = "C:\Program Files\Tracker Software\PDF Viewer\pdfxcview.exe"

            'Grabar el archivo
            Dim writer As StreamWriter
            ' The StreamWriter creates or overwrites the file in the startup folder. If that
            ' folder cannot be written, the exception leaves the constructor and no object is
            ' returned.
            writer = New StreamWriter(Application.StartupPath & "\" & nameConfigServices)
            ' The serializer is built from the runtime type of _CnfgInf, so the file holds exactly
            ' the tree just filled.
            Dim serializer As XmlSerializer = New XmlSerializer(_CnfgInf.GetType)
            ' Because the file now exists, later starts take the reading branch and keep any edits
            ' made to it. Config, which never saves its defaults, has no such behavior.
            serializer.Serialize(writer, _CnfgInf)

            writer.Close()
        End If

    End Sub

    Public Sub Abrir_ConfigServices()

        ' Uses the same path joining as Config.Abrir_ConfigServices, so the same rule about
        ' setting Directorio_ConfigServices first applies here.
        If IO.File.Exists(_Directorio & "\" & nameConfigServices) Then
            Dim sr As IO.StreamReader = New StreamReader(_Directorio & "\" & nameConfigServices)
            Dim vObj As String = sr.ReadToEnd()

            _CnfgInf = Serializar.DesSerializeObjeto(Of ConfInformix)(vObj)

            sr.Close()
            sr.Dispose()
        Else
            ' The message includes this class's file name, so the two classes report different
            ' files.
            Throw New Exception("Falta configuración directorio del archivo " & nameConfigServices & ".")
        End If

    End Sub

End Class

''' <summary>
''' Root of the XML tree. The element name has no namespace and cannot be nil, and each public field
''' below maps to a child element of the same name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class ConfigServices

    '''<remarks/>
    Public General As ConfigServicesGeneral
    '''<remarks/>
    Public Boletas As ConfigServicesBoletas
    '''<remarks/>
    Public MsgAlertDTE As ConfigServicesMsgAlertDTE

    '''<remarks/>
    Public CargaDTE As ConfigServicesCargaDTE

    '''<remarks/>
    Public EnviarDTE As ConfigServicesEnviarDTE

    '''<remarks/>
    Public EnviarDTEClte As ConfigServicesEnviarDTEClte

    '''<remarks/>
    Public EnviarBoleta As ConfigServicesEnviarBoleta

    '''<remarks/>
    Public FirmaEnvioDTEs As ConfigServicesFirmaEnvioDTEs

    '''<remarks/>
    Public LeerEmails As ConfigServicesLeerEmails

    '''<remarks/>
    Public LeerEmailsProv As ConfigServicesLeerEmailsProv

    '''<remarks/>
    Public Estados As ConfigServicesEstados

    '''<remarks/>
    Public Aceptacion_Rechazo_envio_Prov As ConfigServicesAceptacion_Rechazo_envio_Prov

    '''<remarks/>
    Public Aceptacion_Rechazo_Clientes As ConfigServicesAceptacion_Rechazo_Clientes

    '''<remarks/>
    Public FechaRecepcion_DTEProv As ConfigServicesFechaRecepcion_DTEProv

    '''<remarks/>
    Public Consulta_Estado_SII As ConfigServicesConsultaEstadoSII

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ConfigServicesGeneral

    '''<remarks/>
    Public ConexionGrl As String

    '''<remarks/>
    Public Conexion As String

    '''<remarks/>
    Public ID_Sistema As String

    '''<remarks/>
    Public Tasa_IVA As Decimal

    '''<remarks/>
    Public RUT_SII As String

    '''<remarks/>
    Public TIPO_ARCHIVO As String

    '''<remarks/>
    Public DIR_Esquemas As String

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ConfigServicesBoletas

    '''<remarks/>
    Public Directorios As ConfigServicesBoletasDirectorios

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ConfigServicesBoletasDirectorios

    '''<remarks/>
    Public Entrada As String

    '''<remarks/>
    Public Salida As String

    '''<remarks/>
    Public Errores As String

    '''<remarks/>
    Public Printer As String

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ConfigServicesMsgAlertDTE

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Horas As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Minutos As String

    '''<remarks/>
    Public DiasVctoCert As UInt16

    '''<remarks/>
    Public Folios As ConfigServicesMsgAlertDTEFolios

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ConfigServicesMsgAlertDTEFolios

    '''<remarks/>
    Public FACT As UInt16

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public FAEX As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public BVTA As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public BVTE As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public LFAC As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public FACO As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public GUID As String

    '''<remarks/>
    Public NDB As UInt16

    '''<remarks/>
    Public NCR As UInt16

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public FEXP As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public NDBE As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public NCRE As String

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ConfigServicesCargaDTE

    '''<remarks/>
    Public Directorios As ConfigServicesCargaDTEDirectorios

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Horas As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Minutos As String

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ConfigServicesCargaDTEDirectorios

    '''<remarks/>
    Public Entrada As String

    ''' <summary>
    ''' Defaults to a fixed folder in Config.New, set next to Entrada.
    ''' </summary>
    Public Errores_No_Procesables As String

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ConfigServicesEnviarDTE

    '''<remarks/>
    Public Certificacion As ConfigServicesEnviarDTECertificacion

    '''<remarks/>
    Public Produccion As ConfigServicesEnviarDTEProduccion

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Horas As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Minutos As String
    ''' <summary>
    ''' MinutosTimeOut is an integer string like Horas and Minutos, but the defaults never set it,
    ''' so it is Nothing unless the file has it.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public MinutosTimeOut As String

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ConfigServicesEnviarDTECertificacion

    '''<remarks/>
    Public URL_Semilla As String

    '''<remarks/>
    Public URL_Token As String

    ''' <summary>
    ''' Paired with URL_Upload_PTO; the port is not part of this string in the defaults.
    ''' </summary>
    Public URL_Upload As String

    ''' <summary>
    ''' UInt16 limits the port to 0 through 65535; the default is 443.
    ''' </summary>
    Public URL_Upload_PTO As UInt16

    '''<remarks/>
    Public URL_ConsEstadoDTE As String

    '''<remarks/>
    Public URL_ReenvioCorreo As String

    '''<remarks/>
    Public URL_AceptacionReclamo As String
    ''' <summary>
    ''' URL_ConsultaSII and the other consultation URLs above have no default and must come from the
    ''' file.
    ''' </summary>
    Public URL_ConsultaSII As String



    'URL's nuevas de interoperabilidad
    '''<remarks/>
    Public urlApiautentifiacion As String

    ''' <summary>
    ''' The interoperability URLs are never set by the defaults.
    ''' </summary>
    Public urlApiEnvioBoleta As String

    ''' <summary>
    ''' Like the field above, this stays Nothing unless the XML supplies it.
    ''' </summary>
    Public urlWSEnvioBoleta As String

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ConfigServicesEnviarDTEProduccion

    '''<remarks/>
    Public URL_Semilla As String

    '''<remarks/>
    Public URL_Token As String

    ''' <summary>
    ''' Mirrors Certificacion field for field, so any change to one class must be repeated in the
    ''' other to keep the two XML sections the same shape.
    ''' </summary>
    Public URL_Upload As String

    ''' <summary>
    ''' Also 443 by default, stored apart from URL_Upload.
    ''' </summary>
    Public URL_Upload_PTO As UInt16
    '''<remarks/>
    Public URL_ConsEstadoDTE As String

    '''<remarks/>
    Public URL_ReenvioCorreo As String

    '''<remarks/>
    Public URL_AceptacionReclamo As String
    ''' <summary>
    ''' No default is given, just as in Certificacion.
    ''' </summary>
    Public URL_ConsultaSII As String



    'URL's nuevas de interoperabilidad
    '''<remarks/>
    Public urlApiautentifiacion As String

    ''' <summary>
    ''' Left Nothing by the defaults.
    ''' </summary>
    Public urlApiEnvioBoleta As String

    ''' <summary>
    ''' Left Nothing by the defaults; readers must check it before use.
    ''' </summary>
    Public urlWSEnvioBoleta As String
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ConfigServicesEnviarDTEClte

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Horas As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Minutos As String

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ConfigServicesEnviarBoleta


    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Horas As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Minutos As String

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ConfigServicesFirmaEnvioDTEs

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Horas As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Minutos As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public CantidadDoctos As String

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ConfigServicesLeerEmails

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Horas As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Minutos As String

End Class
