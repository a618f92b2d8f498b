Imports CrystalDecisions.CrystalReports.Engine

Public Class InfVentasporProducto
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "InfVentasporProducto.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
End Class
