' The completed-event delegates of the TempConvert proxy (Reference.vb), one per operation, in the
' form wsdl.exe generates them beside the proxy's *CompletedEventArgs classes.

Namespace WebReference
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub FahrenheitToCelsiusCompletedEventHandler(ByVal sender As Object, ByVal e As FahrenheitToCelsiusCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub TujeDnevniceCompletedEventHandler(ByVal sender As Object, ByVal e As TujeDnevniceCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub CelsiusToFahrenheitCompletedEventHandler(ByVal sender As Object, ByVal e As CelsiusToFahrenheitCompletedEventArgs)
    
End Namespace
