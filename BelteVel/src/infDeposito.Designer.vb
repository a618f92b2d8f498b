Imports CrystalDecisions.CrystalReports.Engine

Public Class infDeposito
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "infDeposito.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
End Class
