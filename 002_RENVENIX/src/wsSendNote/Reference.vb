' Client proxy that invokes five SOAP operations on a remote web service: HelloWorld,
' SendNotesByMail, SendNotesBySMS, SendNotesByUser2User and PersistNote. Each operation has a
' blocking form that returns the reply, and an Async form whose outcome arrives later through a
' matching Completed event. In the Async path, a cached callback is handed to InvokeAsync, and
' that callback wraps the base class's completion data in an operation-specific EventArgs. That
' EventArgs' Result rethrows any error before returning element 0 of the reply. The constructor
' takes the endpoint from application settings, and the shadowed Url and UseDefaultCredentials
' properties share one flag that decides whether default credentials are dropped when the endpoint
' leaves localhost.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsSendNote
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSendNoteSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class ServiceSendNote
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks for the five async operations. Each stays Nothing until its
        ''' operation's first Async call, and the same delegate is then reused for every later call.
        ''' </summary>
        Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendNotesByMailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendNotesBySMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendNotesByUser2UserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PersistNoteOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor turned default credentials on by itself for a localhost
        ''' endpoint. Any assignment through the UseDefaultCredentials property, or a non-local
        ''' starting endpoint, sets it True, and after that the Url setter never changes
        ''' credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The endpoint assignment below goes through the shadowed Url setter, so its localhost
        ''' check runs already during construction.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.MEMO_Fix_Digital_wsSendNote_ServiceSendNote
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment passes through the shadowed setter, which sets the explicit flag
                ' to True. The next line must come after it to mark the choice as automatic; in
                ' the other order, the Url setter could never clear these credentials later.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting endpoint leaves credentials at the base default and marks
                ' them explicit, so later Url changes leave them alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that moving away from a localhost endpoint can undo credentials
        ''' that were switched on automatically.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold. Example: the old URL is localhost on port 8080,
                ' the flag is False, and the new URL is on another host, so credentials are
                ' cleared. If the new URL were localhost on port 8081 instead, they would stay on.
                ' The check reads MyBase.Url before it is overwritten below.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even one repeating the current value, marks the setting explicit so the
        ''' Url setter stops adjusting it.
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
        ''' Each event is raised only from its On…OperationCompleted callback, once per finished
        ''' Async call that has at least one handler attached.
        ''' </summary>
        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
        
        Public Event SendNotesByMailCompleted As SendNotesByMailCompletedEventHandler
        
        Public Event SendNotesBySMSCompleted As SendNotesBySMSCompletedEventHandler
        
        Public Event SendNotesByUser2UserCompleted As SendNotesByUser2UserCompletedEventHandler
        
        Public Event PersistNoteCompleted As PersistNoteCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/HelloWorld", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            ' Invoke looks the operation up by this name, sends the request and blocks until the
            ' reply or a fault arrives. The zero-length array means no parameters are sent, and
            ' element 0 of the returned array holds the return value.
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub HelloWorldAsync()
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            ' The delegate is created lazily and then kept, so repeated calls don't allocate a new
            ' one each time.
            If (Me.HelloWorldOperationCompleted Is Nothing) Then
                Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            ' Returns immediately. userState is carried through to the completion event and is the
            ' key that CancelAsync matches to cancel this call.
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
        End Sub
        
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            ' HelloWorldCompletedEvent is the event's hidden backing field and is Nothing while no
            ' handler is attached. In that case the reply, including any error, is discarded
            ' unread.
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The base class supplies InvokeCompletedEventArgs. Its Results, Error, Cancelled
                ' flag and UserState are copied into the typed EventArgs that handlers receive.
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendNotesByMail", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendNotesByMail() As Boolean
            Dim results() As Object = Me.Invoke("SendNotesByMail", New Object(-1) {})
            ' The boxed reply is unboxed to Boolean, so a missing or non-Boolean element 0 would
            ' make this cast throw.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SendNotesByMailAsync()
            Me.SendNotesByMailAsync(Nothing)
        End Sub
        
        Public Overloads Sub SendNotesByMailAsync(ByVal userState As Object)
            ' The same lazy caching as HelloWorldAsync, using this operation's own field.
            If (Me.SendNotesByMailOperationCompleted Is Nothing) Then
                Me.SendNotesByMailOperationCompleted = AddressOf Me.OnSendNotesByMailOperationCompleted
            End If
            ' No arguments are sent. The reply arrives through
            ' OnSendNotesByMailOperationCompleted.
            Me.InvokeAsync("SendNotesByMail", New Object(-1) {}, Me.SendNotesByMailOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendNotesByMailOperationCompleted(ByVal arg As Object)
            ' Without a SendNotesByMailCompleted handler, the result and any error of this call
            ' are silently dropped.
            If (Not (Me.SendNotesByMailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendNotesByMailCompleted(Me, New SendNotesByMailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendNotesBySMS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendNotesBySMS() As Boolean
            ' Same blocking pattern as SendNotesByMail, using the SendNotesBySMS operation name.
            Dim results() As Object = Me.Invoke("SendNotesBySMS", New Object(-1) {})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SendNotesBySMSAsync()
            Me.SendNotesBySMSAsync(Nothing)
        End Sub
        
        Public Overloads Sub SendNotesBySMSAsync(ByVal userState As Object)
            ' Lazily creates and then reuses the SMS completion callback.
            If (Me.SendNotesBySMSOperationCompleted Is Nothing) Then
                Me.SendNotesBySMSOperationCompleted = AddressOf Me.OnSendNotesBySMSOperationCompleted
            End If
            Me.InvokeAsync("SendNotesBySMS", New Object(-1) {}, Me.SendNotesBySMSOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendNotesBySMSOperationCompleted(ByVal arg As Object)
            ' Raises SendNotesBySMSCompleted only when a handler is attached.
            If (Not (Me.SendNotesBySMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendNotesBySMSCompleted(Me, New SendNotesBySMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendNotesByUser2User", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendNotesByUser2User() As Boolean
            ' Blocking call with no arguments, and element 0 of the reply is read as Boolean.
            Dim results() As Object = Me.Invoke("SendNotesByUser2User", New Object(-1) {})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SendNotesByUser2UserAsync()
            Me.SendNotesByUser2UserAsync(Nothing)
        End Sub
        
        Public Overloads Sub SendNotesByUser2UserAsync(ByVal userState As Object)
            ' Lazily creates and then reuses this operation's completion callback.
            If (Me.SendNotesByUser2UserOperationCompleted Is Nothing) Then
                Me.SendNotesByUser2UserOperationCompleted = AddressOf Me.OnSendNotesByUser2UserOperationCompleted
            End If
            Me.InvokeAsync("SendNotesByUser2User", New Object(-1) {}, Me.SendNotesByUser2UserOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendNotesByUser2UserOperationCompleted(ByVal arg As Object)
            ' As with the other operations, an unsubscribed event means the completion data is
            ' never inspected.
            If (Not (Me.SendNotesByUser2UserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendNotesByUser2UserCompleted(Me, New SendNotesByUser2UserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PersistNote", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PersistNote(ByVal SendNoteBy As SendType, ByVal FromName As String, ByVal FromUserName As String, ByVal ToName As String, ByVal ToUserName As String, ByVal Subject As String, ByVal FileName As String, ByVal bgColor As String, ByVal Alarm As Integer, ByVal AlarmTime As Date, ByVal Top As Integer, ByVal Left As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal Memo As Integer, ByVal OnTop As Integer, ByVal IsMinimized As Integer, ByVal SendDateTime As Date, ByVal RepeatAlarm As Integer, ByVal IdCampana As Integer, ByVal NoteText As String, ByVal SponsoredMessage As String) As Boolean
            ' Values are sent by position and must stay in the same order as this method's
            ' parameter list. Adding, removing or reordering a parameter here without matching the
            ' array sends values under the wrong element names. SendNoteBy is serialized as its
            ' enum member name.
            Dim results() As Object = Me.Invoke("PersistNote", New Object() {SendNoteBy, FromName, FromUserName, ToName, ToUserName, Subject, FileName, bgColor, Alarm, AlarmTime, Top, Left, Width, Height, Memo, OnTop, IsMinimized, SendDateTime, RepeatAlarm, IdCampana, NoteText, SponsoredMessage})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub PersistNoteAsync(ByVal SendNoteBy As SendType, ByVal FromName As String, ByVal FromUserName As String, ByVal ToName As String, ByVal ToUserName As String, ByVal Subject As String, ByVal FileName As String, ByVal bgColor As String, ByVal Alarm As Integer, ByVal AlarmTime As Date, ByVal Top As Integer, ByVal Left As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal Memo As Integer, ByVal OnTop As Integer, ByVal IsMinimized As Integer, ByVal SendDateTime As Date, ByVal RepeatAlarm As Integer, ByVal IdCampana As Integer, ByVal NoteText As String, ByVal SponsoredMessage As String)
            ' Forwards to the overload below with a Nothing userState. Pending calls started this
            ' way share the same null key for CancelAsync.
            Me.PersistNoteAsync(SendNoteBy, FromName, FromUserName, ToName, ToUserName, Subject, FileName, bgColor, Alarm, AlarmTime, Top, Left, Width, Height, Memo, OnTop, IsMinimized, SendDateTime, RepeatAlarm, IdCampana, NoteText, SponsoredMessage, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the same arguments in the same order as PersistNote, plus userState to identify
        ''' this call in the completion event and in CancelAsync.
        ''' </summary>
        Public Overloads Sub PersistNoteAsync(ByVal SendNoteBy As SendType, ByVal FromName As String, ByVal FromUserName As String, ByVal ToName As String, ByVal ToUserName As String, ByVal Subject As String, ByVal FileName As String, ByVal bgColor As String, ByVal Alarm As Integer, ByVal AlarmTime As Date, ByVal Top As Integer, ByVal Left As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal Memo As Integer, ByVal OnTop As Integer, ByVal IsMinimized As Integer, ByVal SendDateTime As Date, ByVal RepeatAlarm As Integer, ByVal IdCampana As Integer, ByVal NoteText As String, ByVal SponsoredMessage As String, ByVal userState As Object)
            If (Me.PersistNoteOperationCompleted Is Nothing) Then
                Me.PersistNoteOperationCompleted = AddressOf Me.OnPersistNoteOperationCompleted
            End If
            ' This argument array must be kept identical in order to the one in PersistNote, or
            ' the async and blocking paths would send different messages.
            Me.InvokeAsync("PersistNote", New Object() {SendNoteBy, FromName, FromUserName, ToName, ToUserName, Subject, FileName, bgColor, Alarm, AlarmTime, Top, Left, Width, Height, Memo, OnTop, IsMinimized, SendDateTime, RepeatAlarm, IdCampana, NoteText, SponsoredMessage}, Me.PersistNoteOperationCompleted, userState)
        End Sub
        
        Private Sub OnPersistNoteOperationCompleted(ByVal arg As Object)
            ' Raises PersistNoteCompleted only when a handler is attached.
            If (Not (Me.PersistNoteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PersistNoteCompleted(Me, New PersistNoteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The base class cancels the pending async call that was started with this same userState
        ''' object. Handlers of a cancelled call see Cancelled set, and reading Result then throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for an absolute URL whose host is localhost, in any letter case, and
        ''' whose port is 1024 or above. Nothing and an empty string give False without parsing.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL string makes the Uri constructor throw, and that
            ' exception propagates out of the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: localhost on port 8080 gives True. Localhost with no port uses 80 for http,
            ' which is below 1024, so it gives False, as does any other host name.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class HelloWorldCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw reply array from the base class; element 0 is the return value when the call
        ''' succeeded.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, here the proxy's completion callback, creates
        ''' these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Read this only inside the completion handler after checking Error or Cancelled, or be
        ''' ready to catch the exception it raises.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed, wrapping the error in a TargetInvocationException, or
                ' throws InvalidOperationException if it was cancelled. So results is only read
                ' after a successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for HelloWorldCompleted; sender is the proxy that made the call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub HelloWorldCompletedEventHandler(ByVal sender As Object, ByVal e As HelloWorldCompletedEventArgs)
    
    ''' <summary>
    ''' Sent and received as XML by member name, so renaming a member changes what goes over the
    ''' wire. The numeric values follow declaration order: Mail 0, User2User 1, SMS 2.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Public Enum SendType
        
        Mail
        
        User2User
        
        SMS
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SendNotesByMailCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array for SendNotesByMail, kept unread until Result is accessed.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Error or cancellation is rethrown first, then element 0 is unboxed as Boolean.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for SendNotesByMailCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub SendNotesByMailCompletedEventHandler(ByVal sender As Object, ByVal e As SendNotesByMailCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SendNotesBySMSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array for SendNotesBySMS.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same checks as the other Boolean results: rethrow on error or cancellation, then unbox
        ''' element 0.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for SendNotesBySMSCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub SendNotesBySMSCompletedEventHandler(ByVal sender As Object, ByVal e As SendNotesBySMSCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SendNotesByUser2UserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array for SendNotesByUser2User.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws on error or cancellation before reading element 0 as Boolean.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for SendNotesByUser2UserCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub SendNotesByUser2UserCompletedEventHandler(ByVal sender As Object, ByVal e As SendNotesByUser2UserCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class PersistNoteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array for PersistNote.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The Boolean reply of PersistNote, available only after a call that finished without
        ''' error or cancellation.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for PersistNoteCompleted; e.UserState is the object passed to
    ''' PersistNoteAsync.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub PersistNoteCompletedEventHandler(ByVal sender As Object, ByVal e As PersistNoteCompletedEventArgs)
    
End Namespace
