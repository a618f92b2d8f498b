' Runs as a Windows service that watches an intake folder and turns each new TXT or XML file into
' an electronic tax document. OnStart reads folder paths from clsSII.ClteConfig and points the
' CarpetaEntrada watcher at the intake folder. Each Created event logs a header, checks that the
' configured SNE value equals the computer name, and hands the event to Procesar. Procesar reads
' the file, normalises its markers, and uses EsBoletaTXT or EsBoletaXML to send it to DTEBoletaXML
' or DoctoTXT_DTE_XML. It then moves the file to a dated output folder and can render, save and
' print PDFs, while files that fail earlier go to a dated folder under DirNoProc. Every step
' writes through GuardarLog into a per-day log named after the event log source, and
' VerificarDirectorios creates the folders the run writes into.
Imports System
Imports System.IO
Imports System.Net.Mail
Imports System.ServiceProcess
Imports System.Xml
Imports System.Xml.XPath
Imports System.Text
Imports Conection.Criptografia
Imports clsValviria.RUT
Imports clsSII.DoctoTXT_DTE_XML
Imports System.Security.Cryptography
Imports clsPDF
Imports clsSII.ConfigServices
Imports clseBoleta.DTEBoletaXML
Imports clsSII.ClteConfig
Imports clseBoleta

''' <summary>
''' Designer-generated service class; the fields after the designer region hold folder settings
''' copied once in OnStart and per-file state that each Created event rewrites.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class CargaTXTCltXML
    Inherits System.ServiceProcess.ServiceBase

#Region " Código generado por el Diseñador de componentes "

    Public Sub New()
        MyBase.New()

        'El Diseñador de componentes requiere esta llamada.
        InitializeComponent()

        'Agregue el código de inicialización después de la llamada a InitializeComponent

    End Sub

    'Los servicios reemplazan al método Dispose de la clase base para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' Punto de entrada principal del proceso
    <System.Diagnostics.DebuggerNonUserCode()> _
    <MTAThread()> _
    Public Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase
        ' Registers a single instance of this service with the Service Control Manager; Run blocks
        ' until the service stops.
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New CargaTXTCltXML}
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    ' El Diseñador de componentes requiere el siguiente procedimiento
    ' Puede modificarse utilizando el Diseñador de componentes. 
    ' No lo modifique con el editor de código.

    Private components As System.ComponentModel.IContainer

    Friend WithEvents EventLog1 As System.Diagnostics.EventLog
    ''' <summary>
    ''' Watcher whose Created events drive all processing; its path, filters and buffer size are set
    ''' in OnStart rather than in InitializeComponent.
    ''' </summary>
    Friend WithEvents CarpetaEntrada As System.IO.FileSystemWatcher

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer. 
    ' Do not modify it using the code editor.

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.EventLog1 = New System.Diagnostics.EventLog()
        Me.CarpetaEntrada = New System.IO.FileSystemWatcher()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CarpetaEntrada, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'CarpetaEntrada
        '
        Me.CarpetaEntrada.EnableRaisingEvents = True
        Me.CarpetaEntrada.IncludeSubdirectories = True
        '
        'Service1
        '
        Me.ServiceName = "Service1"
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CarpetaEntrada, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#End Region
    ''' <summary>
    ''' Read in OnStart and again for every file, so printers, PDF flags, the SNE check and
    ''' processor settings are taken from Config at processing time.
    ''' </summary>
    Dim Config As New clsSII.ClteConfig
    ''' <summary>
    ''' DirEntrada is watched; DirSalida receives processed files under a yyyyMMdd subfolder,
    ''' DirNoProc receives failed files under E_yyyyMMdd, and DirPDF holds generated PDFs under
    ''' yyyyMMdd.
    ''' </summary>
    Dim DirEntrada As String = ""
    Dim DirSalida As String = ""
    ''' <summary>
    ''' Reset at the start of each Procesar call; see the existence check there.
    ''' </summary>
    Dim DirCopia As String = "C:\Facturacion\RTS\"
    Dim DirNoProc As String = ""
    Dim DirPDF As String = ""
    ''' <summary>
    ''' Joined directly to a yyyyMMdd folder name in GuardarLog, so it needs a trailing backslash
    ''' for the date folder to land inside it.
    ''' </summary>
    Dim DirLogs As String = ""
    Dim DirOtrosErrores As String = ""
    Dim _RUT As New clsValviria.RUT

    ''' <summary>
    ''' Per-file output paths kept as fields; each file overwrites them, and Created events raised
    ''' on separate thread-pool threads share them along with FechProc and DirCopia.
    ''' </summary>
    Dim ArchivoPDF As String = ""
    Dim ArchivoPDFCedible As String = ""

    ''' <summary>
    ''' Set to the event log source name in OnStart; it is the log file base name and is passed to
    ''' DoctoTXT_DTE_XML as ArchivoLog, so it must be set before any GuardarLog call.
    ''' </summary>
    Dim Metodo As String
    ''' <summary>
    ''' Timestamp of the current Created event; GuardarLog uses it only to pick the day folder, so
    ''' all lines for one file go to the same day's log even past midnight.
    ''' </summary>
    Dim FechProc As Date


    Protected Overrides Sub OnStart(ByVal args() As String)
        ' Agregue aquí el código de inicio del servicio. Quizás también sea necesario
        ' enviar instrucciones a SCM con el método Start.

        EventLog1.Source = "Carga_TXTClienteXML"
        EventLog1.Log = ""
        EventLog1.WriteEntry("Inicializando", EventLogEntryType.Information)
        Metodo = _
         Me.EventLog1.Source

        ' Any failure here is written to the event log and rethrown, so the service does not
        ' start.
        Try
            'Cargar Directorios
            DirLogs = Config.ConfigServices.General.DIRLogs
            DirEntrada = Config.ConfigServices.ClienteXML.DirEntrada
            DirSalida = Config.ConfigServices.ClienteXML.DirSalida
            DirNoProc = Config.ConfigServices.ClienteXML.DirNoProcesados
            DirPDF = Config.ConfigServices.ClienteXML.DirPDF

            'Verificar y Crear Directorios
            VerificarDirectorios(DirEntrada)

            ' Assigned after VerificarDirectorios because FileSystemWatcher rejects a Path that
            ' does not exist.
            Me.CarpetaEntrada.Path = DirEntrada
            '//Habilita el evento
            Me.CarpetaEntrada.EnableRaisingEvents = True
            Me.CarpetaEntrada.Filter = "*.*"
            ' A new subfolder also raises Created and reaches Procesar, where it is ignored unless
            ' its name ends in .TXT or .XML.
            Me.CarpetaEntrada.NotifyFilter = IO.NotifyFilters.DirectoryName Or _
             IO.NotifyFilters.FileName Or IO.NotifyFilters.LastAccess Or _
             IO.NotifyFilters.LastWrite
            ' 40 * 1024 = 40960 bytes, five times the watcher's default of 8192, so a burst of
            ' arriving files is less likely to overflow the notification buffer.
            Me.CarpetaEntrada.InternalBufferSize = 40 * 1024  '//Buffer suficiente para transferencias rápidas
        Catch ex As Exception
            EventLog1.WriteEntry(ex.Message & "(OnStart)", EventLogEntryType.Error)
            Throw
        End Try


    End Sub

    Protected Overrides Sub OnStop()
        ' Agregue aquí el código de detención del servicio.
        EventLog1.WriteEntry("Servicio Finalizado", EventLogEntryType.Information)
    End Sub

    ''' <summary>
    ''' Moves an existing file aside so a later File.Move to the same path does not fail on an
    ''' existing target. The last four characters are kept as the extension: C:\out\a.txt becomes
    ''' C:\out\a_ plus a timestamp in pattern yyyyMMddhhmmssffff plus .txt. Does nothing when the
    ''' file is absent.
    ''' </summary>
    Public Sub Verificar_Archivo(ByVal f_Origen)
        Dim f_Destino As String
        If File.Exists(f_Origen) Then
            '
            f_Destino = Mid(f_Origen, 1, Len(f_Origen) - 4) & "_" & Format(Now, "yyyyMMddhhmmssffff") & Mid(f_Origen, Len(f_Origen) - 3, 4)
            File.Move(f_Origen, f_Destino)
            '
        End If

    End Sub

    ''' <summary>
    ''' Runs once per Created event and writes a header block with the configured folders to the
    ''' day's log before any check.
    ''' </summary>
    Private Sub CarpetaEntrada_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles CarpetaEntrada.Created

        FechProc = Now

        'Primer Mensaje de proceso
        GuardarLog(FechProc, New String("="c, 80))
        GuardarLog(FechProc, "Iniciando Proceso de Carga (" & Format(Now, "dd/MM/yyyy HH:mm:ss:ffff") & ")")
        GuardarLog(FechProc, "Directorio entrada de documentos: " & DirEntrada)
        GuardarLog(FechProc, "Directorio documentos no procesados: " & DirNoProc)
        GuardarLog(FechProc, "Directorio salida de documentos: " & DirSalida)
        GuardarLog(FechProc, "Directorio de PDF's: " & DirPDF)
        GuardarLog(FechProc, New String("="c, 80) & vbCrLf)

        ' Processing goes on only when the configured SNE value equals this computer's name;
        ' otherwise the message is logged and the new file stays in the intake folder untouched.
        If Config.ConfigServices.General.SNE <> My.Computer.Name.ToString Then
            GuardarLog(FechProc, vbCrLf & "El aplicativo se encuentra mal instalado por problema de licencia. No se podra ejecutar.")
            Exit Sub
        End If

        Procesar(e)
    End Sub

    ''' <summary>The work behind the licence tie: one new TXT or XML file of the intake folder.</summary>
    Private Sub Procesar(ByVal e As System.IO.FileSystemEventArgs)
        Dim Carpeta As String
        Dim Archivo As String
        Dim strFecha As String
        ' Extension upper-cased without the dot, e.g. C:\in\f001.xml gives XML; it may later
        ' become ACE and is passed on to the processors.
        Dim TipoArchivo As String = Replace(UCase(Path.GetExtension(e.FullPath)), ".", "")
        Dim DocumentoValido As Boolean = False
        Dim resultado As String

        Archivo = ""

        ' Any other extension falls to the empty Else branch and the file stays where it is with
        ' no further logging.
        If UCase(Path.GetExtension(e.FullPath)) = ".TXT" Or UCase(Path.GetExtension(e.FullPath)) = ".XML" Then
            strFecha = Format(Now, "yyyyMMdd")
            ' Failed files go to DirNoProc\E_yyyyMMdd, while outputs and PDFs use plain yyyyMMdd
            ' folders.
            Carpeta = "E_" & strFecha
            ' This outer handler only sees failures in folder creation or in reading the file;
            ' those are logged but the file is not moved, so it remains in the intake folder.
            Try
                'Directorio para Encolamiento
                'Directorios Por Fecha
                VerificarDirectorios(DirSalida & "\" & strFecha)

                '20080929 - Solo si Existe el Directorio Copia se envia.
                DirCopia = "C:\Facturacion\RTS\"
                ' The copy folder is optional: only when C:\Facturacion\RTS\ exists does DirCopia
                ' become that path plus the date folder; otherwise it is emptied before being
                ' handed to the processors.
                If Directory.Exists(DirCopia) Then
                    GuardarLog(FechProc, "Directorio Copia Retail - " & DirCopia)
                    DirCopia = DirCopia & strFecha
                    VerificarDirectorios(DirCopia)
                Else
                    DirCopia = ""
                End If

                VerificarDirectorios(DirNoProc & "\" & Carpeta)
                VerificarDirectorios(DirPDF & "\" & strFecha)
                ' Also handed to both processors as DirectorioDTE, so it is created before they
                ' run.
                VerificarDirectorios(Config.ConfigServices.ClienteXML.DirDTExSincronizar)

                Dim f_Origen As String = e.FullPath
                Archivo = Path.GetFileName(f_Origen)
                Dim str_texto As String = ""
                'Aquí continua el proceso
                '
                Dim val_archivo As Boolean = False
                ' The Created event can arrive while the writer still holds the file, so the read
                ' is retried immediately until it succeeds; once a failure happens more than 60
                ' seconds after the first attempt, its message is rethrown to the outer handler.
                Dim intento As Date = Now
                Dim ahora As Date = Now
                Do
                    Try
                        Dim depositoArchivo As New StreamReader(f_Origen)
                        str_texto = depositoArchivo.ReadToEnd()
                        depositoArchivo.Dispose()
                        depositoArchivo.Close()
                        val_archivo = True
                    Catch ex As Exception
                        ahora = Now
                        If DateDiff(DateInterval.Second, intento, ahora) > 60 Then
                            Throw New Exception(ex.Message)
                        End If

                    End Try
                Loop Until val_archivo = True

                'Limpiar Archivo para elimiar caracteres no deseados
                'Carátula de fin de archivo es:
                'EN2||...| (opcional)
                str_texto = RTrim(LTrim(str_texto))
                Dim RUTEmpresa As String = Config.ConfigServices.General.RUTEmpresa

                ' Any failure from here until a processor returns is logged, the source is moved
                ' to the dated no-processed folder, and an event log error points at the day's
                ' log.
                Try
                    ''Verificar Manejo de Boletas
                    str_texto = Replace(str_texto, vbCr & "EN1|", "ENC|")
                    ' The first Replace matches only bare-CR line endings and drops that CR; this
                    ' one renames EN1| anywhere else to ENC|.
                    str_texto = Replace(str_texto, "EN1|", "ENC|")
                    ' Removes only the CR-LF and the EN2| prefix, so the EN2 line's remaining
                    ' fields join the previous line: A, CR-LF, EN2|x| becomes Ax|.
                    str_texto = Replace(str_texto, vbCrLf & "EN2|", "")

                    If TipoArchivo = "TXT" Then
                        Dim auxArray() As String = str_texto.Split("~")

                        ' A TXT containing ~ is treated as the ACE format: every CR and LF is
                        ' removed and TipoArchivo becomes ACE, which is what the processor then
                        ' receives.
                        If auxArray.Length > 1 Then
                            str_texto = Replace(Replace(str_texto, vbCr, ""), vbLf, "")
                            TipoArchivo = "ACE"
                            auxArray = str_texto.Split("~")
                            Dim auxArray2() As String = auxArray(0).Split("}")
                        End If
                        ' For ACE input the line feeds are gone, so EsBoletaTXT sees the whole
                        ' text as its first line and tests the second |-separated field of the
                        ' text.
                        DocumentoValido = EsBoletaTXT(str_texto)
                    Else
                        ' The bare DTE root gets a version attribute before the boleta test, and
                        ' the processor receives this altered text.
                        str_texto = Replace(str_texto, "<DTE>", "<DTE version=""1.0"">")
                        DocumentoValido = EsBoletaXML(str_texto)

                    End If

                    ' Logs the test result as Boleta True or Boleta False.
                    GuardarLog(FechProc, "Boleta " & CStr(DocumentoValido))

                    ' Boletas go through DTEBoletaXML and BolPDF; anything else goes through
                    ' DoctoTXT_DTE_XML and GenPDF.
                    If DocumentoValido Then
                        'SI Boleta
                        Dim docto As New DTEBoletaXML
                        docto.DIR_ESQUEMAS = Config.ConfigServices.ClienteXML.DirEsquemas
                        docto.DirectorioCaf = Config.ConfigServices.ClienteXML.DirCaf
                        docto.DirectorioDTE = Config.ConfigServices.ClienteXML.DirDTExSincronizar
                        docto.Certificado = Config.ConfigServices.ClienteXML.Certificado

                        Dim Criptografia As New Conection.Criptografia
                        Criptografia.Dato_DesEncriptado = Config.ConfigServices.ClienteXML.ClaveCertificado
                        ' The configured ClaveCertificado is assigned as Dato_DesEncriptado and
                        ' Dato_Encriptado is read back; that value, not the raw setting, is what
                        ' the processor receives.
                        docto.ClaveCertificado = Criptografia.Dato_Encriptado
                        docto.TipoArchivo = UCase(TipoArchivo)
                        ' Clears the destination before processing so the File.Move afterwards
                        ' cannot collide with an earlier same-named file from this day.
                        Verificar_Archivo(DirSalida & "\" & strFecha & "\" & Archivo)

                        ' FechaResolucion must be text that CDate can parse under the service
                        ' account's culture; it is rewritten as yyyy-MM-dd.
                        docto.FechaResol = _
                         Format(CDate(Config.ConfigServices.ClienteXML.FechaResolucion), "yyyy-MM-dd")
                        docto.NumeroResol = Config.ConfigServices.ClienteXML.NumeroResolucion
                        docto.RUTEmisor = Config.ConfigServices.General.RUTEmpresa
                        docto.RUTEnvia = Config.ConfigServices.ClienteXML.RUTEnvia
                        docto.RUTSII = Config.ConfigServices.ClienteXML.RUTSii
                        docto.DirectorioCopia = DirCopia


                        '20081003 - Se modifica procedimiento a Function, para pasar
                        'como parámetro el nombre del archivo que se está procesando.

                        Dim strResultado As String
                        ' The returned string feeds every BolPDF.GeneraPDF call below; an
                        ' exception here skips the move and sends the source to the no-processed
                        ' folder.
                        strResultado = docto.Procesar_Archivo(str_texto)
                        GuardarLog(FechProc, "Archivo procesado: " & Archivo)

                        ' From here on errors are only logged: the document is already processed,
                        ' and if the move itself fails the source stays in the intake folder.
                        Try
                            'Mover Archivo Procesado
                            File.Move(f_Origen, DirSalida & "\" & strFecha & "\" & Archivo)

                            'Crear de nuevo el objeto para generar el PDF de la boleta
                            Dim Boleta As New BolPDF

                            'Datos de configuración necesarios
                            Boleta.Giro = Config.ConfigServices.ClienteXML.GiroLargo
                            Boleta.www = Config.ConfigServices.ClienteXML.wwwVerificacion
                            Boleta.Logo = Config.ConfigServices.ClienteXML.Logo
                            Boleta.SuscripcionSII = Config.ConfigServices.ClienteXML.SuscripcionSII
                            Boleta.DirPlantilla = Config.ConfigServices.ClienteXML.DirPlantilla

                            Boleta.Fecha_Resolucion = Config.ConfigServices.ClienteXML.FechaResolucion
                            Boleta.Ciudad_Fecha = Config.ConfigServices.ClienteXML.CiudadFecha
                            Boleta.Numero_Resolucion = Config.ConfigServices.ClienteXML.NumeroResolucion
                            Boleta.Porcentaje_IVA = CDbl(Config.ConfigServices.ClienteXML.TasaIVA)
                            ' The backslash makes % literal, so a rate of 10 is shown as 10%.
                            Boleta.Formato_IVA = "##\%"
                            '20080924 - Cantidad de decimales
                            Boleta.Decimales_en_Cantidad = CInt(Config.ConfigServices.ClienteXML.DecenCantidad)

                            'Boleta termica?
                            If Config.ConfigServices.ClienteXML.FmtImpresionDoc = 1 Or Config.ConfigServices.ClienteXML.FmtImpresionDoc = 2 Then
                                'Imprimir boleta térmica
                                Boleta.GeneraPDF(strResultado, Nothing, Config.ConfigServices.ClienteXML.ImpresoraBol, True, CInt(Config.ConfigServices.ClienteXML.FmtImpresionBol), CInt(Config.ConfigServices.ClienteXML.NroCopiasBol))

                                'Si se genera PDF
                                If Config.ConfigServices.ClienteXML.genPDF = "S" Then
                                    'Generar PDF de la Boleta CON TODOS LOS CALCULOS y GENERACION DE OBJETOS DE DBOLETA
                                    Dim PDF_Boleta() As Byte = Nothing
                                    ' File name is DTE-, the document type, a dash and the folio
                                    ' padded to eight digits, plus .pdf; folio 1234 becomes
                                    ' 00001234. In this branch the ticket was already sent to
                                    ' ImpresoraBol, and the saved PDF never goes to the external
                                    ' print program.
                                    ArchivoPDF = DirPDF & "\" & strFecha & "\DTE-" & docto.TipoDocto & "-" & Format(docto.Folio, "00000000") & ".pdf"
                                    Boleta.GeneraPDF(strResultado, PDF_Boleta, "", False, 0, CInt(Config.ConfigServices.ClienteXML.NroCopiasBol))
                                    Dim Archivo_pdf As New FileStream(ArchivoPDF, FileMode.Create)
                                    ' PDF_Boleta is read after GeneraPDF returns, so the call must
                                    ' have filled it; if it is still Nothing, Write throws and the
                                    ' handler below only logs it.
                                    Archivo_pdf.Write(PDF_Boleta, 0, PDF_Boleta.Count)
                                    Archivo_pdf.Close()
                                End If

                            Else
                                ' Non-thermal boletas: the PDF is rendered with the configured
                                ' FmtImpresionBol and may then be sent to PrgImpresion on
                                ' ImpresoraBol.
                                If Config.ConfigServices.ClienteXML.genPDF = "S" Then
                                    'Generar PDF de la Boleta CON TODOS LOS CALCULOS y GENERACION DE OBJETOS DE DBOLETA
                                    Dim PDF_Boleta() As Byte = Nothing
                                    ArchivoPDF = DirPDF & "\" & strFecha & "\DTE-" & docto.TipoDocto & "-" & Format(docto.Folio, "00000000") & ".pdf"
                                    Boleta.GeneraPDF(strResultado, PDF_Boleta, "", False, CInt(Config.ConfigServices.ClienteXML.FmtImpresionBol), CInt(Config.ConfigServices.ClienteXML.NroCopiasBol))
                                    Dim Archivo_pdf As New FileStream(ArchivoPDF, FileMode.Create)
                                    Archivo_pdf.Write(PDF_Boleta, 0, PDF_Boleta.Count)
                                    Archivo_pdf.Close()

                                    GuardarLog(FechProc, "Se genero PDF Boleta: " & ArchivoPDF)

                                    If Config.ConfigServices.ClienteXML.ImpresionAutomatica = "S" Then
                                        ' Launches the print program with
                                        ' /print:printer="printer" "pdf"  and does not wait for
                                        ' it, so the log line records the launch, not a finished
                                        ' print.
                                        Process.Start(Config.ConfigServices.ClienteXML.PrgImpresion, " /print:printer=""" & _
                                         Config.ConfigServices.ClienteXML.ImpresoraBol & """ """ & _
                                         ArchivoPDF & """")
                                        GuardarLog(FechProc, "Se Imprimio el PDF Boleta: " & ArchivoPDF)
                                    End If
                                End If
                            End If

                        Catch ex As Exception
                            GuardarLog(FechProc, _
                             "Se encontro un problema despues de procesar este archivo: " & Archivo & vbCrLf & New String(vbTab, 10) & vbCrLf & Trim(ex.Message))

                        End Try

                    Else
                        'No es Boleta!!
                        Dim doctoDTE As New DoctoTXT_DTE_XML
                        doctoDTE.DIR_ESQUEMAS = Config.ConfigServices.ClienteXML.DirEsquemas
                        doctoDTE.DirectorioCaf = Config.ConfigServices.ClienteXML.DirCaf
                        doctoDTE.DirectorioDTE = Config.ConfigServices.ClienteXML.DirDTExSincronizar
                        doctoDTE.Certificado = Config.ConfigServices.ClienteXML.Certificado

                        Dim Criptografia As New Conection.Criptografia
                        Criptografia.Dato_DesEncriptado = Config.ConfigServices.ClienteXML.ClaveCertificado
                        doctoDTE.ClaveCertificado = Criptografia.Dato_Encriptado

                        ' As with boletas, an earlier same-named output is renamed aside before
                        ' the move.
                        Verificar_Archivo(DirSalida & "\" & strFecha & "\" & Archivo)
                        doctoDTE.ArchivoLog = Metodo
                        doctoDTE.DirectorioCopia = DirCopia

                        '20081003 - Se modifica procedimiento a Function, para pasar
                        'como parámetro el nombre del archivo que se está procesando.

                        resultado = doctoDTE.ProcesarDocumentos(str_texto, UCase(TipoArchivo))
                        GuardarLog(FechProc, "Archivo procesado: " & Archivo)

                        Try
                            ' Both names use TipoDocto and FolioSII read after ProcesarDocumentos,
                            ' so they describe the document just processed; the cedible copy adds
                            ' _Cedible before .pdf.
                            ArchivoPDFCedible = DirPDF & "\" & strFecha & "\DTE-" & doctoDTE.TipoDocto & "-" & Format(doctoDTE.FolioSII, "00000000") & "_Cedible" & ".pdf"
                            ArchivoPDF = DirPDF & "\" & strFecha & "\DTE-" & doctoDTE.TipoDocto & "-" & Format(doctoDTE.FolioSII, "00000000") & ".pdf"
                            Dim PDF_Factura() As Byte = Nothing
                            Dim GenPdfDoc As New GenPDF
                            'Mover Archivo Procesado
                            File.Move(f_Origen, DirSalida & "\" & strFecha & "\" & Archivo)


                            GenPdfDoc.Giro = Config.ConfigServices.ClienteXML.GiroLargo
                            GenPdfDoc.Suscripcion_SII = Config.ConfigServices.ClienteXML.SuscripcionSII
                            GenPdfDoc.Decimales_en_Cantidad = CInt(Config.ConfigServices.ClienteXML.DecenCantidad)
                            GenPdfDoc.Fecha_Resolucion = Config.ConfigServices.ClienteXML.FechaResolucion
                            GenPdfDoc.Numero_Resolucion = Config.ConfigServices.ClienteXML.NumeroResolucion
                            GenPdfDoc.Logo = Config.ConfigServices.ClienteXML.Logo
                            'Factura termica?
                            If Config.ConfigServices.ClienteXML.FmtImpresionDoc = 1 Or Config.ConfigServices.ClienteXML.FmtImpresionDoc = 2 Or Config.ConfigServices.ClienteXML.FmtImpresionDoc = 50 Then
                                ' The direct print's cedible flag follows Imprimiecedible, while
                                ' the saved PDFs below always come as one plain and one cedible
                                ' file.
                                GenPdfDoc.PDF_Cedible = IIf(Config.ConfigServices.ClienteXML.Imprimiecedible = "S", True, False)
                                GenPdfDoc.GeneraPDF(resultado, Nothing, Config.ConfigServices.ClienteXML.ImpresoraDoc, True, _
                                 CInt(Config.ConfigServices.ClienteXML.FmtImpresionDoc), CInt(Config.ConfigServices.ClienteXML.NroCopiasDoc))
                                If Config.ConfigServices.ClienteXML.genPDF = "S" Then
                                    GenPdfDoc.Ciudad_Fecha = Config.ConfigServices.ClienteXML.CiudadFecha
                                    GenPdfDoc.DirPlantilla = Config.ConfigServices.ClienteXML.DirPlantilla
                                    GenPdfDoc.Porcentaje_IVA = CDbl(Config.ConfigServices.ClienteXML.TasaIVA)
                                    GenPdfDoc.Formato_IVA = "##\%"


                                    GenPdfDoc.PDF_Cedible = False
                                    ' The same PDF_Factura array is written after each of the two
                                    ' calls, so each GeneraPDF call must replace its contents
                                    ' before the next Write.
                                    GenPdfDoc.GeneraPDF(resultado, PDF_Factura, "", True, 13, 1)
                                    Dim Archivo_pdf As New FileStream(ArchivoPDF, FileMode.Create)
                                    Archivo_pdf.Write(PDF_Factura, 0, PDF_Factura.Count)
                                    Archivo_pdf.Close()
                                    GuardarLog(FechProc, "Se genero PDF: " & ArchivoPDF)
                                    GenPdfDoc.DirPlantilla = Config.ConfigServices.ClienteXML.DirPlantilla
                                    GenPdfDoc.PDF_Cedible = True
                                    GenPdfDoc.GeneraPDF(resultado, PDF_Factura, "", True, 13, 1)
                                    Dim Archivo_pdf_Cedible As New FileStream(ArchivoPDFCedible, FileMode.Create)
                                    Archivo_pdf_Cedible.Write(PDF_Factura, 0, PDF_Factura.Count)
                                    Archivo_pdf_Cedible.Close()
                                    GuardarLog(FechProc, "Se genero PDF Cedible: " & ArchivoPDFCedible)
                                End If

                            Else

                                ' Non-thermal formats: both PDFs are saved; with automatic
                                ' printing the plain PDF is always printed and the cedible one
                                ' only when Imprimiecedible is S.
                                If Config.ConfigServices.ClienteXML.genPDF = "S" Then
                                    GenPdfDoc.Ciudad_Fecha = Config.ConfigServices.ClienteXML.CiudadFecha
                                    GenPdfDoc.DirPlantilla = Config.ConfigServices.ClienteXML.DirPlantilla
                                    GenPdfDoc.Porcentaje_IVA = CDbl(Config.ConfigServices.ClienteXML.TasaIVA)
                                    GenPdfDoc.Formato_IVA = "##\%"

                                    GenPdfDoc.PDF_Cedible = False
                                    GenPdfDoc.GeneraPDF(resultado, PDF_Factura, "", False, 1, 1)
                                    Dim Archivo_pdf As New FileStream(ArchivoPDF, FileMode.Create)
                                    Archivo_pdf.Write(PDF_Factura, 0, PDF_Factura.Count)
                                    Archivo_pdf.Close()
                                    GuardarLog(FechProc, "Se genero PDF: " & ArchivoPDF)

                                    GenPdfDoc.DirPlantilla = Config.ConfigServices.ClienteXML.DirPlantilla
                                    GenPdfDoc.PDF_Cedible = True
                                    GenPdfDoc.GeneraPDF(resultado, PDF_Factura, "", False, 1, 1)
                                    Dim Archivo_pdf_Cedible As New FileStream(ArchivoPDFCedible, FileMode.Create)
                                    Archivo_pdf_Cedible.Write(PDF_Factura, 0, PDF_Factura.Count)
                                    Archivo_pdf_Cedible.Close()
                                    GuardarLog(FechProc, "Se genero PDF Cedible: " & ArchivoPDFCedible)

                                    'Imprimir PDF cedible
                                    If Config.ConfigServices.ClienteXML.ImpresionAutomatica = "S" Then
                                        Process.Start(Config.ConfigServices.ClienteXML.PrgImpresion, " /print:printer=""" & _
                                         Config.ConfigServices.ClienteXML.ImpresoraDoc & """ """ & _
                                         ArchivoPDF & """")
                                        GuardarLog(FechProc, "Se Imprimio el PDF : " & ArchivoPDF)
                                        If Config.ConfigServices.ClienteXML.Imprimiecedible = "S" Then
                                            Process.Start(Config.ConfigServices.ClienteXML.PrgImpresion, " /print:printer=""" & _
                                             Config.ConfigServices.ClienteXML.ImpresoraDoc & """ """ & _
                                             ArchivoPDFCedible & """")
                                            GuardarLog(FechProc, "Se Imprimio el PDF Cedible : " & ArchivoPDFCedible)
                                        End If
                                    End If
                                End If
                            End If


                        Catch ex As Exception
                            GuardarLog(FechProc, _
                             "Se encontro un problema despues de procesar este archivo: " & Archivo & vbCrLf & New String(vbTab, 10) & vbCrLf & Trim(ex.Message))

                        End Try

                    End If
                Catch ex As Exception
                    ' The source is moved to DirNoProc\E_yyyyMMdd under its own name, after any
                    ' same-named file already there is renamed aside.
                    GuardarLog(FechProc, _
                    "NO se pudo procesar el archivo: " & Archivo & vbCrLf & New String(vbTab, 10) & vbCrLf & Trim(ex.Message))

                    'Mover Archivo con Error
                    If File.Exists(e.FullPath) Then
                        GuardarLog(FechProc, _
                        "Se mueve el arvhivo " & e.FullPath & " a " & DirNoProc & "\" & Carpeta & "\" & Archivo)

                        Verificar_Archivo(DirNoProc & "\" & Carpeta & "\" & Archivo)
                        File.Move(e.FullPath, DirNoProc & "\" & Carpeta & "\" & Archivo)
                    End If

                    ' Points the operator to the day's log: DirLogs, the processing date as
                    ' yyyyMMdd, then the source name with .LOG.
                    EventLog1.WriteEntry("Se produjo un problema al procesar archivo " & Archivo & ". Para mas detalle revisar archivo " & DirLogs & Format(FechProc, "yyyyMMdd") & "\" & Metodo & ".LOG", EventLogEntryType.Error)

                End Try

            Catch ex As Exception
                GuardarLog(FechProc, _
                "NO se pudo obtener la información del archivo: " & Archivo & vbCrLf & New String(vbTab, 10) & vbCrLf & Trim(ex.Message))
            End Try

            ' Adds a blank line so this file's entries stand apart from the next file's in the
            ' shared log.
            GuardarLog(FechProc, vbCrLf)
        Else
            'Ignorar, no es archivo a procesar!
        End If


    End Sub

#Region "Funciones y Procedimientos"

    ''' <summary>
    ''' Creates a path one segment at a time. For "D:\Logs\Srv" it checks "D:\Logs", then
    ''' "D:\Logs\Srv", creating whichever is missing below the root. Errors are rethrown with the directory name
    ''' prepended.
    ''' </summary>
    Public Sub VerificarDirectorios(ByVal str_Directorio As String)
        Try
            Dim i As Integer
            Dim str_VD As String = ""
            ' The walk runs only when the full path is missing; each prefix built from the split
            ' segments is checked on its own.
            If Directory.Exists(str_Directorio) = False Then
                'Analizar el directorio por proceso y creal los directorios que utilizará
                For i = 0 To str_Directorio.Split("\").Length - 1
                    str_VD = str_VD & str_Directorio.Split("\")(i)
                    ' Prefixes no longer than the root are skipped: for D:\Logs\Srv the root D:\
                    ' has length 3, so D: (length 2) is skipped and D:\Logs (length 7) is the
                    ' first one checked.
                    If str_VD.Length > Path.GetPathRoot(str_Directorio).Length AndAlso Not Directory.Exists(str_VD) Then
                        Directory.CreateDirectory(str_VD)
                    End If
                    str_VD = str_VD & "\"
                Next
            End If
        Catch ex As Exception
            ' OnStart and Procesar see this message; inside GuardarLog it is swallowed.
            Throw New Exception("Error al verificar Directorio " & str_Directorio & "." & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one line stamped with the current time to Metodo.LOG inside DirLogs plus the
    ''' yyyyMMdd of Fecha, creating the day folder first; any failure is swallowed, so logging never
    ''' stops processing.
    ''' </summary>
    Public Sub GuardarLog(ByVal Fecha As Date, ByVal Mensaje As String)
        Try
            Dim str_LogMessage As String
            str_LogMessage = Format(Now, "dd/MM/yyyy HH:mm:ss") & vbTab & Mensaje

            'Verificar Directorio o crearlo
            Dim str_DirectorioLogs As String
            str_DirectorioLogs = DirLogs & Format(Fecha, "yyyyMMdd")

            VerificarDirectorios(str_DirectorioLogs)

            Dim s_File As String
            s_File = str_DirectorioLogs & "\" & Metodo & ".LOG"


            ' Append mode creates the file on a day's first line and adds to it afterwards.
            Dim sw As New StreamWriter(s_File, True)
            sw.WriteLine(str_LogMessage)
            sw.Close()

        Catch ex As Exception
            'Sin logs, no importa el error si ocurre.
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the second |-separated field of the first LF-terminated line equals
    ''' TipoDte.BoletaElectronica or TipoDte.BoletaElectronicaExenta; for a first line ENC|T|rest
    ''' the tested value is T.
    ''' </summary>
    Public Function EsBoletaTXT(ByVal _texto As String) As Boolean

        Dim resultado As Boolean = False
        Try
            Dim auxArray() As String = _texto.Split(CChar(vbLf))
            Dim auxArray2() As String = auxArray(0).Split("|")

            ' A first line with no | has no second field, so the index error is rethrown and
            ' Procesar treats the file as unprocessable.
            If auxArray2(1) = TipoDte.BoletaElectronica Or auxArray2(1) = TipoDte.BoletaElectronicaExenta Then
                resultado = True
            End If
        Catch ex As Exception
            ' Rethrown as a new exception that keeps only the message.
            Throw New Exception(ex.Message)
        End Try
        Return resultado
    End Function

    ''' <summary>
    ''' Parses the text to prove it is well-formed and to look for a BOLETADefType root; the type
    ''' tests are plain substring searches on the raw text, so they match only the exact tag
    ''' spelling with no inner whitespace.
    ''' </summary>
    Public Function EsBoletaXML(ByVal _texto As String) As Boolean
        Dim resultado As Boolean = False
        Try
            Dim Doc As New XmlDocument()
            Dim Declaración As XmlDeclaration

            Doc.PreserveWhitespace = True
            ' Malformed XML throws here, is rethrown, and sends the file to the no-processed
            ' folder.
            Doc.LoadXml(_texto)
            If InStr("<?xml ", _texto) Then
                Declaración = CType(Doc.FirstChild, XmlDeclaration)
            Else
                Declaración = Doc.CreateXmlDeclaration("1.0", "ISO-8859-1", Nothing)
            End If
            Declaración.Encoding = "ISO-8859-1"

            ' A document counts as a boleta if the literal text "<TipoDTE>39</TipoDTE>" or the
            ' exempt boleta type tag appears anywhere, or if the root element is BOLETADefType.
            If InStr(_texto, "<TipoDTE>39</TipoDTE>") > 0 Then resultado = True
            If InStr(_texto, "<TipoDTE>" & CStr(TipoDte.BoletaElectronicaExenta) & "</TipoDTE>") > 0 Then resultado = True
            ' The XPath matches only a root element named BOLETADefType with no namespace.
            If Not IsNothing(Doc.SelectSingleNode("/BOLETADefType")) Then
                resultado = True
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        Return resultado
    End Function

#End Region

End Class
