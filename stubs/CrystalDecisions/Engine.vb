' Stand-in for Crystal Reports' CrystalDecisions.CrystalReports.Engine (the renderer can't be had):
' a report keeps the connection and the parameter values it is given; nothing is rendered.
Imports CrystalDecisions.Shared

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class Section
        Public Property Name As String
    End Class

    Public Class ReportDefinition
        Public ReadOnly Property Sections As New List(Of Section)
    End Class

    Public Class DataDefinition
        Public ReadOnly Property ParameterFields As New List(Of IParameterField)
    End Class

    Public Class ConnectionInfo
        Public Property ServerName As String = ""
        Public Property DatabaseName As String = ""
        Public Property UserID As String = ""
        Public Property Password As String = ""

        Public Sub SetConnection(ByVal server As String, ByVal database As String, ByVal user As String, ByVal password As String)
            ServerName = server
            DatabaseName = database
            UserID = user
            Me.Password = password
        End Sub
    End Class

    Public Class ReportDocument
        Inherits System.ComponentModel.Component

        Public ReadOnly Property ReportDefinition As New ReportDefinition
        Public ReadOnly Property DataDefinition As New DataDefinition
        ' One data source per report.
        Public ReadOnly Property DataSourceConnections As New List(Of ConnectionInfo) From {New ConnectionInfo}

        Public Overridable Property ResourceName As String = ""
        Public Overridable Property NewGenerator As Boolean
        Public Overridable Property FullResourceName As String = ""

        ''' <summary>Sets a parameter's value by name, adding the field when the report doesn't hold it yet.</summary>
        Public Sub SetParameterValue(ByVal name As String, ByVal value As Object)
            Dim campo As IParameterField = DataDefinition.ParameterFields.Find(Function(p) p.Name = name)
            If campo Is Nothing Then
                campo = New ParameterField With {.Name = name}
                DataDefinition.ParameterFields.Add(campo)
            End If
            campo.Value = value
        End Sub

        ''' <summary>A renderer checks its tables against the database here; the stand-in has no database.</summary>
        Public Sub VerifyDatabase()
        End Sub
    End Class

    Public Class ReportClass
        Inherits ReportDocument
    End Class

End Namespace
