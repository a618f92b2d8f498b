Imports CrystalDecisions.CrystalReports.Engine

Public Class infVehiculosTipo
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "infVehiculosTipo.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
End Class
