' Client proxy for a SOAP web service with eight operations, from SolicitarFolios to
' Agregar_Licencia_Terminal. Each operation has a blocking method that sends its arguments through
' Invoke and casts the first returned value. Each also has two Async overloads that start the call
' through InvokeAsync with a lazily cached callback, and that callback's handler repackages the
' outcome into an event for that operation. The endpoint comes from application settings at
' construction. The shadowed Url and UseDefaultCredentials properties share one flag, so
' credentials switched on automatically for a local endpoint are switched off again when the URL
' moves elsewhere, unless the caller set them.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace wsSincronizar
    
    ''' <summary>
    ''' The binding name here and the SOAP attributes on each method decide the action headers and
    ''' XML namespaces sent on the wire, so they must agree with the service contract; the base
    ''' class supplies the HTTP transport, the XML serialization and the async machinery.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SincronizarSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class Sincronizar
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for SolicitarFoliosAsync; it stays Nothing until the first async
        ''' call creates it and is then reused for every later call, and the seven fields below
        ''' follow the same pattern for their own operations.
        ''' </summary>
        Private SolicitarFoliosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SincronizaDTEOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SincronizaPOSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BuscarCobranzaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DescargarInformaciónOperationCompleted As System.Threading.SendOrPostCallback
        
        Private Consultar_Licencia_ProductoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private Validar_Licencia_ProductoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private Agregar_Licencia_TerminalOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True when the caller chose UseDefaultCredentials, False when it was only switched on
        ''' because the endpoint was local; the Url setter reads it to decide whether to undo that
        ''' automatic choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Assigning through the shadowed Url property runs the credential check in its setter,
            ' comparing the settings value against whatever the base URL held before.
            Me.Url = My.MySettings.Default.BelteVel_wsSincronizar_Sincronizar
            ' A local endpoint means localhost on port 1024 or above; a settings value pointing at
            ' localhost:8080 takes this branch, while localhost on port 80 or any other host goes
            ' to Else.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must follow the previous line, because the shadowed UseDefaultCredentials
                ' setter has just set the flag to True; resetting it marks the credentials as
                ' automatic, so a later move to a remote URL can clear them.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Nothing was chosen automatically for a remote endpoint, and the flag is only
                ' ever reset inside the local branch above, so from here on the Url setter never
                ' clears credentials for this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than overrides, so code holding this object through a
        ''' SoapHttpClientProtocol reference reaches the base property and skips the credential
        ''' logic below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current URL is local, the caller has not set
                ' credentials, and the new URL is not local. Moving from localhost:8080 to a
                ' remote host with the flag False turns default credentials off, while moving from
                ' localhost:8080 to localhost:9090 leaves them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False; going through the
                    ' shadowed setter would record this as an explicit choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new address is stored only after the check, because the check reads the old
                ' one through MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even of the current value, counts as an explicit choice and turns off
        ''' the automatic clearing in the Url setter for the rest of the instance's life.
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
        
        ''' <summary>
        ''' Raised once for each SolicitarFoliosAsync call when it finishes, fails or is cancelled;
        ''' the seven events below do the same for their own operations.
        ''' </summary>
        Public Event SolicitarFoliosCompleted As SolicitarFoliosCompletedEventHandler
        
        Public Event SincronizaDTECompleted As SincronizaDTECompletedEventHandler
        
        Public Event SincronizaPOSCompleted As SincronizaPOSCompletedEventHandler
        
        Public Event BuscarCobranzaCompleted As BuscarCobranzaCompletedEventHandler
        
        Public Event DescargarInformaciónCompleted As DescargarInformaciónCompletedEventHandler
        
        Public Event Consultar_Licencia_ProductoCompleted As Consultar_Licencia_ProductoCompletedEventHandler
        
        Public Event Validar_Licencia_ProductoCompleted As Validar_Licencia_ProductoCompletedEventHandler
        
        Public Event Agregar_Licencia_TerminalCompleted As Agregar_Licencia_TerminalCompletedEventHandler
        
        ''' <summary>
        ''' In document-literal wrapped style the request body is one element named after the
        ''' operation, holding one child element per parameter, named after that parameter, so
        ''' renaming a parameter here changes what the server receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SolicitarFolios", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SolicitarFolios(ByVal RutEmpresa As String, ByVal TipoDocto As Integer, ByVal Cantidad As Integer) As SincronizarFolios
            ' Invoke finds this method's SOAP metadata by the name given, so the string must match
            ' the method name exactly; the array follows parameter order, and a SOAP fault or
            ' transport failure surfaces as an exception rather than a return value.
            Dim results() As Object = Me.Invoke("SolicitarFolios", New Object() {RutEmpresa, TipoDocto, Cantidad})
            ' Element 0 holds the deserialized return value; CType throws InvalidCastException if
            ' it is of a different type.
            Return CType(results(0),SincronizarFolios)
        End Function
        
        Public Overloads Sub SolicitarFoliosAsync(ByVal RutEmpresa As String, ByVal TipoDocto As Integer, ByVal Cantidad As Integer)
            ' Passes Nothing as the user state, so the completion event cannot tell this call
            ' apart from other calls started without a state, and CancelAsync cannot single it
            ' out.
            Me.SolicitarFoliosAsync(RutEmpresa, TipoDocto, Cantidad, Nothing)
        End Sub
        
        Public Overloads Sub SolicitarFoliosAsync(ByVal RutEmpresa As String, ByVal TipoDocto As Integer, ByVal Cantidad As Integer, ByVal userState As Object)
            ' Created once per instance, so every SolicitarFolios async call, concurrent ones
            ' included, shares this callback and raises the same event.
            If (Me.SolicitarFoliosOperationCompleted Is Nothing) Then
                Me.SolicitarFoliosOperationCompleted = AddressOf Me.OnSolicitarFoliosOperationCompleted
            End If
            ' Returns at once; the base class later runs the cached callback with the outcome, and
            ' userState comes back unchanged in the event arguments.
            Me.InvokeAsync("SolicitarFolios", New Object() {RutEmpresa, TipoDocto, Cantidad}, Me.SolicitarFoliosOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the InvokeCompletedEventArgs built by the base class as a plain Object, which
        ''' is why it is cast before use.
        ''' </summary>
        Private Sub OnSolicitarFoliosOperationCompleted(ByVal arg As Object)
            ' SolicitarFoliosCompletedEvent is the hidden backing field VB creates for the event;
            ' checking it skips the cast and the allocation when no handler is attached.
            If (Not (Me.SolicitarFoliosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled travel alongside Results, so a handler must check them
                ' before it relies on the results.
                RaiseEvent SolicitarFoliosCompleted(Me, New SolicitarFoliosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' xmldte travels as a plain string element, so any XML it contains is escaped as text
        ''' rather than sent as nested elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SincronizaDTE", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SincronizaDTE(ByVal RutEmpresa As String, ByVal Doctos_Electronicos As String, ByVal xmldte As String) As SincronizadorDTE
            ' A swap of two string arguments in this array would still compile but would send each
            ' value under the other's element name.
            Dim results() As Object = Me.Invoke("SincronizaDTE", New Object() {RutEmpresa, Doctos_Electronicos, xmldte})
            ' SincronizaPOS returns the same SincronizadorDTE type, so callers can handle both
            ' responses with one code path.
            Return CType(results(0),SincronizadorDTE)
        End Function
        
        Public Overloads Sub SincronizaDTEAsync(ByVal RutEmpresa As String, ByVal Doctos_Electronicos As String, ByVal xmldte As String)
            Me.SincronizaDTEAsync(RutEmpresa, Doctos_Electronicos, xmldte, Nothing)
        End Sub
        
        Public Overloads Sub SincronizaDTEAsync(ByVal RutEmpresa As String, ByVal Doctos_Electronicos As String, ByVal xmldte As String, ByVal userState As Object)
            ' Like the other operations, the callback is cached per instance, so a second client
            ' object builds its own.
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
        ''' Tipo_Envio goes out as an integer and Fecha_Envio as free text, so any date format is up
        ''' to the caller; nothing here checks either value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SincronizaPOS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SincronizaPOS(ByVal RutEmpresa As String, ByVal Tipo_Envio As Integer, ByVal Fecha_Envio As String, ByVal Mobil As String, ByVal xmldte As String) As SincronizadorDTE
            ' Five arguments, in the order RutEmpresa, Tipo_Envio, Fecha_Envio, Mobil, xmldte,
            ' matching the parameter list that the wrapped request element mirrors.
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
            ' The Integer argument is boxed into the Object array, and the serializer writes it by
            ' its declared parameter type.
            Me.InvokeAsync("SincronizaPOS", New Object() {RutEmpresa, Tipo_Envio, Fecha_Envio, Mobil, xmldte}, Me.SincronizaPOSOperationCompleted, userState)
        End Sub
        
        Private Sub OnSincronizaPOSOperationCompleted(ByVal arg As Object)
            If (Not (Me.SincronizaPOSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SincronizaPOSCompleted(Me, New SincronizaPOSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The parameter name RazonsSocial becomes the request element name as it is spelled, so it
        ''' must keep that spelling to match the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BuscarCobranza", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BuscarCobranza(ByVal RutEmpresa As String, ByVal RutCliente As String, ByVal RazonsSocial As String) As Cobranzas
            Dim results() As Object = Me.Invoke("BuscarCobranza", New Object() {RutEmpresa, RutCliente, RazonsSocial})
            ' Cobranzas is the deserialized response type; an empty or unexpected response element
            ' fails here in the cast or earlier during deserialization.
            Return CType(results(0),Cobranzas)
        End Function
        
        Public Overloads Sub BuscarCobranzaAsync(ByVal RutEmpresa As String, ByVal RutCliente As String, ByVal RazonsSocial As String)
            Me.BuscarCobranzaAsync(RutEmpresa, RutCliente, RazonsSocial, Nothing)
        End Sub
        
        Public Overloads Sub BuscarCobranzaAsync(ByVal RutEmpresa As String, ByVal RutCliente As String, ByVal RazonsSocial As String, ByVal userState As Object)
            If (Me.BuscarCobranzaOperationCompleted Is Nothing) Then
                Me.BuscarCobranzaOperationCompleted = AddressOf Me.OnBuscarCobranzaOperationCompleted
            End If
            Me.InvokeAsync("BuscarCobranza", New Object() {RutEmpresa, RutCliente, RazonsSocial}, Me.BuscarCobranzaOperationCompleted, userState)
        End Sub
        
        Private Sub OnBuscarCobranzaOperationCompleted(ByVal arg As Object)
            If (Not (Me.BuscarCobranzaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BuscarCobranzaCompleted(Me, New BuscarCobranzaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The operation name contains an accented letter; the SOAP action, the Invoke name, the
        ''' callback and the event all carry it, and every copy must keep the same spelling for the
        ''' lookup and the server dispatch to agree.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DescargarInformación", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DescargarInformación(ByVal RutEmpresa As String, ByVal Tabla As String) As SincronizaTablas
            ' Only two arguments are sent; which table comes back depends entirely on the Tabla
            ' text the server receives.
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
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Consultar_Licencia_Producto", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Consultar_Licencia_Producto(ByVal RutEmpresa As String, ByVal IDSistema As String) As LicenciaProducto
            ' Returns a LicenciaProducto for the pair RutEmpresa and IDSistema, with no terminal
            ' or machine name involved, unlike the two licence calls below.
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
        ''' Validar_Licencia_Producto and Agregar_Licencia_Terminal take the same four arguments and
        ''' both return Validacion; only the operation name sent to the server differs.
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
            ' Four strings in the order RutEmpresa, IDSistema, Nomb_Terminal, Nomb_Equipo; the
            ' same order is used by Agregar_Licencia_Terminal.
            Me.InvokeAsync("Validar_Licencia_Producto", New Object() {RutEmpresa, IDSistema, Nomb_Terminal, Nomb_Equipo}, Me.Validar_Licencia_ProductoOperationCompleted, userState)
        End Sub
        
        Private Sub OnValidar_Licencia_ProductoOperationCompleted(ByVal arg As Object)
            If (Not (Me.Validar_Licencia_ProductoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent Validar_Licencia_ProductoCompleted(Me, New Validar_Licencia_ProductoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Agregar_Licencia_Terminal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Agregar_Licencia_Terminal(ByVal RutEmpresa As String, ByVal IDSistema As String, ByVal Nomb_Terminal As String, ByVal Nomb_Equipo As String) As Validacion
            ' Identical in shape to Validar_Licencia_Producto, so passing the wrong operation name
            ' here would silently call the other service method.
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
        ''' Shadows the base method to give outside callers cancellation; it cancels the pending
        ''' async call whose userState matches the one given.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing, or the String.Empty reference itself, returns False without parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws UriFormatException on relative or malformed text, so a
            ' bad URL setting fails here, either during construction or in the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Port holds the scheme's default when none is written, so an http address on
            ' localhost with no port yields 80 and fails, while localhost:1024 passes.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
