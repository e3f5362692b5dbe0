' A SOAP client proxy that calls three remote operations, each taking one string and returning one
' string, either by blocking or asynchronously. A blocking call sends its argument through Invoke
' and returns the first element of the response array. An async call passes a cached callback to
' InvokeAsync, which wraps the raw completion data in a typed event-args object and raises the
' matching event, but only when handlers are attached. The constructor reads the endpoint from
' settings, and the shadowed Url and UseDefaultCredentials properties share a flag. That flag
' ensures default credentials switched on automatically for a localhost endpoint are switched off
' if the URL later moves elsewhere, unless the caller set them.
Option Strict On
Option Explicit On


Namespace WebReference
    
    ''' <summary>
    ''' WebServiceBinding names the SOAP binding that the operation attributes below belong to, and
    ''' DebuggerStepThrough makes the debugger step over these members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="TempConvertSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class TempConvert
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each completion callback is created on the first async call for its operation and then
        ''' reused by later calls.
        ''' </summary>
        Private FahrenheitToCelsiusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TujeDnevniceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CelsiusToFahrenheitOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor turned default credentials on by itself for a local
        ''' endpoint; any explicit assignment, or a non-local starting URL, sets it True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The assignment goes through the shadowed Url setter below, not straight to the base
            ' property.
            Me.Url = My.MySettings.Default.POTNI_NET_WebReference_TempConvert
            ' For example, a URL on localhost port 8080 passes the check, so default credentials
            ' are enabled while the flag stays False.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting endpoint pins the credential choice, so later Url changes
                ' never touch it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows is not virtual, so the credential check only runs when the property is set
        ''' through a TempConvert-typed reference; a base-typed reference skips it.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are dropped only on a move from local to non-local while still
                ' auto-set; localhost:8080 to a remote host on port 80 clears them, while
                ' localhost:8080 to localhost:9000 keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Even assigning False counts as explicit, which stops the Url setter from
                ' changing credentials later.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event FahrenheitToCelsiusCompleted As FahrenheitToCelsiusCompletedEventHandler
        
        '''<remarks/>
        Public Event TujeDnevniceCompleted As TujeDnevniceCompletedEventHandler
        
        '''<remarks/>
        Public Event CelsiusToFahrenheitCompleted As CelsiusToFahrenheitCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/FahrenheitToCelsius", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FahrenheitToCelsius(ByVal Fahrenheit As String) As String
            ' Invoke serializes the argument as a wrapped literal SOAP body, as the attribute
            ' above specifies, and blocks until the reply arrives; element 0 holds the returned
            ' string.
            Dim results() As Object = Me.Invoke("FahrenheitToCelsius", New Object() {Fahrenheit})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub FahrenheitToCelsiusAsync(ByVal Fahrenheit As String)
            ' Passes no user state, so this call cannot be singled out later through CancelAsync.
            Me.FahrenheitToCelsiusAsync(Fahrenheit, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub FahrenheitToCelsiusAsync(ByVal Fahrenheit As String, ByVal userState As Object)
            ' Creating the delegate lazily avoids allocating one per call.
            If (Me.FahrenheitToCelsiusOperationCompleted Is Nothing) Then
                Me.FahrenheitToCelsiusOperationCompleted = AddressOf Me.OnFahrenheitToCelsiusOperationCompleted
            End If
            ' A SendOrPostCallback is dispatched through the synchronization context captured when
            ' the call starts, so in a UI application the handlers run on that thread.
            Me.InvokeAsync("FahrenheitToCelsius", New Object() {Fahrenheit}, Me.FahrenheitToCelsiusOperationCompleted, userState)
        End Sub
        
        Private Sub OnFahrenheitToCelsiusOperationCompleted(ByVal arg As Object)
            ' Reads the event's hidden backing field, so no args object is built when nobody is
            ' listening.
            If (Not (Me.FahrenheitToCelsiusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results are passed along even when an error occurred; the args object's Result
                ' getter is what rethrows it.
                RaiseEvent FahrenheitToCelsiusCompleted(Me, New FahrenheitToCelsiusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TujeDnevnice", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TujeDnevnice(ByVal Fahrenheit As String) As String
            ' Same blocking pattern as FahrenheitToCelsius, against the TujeDnevnice operation.
            Dim results() As Object = Me.Invoke("TujeDnevnice", New Object() {Fahrenheit})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TujeDnevniceAsync(ByVal Fahrenheit As String)
            Me.TujeDnevniceAsync(Fahrenheit, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TujeDnevniceAsync(ByVal Fahrenheit As String, ByVal userState As Object)
            ' Same lazy, reused callback as the other async operations.
            If (Me.TujeDnevniceOperationCompleted Is Nothing) Then
                Me.TujeDnevniceOperationCompleted = AddressOf Me.OnTujeDnevniceOperationCompleted
            End If
            Me.InvokeAsync("TujeDnevnice", New Object() {Fahrenheit}, Me.TujeDnevniceOperationCompleted, userState)
        End Sub
        
        Private Sub OnTujeDnevniceOperationCompleted(ByVal arg As Object)
            ' Raises TujeDnevniceCompleted only when at least one handler is attached.
            If (Not (Me.TujeDnevniceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TujeDnevniceCompleted(Me, New TujeDnevniceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CelsiusToFahrenheit", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CelsiusToFahrenheit(ByVal Celsius As String) As String
            ' Same blocking pattern; element 0 of the reply is the converted value as a string.
            Dim results() As Object = Me.Invoke("CelsiusToFahrenheit", New Object() {Celsius})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CelsiusToFahrenheitAsync(ByVal Celsius As String)
            Me.CelsiusToFahrenheitAsync(Celsius, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CelsiusToFahrenheitAsync(ByVal Celsius As String, ByVal userState As Object)
            ' Same lazy, reused callback as the other async operations.
            If (Me.CelsiusToFahrenheitOperationCompleted Is Nothing) Then
                Me.CelsiusToFahrenheitOperationCompleted = AddressOf Me.OnCelsiusToFahrenheitOperationCompleted
            End If
            Me.InvokeAsync("CelsiusToFahrenheit", New Object() {Celsius}, Me.CelsiusToFahrenheitOperationCompleted, userState)
        End Sub
        
        Private Sub OnCelsiusToFahrenheitOperationCompleted(ByVal arg As Object)
            If (Not (Me.CelsiusToFahrenheitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CelsiusToFahrenheitCompleted(Me, New CelsiusToFahrenheitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending async call started with the matching user state; its completed
            ' event then reports Cancelled.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing or empty URL is treated as non-local rather than being parsed.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri throws UriFormatException for a relative or malformed string, so the
            ' constructor or the Url setter can throw here.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both conditions must hold: localhost:80 returns False because of the port, while
            ' LOCALHOST:5000 returns True because the host comparison ignores case.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FahrenheitToCelsiusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The response values for one call; index 0 is the operation's return value.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws a TargetInvocationException wrapping Error if the call failed, or an
                ' InvalidOperationException if it was cancelled, before any result is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TujeDnevniceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values for one TujeDnevnice call; index 0 is its return value.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Guards the read exactly as in the FahrenheitToCelsius args.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CelsiusToFahrenheitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values for one CelsiusToFahrenheit call; index 0 is its return value.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Guards the read exactly as in the FahrenheitToCelsius args.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
