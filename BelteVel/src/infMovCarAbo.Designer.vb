Imports CrystalDecisions.CrystalReports.Engine

Public Class infMovCarAbo
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "infMovCarAbo.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
End Class
