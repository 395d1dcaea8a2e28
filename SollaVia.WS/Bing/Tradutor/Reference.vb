' Wraps a remote SOAP language service with four operations: list languages, list language names
' for a locale, detect the language of a text, and translate text between two languages. Each
' operation has a blocking method that sends its arguments through Invoke and casts the first
' response value. Each also has a pair of Async overloads that start the call through InvokeAsync
' and later raise a matching Completed event. The event argument classes hold the response array
' and expose it through a Result property that rethrows any failure or cancellation. The endpoint
' URL comes from application settings at construction, and the Url and UseDefaultCredentials
' properties together decide whether the process's default credentials are sent.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Bing.Tradutor

    ''' <summary>
    ''' The attributes tell the SOAP infrastructure how to name and serialize calls. One instance
    ''' holds one endpoint URL, one credential choice and the cached completion callbacks, so every
    ''' async call made on that instance shares those settings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="BasicHttpBinding_LanguageService", [Namespace]:="http://tempuri.org/")>  _
    Public Class SoapService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Completion callbacks, one per operation, are created on the first async call of that
        ''' operation and reused afterwards, so every call of one operation posts to the same
        ''' handler.
        ''' </summary>
        Private GetLanguagesOperationCompleted As System.Threading.SendOrPostCallback

        Private GetLanguageNamesOperationCompleted As System.Threading.SendOrPostCallback

        Private DetectOperationCompleted As System.Threading.SendOrPostCallback

        Private TranslateOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Records whether a caller set UseDefaultCredentials on purpose. While it is false, moving
        ''' Url from a local high-port host to any other host turns default credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' The endpoint is read from application settings through the shadowed Url setter; because
        ''' MyBase.Url is still empty then, the setter only stores it. A localhost URL on port 1024
        ''' or higher, such as 8080, gets default credentials without counting as an explicit
        ''' choice, so a later move to a remote URL can undo it. Any other URL is marked explicit,
        ''' so later Url changes never alter credentials.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.SollaVia_WS_Bing_Tradutor_SoapService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can also reset credentials. Default
        ''' credentials are dropped only when the old URL is local, the new one is not, and nobody
        ''' set them explicitly. Example: moving from localhost on port 8080 to a remote host with
        ''' no explicit setting makes UseDefaultCredentials false before the new URL is stored.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (Me.IsLocalFileSystemWebService(MyBase.Url) = true  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false)  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Any assignment, even of the current value, marks the choice as explicit, so the Url
        ''' setter stops changing it afterwards.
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
        ''' Raised when the matching Async call finishes, whether it succeeded, failed or was
        ''' cancelled. Handlers read the outcome from the event arguments.
        ''' </summary>
        Public Event GetLanguagesCompleted As GetLanguagesCompletedEventHandler

        Public Event GetLanguageNamesCompleted As GetLanguageNamesCompletedEventHandler

        Public Event DetectCompleted As DetectCompletedEventHandler

        Public Event TranslateCompleted As TranslateCompletedEventHandler

        ''' <summary>
        ''' Blocking call that sends appId as the only request element and returns response element
        ''' 0 as a string array. Transport and SOAP faults come out of Invoke as exceptions.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.microsofttranslator.com/v1/soap.svc/LanguageService/GetLanguages", RequestNamespace:="http://api.microsofttranslator.com/v1/soap.svc", ResponseNamespace:="http://api.microsofttranslator.com/v1/soap.svc", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLanguages(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal appId As String) As <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true), System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays")> String()
            ' Invoke uses this method's SOAP attributes to build the request and returns the
            ' deserialized response parts; element 0 is the operation's return value.
            Dim results() As Object = Me.Invoke("GetLanguages", New Object() {appId})
            Return CType(results(0),String())
        End Function

        Public Overloads Sub GetLanguagesAsync(ByVal appId As String)
            Me.GetLanguagesAsync(appId, Nothing)
        End Sub

        ''' <summary>
        ''' Starts the request without blocking. userState is passed through so that the Completed
        ''' handler and CancelAsync can tell concurrent calls on this instance apart.
        ''' </summary>
        Public Overloads Sub GetLanguagesAsync(ByVal appId As String, ByVal userState As Object)
            If (Me.GetLanguagesOperationCompleted Is Nothing) Then
                Me.GetLanguagesOperationCompleted = AddressOf Me.OnGetLanguagesOperationCompleted
            End If
            Me.InvokeAsync("GetLanguages", New Object() {appId}, Me.GetLanguagesOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Runs when InvokeAsync finishes. arg is an InvokeCompletedEventArgs whose results, error,
        ''' cancellation flag and userState are copied into the typed event arguments; with no
        ''' handler attached, the result is dropped.
        ''' </summary>
        Private Sub OnGetLanguagesOperationCompleted(ByVal arg As Object)
            ' GetLanguagesCompletedEvent is the event's implicit backing delegate, which is
            ' Nothing while no handler is subscribed.
            If (Not (Me.GetLanguagesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLanguagesCompleted(Me, New GetLanguagesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Follows the same flow as GetLanguages, adding a locale element sent after appId. The
        ''' returned array is read from response element 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.microsofttranslator.com/v1/soap.svc/LanguageService/GetLanguageNames", RequestNamespace:="http://api.microsofttranslator.com/v1/soap.svc", ResponseNamespace:="http://api.microsofttranslator.com/v1/soap.svc", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLanguageNames(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal appId As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal locale As String) As <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true), System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.microsoft.com/2003/10/Serialization/Arrays")> String()
            Dim results() As Object = Me.Invoke("GetLanguageNames", New Object() {appId, locale})
            Return CType(results(0),String())
        End Function

        Public Overloads Sub GetLanguageNamesAsync(ByVal appId As String, ByVal locale As String)
            Me.GetLanguageNamesAsync(appId, locale, Nothing)
        End Sub

        ''' <summary>
        ''' The arguments array must keep the appId, locale order of the blocking method's
        ''' parameters, because the request elements are matched to them by position.
        ''' </summary>
        Public Overloads Sub GetLanguageNamesAsync(ByVal appId As String, ByVal locale As String, ByVal userState As Object)
            If (Me.GetLanguageNamesOperationCompleted Is Nothing) Then
                Me.GetLanguageNamesOperationCompleted = AddressOf Me.OnGetLanguageNamesOperationCompleted
            End If
            Me.InvokeAsync("GetLanguageNames", New Object() {appId, locale}, Me.GetLanguageNamesOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Wraps the raw results in GetLanguageNamesCompletedEventArgs for subscribers and does
        ''' nothing when none are attached.
        ''' </summary>
        Private Sub OnGetLanguageNamesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetLanguageNamesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLanguageNamesCompleted(Me, New GetLanguageNamesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends appId and text and returns the string in response element 0. Because the return
        ''' element is nullable, an empty response value comes back as Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.microsofttranslator.com/v1/soap.svc/LanguageService/Detect", RequestNamespace:="http://api.microsofttranslator.com/v1/soap.svc", ResponseNamespace:="http://api.microsofttranslator.com/v1/soap.svc", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Detect(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal appId As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal text As String) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> String
            Dim results() As Object = Me.Invoke("Detect", New Object() {appId, text})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub DetectAsync(ByVal appId As String, ByVal text As String)
            Me.DetectAsync(appId, text, Nothing)
        End Sub

        ''' <summary>
        ''' Starts a non-blocking Detect. The result reaches callers only through DetectCompleted,
        ''' read via DetectCompletedEventArgs.Result.
        ''' </summary>
        Public Overloads Sub DetectAsync(ByVal appId As String, ByVal text As String, ByVal userState As Object)
            If (Me.DetectOperationCompleted Is Nothing) Then
                Me.DetectOperationCompleted = AddressOf Me.OnDetectOperationCompleted
            End If
            Me.InvokeAsync("Detect", New Object() {appId, text}, Me.DetectOperationCompleted, userState)
        End Sub

        Private Sub OnDetectOperationCompleted(ByVal arg As Object)
            If (Not (Me.DetectCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DetectCompleted(Me, New DetectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends appId, text and the source and target language values, in that order, and returns
        ''' the translated string from response element 0. The to parameter is bracketed because To
        ''' is a reserved word in Visual Basic.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.microsofttranslator.com/v1/soap.svc/LanguageService/Translate", RequestNamespace:="http://api.microsofttranslator.com/v1/soap.svc", ResponseNamespace:="http://api.microsofttranslator.com/v1/soap.svc", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Translate(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal appId As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal text As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal from As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal [to] As String) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> String
            Dim results() As Object = Me.Invoke("Translate", New Object() {appId, text, from, [to]})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub TranslateAsync(ByVal appId As String, ByVal text As String, ByVal from As String, ByVal [to] As String)
            Me.TranslateAsync(appId, text, from, [to], Nothing)
        End Sub

        ''' <summary>
        ''' The five-argument overload lets callers tag the request so that it can be cancelled or
        ''' matched in TranslateCompleted.
        ''' </summary>
        Public Overloads Sub TranslateAsync(ByVal appId As String, ByVal text As String, ByVal from As String, ByVal [to] As String, ByVal userState As Object)
            If (Me.TranslateOperationCompleted Is Nothing) Then
                Me.TranslateOperationCompleted = AddressOf Me.OnTranslateOperationCompleted
            End If
            Me.InvokeAsync("Translate", New Object() {appId, text, from, [to]}, Me.TranslateOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Forwards the completion to TranslateCompleted subscribers with the result array, error
        ''' and cancellation flag.
        ''' </summary>
        Private Sub OnTranslateOperationCompleted(ByVal arg As Object)
            If (Not (Me.TranslateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TranslateCompleted(Me, New TranslateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Cancels the pending asynchronous call that was started with this same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Returns true only for an absolute URL whose host is localhost, in any letter case, on
        ''' port 1024 or higher. Example: localhost with port 8080 gives true, while localhost with
        ''' no port uses 80 for HTTP and gives false, as does any other host.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws for a relative or malformed string, so such a URL fails
            ' here rather than returning false.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    ''' <summary>
    ''' Holds the raw response array of one asynchronous GetLanguages call; the base class keeps the
    ''' error, cancellation flag and userState.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetLanguagesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' RaiseExceptionIfNecessary checks the stored error and cancellation flag first, so Result
        ''' throws instead of returning when the call failed or was cancelled. Otherwise it returns
        ''' response element 0 as a string array.
        ''' </summary>
        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Has the same shape as GetLanguagesCompletedEventArgs and carries GetLanguageNames results.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetLanguageNamesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Differs from the other event argument classes only in that Result is a single string rather
    ''' than an array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DetectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' On a failed or cancelled call this cast is never reached, because the check
                ' above throws first.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
