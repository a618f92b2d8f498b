Imports System.Reflection

' WinForms under Mono needs an X display: these tests run under xvfb-run and are skipped without DISPLAY.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FactConPantallaAttribute
    Inherits FactAttribute

    Public Sub New()
        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) Then Skip = "WinForms needs a display: run under xvfb-run"
    End Sub
End Class

Public Module Pantalla
    ''' <summary>Runs accion, closing each modal window it opens (a message box, a dialog); returns the message boxes' texts.</summary>
    Public Function Mensajes(ByVal accion As Action) As List(Of String)
        Dim textos As New List(Of String)
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                       Dim texto = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       If texto IsNot Nothing Then textos.Add(CStr(texto.GetValue(f)))
                                       f.Close()
                                   Next
                               End Sub
        reloj.Start()
        Try
            accion()
        Finally
            reloj.Dispose()
        End Try
        Return textos
    End Function

    Public Function Control(Of T As System.Windows.Forms.Control)(ByVal f As Form, ByVal nombre As String) As T
        Return CType(f.Controls.Find(nombre, True).Single(), T)
    End Function
End Module
