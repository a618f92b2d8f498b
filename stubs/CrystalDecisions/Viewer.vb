' Stand-in for Crystal Reports' viewer control CrystalDecisions.Windows.Forms.CrystalReportViewer (the
' renderer can't be had): shows the report's name and the parameter values it was given.
Imports CrystalDecisions.CrystalReports.Engine

Namespace CrystalDecisions.Windows.Forms

    Public Class CrystalReportViewer
        Inherits UserControl

        Private ReadOnly _texto As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Both}
        Private _ReportSource As Object

        Public Sub New()
            Controls.Add(_texto)
        End Sub

        Public Property ReuseParameterValuesOnRefresh As Boolean

        Public Property ReportSource As Object
            Get
                Return _ReportSource
            End Get
            Set(ByVal value As Object)
                _ReportSource = value
                _texto.Text = Contenido()
            End Set
        End Property

        ''' <summary>The text shown: the report's name, then one "name = value" line per parameter.</summary>
        Private Function Contenido() As String
            Dim rpt As ReportDocument = TryCast(_ReportSource, ReportDocument)
            If rpt Is Nothing Then Return ""
            Dim lineas As New List(Of String) From {If(rpt.ResourceName <> "", rpt.ResourceName, rpt.GetType().Name)}
            For Each p In rpt.DataDefinition.ParameterFields
                lineas.Add(p.Name & " = " & Convert.ToString(p.Value))
            Next
            Return String.Join(Environment.NewLine, lineas)
        End Function
    End Class

End Namespace
