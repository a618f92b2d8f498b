Imports System.ServiceProcess
''' <summary>
''' Windows service that wakes on a timer, checks the licence, then keeps each configured document
''' type's stock of folios at or above a minimum. Stock is read either from a local CAF.xml file or
''' through the database class. New ranges are requested from the web service and stored the same
''' way.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class SolicitarFolios
    Inherits System.ServiceProcess.ServiceBase

    Dim _RUT As New clsValviria.RUT
    Dim LOG As String = ""
    ''' <summary>
    ''' The 10000 ms interval is only a starting value; OnStart replaces it with the configured
    ''' period before starting the timer. Elapsed then fires repeatedly on a thread-pool thread.
    ''' </summary>
    Dim WithEvents Tim As New System.Timers.Timer(10000)
    Dim Horas, Minutos, Segundos As Integer
    Dim _clsCaf As New clsFactura.ProcesaCAF
    Dim Config As New clsSII.ClteConfig
    Dim dsCafDisponible As New DataSet
    Dim DirLogs As String = ""
    Dim Metodo As String
    Dim FechProc As Date

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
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

        ' More than one user Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object. For example,
        '
        '   ServicesToRun = New System.ServiceProcess.ServiceBase () {New Service1, New MySecondUserService}
        '
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New SolicitarFolios}

        ' Run blocks until every service in the array has stopped.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.EventLog1 = New System.Diagnostics.EventLog()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'EventLog1
        '
        Me.AutoLog = False
        Me.ServiceName = "SolicitarFolios"


        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents EventLog1 As System.Diagnostics.EventLog
    Protected Overrides Sub OnStart(ByVal args() As String)
        Try
            ' The source must be set before the first WriteEntry, because the entry is recorded
            ' under that source.
            EventLog1.Source = "SolicitarFolios"
            EventLog1.Log = ""
            EventLog1.WriteEntry("Inicializando", EventLogEntryType.Information)
            Try
                Horas = Config.ConfigServices.SolicitarFolios.Horas
                Minutos = Config.ConfigServices.SolicitarFolios.Minutos
                ' Metodo becomes the log file name used by GuardarLog, so lines logged before this
                ' point go to a file named only ".LOG".
                Metodo = EventLog1.Source

                DirLogs = Config.ConfigServices.General.DIRLogs
                ' Converts the configured hours and minutes to milliseconds. For example, Horas 1
                ' and Minutos 30 give ((1*60)+30)*60*1000 = 5,400,000. Totals above about 596
                ' hours exceed the Integer range and raise an OverflowException, which the inner
                ' Catch logs.
                Horas = ((Horas * 60) + Minutos) * 60 * 1000

                If Horas > 0 Then
                    Tim.Interval = Horas
                    Tim.Enabled = True
                    Tim.Start()
                Else
                    ' A zero or negative period means no schedule, so the service asks to be
                    ' stopped instead of starting the timer.
                    Me.Stop()
                End If

            Catch ex As Exception
                EventLog1.WriteEntry(ex.Message & "(OnStart)", EventLogEntryType.Error)
            End Try
        Catch ex As Exception
            EventLog1.WriteEntry(ex.Message, EventLogEntryType.Information)
        End Try
    End Sub

    Protected Overrides Sub OnStop()
    End Sub

    Private Sub Tim_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Tim.Elapsed
        Dim Msj As String = ""
        Dim IsError As Boolean = False
        ' Static, so the flag persists between timer ticks. A tick that finds a run already in
        ' progress returns at once.
        Static EnProceso As Boolean = False
        If EnProceso Then Exit Sub
        FechProc = Now()
        Try
            ' Every line of this run is logged under FechProc, so a run that crosses midnight
            ' still writes to the folder of the day it started.
            GuardarLog(FechProc, New String("="c, 80))
            GuardarLog(FechProc, "Iniciando para solicitar Folios " & Format(Now(), "dd/MM/yyyy HH:mm:ss:ffff"))
            GuardarLog(FechProc, New String("="c, 80) & "" & vbCrLf)
            If Not Conection.KeyProducto.Validar_Key(Me.Config.ConfigServices.General.RUTEmpresa, Me.Config.ConfigServices.General.NPROD, "NODM", Me.Config.ConfigServices.General.ClaveProducto) Then
                GuardarLog(FechProc, vbCrLf & "El productos NO es valido, consulte con su proveedor.")
                Me.Stop()
            End If

            ' SNE must equal the machine name. On a mismatch the run ends here before EnProceso is
            ' set, so the next tick tries again.
            If Me.Config.ConfigServices.General.SNE <> My.Computer.Name.ToString Then
                GuardarLog(FechProc, vbCrLf & "El aplicativo se encuentra mal instalado por problema de licencia. No se podra ejecutar.")
                Exit Sub
            End If

            Try
                Dim clsCripto As New clsValviria.Criptografia : Dim Validacion As New wsSincronizar.Validacion
                Dim ws As New wsSincronizar.Sincronizar : ws.Url = Me.Config.ConfigServices.General.WSSincronizador
                Dim RutEmpresa, NumeroProducto, Length_MAC, MAC_Address As String

                ' The same Criptografia instance is reused for all four values. Each value is read
                ' back right after it is set, so this set-then-read order must be kept for each
                ' pair.
                clsCripto.Dato_DesEncriptado = Me.Config.ConfigServices.General.RUTEmpresa : RutEmpresa = clsCripto.Dato_Encriptado
                clsCripto.Dato_DesEncriptado = Me.Config.ConfigServices.General.NPROD : NumeroProducto = clsCripto.Dato_Encriptado
                clsCripto.Dato_DesEncriptado = Me.Config.ConfigServices.General.NombreTerminal : Length_MAC = clsCripto.Dato_Encriptado
                clsCripto.Dato_DesEncriptado = Me.Config.ConfigServices.General.SNE : MAC_Address = clsCripto.Dato_Encriptado
                ' The licence call sends the four converted values. An exception thrown anywhere
                ' in this block is caught below and the run continues to Solicitar.
                Validacion = ws.Validar_Licencia_Producto(RutEmpresa, NumeroProducto, Length_MAC, MAC_Address)
                ' A non-zero Estatus ends this run and logs the service's own message.
                If Validacion.Estatus <> 0 Then
                    GuardarLog(FechProc, vbCrLf & Validacion.MsgEstatus)
                    Exit Sub
                End If
            Catch ex As Exception

            End Try

            EnProceso = True

            Solicitar()

        Catch ex As Exception
            ' Msj is built only here, so the event log receives an entry only when Solicitar or a
            ' check throws.
            Msj &= vbCrLf & "Error al Solicitar Folios (" & Format(Now(), "dd/MM/yyyy HH:mm:ss:ffff") & ")" & vbCrLf & ex.Message
            GuardarLog(FechProc, ex.Message & vbCrLf & "Finalizado (" & Format(Now(), "dd/MM/yyyy HH:mm:ss:ffff") & ")")
            EventLog1.WriteEntry(Msj, IIf(IsError, EventLogEntryType.Error, EventLogEntryType.Error))
        End Try
        ' Runs that left through Exit Sub above skip this closing line.
        GuardarLog(FechProc, "Fin proceso para solicitar Folios " & Format(Now(), "dd/MM/yyyy HH:mm:ss:ffff") & vbCrLf & vbCrLf)
        EnProceso = False
    End Sub

    ''' <summary>The job behind the licence checks: asks the central service for folios of each type short of its minimum.</summary>
    Private Sub Solicitar()
            ' Sets the connection string used by Ver_Folios_Disponibles and Grabar in database
            ' mode.
            _clsCaf.strConexion = Me.Config.ConfigServices.General.ConexionLocalVALLEDOR

            Dim Folios_Disponibles As Integer = 0
            ' Each configured document type is checked in turn. In database mode a failed request
            ' throws, which stops the remaining types for this run.
            For Each Folio In Me.Config.ConfigServices.SolicitarFolios.Folios
                Folios_Disponibles = 0

                ' Only "S" selects the XML file. Any other value uses the database.
                If Me.Config.ConfigServices.General.SolicitarFoliosXML = "S" Then
                    GuardarLog(FechProc, "Modo XML")
                    Dim Proceso As New wsSincronizar.SincronizarFolios
                    Dim dt As New DataTable
                    Dim ds As New DataSet
                    Try
                        ' A missing, unreadable or table-less file falls into the Catch, which
                        ' builds an empty table with the columns written later.
                        ds.ReadXml(Me.Config.ConfigServices.ClienteXML.DirCaf & "\CAF.xml")
                        dt = ds.Tables(0)
                        GuardarLog(FechProc, "Leer archivo CAF actual")
                    Catch ex As Exception
                        GuardarLog(FechProc, "Nuevo archivo CAF")
                        dt.TableName = "XMLCAF"
                        dt.Columns.Add("DTET_Tipo_Documento", GetType(Int32))
                        dt.Columns.Add("CAF_Folio_Inicio", GetType(String))
                        dt.Columns.Add("CAF_Folio_Termino", GetType(String))
                        dt.Columns.Add("CAF_Folio_Disponible", GetType(Int32))
                        dt.Columns.Add("CAF_XML", GetType(String))
                        dt.Columns.Add("CAF_PrivateKey", GetType(String))
                        dt.Columns.Add("CAF_Fecha_Autorizacion", GetType(String))
                        dt.Columns.Add("CAF_Fecha_Vencimiento", GetType(String))
                    End Try

                    Folios_Disponibles = 0
                    ' The expiry test compares strings, so it orders correctly only when the
                    ' stored dates use the same yyyy-MM-dd form.
                    Dim dr = dt.Select("DTET_Tipo_Documento = '" & Folio.TipoDocto & "' and CAF_Fecha_Vencimiento > '" & Format(Now.Date, "yyyy-MM-dd") & "'")
                    For iFolios As Integer = 0 To dr.Length - 1
                        ' Remaining folios in a range are Termino minus Disponible plus one. For
                        ' example, Termino "0000000150" and Disponible 101 give 150 - 101 + 1 =
                        ' 50. Late binding turns the padded strings into numbers.
                        Folios_Disponibles += ((dr(iFolios)("CAF_Folio_Termino") - dr(iFolios)("CAF_Folio_Disponible")) + 1)
                    Next

                    GuardarLog(FechProc, "Tipo documento = " & Folio.TipoDocto)
                    GuardarLog(FechProc, "Folios minimos = " & Folio.MinimoFolios)
                    GuardarLog(FechProc, "Folios disponibles = " & Folios_Disponibles)
                    ' A new range of CantidadFolios is requested only when the summed stock is
                    ' below MinimoFolios.
                    If Folios_Disponibles < Folio.MinimoFolios Then
                        Dim ws As New wsSincronizar.Sincronizar
                        ws.Url = Me.Config.ConfigServices.General.WSSincronizador
                        Proceso = ws.SolicitarFolios(Me.Config.ConfigServices.General.RUTEmpresa, Folio.TipoDocto, Folio.CantidadFolios)
                        If Proceso.Estatus = 0 Then
                            ' Folio limits are stored padded to ten digits, so 101 becomes
                            ' "0000000101".
                            dt.Rows.Add(Proceso.TipoDocto, Format(Proceso.FolioInicio, "0000000000"), Format(Proceso.FolioTermino, "0000000000"), Proceso.FolioDisponible, Proceso.CAFXML, Proceso.PrivateKey, Proceso.CAF_Fecha_Autorizacion, Proceso.CAF_Fecha_Vencimiento)

                            VerificarDirectorios(Me.Config.ConfigServices.ClienteXML.DirCaf)
                            ' The whole table is rewritten, so every row read from the file is
                            ' kept alongside the new one.
                            dt.WriteXml(Me.Config.ConfigServices.ClienteXML.DirCaf & "\CAF.xml")

                            GuardarLog(FechProc, "Se solicito folio en forma exitosa" & vbCrLf & New String(vbTab, 10) & "Folio Inicio: " & Proceso.FolioInicio & vbCrLf & New String(vbTab, 10) & "Folio Termino: " & Proceso.FolioTermino & vbCrLf)
                        Else
                            ' In XML mode a refused request is only logged and the loop continues
                            ' with the next type.
                            GuardarLog(FechProc, "Problema al solicitar Folio. " & vbCrLf & "Tipo Documento: " & Folio.TipoDocto & vbCrLf & New String(vbTab, 10) & Proceso.Estatus & " - " & Proceso.MsgEstatus & vbCrLf)
                        End If
                    End If
                Else
                    GuardarLog(FechProc, "Modo BD")
                    ' Fills the shared dsCafDisponible. Only the first row's CantidadDisponible is
                    ' read. With no rows the stock stays 0 and a request is made.
                    _clsCaf.Ver_Folios_Disponibles(Folio.TipoDocto, dsCafDisponible)
                    GuardarLog(FechProc, "Tipo documento = " & Folio.TipoDocto)
                    GuardarLog(FechProc, "Folios minimos = " & Folio.MinimoFolios)
                    GuardarLog(FechProc, "Folios disponibles = " & Folios_Disponibles)
                    If dsCafDisponible.Tables.Item(0).Rows.Count > 0 Then
                        Folios_Disponibles = dsCafDisponible.Tables.Item(0).Rows(0)("CantidadDisponible")
                    End If

                    If Folios_Disponibles < Folio.MinimoFolios Then
                        Dim Proceso As New wsSincronizar.SincronizarFolios
                        Dim ws As New wsSincronizar.Sincronizar
                        ws.Url = Me.Config.ConfigServices.General.WSSincronizador
                        Proceso = ws.SolicitarFolios(Me.Config.ConfigServices.General.RUTEmpresa, Folio.TipoDocto, Folio.CantidadFolios)
                        If Proceso.Estatus = 0 Then
                            ' The configured value is set as Rut_Con_Formato and read back as RUT
                            ' for Grabar.
                            _RUT.Rut_Con_Formato = Me.Config.ConfigServices.General.RUTEmpresa
                            _clsCaf.Grabar(_RUT.RUT, Proceso.TipoDocto, Proceso.FolioInicio, Proceso.FolioTermino, Proceso.CAFXML, Proceso.PrivateKey, Proceso.CAF_Fecha_Autorizacion, Proceso.CAF_Fecha_Vencimiento)
                            GuardarLog(FechProc, "Se solicito folio en forma exitosa" & vbCrLf & New String(vbTab, 10) & "Folio Inicio: " & Proceso.FolioInicio & vbCrLf & New String(vbTab, 10) & "Folio Termino: " & Proceso.FolioTermino & vbCrLf)
                        Else
                            GuardarLog(FechProc, "Problema al solicitar Folio. " & vbCrLf & vbTab & vbTab & "Tipo Documento: " & Folio.TipoDocto & vbCrLf & Proceso.Estatus & " - " & Proceso.MsgEstatus & vbCrLf)
                            Throw New Exception("Problema al solicitar Folio. " & vbCrLf & "Tipo Documento: " & Folio.TipoDocto & vbCrLf & Proceso.Estatus & " - " & Proceso.MsgEstatus & vbCrLf)
                        End If
                    End If

                End If
            Next

    End Sub
    ''' <summary>
    ''' Creates a missing path one segment at a time. For "C:\Logs\Day" the segments are "C:",
    ''' "Logs" and "Day". "C:" is no longer than the root "C:\", so it is skipped. Then "C:\Logs"
    ''' and "C:\Logs\Day" are created if absent. Any failure is rethrown with the path added to the
    ''' message.
    ''' </summary>
    Public Sub VerificarDirectorios(ByVal str_Directorio As String)
        Try
            Dim DirAux As String = ""

            If Not IO.Directory.Exists(str_Directorio) Then

                For X As Integer = 0 To str_Directorio.Split("\"c).Length - 1
                    DirAux &= str_Directorio.Split("\"c)(X)
                    If DirAux.Length > IO.Path.GetPathRoot(str_Directorio).Length AndAlso Not IO.Directory.Exists(DirAux) Then
                        IO.Directory.CreateDirectory(DirAux)
                    End If
                    DirAux &= "\"
                Next
            End If
        Catch ex As Exception
            Throw New Exception("Error al verificar Directorio " & str_Directorio & "." & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Appends one timestamped line to DirLogs + yyyyMMdd of Fecha + "\" + Metodo + ".LOG". DirLogs
    ''' is joined without a separator, so it must end in a backslash for each date to get its own
    ''' folder. Any failure is swallowed, so logging never interrupts a run.
    ''' </summary>
    Public Sub GuardarLog(ByVal Fecha As Date, ByVal Mensaje As String)
        Try
            Dim Txt As String = Format(Now, "dd/MM/yyyy HH:mm:ss") & vbTab & Mensaje
            Dim dir As String = DirLogs & Format(Fecha, "yyyyMMdd")
            VerificarDirectorios(dir)
            Dim Archivo As String = dir & "\" & Metodo & ".LOG"
            Dim Registrar As New IO.StreamWriter(Archivo, True)
            Registrar.WriteLine(Txt)
            Registrar.Close()
        Catch ex As Exception

        End Try
    End Sub
End Class
