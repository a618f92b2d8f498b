''' <summary>
''' Gives Crystal Reports a cacheable source for the infTallerVehiculo report. The report cache
''' reads the three fixed settings below, calls CreateReport each time it needs a new report
''' document, and asks GetCustomizedCacheKey for a key per request. The setters throw their values
''' away, so none of these settings can be changed by callers.
''' </summary>
<Global.System.Drawing.ToolboxBitmap(GetType(Global.CrystalDecisions.[Shared].ExportOptions), "report.bmp")> _
Public Class CachedinfTallerVehiculo
    Inherits Global.System.ComponentModel.Component
    Implements Global.CrystalDecisions.ReportSource.ICachedReport

    Public Overridable Property IsCacheable() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            ' Caching is reported as enabled even after a caller assigns False.
            Return True
        End Get
        Set(ByVal value As Boolean)
            'Do nothing
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' Database logon info is never marked as shared, whatever a caller assigns.
            Return False
        End Get
        Set(ByVal value As Boolean)
            'do nothing
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements Global.CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' The timeout is the library's default constant, not a per-report figure.
            Return Global.CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal value As System.TimeSpan)
            'Do nothing
        End Set
    End Property

    Public Overridable Function CreateReport() As Global.CrystalDecisions.CrystalReports.Engine.ReportDocument Implements Global.CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As infTallerVehiculo = New infTallerVehiculo
        ' Copying Site places the report in the same component container as this wrapper.
        rpt.Site = Me.Site

        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As Global.CrystalDecisions.[Shared].RequestContext) As String Implements Global.CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' The same Nothing key is returned whatever the request holds.
        Dim key As String = Nothing

        Return key
    End Function
End Class
