' Defines the XML-serializable result types of a web service and the delegates and event-argument
' classes used to report the completion of its asynchronous operations. When an asynchronous call
' finishes, one of the CompletedEventArgs classes is built from the raw results array, any
' exception, the cancellation flag and the caller's user state. It is then passed to the matching
' delegate's handlers, which read Result. Result rethrows a failure or cancellation before casting
' the first array element to the operation's return type. SincronizaTablas and SincronizadorDTE
' carry a status code and message; SincronizaTablas also carries a table payload string.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsSincronizar
    
    ''' <summary>
    ''' Result payload whose public properties the XML serializer maps, by name, to elements in the
    ''' namespace given by XmlTypeAttribute. Renaming a property changes the element name it
    ''' expects, so data from the service would silently stop filling it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class SincronizaTablas
        
        ''' <summary>
        ''' Holds the table content as one raw string; it stays Nothing if the response has no
        ''' XMLTabla element.
        ''' </summary>
        Private xMLTablaField As String
        
        ''' <summary>
        ''' Status code from the service; it keeps its default of 0 when the response has no Estatus
        ''' element, so 0 cannot be told apart from a missing value.
        ''' </summary>
        Private estatusField As Integer
        
        Private msgEstatusField As String
        
        ''' <summary>
        ''' The getter and setter only pass the backing field through, so the serializer can both
        ''' read and write it.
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
        ''' Text accompanying Estatus; it is Nothing when the response omits it.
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
    
    ''' <summary>
    ''' Status-only result type, shared as the Result of both the SincronizaDTE and SincronizaPOS
    ''' completions, so a change here affects both operations.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class SincronizadorDTE
        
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
    
    ''' <summary>
    ''' Handler signature for the SolicitarFolios completion; e.Result must only be read after
    ''' checking e.Error and e.Cancelled, or the handler must expect an exception.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub SolicitarFoliosCompletedEventHandler(ByVal sender As Object, ByVal e As SolicitarFoliosCompletedEventArgs)
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SolicitarFoliosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Array of return values from the call; the operation's single return value is expected at
        ''' index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Declared Friend, so only code in this assembly can build these arguments; the base class
        ''' keeps the exception, the cancellation flag and the user state for Error, Cancelled and
        ''' UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SincronizarFolios
            Get
                ' Throws an InvalidOperationException if the call was cancelled, or a
                ' TargetInvocationException wrapping Error if the call failed. The results array
                ' is therefore read only for a successful call.
                Me.RaiseExceptionIfNecessary
                ' An element of another type at index 0 throws InvalidCastException; a Nothing
                ' element is returned as Nothing.
                Return CType(Me.results(0),SincronizarFolios)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub SincronizaDTECompletedEventHandler(ByVal sender As Object, ByVal e As SincronizaDTECompletedEventArgs)
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SincronizaDTECompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as the other completion classes: index 0 holds the SincronizaDTE return
        ''' value.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SincronizadorDTE
            Get
                ' Rethrows a failure or cancellation before results is read, as in the other
                ' Result properties.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SincronizadorDTE)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the SincronizaPOS completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub SincronizaPOSCompletedEventHandler(ByVal sender As Object, ByVal e As SincronizaPOSCompletedEventArgs)
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SincronizaPOSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' SincronizaPOS shares the SincronizadorDTE return type with SincronizaDTE, so handlers of
        ''' both can share status-handling code.
        ''' </summary>
        Public ReadOnly Property Result() As SincronizadorDTE
            Get
                ' Rethrows a stored error or cancellation so that a failed call never reaches the
                ' cast.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SincronizadorDTE)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the DescargarInformación completion, whose result carries the table
    ''' payload.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub DescargarInformaciónCompletedEventHandler(ByVal sender As Object, ByVal e As DescargarInformaciónCompletedEventArgs)
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DescargarInformaciónCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Yields a SincronizaTablas, so on success both the status fields and XMLTabla are
        ''' available to the handler.
        ''' </summary>
        Public ReadOnly Property Result() As SincronizaTablas
            Get
                ' Guards the cast below: on error or cancellation the results array may be empty
                ' or Nothing.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SincronizaTablas)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the Consultar_Licencia_Producto completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub Consultar_Licencia_ProductoCompletedEventHandler(ByVal sender As Object, ByVal e As Consultar_Licencia_ProductoCompletedEventArgs)
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Consultar_Licencia_ProductoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Casts the first result to LicenciaProducto after the error and cancellation check.
        ''' </summary>
        Public ReadOnly Property Result() As LicenciaProducto
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LicenciaProducto)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the Validar_Licencia_Producto completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub Validar_Licencia_ProductoCompletedEventHandler(ByVal sender As Object, ByVal e As Validar_Licencia_ProductoCompletedEventArgs)
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Validar_Licencia_ProductoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Yields a Validacion; Agregar_Licencia_TerminalCompletedEventArgs returns the same type,
        ''' so both results can be checked the same way.
        ''' </summary>
        Public ReadOnly Property Result() As Validacion
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Validacion)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the Agregar_Licencia_Terminal completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0")>  _
    Public Delegate Sub Agregar_Licencia_TerminalCompletedEventHandler(ByVal sender As Object, ByVal e As Agregar_Licencia_TerminalCompletedEventArgs)
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Agregar_Licencia_TerminalCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws for a failed or cancelled call; otherwise casts index 0 to Validacion.
        ''' </summary>
        Public ReadOnly Property Result() As Validacion
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Validacion)
            End Get
        End Property
    End Class
End Namespace
