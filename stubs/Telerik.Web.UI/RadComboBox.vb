' Stand-in for Telerik.Web.UI.RadComboBox and RadComboBoxItem (Telerik UI for ASP.NET AJAX, not served).
' Only the members the parts call: binding to a data source and the item list. Nothing is rendered.
Public Class RadComboBox
    Public Property DataSource As Object
    Public Property DataTextField As String = ""
    Public Property DataValueField As String = ""
    Public ReadOnly Property Items As New List(Of RadComboBoxItem)

    ''' <summary>
    ''' Replaces the items with one per row of DataSource: text from DataTextField, value from DataValueField.
    ''' </summary>
    Public Sub DataBind()
        If DataSource Is Nothing Then Exit Sub
        Items.Clear()
        For Each fila In Enlace.Filas(DataSource)
            Items.Add(New RadComboBoxItem(Enlace.Campo(fila, DataTextField), Enlace.Campo(fila, DataValueField)))
        Next
    End Sub
End Class

Public Class RadComboBoxItem
    Public Property Text As String = ""
    Public Property Value As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal text As String, ByVal value As String)
        Me.Text = text
        Me.Value = value
    End Sub
End Class
