''' <summary>
''' Shows a report: callers set crvReportes.ReportSource, the title, and show the form.
''' </summary>
Public Class VisorReporte

End Class
