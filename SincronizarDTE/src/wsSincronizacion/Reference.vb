' Declares SOAP client types for a web service in the tempuri.org namespace. The code between #If
' False and #End If is excluded from compilation, so this project compiles only the two data
' classes Validacion and LicenciaProducto. The excluded Sincronizar proxy, a
' SoapHttpClientProtocol subclass, turns each operation into a blocking call plus an event-based
' asynchronous pair, and SincronizarFolios carries one operation's reply. Arguments go by position
' to Invoke or InvokeAsync, the framework sends them as wrapped document/literal SOAP, and
' XmlSerializer maps the reply element onto the matching data class by element name. The proxy's
' only shared state is its cached completion delegates and a flag that decides whether a later Url
' change may switch default credentials off.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsSincronizar
#If False Then ' repeats of BelteVel/src/wsSincronizar/Reference.vb and DalbeLio/src/wsSincronizar/SincronizarFolios.vb, built once in wsSincronizar/wsSincronizar.vbproj

    ''' <summary>
    ''' Every operation follows the same shape: a synchronous method that blocks on Invoke, an Async
    ''' overload pair that starts InvokeAsync with a cached callback, and a private On…Completed
    ''' handler that turns the framework's InvokeCompletedEventArgs into the operation's own event.
    ''' The binding name and namespace here, and the action string on each method, are sent with
    ''' requests, so they have to stay in step with the service description.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SincronizarSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class Sincronizar
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Created on the first SolicitarFoliosAsync call and reused afterwards, so repeated calls
        ''' share one delegate; the six other …OperationCompleted fields below follow the same
        ''' pattern for their operations.
        ''' </summary>
        Private SolicitarFoliosOperationCompleted As System.Threading.SendOrPostCallback

        Private SincronizaDTEOperationCompleted As System.Threading.SendOrPostCallback

        Private SincronizaPOSOperationCompleted As System.Threading.SendOrPostCallback

        Private DescargarInformaciónOperationCompleted As System.Threading.SendOrPostCallback

        Private Consultar_Licencia_ProductoOperationCompleted As System.Threading.SendOrPostCallback

        Private Validar_Licencia_ProductoOperationCompleted As System.Threading.SendOrPostCallback

        Private Agregar_Licencia_TerminalOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' False only while the constructor switched default credentials on by itself for a local
        ''' endpoint. Any explicit UseDefaultCredentials assignment, or a non-local URL at
        ''' construction, sets it True, and from then on the Url setter never changes credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' Reads the endpoint from application settings and assigns it through the shadowed Url
        ''' property below, so the credential check runs during construction too.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.SincronizarDTE_wsSincronizacion_Sincronizar
            ' For a localhost endpoint on port 1024 or above, default credentials are turned on.
            ' The shadowed setter marks the flag True, so the next line has to reset it to False
            ' afterwards; reversing those two lines would make the automatic choice look explicit
            ' and stop the Url setter from ever undoing it.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Declared Shadows rather than Overrides, so this logic runs only when the proxy is
        ''' reached through a Sincronizar reference; code that holds it as SoapHttpClientProtocol
        ''' sets the base Url directly.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Undoes the automatic credentials only when leaving an automatically enabled
                ' local endpoint for a non-local one. Example: constructed with localhost on port
                ' 8080 (credentials on, flag False), then given a remote host, all three tests
                ' pass and credentials go off. Another localhost port of 1024 or above leaves them
                ' on, and switching to localhost later never turns them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes MyBase directly, so the explicit-set flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Any assignment, even one that repeats the current value, counts as the caller's choice
        ''' and disables the automatic revert in the Url setter.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        Public Event SolicitarFoliosCompleted As SolicitarFoliosCompletedEventHandler

        Public Event SincronizaDTECompleted As SincronizaDTECompletedEventHandler

        Public Event SincronizaPOSCompleted As SincronizaPOSCompletedEventHandler

        Public Event DescargarInformaciónCompleted As DescargarInformaciónCompletedEventHandler

        Public Event Consultar_Licencia_ProductoCompleted As Consultar_Licencia_ProductoCompletedEventHandler

        Public Event Validar_Licencia_ProductoCompleted As Validar_Licencia_ProductoCompletedEventHandler

        Public Event Agregar_Licencia_TerminalCompleted As Agregar_Licencia_TerminalCompletedEventHandler

        ''' <summary>
        ''' Sends RutEmpresa, TipoDocto and Cantidad in this order as the wrapped request's child
        ''' elements and blocks until the reply arrives. Invoke puts the return value first in its
        ''' result array, so results(0) is the deserialized SincronizarFolios. A SOAP fault comes
        ''' back as an exception thrown by Invoke, not as a return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SolicitarFolios", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SolicitarFolios(ByVal RutEmpresa As String, ByVal TipoDocto As Integer, ByVal Cantidad As Integer) As SincronizarFolios
            Dim results() As Object = Me.Invoke("SolicitarFolios", New Object() {RutEmpresa, TipoDocto, Cantidad})
            Return CType(results(0),SincronizarFolios)
        End Function

        ''' <summary>
        ''' Starts the call with no user state, so the result is delivered only through the
        ''' SolicitarFoliosCompleted event.
        ''' </summary>
        Public Overloads Sub SolicitarFoliosAsync(ByVal RutEmpresa As String, ByVal TipoDocto As Integer, ByVal Cantidad As Integer)
            Me.SolicitarFoliosAsync(RutEmpresa, TipoDocto, Cantidad, Nothing)
        End Sub

        ''' <summary>
        ''' Binds the callback on first use, then queues the request and returns at once. The
        ''' userState goes to the base class, which uses it to identify this call for CancelAsync
        ''' and hands it back in the completion arguments.
        ''' </summary>
        Public Overloads Sub SolicitarFoliosAsync(ByVal RutEmpresa As String, ByVal TipoDocto As Integer, ByVal Cantidad As Integer, ByVal userState As Object)
            If (Me.SolicitarFoliosOperationCompleted Is Nothing) Then
                Me.SolicitarFoliosOperationCompleted = AddressOf Me.OnSolicitarFoliosOperationCompleted
            End If
            Me.InvokeAsync("SolicitarFolios", New Object() {RutEmpresa, TipoDocto, Cantidad}, Me.SolicitarFoliosOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' The base class calls this through the SendOrPostCallback when the request finishes, on
        ''' the synchronization context captured by InvokeAsync, which is the UI thread in a
        ''' WinForms app. Checking the event's hidden backing field skips the cast and the argument
        ''' object when nothing is subscribed. Results, error, cancellation and user state pass
        ''' through unchanged, so subscribers also hear about failed or cancelled calls.
        ''' </summary>
        Private Sub OnSolicitarFoliosOperationCompleted(ByVal arg As Object)
            If (Not (Me.SolicitarFoliosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SolicitarFoliosCompleted(Me, New SolicitarFoliosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern as SolicitarFolios. The xmldte payload travels as one string parameter, so
        ''' the serializer escapes its markup as text and the server receives the original string,
        ''' not embedded XML nodes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SincronizaDTE", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SincronizaDTE(ByVal RutEmpresa As String, ByVal Doctos_Electronicos As String, ByVal xmldte As String) As SincronizadorDTE
            Dim results() As Object = Me.Invoke("SincronizaDTE", New Object() {RutEmpresa, Doctos_Electronicos, xmldte})
            Return CType(results(0),SincronizadorDTE)
        End Function

        Public Overloads Sub SincronizaDTEAsync(ByVal RutEmpresa As String, ByVal Doctos_Electronicos As String, ByVal xmldte As String)
            Me.SincronizaDTEAsync(RutEmpresa, Doctos_Electronicos, xmldte, Nothing)
        End Sub

        ''' <summary>
        ''' Shares the pattern above; the delegate field is set only once, however many calls are
        ''' started.
        ''' </summary>
        Public Overloads Sub SincronizaDTEAsync(ByVal RutEmpresa As String, ByVal Doctos_Electronicos As String, ByVal xmldte As String, ByVal userState As Object)
            If (Me.SincronizaDTEOperationCompleted Is Nothing) Then
                Me.SincronizaDTEOperationCompleted = AddressOf Me.OnSincronizaDTEOperationCompleted
            End If
            Me.InvokeAsync("SincronizaDTE", New Object() {RutEmpresa, Doctos_Electronicos, xmldte}, Me.SincronizaDTEOperationCompleted, userState)
        End Sub

        Private Sub OnSincronizaDTEOperationCompleted(ByVal arg As Object)
            If (Not (Me.SincronizaDTECompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SincronizaDTECompleted(Me, New SincronizaDTECompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends five values in signature order. Fecha_Envio is plain text, so its date format is
        ''' whatever the caller puts in the string. The reply uses the same SincronizadorDTE type as
        ''' SincronizaDTE.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SincronizaPOS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SincronizaPOS(ByVal RutEmpresa As String, ByVal Tipo_Envio As Integer, ByVal Fecha_Envio As String, ByVal Mobil As String, ByVal xmldte As String) As SincronizadorDTE
            Dim results() As Object = Me.Invoke("SincronizaPOS", New Object() {RutEmpresa, Tipo_Envio, Fecha_Envio, Mobil, xmldte})
            Return CType(results(0),SincronizadorDTE)
        End Function

        Public Overloads Sub SincronizaPOSAsync(ByVal RutEmpresa As String, ByVal Tipo_Envio As Integer, ByVal Fecha_Envio As String, ByVal Mobil As String, ByVal xmldte As String)
            Me.SincronizaPOSAsync(RutEmpresa, Tipo_Envio, Fecha_Envio, Mobil, xmldte, Nothing)
        End Sub

        Public Overloads Sub SincronizaPOSAsync(ByVal RutEmpresa As String, ByVal Tipo_Envio As Integer, ByVal Fecha_Envio As String, ByVal Mobil As String, ByVal xmldte As String, ByVal userState As Object)
            If (Me.SincronizaPOSOperationCompleted Is Nothing) Then
                Me.SincronizaPOSOperationCompleted = AddressOf Me.OnSincronizaPOSOperationCompleted
            End If
            Me.InvokeAsync("SincronizaPOS", New Object() {RutEmpresa, Tipo_Envio, Fecha_Envio, Mobil, xmldte}, Me.SincronizaPOSOperationCompleted, userState)
        End Sub

        Private Sub OnSincronizaPOSOperationCompleted(ByVal arg As Object)
            If (Not (Me.SincronizaPOSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SincronizaPOSCompleted(Me, New SincronizaPOSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The accented operation name appears in the SOAP action, the Invoke and InvokeAsync
        ''' method-name strings, the event and the delegate field. The base class finds the method
        ''' by the Invoke string, so that string must match this method's name exactly, accent
        ''' included.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DescargarInformación", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DescargarInformación(ByVal RutEmpresa As String, ByVal Tabla As String) As SincronizaTablas
            Dim results() As Object = Me.Invoke("DescargarInformación", New Object() {RutEmpresa, Tabla})
            Return CType(results(0),SincronizaTablas)
        End Function

        Public Overloads Sub DescargarInformaciónAsync(ByVal RutEmpresa As String, ByVal Tabla As String)
            Me.DescargarInformaciónAsync(RutEmpresa, Tabla, Nothing)
        End Sub

        Public Overloads Sub DescargarInformaciónAsync(ByVal RutEmpresa As String, ByVal Tabla As String, ByVal userState As Object)
            If (Me.DescargarInformaciónOperationCompleted Is Nothing) Then
                Me.DescargarInformaciónOperationCompleted = AddressOf Me.OnDescargarInformaciónOperationCompleted
            End If
            Me.InvokeAsync("DescargarInformación", New Object() {RutEmpresa, Tabla}, Me.DescargarInformaciónOperationCompleted, userState)
        End Sub

        Private Sub OnDescargarInformaciónOperationCompleted(ByVal arg As Object)
            If (Not (Me.DescargarInformaciónCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DescargarInformaciónCompleted(Me, New DescargarInformaciónCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends the company and system identifiers; the reply object carries its own Estatus and
        ''' MsgEstatus alongside the license counts.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Consultar_Licencia_Producto", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Consultar_Licencia_Producto(ByVal RutEmpresa As String, ByVal IDSistema As String) As LicenciaProducto
            Dim results() As Object = Me.Invoke("Consultar_Licencia_Producto", New Object() {RutEmpresa, IDSistema})
            Return CType(results(0),LicenciaProducto)
        End Function

        Public Overloads Sub Consultar_Licencia_ProductoAsync(ByVal RutEmpresa As String, ByVal IDSistema As String)
            Me.Consultar_Licencia_ProductoAsync(RutEmpresa, IDSistema, Nothing)
        End Sub

        Public Overloads Sub Consultar_Licencia_ProductoAsync(ByVal RutEmpresa As String, ByVal IDSistema As String, ByVal userState As Object)
            If (Me.Consultar_Licencia_ProductoOperationCompleted Is Nothing) Then
                Me.Consultar_Licencia_ProductoOperationCompleted = AddressOf Me.OnConsultar_Licencia_ProductoOperationCompleted
            End If
            Me.InvokeAsync("Consultar_Licencia_Producto", New Object() {RutEmpresa, IDSistema}, Me.Consultar_Licencia_ProductoOperationCompleted, userState)
        End Sub

        Private Sub OnConsultar_Licencia_ProductoOperationCompleted(ByVal arg As Object)
            If (Not (Me.Consultar_Licencia_ProductoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent Consultar_Licencia_ProductoCompleted(Me, New Consultar_Licencia_ProductoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Validar_Licencia_Producto and Agregar_Licencia_Terminal take identical parameters and
        ''' both return Validacion, so only the operation name and its SOAP action tell them apart;
        ''' mixing up those strings would call the other operation with no compile-time error.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Validar_Licencia_Producto", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Validar_Licencia_Producto(ByVal RutEmpresa As String, ByVal IDSistema As String, ByVal Nomb_Terminal As String, ByVal Nomb_Equipo As String) As Validacion
            Dim results() As Object = Me.Invoke("Validar_Licencia_Producto", New Object() {RutEmpresa, IDSistema, Nomb_Terminal, Nomb_Equipo})
            Return CType(results(0),Validacion)
        End Function

        Public Overloads Sub Validar_Licencia_ProductoAsync(ByVal RutEmpresa As String, ByVal IDSistema As String, ByVal Nomb_Terminal As String, ByVal Nomb_Equipo As String)
            Me.Validar_Licencia_ProductoAsync(RutEmpresa, IDSistema, Nomb_Terminal, Nomb_Equipo, Nothing)
        End Sub

        Public Overloads Sub Validar_Licencia_ProductoAsync(ByVal RutEmpresa As String, ByVal IDSistema As String, ByVal Nomb_Terminal As String, ByVal Nomb_Equipo As String, ByVal userState As Object)
            If (Me.Validar_Licencia_ProductoOperationCompleted Is Nothing) Then
                Me.Validar_Licencia_ProductoOperationCompleted = AddressOf Me.OnValidar_Licencia_ProductoOperationCompleted
            End If
            Me.InvokeAsync("Validar_Licencia_Producto", New Object() {RutEmpresa, IDSistema, Nomb_Terminal, Nomb_Equipo}, Me.Validar_Licencia_ProductoOperationCompleted, userState)
        End Sub

        Private Sub OnValidar_Licencia_ProductoOperationCompleted(ByVal arg As Object)
            If (Not (Me.Validar_Licencia_ProductoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent Validar_Licencia_ProductoCompleted(Me, New Validar_Licencia_ProductoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The terminal and machine names are sent in the same order as in
        ''' Validar_Licencia_Producto.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Agregar_Licencia_Terminal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Agregar_Licencia_Terminal(ByVal RutEmpresa As String, ByVal IDSistema As String, ByVal Nomb_Terminal As String, ByVal Nomb_Equipo As String) As Validacion
            Dim results() As Object = Me.Invoke("Agregar_Licencia_Terminal", New Object() {RutEmpresa, IDSistema, Nomb_Terminal, Nomb_Equipo})
            Return CType(results(0),Validacion)
        End Function

        Public Overloads Sub Agregar_Licencia_TerminalAsync(ByVal RutEmpresa As String, ByVal IDSistema As String, ByVal Nomb_Terminal As String, ByVal Nomb_Equipo As String)
            Me.Agregar_Licencia_TerminalAsync(RutEmpresa, IDSistema, Nomb_Terminal, Nomb_Equipo, Nothing)
        End Sub

        Public Overloads Sub Agregar_Licencia_TerminalAsync(ByVal RutEmpresa As String, ByVal IDSistema As String, ByVal Nomb_Terminal As String, ByVal Nomb_Equipo As String, ByVal userState As Object)
            If (Me.Agregar_Licencia_TerminalOperationCompleted Is Nothing) Then
                Me.Agregar_Licencia_TerminalOperationCompleted = AddressOf Me.OnAgregar_Licencia_TerminalOperationCompleted
            End If
            Me.InvokeAsync("Agregar_Licencia_Terminal", New Object() {RutEmpresa, IDSistema, Nomb_Terminal, Nomb_Equipo}, Me.Agregar_Licencia_TerminalOperationCompleted, userState)
        End Sub

        Private Sub OnAgregar_Licencia_TerminalOperationCompleted(ByVal arg As Object)
            If (Not (Me.Agregar_Licencia_TerminalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent Agregar_Licencia_TerminalCompleted(Me, New Agregar_Licencia_TerminalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Shadows the base method but only forwards to it, so either way the pending call started
        ''' with the same userState is cancelled and its completion event reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Returns False without parsing when there is no URL. A value that is not an absolute
            ' URI makes New Uri throw, and that exception reaches the constructor or the Url
            ' setter.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    ''' <summary>
    ''' Reply type of SolicitarFolios, filled by XmlSerializer through the implicit parameterless
    ''' constructor and the public read/write properties. If an element is missing from the reply,
    ''' its Integer stays 0 and its String stays Nothing, so a real 0 looks the same as an absent
    ''' value. Serializable lets binary serialization copy the private fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class SincronizarFolios

        ''' <summary>
        ''' The properties store values without checks, so nothing here keeps FolioInicio at or
        ''' below FolioTermino or FolioDisponible inside that range.
        ''' </summary>
        Private tipoDoctoField As Integer

        Private folioInicioField As Integer

        Private folioTerminoField As Integer

        Private folioDisponibleField As Integer

        ''' <summary>
        ''' CAFXML holds markup as a single string value; it is not parsed into nodes here.
        ''' </summary>
        Private cAFXMLField As String

        Private privateKeyField As String

        ''' <summary>
        ''' Estatus and MsgEstatus report the reply's outcome; no code here gives meaning to the
        ''' numeric value.
        ''' </summary>
        Private estatusField As Integer

        Private msgEstatusField As String

        ''' <summary>
        ''' Both CAF date fields stay as text; nothing here parses or compares them.
        ''' </summary>
        Private cAF_Fecha_AutorizacionField As String

        Private cAF_Fecha_VencimientoField As String

        Public Property TipoDocto() As Integer
            Get
                Return Me.tipoDoctoField
            End Get
            Set
                Me.tipoDoctoField = value
            End Set
        End Property

        Public Property FolioInicio() As Integer
            Get
                Return Me.folioInicioField
            End Get
            Set
                Me.folioInicioField = value
            End Set
        End Property

        Public Property FolioTermino() As Integer
            Get
                Return Me.folioTerminoField
            End Get
            Set
                Me.folioTerminoField = value
            End Set
        End Property

        Public Property FolioDisponible() As Integer
            Get
                Return Me.folioDisponibleField
            End Get
            Set
                Me.folioDisponibleField = value
            End Set
        End Property

        Public Property CAFXML() As String
            Get
                Return Me.cAFXMLField
            End Get
            Set
                Me.cAFXMLField = value
            End Set
        End Property

        Public Property PrivateKey() As String
            Get
                Return Me.privateKeyField
            End Get
            Set
                Me.privateKeyField = value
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

        Public Property MsgEstatus() As String
            Get
                Return Me.msgEstatusField
            End Get
            Set
                Me.msgEstatusField = value
            End Set
        End Property

        Public Property CAF_Fecha_Autorizacion() As String
            Get
                Return Me.cAF_Fecha_AutorizacionField
            End Get
            Set
                Me.cAF_Fecha_AutorizacionField = value
            End Set
        End Property

        Public Property CAF_Fecha_Vencimiento() As String
            Get
                Return Me.cAF_Fecha_VencimientoField
            End Get
            Set
                Me.cAF_Fecha_VencimientoField = value
            End Set
        End Property
    End Class
#End If

    ''' <summary>
    ''' Reply type shared by Validar_Licencia_Producto and Agregar_Licencia_Terminal, and compiled
    ''' in this project. XmlSerializer matches the Estatus and MsgEstatus elements in the
    ''' tempuri.org namespace to these properties by name, case-sensitively. Renaming a property
    ''' changes the element it expects, and the value then silently stays at 0 or Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class Validacion

        ''' <summary>
        ''' Backing field that the serializer reaches only through the Estatus property; 0 both when
        ''' the service sends 0 and when the element is missing.
        ''' </summary>
        Private estatusField As Integer

        ''' <summary>
        ''' Nothing when the reply has no MsgEstatus element, so callers that read it as text need
        ''' to allow for that.
        ''' </summary>
        Private msgEstatusField As String

        ''' <summary>
        ''' Plain pass-through with no validation; the whole status rule lives wherever the caller
        ''' interprets this number.
        ''' </summary>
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
    ''' Reply type of Consultar_Licencia_Producto, deserialized the same way as Validacion.
    ''' Numero_Licencias and Numero_Licencias_Utilizadas are independent integers, and nothing here
    ''' keeps the used count within the total. A caller that subtracts them, for example 5 total and
    ''' 3 used giving 2, gets whatever difference the reply holds, negative values included.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class LicenciaProducto

        ''' <summary>
        ''' RUT_Empresa is kept as text, exactly as received, with no formatting or check-digit
        ''' handling here.
        ''' </summary>
        Private rUT_EmpresaField As String

        Private nombre_ProductoField As String

        Private clave_ProductoField As String

        ''' <summary>
        ''' Missing elements leave both counts at 0, which reads the same as a license record with
        ''' no seats.
        ''' </summary>
        Private numero_LicenciasField As Integer

        Private numero_Licencias_UtilizadasField As Integer

        ''' <summary>
        ''' Vigencia and Fecha_Vigencia stay as strings; no date parsing happens here, so their
        ''' format is whatever text arrives.
        ''' </summary>
        Private vigenciaField As String

        Private fecha_VigenciaField As String

        ''' <summary>
        ''' Estatus and MsgEstatus repeat the status pair from Validacion, so code that reads the
        ''' outcome of different calls can treat the two types alike.
        ''' </summary>
        Private estatusField As Integer

        Private msgEstatusField As String

        Public Property RUT_Empresa() As String
            Get
                Return Me.rUT_EmpresaField
            End Get
            Set
                Me.rUT_EmpresaField = value
            End Set
        End Property

        Public Property Nombre_Producto() As String
            Get
                Return Me.nombre_ProductoField
            End Get
            Set
                Me.nombre_ProductoField = value
            End Set
        End Property

        Public Property Clave_Producto() As String
            Get
                Return Me.clave_ProductoField
            End Get
            Set
                Me.clave_ProductoField = value
            End Set
        End Property

        Public Property Numero_Licencias() As Integer
            Get
                Return Me.numero_LicenciasField
            End Get
            Set
                Me.numero_LicenciasField = value
            End Set
        End Property

        Public Property Numero_Licencias_Utilizadas() As Integer
            Get
                Return Me.numero_Licencias_UtilizadasField
            End Get
            Set
                Me.numero_Licencias_UtilizadasField = value
            End Set
        End Property

        Public Property Vigencia() As String
            Get
                Return Me.vigenciaField
            End Get
            Set
                Me.vigenciaField = value
            End Set
        End Property

        Public Property Fecha_Vigencia() As String
            Get
                Return Me.fecha_VigenciaField
            End Get
            Set
                Me.fecha_VigenciaField = value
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

        Public Property MsgEstatus() As String
            Get
                Return Me.msgEstatusField
            End Get
            Set
                Me.msgEstatusField = value
            End Set
        End Property
    End Class
End Namespace
