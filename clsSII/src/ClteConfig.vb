Imports System.IO
Imports System.Windows.Forms


''' <summary>
''' Holds the settings for the whole program. The constructor loads them from ClteConfigServices.bin
''' beside the program, or builds defaults if that file is absent, and Grabar_ConfigServices writes
''' the current object back. Nothing is written until Grabar_ConfigServices is called, so building
''' the defaults leaves no file behind.
''' </summary>
Public Class ClteConfig

    ''' <summary>
    ''' Starts as an empty settings object whose four section fields are Nothing. A successful load
    ''' replaces it, and a load that throws leaves it exactly like this.
    ''' </summary>
    Private _CnfgServ As New ClteConfigServices
    ''' <summary>The program's folder; under mono-service Application.StartupPath is mono-service's own.</summary>
    Private Shared ReadOnly Carpeta As String = IO.Path.GetDirectoryName(If(Reflection.Assembly.GetEntryAssembly()?.Location, Application.ExecutablePath))

    ''' <summary>
    ''' The setter swaps in a whole object. Grabar_ConfigServices saves whatever object is held when
    ''' it runs, so edits made through the reference returned by the getter are saved too.
    ''' </summary>
    Public Property ConfigServices() As ClteConfigServices
        Get
            Return _CnfgServ
        End Get
        Set(ByVal value As ClteConfigServices)
            _CnfgServ = value
        End Set
    End Property

    ''' <summary>
    ''' The file wins whenever it exists. Defaults are built only when it is absent and are never
    ''' merged into a loaded object, so a loaded file's content is used as it stands.
    ''' </summary>
    Public Sub New()

        Dim xSerX As StreamReader
        Dim Encriptar As clsValviria.Criptografia
        ' xDatos first holds the encrypted text read from the file and is then reused for the
        ' decrypted XML.
        Dim xDatos As String

        Try
            'Si Existe el Archivo
            If System.IO.File.Exists(Carpeta & "\ClteConfigServices.bin") Then
                ' The path joins Carpeta and the file name with a backslash. Grabar_ConfigServices
                ' builds the same string, so the two must change together or the saved file will
                ' not be found.
                xSerX = New StreamReader(Carpeta & "\ClteConfigServices.bin")

                'Lee Encriptado
                xDatos = xSerX.ReadToEnd()

                'Desencripta
                Encriptar = New clsValviria.Criptografia
                ' The file holds encrypted text. Once decrypted, it must be the XML form of
                ' ClteConfigServices, or deserialization throws.
                Encriptar.Dato_Encriptado = xDatos
                ' Grabar_ConfigServices uses these two properties in the opposite order, setting
                ' the plain text and reading the encrypted text, which is how a file it wrote
                ' comes back here.
                xDatos = Encriptar.Dato_DesEncriptado

                'De xml a Objeto Lte
                _CnfgServ = DesSerializeObjeto(Of ClteConfigServices)(xDatos)

                ' The reader is closed only on this success path; an exception above skips these
                ' two lines.
                xSerX.Close()
                xSerX.Dispose()
            Else

                'SI NO EXISTE EL CONFIG, CREALO
                If IsNothing(_CnfgServ.General) Then _CnfgServ.General = New ClteConfigServicesGeneral
                ' On this fresh instance every section is Nothing, so each of these four lines
                ' creates its section before any field below is set.
                If IsNothing(_CnfgServ.SolicitarFolios) Then _CnfgServ.SolicitarFolios = New ClteConfigServicesSolicitarFolios
                If IsNothing(_CnfgServ.Sincronizador) Then _CnfgServ.Sincronizador = New ClteConfigServicesSincronizador()
                If IsNothing(_CnfgServ.ClienteXML) Then _CnfgServ.ClienteXML = New ClteConfigServicesClienteXML
                ' Empty strings rather than Nothing, so these fields are written as empty elements
                ' when the settings are saved.
                _CnfgServ.General.RUTEmpresa = ""
                ' This default ends with a backslash, unlike the folder defaults set in
                ' ClienteXML.
                _CnfgServ.General.DIRLogs = "C:\Facturacion\VALLEDOR - Sincronizador XML\LOGS\"
                _CnfgServ.General.ConexionLocalMaster = ""
                _CnfgServ.General.ConexionLocalVALLEDOR = ""
                _CnfgServ.General.connSincronizado = ""
                _CnfgServ.General.WSSincronizador = "http://servidor/wsfactlocal/Sincronizar.asmx"
                ' Yes/no flags in these settings are the text "S" or "N". SincronizacionDirecta on
                ' the next line holds the text "False" instead.
                _CnfgServ.General.SolicitarFoliosXML = "S"
                _CnfgServ.General.SincronizacionDirecta = "False"
                _CnfgServ.General.ClaveProducto = ""
                _CnfgServ.General.NombreTerminal = ""
                _CnfgServ.General.NPROD = "GDSINC"
                _CnfgServ.General.SNE = ""

                ' Hours and minutes are read as a pair; 0 and 20 give 20 minutes. The numbers are
                ' stored as text in fields the serializer tags as integer.
                _CnfgServ.SolicitarFolios.Horas = 0
                _CnfgServ.SolicitarFolios.Minutos = 20
                ' The array is Nothing at this point, so ReDim creates 12 empty slots, indexes 0
                ' to 11. Each slot stays Nothing until it is assigned below.
                ReDim Preserve _CnfgServ.SolicitarFolios.Folios(11)
                ' Every slot needs its own object, because assigning a field through a slot that
                ' is still Nothing would throw a NullReferenceException.
                _CnfgServ.SolicitarFolios.Folios(0) = New ClteConfigServicesSolicitarFoliosFolios
                _CnfgServ.SolicitarFolios.Folios(1) = New ClteConfigServicesSolicitarFoliosFolios
                _CnfgServ.SolicitarFolios.Folios(2) = New ClteConfigServicesSolicitarFoliosFolios
                _CnfgServ.SolicitarFolios.Folios(3) = New ClteConfigServicesSolicitarFoliosFolios
                _CnfgServ.SolicitarFolios.Folios(4) = New ClteConfigServicesSolicitarFoliosFolios
                _CnfgServ.SolicitarFolios.Folios(5) = New ClteConfigServicesSolicitarFoliosFolios
                _CnfgServ.SolicitarFolios.Folios(6) = New ClteConfigServicesSolicitarFoliosFolios
                _CnfgServ.SolicitarFolios.Folios(7) = New ClteConfigServicesSolicitarFoliosFolios
                _CnfgServ.SolicitarFolios.Folios(8) = New ClteConfigServicesSolicitarFoliosFolios
                _CnfgServ.SolicitarFolios.Folios(9) = New ClteConfigServicesSolicitarFoliosFolios
                _CnfgServ.SolicitarFolios.Folios(10) = New ClteConfigServicesSolicitarFoliosFolios
                _CnfgServ.SolicitarFolios.Folios(11) = New ClteConfigServicesSolicitarFoliosFolios

                ' Each slot pairs a document type code with its label. Minimum and quantity start
                ' at 0 for every type.
                _CnfgServ.SolicitarFolios.Folios(0).TipoDocto = 33
                _CnfgServ.SolicitarFolios.Folios(0).DescDocto = "Factura"
                _CnfgServ.SolicitarFolios.Folios(0).MinimoFolios = 0
                _CnfgServ.SolicitarFolios.Folios(0).CantidadFolios = 0
                _CnfgServ.SolicitarFolios.Folios(1).TipoDocto = 39
                _CnfgServ.SolicitarFolios.Folios(1).DescDocto = "Boleta"
                _CnfgServ.SolicitarFolios.Folios(1).MinimoFolios = 0
                _CnfgServ.SolicitarFolios.Folios(1).CantidadFolios = 0
                _CnfgServ.SolicitarFolios.Folios(2).TipoDocto = 34
                _CnfgServ.SolicitarFolios.Folios(2).DescDocto = "Factura Exenta"
                _CnfgServ.SolicitarFolios.Folios(2).MinimoFolios = 0
                _CnfgServ.SolicitarFolios.Folios(2).CantidadFolios = 0
                _CnfgServ.SolicitarFolios.Folios(3).TipoDocto = 41
                _CnfgServ.SolicitarFolios.Folios(3).DescDocto = "Boleta Exenta"
                _CnfgServ.SolicitarFolios.Folios(3).MinimoFolios = 0
                _CnfgServ.SolicitarFolios.Folios(3).CantidadFolios = 0
                _CnfgServ.SolicitarFolios.Folios(4).TipoDocto = 43
                _CnfgServ.SolicitarFolios.Folios(4).DescDocto = "Liquidación Factura"
                _CnfgServ.SolicitarFolios.Folios(4).MinimoFolios = 0
                _CnfgServ.SolicitarFolios.Folios(4).CantidadFolios = 0
                _CnfgServ.SolicitarFolios.Folios(5).TipoDocto = 46
                _CnfgServ.SolicitarFolios.Folios(5).DescDocto = "Factura Compra"
                _CnfgServ.SolicitarFolios.Folios(5).MinimoFolios = 0
                _CnfgServ.SolicitarFolios.Folios(5).CantidadFolios = 0
                _CnfgServ.SolicitarFolios.Folios(6).TipoDocto = 52
                _CnfgServ.SolicitarFolios.Folios(6).DescDocto = "Guía Despacho"
                _CnfgServ.SolicitarFolios.Folios(6).MinimoFolios = 0
                _CnfgServ.SolicitarFolios.Folios(6).CantidadFolios = 0
                _CnfgServ.SolicitarFolios.Folios(7).TipoDocto = 56
                _CnfgServ.SolicitarFolios.Folios(7).DescDocto = "Nota Débito"
                _CnfgServ.SolicitarFolios.Folios(7).MinimoFolios = 0
                _CnfgServ.SolicitarFolios.Folios(7).CantidadFolios = 0
                _CnfgServ.SolicitarFolios.Folios(8).TipoDocto = 61
                _CnfgServ.SolicitarFolios.Folios(8).DescDocto = "Nota Crédito"
                _CnfgServ.SolicitarFolios.Folios(8).MinimoFolios = 0
                _CnfgServ.SolicitarFolios.Folios(8).CantidadFolios = 0
                _CnfgServ.SolicitarFolios.Folios(9).TipoDocto = 110
                _CnfgServ.SolicitarFolios.Folios(9).DescDocto = "Factura Exportación"
                _CnfgServ.SolicitarFolios.Folios(9).MinimoFolios = 0
                _CnfgServ.SolicitarFolios.Folios(9).CantidadFolios = 0
                _CnfgServ.SolicitarFolios.Folios(10).TipoDocto = 111
                _CnfgServ.SolicitarFolios.Folios(10).DescDocto = "Nota Débito Exp."
                _CnfgServ.SolicitarFolios.Folios(10).MinimoFolios = 0
                _CnfgServ.SolicitarFolios.Folios(10).CantidadFolios = 0
                ' Index 11 is the last slot the ReDim above created. Adding a document type needs
                ' a larger bound there and one more New line.
                _CnfgServ.SolicitarFolios.Folios(11).TipoDocto = 112
                _CnfgServ.SolicitarFolios.Folios(11).DescDocto = "Nota Crédito Exp."
                _CnfgServ.SolicitarFolios.Folios(11).MinimoFolios = 0
                _CnfgServ.SolicitarFolios.Folios(11).CantidadFolios = 0

                ' Read the same way as the folio timer: 0 hours and 30 minutes give 30 minutes.
                _CnfgServ.Sincronizador.Horas = 0
                _CnfgServ.Sincronizador.Minutos = 30

                ' Only the paths are stored, and nothing in the constructor creates these folders.
                ' None of them ends with a backslash.
                _CnfgServ.ClienteXML.DirEntrada = "C:\Facturacion\DTE\EntradaDTE"
                _CnfgServ.ClienteXML.DirSalida = "C:\Facturacion\DTE\Procesados"
                _CnfgServ.ClienteXML.DirNoProcesados = "C:\Facturacion\DTE\NoProcesados"
                _CnfgServ.ClienteXML.DirCaf = "C:\Facturacion\CAF"
                _CnfgServ.ClienteXML.DirEsquemas = "C:\Facturacion\Esquemas"
                _CnfgServ.ClienteXML.DirDTExSincronizar = "C:\Facturacion\DTE\XMLPorSincronizar"
                _CnfgServ.ClienteXML.DirDTESincronizado = "C:\Facturacion\DTE\XMLSincronizados"
                _CnfgServ.ClienteXML.DirDTENoSincronizado = "C:\Facturacion\DTE\XMLNoSincronizados"
                _CnfgServ.ClienteXML.DirPDF = "C:\Facturacion\DTE\PDF"
                _CnfgServ.ClienteXML.DirPlantilla = "C:\Facturacion\DTE\Plantillas"
                _CnfgServ.ClienteXML.Certificado = ""
                _CnfgServ.ClienteXML.ClaveCertificado = ""
                _CnfgServ.ClienteXML.genPDF = "S"
                _CnfgServ.ClienteXML.ImpresionAutomatica = "N"
                ' Only the program path is stored, and the constructor does not check that the
                ' file exists.
                _CnfgServ.ClienteXML.PrgImpresion = "C:\Program Files\Tracker Software\PDF Viewer\PDFXCview.exe"
                _CnfgServ.ClienteXML.ImpresoraDoc = ""
                ' Copies and print format are text fields tagged as integer, so 1 is stored as
                ' "1".
                _CnfgServ.ClienteXML.NroCopiasDoc = 1
                ' The Doc and Bol print settings have the same shape and the same defaults: one
                ' copy and format 1 for each.
                _CnfgServ.ClienteXML.FmtImpresionDoc = 1
                ' Plain text with no integer tag, holding "S" like the other flags.
                _CnfgServ.ClienteXML.Imprimiecedible = "S"
                _CnfgServ.ClienteXML.ImpresoraBol = ""
                _CnfgServ.ClienteXML.FmtImpresionBol = 1
                _CnfgServ.ClienteXML.NroCopiasBol = 1
                _CnfgServ.ClienteXML.Logo = ""
                _CnfgServ.ClienteXML.GiroLargo = ""
                _CnfgServ.ClienteXML.SuscripcionSII = ""
                _CnfgServ.ClienteXML.RUTSii = "60803000-K"
                _CnfgServ.ClienteXML.RUTEnvia = ""
                _CnfgServ.ClienteXML.wwwVerificacion = "http://verificacion.example/DTEView"
                _CnfgServ.ClienteXML.CiudadFecha = ""
                _CnfgServ.ClienteXML.FechaResolucion = "22/08/2014"
                _CnfgServ.ClienteXML.NumeroResolucion = "0"
                ' TasaIVA is the only Decimal in the settings, so 19 stays a number. DiasHistorico
                ' below is plain text with no integer tag.
                _CnfgServ.ClienteXML.TasaIVA = 19
                ' Stored as the text "2" in an integer-tagged field.
                _CnfgServ.ClienteXML.DecenCantidad = 2
                _CnfgServ.ClienteXML.DiasHistorico = 5
            End If

        Catch ex As Exception
            ' Every load error ends here as a message box and the constructor still returns, so
            ' callers must cope with Nothing sections.
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Writes the settings where the constructor reads them: the XML of ConfigServices, encrypted
    ''' with Criptografia, in ClteConfigServices.bin beside the program.
    ''' </summary>
    Public Sub Grabar_ConfigServices()
        ' A new Criptografia object is used for each save. Its plain-text property is set first,
        ' then the encrypted text is read back from it.
        Dim Encriptar As New clsValviria.Criptografia
        ' The whole settings object becomes XML first. The constructor's DesSerializeObjeto must
        ' read back the same shape.
        Encriptar.Dato_DesEncriptado = SerializeObjeto(Of ClteConfigServices)(_CnfgServ)
        ' False overwrites any existing file instead of appending. Using closes the writer even
        ' when Write throws, and unlike the constructor, nothing here catches errors, so they
        ' reach the caller.
        Using xSerX As New StreamWriter(Carpeta & "\ClteConfigServices.bin", False)
            ' Only the encrypted text is written, with nothing added before or after, which
            ' matches the constructor's ReadToEnd.
            xSerX.Write(Encriptar.Dato_Encriptado)
        End Using
    End Sub

End Class


#Region "CONFIGURACION SERVICIOS"
''' <summary>
''' Classes generated by the xsd tool from the settings schema. Field names become XML element
''' names, so renaming a field breaks reading any existing settings file.
''' </summary>
<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=false), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class ClteConfigServices

    ''' <summary>
    ''' Each section is saved as an element named after its field, in this order. A section that is
    ''' Nothing is left out when writing.
    ''' </summary>
    Public General As ClteConfigServicesGeneral
    Public SolicitarFolios As ClteConfigServicesSolicitarFolios
    Public Sincronizador As ClteConfigServicesSincronizador
    Public ClienteXML As ClteConfigServicesClienteXML
End Class

''' <summary>
''' Every field here is plain text, including the flags and the connection settings.
''' </summary>
<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class ClteConfigServicesGeneral

    Public RUTEmpresa As String

    Public DIRLogs As String

    Public ConexionLocalMaster As String

    Public ConexionLocalVALLEDOR As String
    ''' <summary>
    ''' The only General field the constructor's defaults leave unset, so on a first run it is
    ''' Nothing and no element is written for it.
    ''' </summary>
    Public ConexionLocalGDDTE As String

    Public connSincronizado As String

    Public WSSincronizador As String

    Public SolicitarFoliosXML As String

    Public SincronizacionDirecta As String

    Public ClaveProducto As String

    Public NombreTerminal As String

    Public NPROD As String

    Public SNE As String
End Class

''' <summary>
''' The folio settings: a Horas and Minutos pair for the interval, plus one Folios entry per
''' document type.
''' </summary>
<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class ClteConfigServicesSolicitarFolios

    ''' <summary>
    ''' DataType integer makes the serializer write and read the text as xs:integer.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Horas As String

    ''' <summary>
    ''' Integer-tagged like Horas. The constructor's default for it is 20.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Minutos As String

    ''' <summary>
    ''' Without a wrapper element, each array entry is written as a repeated Folios element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Folios")> _
    Public Folios() As ClteConfigServicesSolicitarFoliosFolios
End Class

''' <summary>
''' One document type's folio settings. The constructor's defaults create 12 of these, each with a
''' different type code.
''' </summary>
<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class ClteConfigServicesSolicitarFoliosFolios

    ''' <summary>
    ''' Holds the type code as text. The defaults run from 33 to 112, and the array is not kept in
    ''' code order, since 39 comes before 34.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public TipoDocto As String

    ''' <summary>
    ''' Plain text with no integer tag, holding the label shown for the code.
    ''' </summary>
    Public DescDocto As String

    ''' <summary>
    ''' Integer-tagged text. The constructor's default is 0 for every type.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public MinimoFolios As String

    ''' <summary>
    ''' Integer-tagged text. The constructor's default is 0 for every type.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public CantidadFolios As String
End Class

''' <summary>
''' Has the same Horas and Minutos pair as the folio settings, but no list. The default interval is
''' 30 minutes.
''' </summary>
<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class ClteConfigServicesSincronizador

    ''' <summary>
    ''' Integer-tagged text, like the folio timer's Horas.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Horas As String

    ''' <summary>
    ''' Integer-tagged text. The constructor's default for it is 30.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Minutos As String
End Class

''' <summary>
''' Holds the folder paths, the certificate and its password, the print options and the remaining
''' document text fields. The constructor sets every field of this class when it builds defaults.
''' </summary>
<System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class ClteConfigServicesClienteXML

    Public DirEntrada As String

    Public DirSalida As String

    Public DirNoProcesados As String

    Public DirCaf As String

    Public DirEsquemas As String

    Public DirDTExSincronizar As String

    Public DirDTESincronizado As String

    Public DirDTENoSincronizado As String

    Public DirPDF As String

    Public DirPlantilla As String

    Public Certificado As String

    Public ClaveCertificado As String

    Public genPDF As String

    Public ImpresionAutomatica As String

    Public PrgImpresion As String

    Public ImpresoraDoc As String

    ''' <summary>
    ''' Its Bol counterpart, NroCopiasBol, is also integer-tagged text and also defaults to 1.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public NroCopiasDoc As String

    ''' <summary>
    ''' Integer-tagged text with a default of 1, the same as FmtImpresionBol.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public FmtImpresionDoc As String

    ''' <summary>
    ''' Plain text with no integer tag, set to "S" by default.
    ''' </summary>
    Public Imprimiecedible As String

    Public ImpresoraBol As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public FmtImpresionBol As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public NroCopiasBol As String

    Public Logo As String

    Public GiroLargo As String

    Public SuscripcionSII As String

    Public RUTSii As String

    Public RUTEnvia As String

    Public wwwVerificacion As String

    Public CiudadFecha As String

    Public FechaResolucion As String

    ''' <summary>
    ''' Integer-tagged text even though it holds an identifier. The default is "0".
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public NumeroResolucion As String

    ''' <summary>
    ''' Unlike the integer-tagged text fields, this one is a real Decimal.
    ''' </summary>
    Public TasaIVA As Decimal

    ''' <summary>
    ''' Integer-tagged text with a default of 2.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public DecenCantidad As String

    ''' <summary>
    ''' Left as plain text although its default is a number.
    ''' </summary>
    Public DiasHistorico As String
End Class
#End Region
