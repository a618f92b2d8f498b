' Stand-in for Crystal Reports' CrystalDecisions.Shared (the renderer can't be had): parameter fields,
' the request context and export options the report classes name.
Namespace CrystalDecisions.Shared

    Public Interface IParameterField
        Property Name As String
        Property Value As Object
    End Interface

    Public Class ParameterField
        Implements IParameterField

        Public Property Name As String Implements IParameterField.Name
        Public Property Value As Object Implements IParameterField.Value
    End Class

    Public Class RequestContext
    End Class

    Public Class ExportOptions
    End Class

End Namespace
