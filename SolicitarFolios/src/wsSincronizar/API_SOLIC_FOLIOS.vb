Namespace wsSincronizar
' NOTA: el Diseñador de Visual Studio ha generado estos tipos para modificar datos XML.
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
Partial Public Class SincronizaTablas
    
    ''' <summary>
    ''' Holds the table payload as XML text rather than as parsed data, so callers must parse it
    ''' themselves; it stays Nothing when the response has no XMLTabla element.
    ''' </summary>
    Private xMLTablaField As String
    
    ''' <summary>
    ''' An absent Estatus element leaves this at the Integer default of 0, so a 0 cannot by itself
    ''' be told apart from a missing status.
    ''' </summary>
    Private estatusField As Integer
    
    Private msgEstatusField As String
    
    ''' <summary>
    ''' The XML serializer maps each public property to an element of the same name in the type's
    ''' namespace, so renaming XMLTabla, Estatus or MsgEstatus changes the expected element name and
    ''' breaks deserialization of service responses.
    ''' </summary>
    Public Property XMLTabla() As String
        Get
            Return Me.xMLTablaField
        End Get
        Set
            Me.xMLTablaField = value
        End Set
    End Property
    
    Public Property Estatus() As Integer
        Get
            Return Me.estatusField
        End Get
        Set
            Me.estatusField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Message text that accompanies Estatus; like XMLTabla, it remains Nothing if the element is
    ''' missing.
    ''' </summary>
    Public Property MsgEstatus() As String
        Get
            Return Me.msgEstatusField
        End Get
        Set
            Me.msgEstatusField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class SincronizadorDTE
    
    ''' <summary>
    ''' Same status pair as in SincronizaTablas, but with no payload field, so responses of this
    ''' type report only an outcome.
    ''' </summary>
    Private estatusField As Integer
    
    Private msgEstatusField As String
    
    Public Property Estatus() As Integer
        Get
            Return Me.estatusField
        End Get
        Set
            Me.estatusField = value
        End Set
    End Property
    
    Public Property MsgEstatus() As String
        Get
            Return Me.msgEstatusField
        End Get
        Set
            Me.msgEstatusField = value
        End Set
    End Property
End Class

#If False Then ' repeat of BelteVel/src/wsSincronizar/Reference.EventArgs.vb, built once in wsSincronizar/wsSincronizar.vbproj
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class SolicitarFoliosCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Values returned by the completed call; Result reads only element 0.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' Being Friend, this constructor is callable only within the same assembly. The base class
    ''' keeps the exception, the cancelled flag and the user state, which RaiseExceptionIfNecessary
    ''' later inspects.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As SincronizarFolios
        Get
            ' Throws before any cast if the call failed (a TargetInvocationException wrapping
            ' Error) or was cancelled (InvalidOperationException), so the next line runs only
            ' after a successful call.
            Me.RaiseExceptionIfNecessary
            ' CType throws InvalidCastException if element 0 is of another type and returns
            ' Nothing if the element is Nothing. A Nothing or empty array makes the index access
            ' throw.
            Return CType(Me.results(0),SincronizarFolios)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class SincronizaDTECompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' Same read order as above: check for error or cancellation, then cast element 0, here to the
    ''' status-only SincronizadorDTE.
    ''' </summary>
    Public ReadOnly Property Result() As SincronizadorDTE
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),SincronizadorDTE)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class SincronizaPOSCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' The POS operation reuses SincronizadorDTE as its result type, so handlers read Estatus and
    ''' MsgEstatus exactly as they do for SincronizaDTE.
    ''' </summary>
    Public ReadOnly Property Result() As SincronizadorDTE
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),SincronizadorDTE)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class DescargarInformaciónCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' DescargarInformación is the only operation here whose result is SincronizaTablas, the only
    ''' type in this namespace that carries the XMLTabla text.
    ''' </summary>
    Public ReadOnly Property Result() As SincronizaTablas
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),SincronizaTablas)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class Consultar_Licencia_ProductoCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' Yields a LicenciaProducto through the same check-then-cast sequence used by every Result in
    ''' this block.
    ''' </summary>
    Public ReadOnly Property Result() As LicenciaProducto
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),LicenciaProducto)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class Validar_Licencia_ProductoCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' Validar_Licencia_Producto and Agregar_Licencia_Terminal both produce a Validacion, so one
    ''' routine can inspect the outcome of either call.
    ''' </summary>
    Public ReadOnly Property Result() As Validacion
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),Validacion)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class Agregar_Licencia_TerminalCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' The cast still reads only element 0, so any further values in results are ignored.
    ''' </summary>
    Public ReadOnly Property Result() As Validacion
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),Validacion)
        End Get
    End Property
End Class

''' <summary>
''' Each handler gets the sender and the typed arguments for one operation. Reading e.Result inside
''' the handler throws when e.Error is set or e.Cancelled is True, so handlers should test those
''' first.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
Public Delegate Sub SolicitarFoliosCompletedEventHandler(ByVal sender As Object, ByVal e As SolicitarFoliosCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
Public Delegate Sub SincronizaDTECompletedEventHandler(ByVal sender As Object, ByVal e As SincronizaDTECompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
Public Delegate Sub SincronizaPOSCompletedEventHandler(ByVal sender As Object, ByVal e As SincronizaPOSCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
Public Delegate Sub DescargarInformaciónCompletedEventHandler(ByVal sender As Object, ByVal e As DescargarInformaciónCompletedEventArgs)

''' <summary>
''' Handler for the license lookup; its argument's Result is a LicenciaProducto.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
Public Delegate Sub Consultar_Licencia_ProductoCompletedEventHandler(ByVal sender As Object, ByVal e As Consultar_Licencia_ProductoCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
Public Delegate Sub Validar_Licencia_ProductoCompletedEventHandler(ByVal sender As Object, ByVal e As Validar_Licencia_ProductoCompletedEventArgs)

''' <summary>
''' Handler for adding a terminal license; its argument's Result is a Validacion, the same type the
''' validation handler receives.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
Public Delegate Sub Agregar_Licencia_TerminalCompletedEventHandler(ByVal sender As Object, ByVal e As Agregar_Licencia_TerminalCompletedEventArgs)
    
#End If
End Namespace
