' Windows service that periodically pushes pending records from a local data store to a
' synchronization web service. OnStart reads the period from configuration and starts a repeating
' timer. Each Elapsed event loads the pending rows through clsSincronizar, sends each row with
' SincronizaPOS, and deletes only the rows the service accepts. A lock-protected flag keeps runs
' from overlapping. Progress goes to daily log files through GuardarLog and to the Windows event
' log.
Imports System.Threading
Imports System.IO
Imports System.Data

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class SincronizarDTE
    Inherits System.ServiceProcess.ServiceBase

#Region "Timer"
    ''' <summary>
    ''' Elapsed fires on a thread-pool thread and repeats, because AutoReset defaults to true;
    ''' OnStart replaces the 10000 ms starting interval.
    ''' </summary>
    Private WithEvents Tim As New Timers.Timer(10000)
    ''' <summary>
    ''' After OnStart runs, Horas holds the whole period in milliseconds, not hours.
    ''' </summary>
    Private Horas As Integer = 0
    Private Minutos As Integer = 0
    Private Config As New clsSincroPOS.Config
    Dim _Envio As New wsSincronizacion.SincronizadorDTE
    Dim wsEnvio As New wsSincronizacion.Sincronizar
    Dim clsSincronizar As New clsSincroPOS.Sincronizar
    Private _RUT As New clsValviria.RUT
    Private FechProc As Date
    Private Servicio As String
    Private W_Log As StreamWriter
    Private dirLog As String = ""
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.EventLog1 = New System.Diagnostics.EventLog
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ServiceName = "SicronizarDTESQL"
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
#End Region


#Region " Código generado por el Diseñador de componentes "

    Public Sub New()
        MyBase.New()

        'El Diseñador de componentes requiere esta llamada.
        InitializeComponent()

        'Agregue el código de inicialización después de la llamada a InitializeComponent

    End Sub

    'UserService reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Not components Is Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' Punto de entrada principal del proceso
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ServicesToRun = New System.ServiceProcess.ServiceBase() {New SincronizarDTE}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    Friend WithEvents EventLog1 As System.Diagnostics.EventLog

    ' NOTA: el Diseñador de componentes requiere el siguiente método
    ' Se puede modificar en el Diseñador de componentes. 
    ' No lo modifique en el editor de código.
    Private components As System.ComponentModel.IContainer

#End Region

    Protected Overrides Sub OnStart(ByVal args() As String)
        EventLog1.Source = "Sincronizar DTE"
        EventLog1.Log = ""
        EventLog1.WriteEntry("InicializandoSincronizar DTE's", EventLogEntryType.Information)
        ' Example: HORA 1 and Minutos 30 give ((1*60)+30)*60*1000 = 5,400,000 ms, so a run every
        ' 90 minutes.
        Horas = CInt(Config.ConfigSincPos.SincronizarDTE.HORA)
        Minutos = CInt(Config.ConfigSincPos.SincronizarDTE.Minutos)
        dirLog = Config.ConfigSincPos.DIR_LOG

        'Convertir horas y minutos a milisegundos
        Horas = ((Horas * 60) + Minutos) * 60 * 1000

        ' A zero or negative total period stops the service right after it starts, and the timer
        ' never runs.
        If Horas > 0 Then
            Tim.Interval = Horas
            Tim.Enabled = True
            Tim.Start()
        Else
            Me.Stop()
        End If

    End Sub

    Protected Overrides Sub OnStop()
    End Sub

    ''' <summary>
    ''' The folder comes from Fecha and the file name from Metodo plus the current day, so a run
    ''' that crosses midnight starts a new file inside the start day's folder. Lines are appended,
    ''' and every error is swallowed so logging never interrupts a sync.
    ''' </summary>
    Public Sub GuardarLog(ByVal Fecha As Date, ByVal Metodo As String, ByVal Mensaje As String)
        Dim ls_dirLog As String
        Dim ls_archLog As String
        Dim ls_Log As String
        Dim StreamW As StreamWriter

        Try
            ' The line's timestamp is Now, not Fecha.
            ls_Log = Format(Now, "dd/MM/yyyy HH:mm:ss") & vbTab & Mensaje
            ls_dirLog = dirLog & Format(Fecha, "yyyyMMdd")

            VerificarDirectorios(ls_dirLog)
            ls_archLog = ls_dirLog & "\" & Metodo & "_" & Format(Now, "yyyyMMdd") & ".LOG"

            StreamW = New StreamWriter(ls_archLog, True)
            StreamW.WriteLine(ls_Log)
            StreamW.Close()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Walks the path one segment at a time and creates each missing folder below the root. Any
    ''' failure is rethrown with the path in the message.
    ''' </summary>
    Public Sub VerificarDirectorios(ByVal str_Directorio As String)
        Dim li_Indice As Integer
        Dim str_DirVal As String

        Try
            str_DirVal = ""
            If Not Directory.Exists(str_Directorio) Then
                For li_Indice = 0 To str_Directorio.Split("\"c).Length - 1
                    str_DirVal = str_DirVal & str_Directorio.Split("\"c)(li_Indice)
                    ' Example: for C:\Logs\X the root C:\ has length 3, so "C:" (length 2) is
                    ' skipped and "C:\Logs" (length 7) is created if it is missing.
                    If str_DirVal.Length > Path.GetPathRoot(str_Directorio).Length AndAlso Not Directory.Exists(str_DirVal) Then
                        Directory.CreateDirectory(str_DirVal)
                    End If
                    str_DirVal = str_DirVal & "\"
                Next li_Indice
            End If
        Catch ex As Exception
            Throw New Exception("Error al verificar Directorio " & str_Directorio & "." & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Set while a run is in progress, so an Elapsed event that arrives during a long run is
    ''' dropped instead of overlapping it.
    ''' </summary>
    Dim FlagActiv As Boolean
    Private ReadOnly LockActiv As New Object
    Private Sub Tim_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Tim.Elapsed
        Dim Msj As String
        EventLog1.WriteEntry("ACTIVADO", EventLogEntryType.Information)

        ' The check and the set happen under one lock, so only one of several concurrent callbacks
        ' can proceed.
        SyncLock LockActiv
            If FlagActiv Then
                Exit Sub
            End If
            FlagActiv = True
        End SyncLock

        ' FechProc is captured once, so every log line of this run goes into the same dated
        ' folder.
        FechProc = Now
        Servicio = "Sincronizar_DTE"
        Msj = ""
        Try
            FlagActiv = True
            Dim bc As Boolean = False

            Msj = "Iniciando Proceso Sincronizar_DTE (" & Format(Now, "dd/MM/yyyy HH:mm:ss:ffff") & ")"
            GuardarLog(FechProc, Servicio, "Iniciando Proceso Sincronizar_DTE (" & Format(Now, "dd/MM/yyyy HH:mm:ss:ffff") & ")")

            ' An exception on any row skips the remaining rows, but the run still logs Finalizado.
            Try
                clsSincronizar.strConexion = Config.ConfigSincPos.Conexion
                clsSincronizar.BuscarDTESincronizar()
                wsEnvio.Url = Config.ConfigSincPos.URL_WSSincronizacion
                ' Uses the first table of dsDatos, which BuscarDTESincronizar fills.
                For Each DtDatos As DataRow In clsSincronizar.dsDatos.Tables(0).Rows

                    ' Each row is sent with the company RUT, the integer send type, today's date
                    ' as dd/MM/yyyy, and the row's SINC_MOVIL_CAJA and SINC_XML values.
                    _Envio = wsEnvio.SincronizaPOS(Config.ConfigSincPos.RutEmpresa, CInt(DtDatos("SINC_TIPO_ENVIO")), Format(Now, "dd/MM/yyyy"), DtDatos("SINC_MOVIL_CAJA").ToString(), DtDatos("SINC_XML").ToString())

                    ' Rows that are not accepted are only logged and stay in place, so the next
                    ' tick sends them again.
                    If _Envio.Estatus <> wsSincronizacion.General16Enum.Aceptado Then
                        GuardarLog(FechProc, Servicio, "Existen problemas al sincronizar, favor llamar a soporte." & vbCrLf & vbCrLf & _Envio.MsgEstatus)
                    Else
                        clsSincronizar.EliminarDTESinc(DtDatos("SINC_ID").ToString)
                    End If

                Next
            Catch ex As Exception
                GuardarLog(FechProc, Servicio, "Problemas al sincronizar, favor llamar a su proveedor." & vbCrLf & vbCrLf & ex.Message)
            End Try

            GuardarLog(FechProc, Servicio, "Finalizado (" & Format(Now, "dd/MM/yyyy HH:mm:ss:ffff") & ")")
            Msj += vbCrLf & "Finalizado (" & Format(Now, "dd/MM/yyyy HH:mm:ss:ffff") & ")"
            ' Msj combines the start and end times into a single event-log entry.
            EventLog1.WriteEntry(Msj, EventLogEntryType.Information)
        Catch ex As Exception
            GuardarLog(FechProc, Servicio, "Finalizado con ERROR (" & Format(Now, "dd/MM/yyyy HH:mm:ss:ffff") & ")" & vbCrLf & ex.Message)
            Msj += vbCrLf & "Finalizado con ERROR (" & Format(Now, "dd/MM/yyyy HH:mm:ss:ffff") & ")" & vbCrLf & ex.Message
            EventLog1.WriteEntry(Msj, EventLogEntryType.Error)
        End Try

        ' The flag is cleared after both the normal path and the logged-error path, so the next
        ' tick can run.
        SyncLock LockActiv
            FlagActiv = False
        End SyncLock
    End Sub
End Class
