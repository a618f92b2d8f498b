' Runs as a Windows service whose timer, at an interval taken from configuration, sends electronic
' tax documents (DTEs) to a central web service or database. OnStart turns the configured hours
' and minutes into the timer interval, and each tick of Tim_Elapsed runs licence checks and then
' Sincronizar. Sincronizar either reads DTE*.xml files from a pending folder and moves each into a
' dated "synced" or "not synced" folder, or sends the rows loaded by the clsFactura objects.
' GuardarLog writes every step to a per-day log file, and FechProc, set once per tick, picks that
' day's folder. VerificarDirectorios, obtenerArchivosDirectorio and eliminar_Carpetas_Antiguas
' handle folder creation, file listing and pruning by age.
Imports System.IO
Imports System.IO.StreamWriter
Imports System.Text
Imports clsValviria.RUT
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports <xmlns:ns="http://www.sii.cl/SiiDte">

Public Class SincronizarDTEs
    Inherits System.ServiceProcess.ServiceBase

    'UserService overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base class dispose even if disposing the component container
        ' throws.
        Try
            If disposing AndAlso Not (components Is Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' The main entry point for the process
    <MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object. For example,
        '
        '   ServicesToRun = New System.ServiceProcess.ServiceBase () {New Service1, New MySecondUserService}
        '
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New SincronizarDTEs}

        ' Blocks while the service runs, handing control to the Service Control Manager, which
        ' calls OnStart and OnStop.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.EventLog1 = New System.Diagnostics.EventLog()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'SincronizarDTEs
        '
        Me.ServiceName = "SincronizarDTEs"
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ''' <summary>
    ''' Used only for start-up and error entries in the Windows event log; normal progress goes to
    ''' files through GuardarLog.
    ''' </summary>
    Friend WithEvents EventLog1 As System.Diagnostics.EventLog
    Dim _RUT As New clsValviria.RUT
    Dim LOG As String = "" 'constantes para el log
    ''' <summary>
    ''' Built with a 10-second interval but not started here; OnStart replaces the interval with the
    ''' configured one before enabling it.
    ''' </summary>
    Private WithEvents Tim As New System.Timers.Timer(10000)
    ''' <summary>
    ''' Horas is reused: OnStart first loads configured hours into it and then overwrites it with
    ''' the timer interval in milliseconds.
    ''' </summary>
    Dim Horas, Minutos, Segundos As Integer
    Dim _clsSincroniza As New clsFactura.SimcronizarDTE '11-08-2009
    Dim _clseVerDocto As New clsFactura.VerDoctos
    Dim Config As New clsSII.ClteConfig
    ''' <summary>
    ''' Start time of the current tick; GuardarLog uses it to pick the log folder, so one run logs
    ''' to a single day's folder even if it passes midnight.
    ''' </summary>
    Dim FechProc As DateTime
    Dim _crypt As New clsValviria.Criptografia
    ''' <summary>
    ''' Root log folder, prefixed directly to a yyyyMMdd folder name, so it needs a trailing
    ''' backslash to form a subfolder.
    ''' </summary>
    Dim DirLogs As String = ""
    ''' <summary>
    ''' Set in OnStart to the event source name and used as the log file name.
    ''' </summary>
    Dim Metodo As String

    Protected Overrides Sub OnStart(ByVal args() As String)
        Try
            ' An empty Log lets the event log use the log the source is already registered under.
            EventLog1.Source = "SincronizarDTEs"
            EventLog1.Log = ""
            EventLog1.WriteEntry("Inicializando", EventLogEntryType.Information)
            Try
                DirLogs = Config.ConfigServices.General.DIRLogs
                Horas = Config.ConfigServices.Sincronizador.Horas
                Minutos = Config.ConfigServices.Sincronizador.Minutos
                Metodo = EventLog1.Source
                ' Converts hours and minutes to milliseconds, e.g. Horas 24 and Minutos 0 give
                ' ((24*60)+0)*60*1000 = 86,400,000. Integer arithmetic overflows above roughly 596
                ' hours, and the exception is caught below and written as an error.
                Horas = (((Horas * 60) + Minutos) * 60) * 1000
                ' A zero or negative total means no repeating schedule, so the service stops
                ' rather than run with the default 10-second timer.
                If Horas > 0 Then
                    Tim.Interval = Horas
                    Tim.Enabled = True
                    Tim.Start()
                Else
                    Me.Stop()   'Se detiene servicio ya que debe estar ejecutandose una única vez las 24 hrs.
                End If
            Catch ex As Exception
                ' Configuration or timer errors are logged but do not stop the service.
                EventLog1.WriteEntry(ex.Message & "(OnStart)", EventLogEntryType.Error)
            End Try

        Catch ex As Exception
            EventLog1.WriteEntry(ex.Message, EventLogEntryType.Information)
        End Try

    End Sub

    Protected Overrides Sub OnStop()

    End Sub

    ''' <summary>
    ''' Timer ticks run on pool threads and a run can outlast the interval, so the static Procesando
    ''' flag makes a tick that arrives while a run is in progress return at once.
    ''' </summary>
    Private Sub Tim_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Tim.Elapsed
        Static Procesando As Boolean
        Dim VerSenDocProcFact As String = ""

        If Procesando Then Exit Sub

        ' Fixed before any logging so every message of this run lands in the same dated log
        ' folder.
        FechProc = Now
        Try

            Procesando = True
            Dim ProcesoSincronizado As Boolean = False

            GuardarLog(FechProc, "Iniciando para sincronizar Folios " & Format(Now, "dd/MM/yyyy HH:mm:ss:ffff"))

            ' Licence check against the configured company RUT, product number and key; on failure
            ' a stop of the service is requested.
            If Not Conection.KeyProducto.Validar_Key(Config.ConfigServices.General.RUTEmpresa, Config.ConfigServices.General.NPROD, "NODM", Config.ConfigServices.General.ClaveProducto) Then
                GuardarLog(FechProc, vbCrLf & "El productos NO es valido, consulte con su proveedor.")
                Me.Stop()
            End If

            ' The configured machine name must equal this computer's name, otherwise the run ends
            ' before any synchronization.
            If Config.ConfigServices.General.SNE <> My.Computer.Name.ToString Then
                GuardarLog(FechProc, vbCrLf & "El aplicativo se encuentra mal instalado por problema de licencia. No se podra ejecutar.")
                Exit Sub
            End If

            Sincronizar()

        Catch ex As Exception
            ' Any exception from the checks or from Sincronizar ends the run here, logged with its
            ' message; the end-of-run line below is still written.
            GuardarLog(FechProc, "Finalizado (" & Format(Now, "dd/MM/yyyy HH:mm:ss:ffff") & ")" & vbCrLf & New String(vbTab, 10) & ex.Message)
            Me.EventLog1.WriteEntry("Finalizado (" & Format(Now, "dd/MM/yyyy HH:mm:ss:ffff") & ")", EventLogEntryType.Information)
        End Try
        GuardarLog(FechProc, "Fin proceso Sincronización " & Format(Now, "dd/MM/yyyy HH:mm:ss:ffff") & vbCrLf)
        Procesando = False
    End Sub

    ''' <summary>The job behind the licence checks: sends the DTE XML files (or the database's DTEs) to the central service.</summary>
    Private Sub Sincronizar()
        Dim errores As Boolean = False, CadConnsincronizado As String = ""
        Dim XmlString As String
            ' With "N", the local connection is set up and the direct-sync connection string is
            ' decrypted. The Else branch of the next If runs for every value other than "S", so
            ' "N" does both, while any other value reaches the Else branch with
            ' CadConnsincronizado still empty.
            If Config.ConfigServices.General.SolicitarFoliosXML = "N" Then

                GuardarLog(FechProc, New String("=", 80))
                GuardarLog(FechProc, "Proceso de sincronización")
                _clsSincroniza.strConexion = Config.ConfigServices.General.ConexionLocalGDDTE
                _clseVerDocto.strConexion = Config.ConfigServices.General.ConexionLocalGDDTE

                ' Masks the password before logging, e.g. "Server=x;Password=abc;" is written as
                ' "Server=x;Password=*****;"; the (?i) flag also matches "PWD".
                GuardarLog(FechProc, "Conexión Local: " & System.Text.RegularExpressions.Regex.Replace(If(_clsSincroniza.strConexion, ""), "(?i)(password|pwd)\s*=[^;]*", "$1=*****"))
                GuardarLog(FechProc, New String("=", 80))

                _clsSincroniza.Buscar_Otros_Parametros(8)
                ' The decryptor takes the encrypted text through one property and returns the
                ' plain connection string through another, so the assignment must come first.
                _crypt.Dato_Encriptado = Config.ConfigServices.General.connSincronizado
                CadConnsincronizado = _crypt.Dato_DesEncriptado

            End If

            If Config.ConfigServices.General.SolicitarFoliosXML = "S" Then
                'Se procesaran los XML desde el momento en que inicia la tarea
                Dim FechaCarpeta As String
                Dim nDocumentosSincronizado As Integer = 0

                ' Today's date names the subfolders the processed files are moved into, e.g.
                ' DirDTESincronizado\yyyyMMdd.
                FechaCarpeta = Format(Now, "yyyyMMdd")

                GuardarLog(FechProc, New String("=", 80))
                GuardarLog(FechProc, "Proceso de sincronización por XML ")
                GuardarLog(FechProc, "Directorio DTEs por Sincronizar: " & Config.ConfigServices.ClienteXML.DirDTExSincronizar)
                GuardarLog(FechProc, "Directorio DTEs Sincronizados: " & Config.ConfigServices.ClienteXML.DirDTESincronizado & "\" & FechaCarpeta)
                GuardarLog(FechProc, New String("=", 80) & vbCrLf)

                ' The pending folder and both dated output folders are created up front, so the
                ' File.Move calls below always have a target folder.
                VerificarDirectorios(Config.ConfigServices.ClienteXML.DirDTExSincronizar)

                VerificarDirectorios(Config.ConfigServices.ClienteXML.DirDTENoSincronizado & "\" & FechaCarpeta)
                VerificarDirectorios(Config.ConfigServices.ClienteXML.DirDTESincronizado & "\" & FechaCarpeta)

                ' Only files named like DTE*.xml are taken, matched without regard to case.
                Dim list As List(Of String) = obtenerArchivosDirectorio(Config.ConfigServices.ClienteXML.DirDTExSincronizar & "\DTE*.xml")
                GuardarLog(FechProc, "Cantidad de documentos a procesar:  " & list.Count)

                For i As Integer = 0 To list.Count - 1
                    Try
                        ' Files are read as ISO-8859-1, and the reader is closed before the file
                        ' is moved.
                        Dim objReader As New System.IO.StreamReader(list.Item(i), System.Text.Encoding.GetEncoding("ISO-8859-1"))
                        XmlString = objReader.ReadToEnd
                        ' Every apostrophe is doubled, and this escaped text is both what is
                        ' parsed and what is sent to the web service.
                        XmlString = Replace(XmlString, "'", "''")
                        objReader.Dispose()
                        objReader.Close()

                        Try
                            ' Any file whose text contains "EnvioBOLETA" is read as a receipt
                            ' envelope and logged from its first DTE; anything else is read as a
                            ' single DTE.
                            If XmlString.Contains("EnvioBOLETA") Then
                                Dim Env_Boleta As New xsdenvioBOLETA_V11.EnvioBOLETA
                                Env_Boleta = clsSII.Serializar.DesSerializeObjeto(Of xsdenvioBOLETA_V11.EnvioBOLETA)(XmlString)
                                ' The type enum's text has "Item" removed and is converted to a
                                ' number, e.g. "Item39" becomes 39. The folio is padded to ten
                                ' digits, e.g. 45 becomes "0000000045".
                                GuardarLog(FechProc, " Tipo DTE:  " & Val(Replace(Env_Boleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE, "Item", "")))
                                GuardarLog(FechProc, " Folio DTE:  " & Format(Val(Env_Boleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio), "0000000000"))
                            Else
                                Dim Env_Dte As New xsdDTE_V10.DTEDefType
                                Env_Dte = clsSII.Serializar.DesSerializeObjeto(Of xsdDTE_V10.DTEDefType)(XmlString)
                                GuardarLog(FechProc, " Tipo DTE:  " & Val(Replace(Env_Dte.Item.Encabezado.IdDoc.TipoDTE.ToString, "Item", "")))
                                GuardarLog(FechProc, " Folio DTE:  " & Env_Dte.Item.Encabezado.IdDoc.Folio)
                            End If
                        Catch ex As Exception
                            ' A file that cannot be parsed goes to the dated not-synced folder and
                            ' is never sent. The rethrow sends control to the outer Catch, which
                            ' logs it and moves on to the next file.
                            File.Move(list.Item(i), Config.ConfigServices.ClienteXML.DirDTENoSincronizado & "\" & FechaCarpeta & "\" & list.Item(i).Split("\")(list.Item(i).Split("\").Length - 1))
                            Throw New Exception(ex.Message)

                        End Try

                        Dim S64Conex As New wsSincronizar.SincronizadorDTE
                        Dim Sincro64Conex As New wsSincronizar.Sincronizar

                        Sincro64Conex.Url = Config.ConfigServices.General.WSSincronizador
                        ' Sends one XML per call, with the company RUT, the constant 1, today's
                        ' date and the terminal name.
                        S64Conex = Sincro64Conex.SincronizaPOS(Config.ConfigServices.General.RUTEmpresa, 1, Format(Now, "dd/MM/yyyy"), Config.ConfigServices.General.NombreTerminal, XmlString)

                        ' Any status other than Aceptado moves the file to the not-synced folder;
                        ' only accepted files are counted and moved to the synced folder.
                        If S64Conex.Estatus <> wsSincronizar.General16Enum.Aceptado Then
                            GuardarLog(FechProc, "ws -. Existen problemas al sincronizar envio de documentos, favor llamar a soporte." & vbCrLf & New String(vbTab, 10) & S64Conex.MsgEstatus)
                            File.Move(list.Item(i), Config.ConfigServices.ClienteXML.DirDTENoSincronizado & "\" & FechaCarpeta & "\" & list.Item(i).Split("\")(list.Item(i).Split("\").Length - 1))
                        Else
                            nDocumentosSincronizado += 1
                            File.Move(list.Item(i), Config.ConfigServices.ClienteXML.DirDTESincronizado & "\" & FechaCarpeta & "\" & list.Item(i).Split("\")(list.Item(i).Split("\").Length - 1))
                        End If

                    Catch ex As Exception
                        ' A failure while reading, moving or calling the service is logged with
                        ' the file path. The file then stays in the pending folder unless the
                        ' parse handler already moved it.
                        GuardarLog(FechProc, " General -. Existen problemas al sincronizar envio de documentos, favor llamar a soporte." & vbCrLf & New String(vbTab, 10) & "Archivo: " & list.Item(i) & vbCrLf & New String(vbTab, 10) & ex.Message)
                    End Try
                Next

                ' Pruning runs only in XML mode, after every file has been handled, and covers the
                ' output, PDF and log folders.
                eliminar_Carpetas_Antiguas(Config.ConfigServices.ClienteXML.DirDTESincronizado)
                eliminar_Carpetas_Antiguas(Config.ConfigServices.ClienteXML.DirDTENoSincronizado)
                eliminar_Carpetas_Antiguas(Config.ConfigServices.ClienteXML.DirSalida)
                eliminar_Carpetas_Antiguas(Config.ConfigServices.ClienteXML.DirPDF)
                eliminar_Carpetas_Antiguas(Config.ConfigServices.General.DIRLogs)

            Else
                GuardarLog(FechProc, "_clsSincroniza.Sincronizacion_Directa: " & _clsSincroniza.Sincronizacion_Directa)
                ' Loads the pending DTEs into dsDTE; the loop reads its first table's columns
                ' Doctos_Electronicos, xmldte, DTET_Tipo_Documento and DTEE_Folio.
                _clsSincroniza.BuscarMasivo(_clsSincroniza.Sincronizacion_Directa)

                For Each fila As DataRow In _clsSincroniza.dsDTE.Tables(0).Rows
                    If _clsSincroniza.Sincronizacion_Directa Then
                        GuardarLog(FechProc, "Entro Sincronizacion Directa")
                        ' Direct mode writes through the connection string decrypted in the "N"
                        ' block above.
                        _clsSincroniza.Directamente(CadConnsincronizado, fila("Doctos_Electronicos"), fila("xmldte"))

                        ' TipoDocto and NroDocto must be set before Estado_Sincronizado, which
                        ' marks that document as synced; a non-empty msgError reports its failure.
                        _clseVerDocto.TipoDocto = fila("DTET_Tipo_Documento")
                        _clseVerDocto.NroDocto = fila("DTEE_Folio")
                        _clseVerDocto.Estado_Sincronizado()
                        If _clseVerDocto.msgError <> "" Then
                            GuardarLog(FechProc, "(" & fila("DTET_Tipo_Documento") & "-" & fila("DTEE_Folio") & " )" & _clseVerDocto.msgError)
                        Else
                            ' The folio is padded to eight digits, e.g. 123 becomes "00000123".
                            GuardarLog(FechProc, "Documentos Sincronizado: " & fila("DTET_Tipo_Documento") & "-" & Format(fila("DTEE_Folio"), "00000000"))
                        End If
                    Else
                        GuardarLog(FechProc, "Entro por WebServices")
                        Dim _ServSincr As New wsSincronizar.SincronizadorDTE
                        Dim _Sincronizar As New wsSincronizar.Sincronizar

                        GuardarLog(FechProc, "RUT -- > " & Config.ConfigServices.General.RUTEmpresa)
                        GuardarLog(FechProc, "URL --> " & Config.ConfigServices.General.WSSincronizador)
                        GuardarLog(FechProc, "WS --> " & Config.ConfigServices.General.WSSincronizador)

                        _Sincronizar.Url = Config.ConfigServices.General.WSSincronizador

                        _ServSincr = _Sincronizar.SincronizaDTE(Config.ConfigServices.General.RUTEmpresa, fila("Doctos_Electronicos"), fila("xmldte"))

                        ' Only an Aceptado reply marks the row as synced; any other status is
                        ' logged with its code and message, and the row is left as it was.
                        If _ServSincr.Estatus = wsSincronizar.General16Enum.Aceptado Then
                            GuardarLog(FechProc, "Status -- > " & _ServSincr.MsgEstatus)
                            _clseVerDocto.TipoDocto = fila("DTET_Tipo_Documento")
                            _clseVerDocto.NroDocto = fila("DTEE_Folio")
                            _clseVerDocto.Estado_Sincronizado()
                            If _clseVerDocto.msgError <> "" Then
                                GuardarLog(FechProc, "(" & fila("DTET_Tipo_Documento") & "-" & fila("DTEE_Folio") & " )" & _clseVerDocto.msgError)
                            Else
                                GuardarLog(FechProc, "Documentos Sincronizado: " & fila("DTET_Tipo_Documento") & "-" & Format(fila("DTEE_Folio"), "00000000"))
                            End If
                        Else
                            GuardarLog(FechProc, "Problema al actualizar DTE. " & vbCrLf & New String(vbTab, 10) & "(" & fila("DTET_Tipo_Documento") & "-" & fila("DTEE_Folio") & " )" & _ServSincr.Estatus & " - " & _ServSincr.MsgEstatus)
                            errores = True
                        End If
                    End If
                Next fila
            End If

    End Sub

    ''' <summary>
    ''' Appends one line, stamped with the current time, to DirLogs + yyyyMMdd(Fecha) + "\" + Metodo
    ''' + ".LOG", creating the folder first. Any error is swallowed, so logging can never interrupt
    ''' a run.
    ''' </summary>
    Sub GuardarLog(ByVal Fecha As DateTime, ByVal Mensaje As String)
        Try
            'Guardar log

            Dim Txt As String = Format(Now, "dd/MM/yyyy HH:mm:ss") & vbTab & Mensaje
            Dim fDir As String = DirLogs & Format(Fecha, "yyyyMMdd")
            VerificarDirectorios(fDir)
            Dim Archivo = fDir & "\" & Metodo & ".LOG"
            Dim ArchivoLog As StreamWriter = New StreamWriter(Archivo, True)
            ArchivoLog.WriteLine(Txt)
            ArchivoLog.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds the path one segment at a time, creating each missing folder, e.g. "C:\a\b" checks
    ''' "C:", then "C:\a", then "C:\a\b".
    ''' </summary>
    Public Sub VerificarDirectorios(ByVal str_Directorio As String)
        Try
            Dim Dir As String = "", i As Integer
            If Not System.IO.Directory.Exists(str_Directorio) Then 'verificacion 2009-03-27
                'Validando que Exista cada Directorio o carpeta Arma strDirFact
                'y de a un nivel ejemplo: c:\ verfica si existe, si no existe la crea
                'luego verifica c:\prueba y lo crea y luego c:\prueba1
                For i = 0 To str_Directorio.Split("\").Length - 1
                    Dir = Dir & str_Directorio.Split("\")(i)
                    ' For a UNC path "\\srv\share\x", splitting gives "", "", "srv", "share", "x";
                    ' segments 0 to 3 make up the server and share, which cannot be created, so
                    ' creation starts at index 4.
                    If (Not str_Directorio.StartsWith("\\") OrElse i > 3) AndAlso Not System.IO.Directory.Exists(Dir) Then
                        System.IO.Directory.CreateDirectory(Dir)
                    End If
                    Dir = Dir & "\"
                Next
            End If
        Catch ex As Exception
            ' Rethrown with the folder name, so callers see which path failed.
            Throw New Exception("Error al verificar Directorio " & str_Directorio & "." & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lists every file in the pattern's folder and keeps the names that match the file-name part
    ''' of the pattern. The argument is only read, despite ByRef.
    ''' </summary>
    Function obtenerArchivosDirectorio(ByRef rutaArchivo As String) As List(Of String)
        Dim lista As New List(Of String)()
        Dim ruta As String = Path.GetDirectoryName(rutaArchivo) & "\*"

        ' Se lee el directorio completo, guardando los nombres en la lista.
        Dim nombreArchivo As String = Dir(ruta, FileAttribute.Normal)
        Do While nombreArchivo <> ""
            ' A name is kept if it fits the pattern in any case, as Dir does on Windows. Dir returns
            ' bare names, so the folder part of the pattern is put back:
            ' "C:\in\DTE*.xml" and "DTE1.xml" give "C:\in\DTE1.xml".
            If UCase(nombreArchivo) Like UCase(Path.GetFileName(rutaArchivo)) Then lista.Add(Path.GetDirectoryName(rutaArchivo) & "\" & nombreArchivo)
            nombreArchivo = Dir()
        Loop

        Return lista
    End Function

    ''' <summary>
    ''' Deletes subfolders and files in Directorio whose creation time is more than DiasHistorico
    ''' days before now, e.g. with 30 anything created over 30 days ago.
    ''' </summary>
    Private Sub eliminar_Carpetas_Antiguas(ByVal Directorio As String)
        Try
            Dim strCarpeta As String
            Dim FechCarpeta As DateTime
            Dim FechaMinimaPermitida As DateTime
            Dim j As Integer

            FechaMinimaPermitida = Date.Now.AddDays(-Config.ConfigServices.ClienteXML.DiasHistorico)

            For Each strCarpeta In My.Computer.FileSystem.GetDirectories(Directorio)
                FechCarpeta = File.GetCreationTime(strCarpeta)
                If (FechaMinimaPermitida > FechCarpeta) Then
                    My.Computer.FileSystem.DeleteDirectory(strCarpeta, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    GuardarLog(FechProc, "Carpeta  " & strCarpeta & " eliminada." & vbCrLf)
                End If
            Next

            ' The "\*" pattern keeps every file in the folder, because Like "*" matches any name.
            Dim list As List(Of String) = obtenerArchivosDirectorio(Directorio & "\*")
            For j = 0 To list.Count - 1
                FechCarpeta = File.GetCreationTime(list.Item(j))
                If (FechaMinimaPermitida > FechCarpeta) Then
                    File.Delete(list.Item(j))
                    GuardarLog(FechProc, "Archivo  " & list.Item(j) & " eliminado." & vbCrLf)
                End If
            Next

        Catch ex As Exception
            ' The first error stops pruning of this folder only; it is logged and the caller goes
            ' on to the next folder.
            GuardarLog(FechProc, "Existen problemas al Eliminar los documentos sincronizados muy antiguos, favor llamar a soporte." & vbCrLf & New String(vbTab, 10) & vbCrLf & New String(vbTab, 10) & ex.Message)
        End Try
    End Sub

End Class
