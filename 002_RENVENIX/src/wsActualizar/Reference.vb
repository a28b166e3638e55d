Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsActualizar
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' MyBase.New sets up the SOAP client defaults first. Then the endpoint comes from the
        ''' application settings. The setting is read only here, so an existing instance keeps its
        ''' address after the setting changes, unless Url is assigned again.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.MEMO_Fix_Digital_wsActualizar_Service
        End Sub
        
        ''' <summary>
        ''' The action URI, the namespaces and the Literal/Wrapped style fix the message shape. The
        ''' request has one element named after the operation, with its parameters as children, and
        ''' the response has one wrapping element around the result. These values must match the
        ''' service's description or the server will not recognise the call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetLastVersion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLastVersion() As String
            ' Invoke finds this method by name, serializes the arguments, posts the request and
            ' blocks until the reply arrives. A SOAP fault comes back as an exception, not as a
            ' result. The array with upper bound -1 has zero length, so no parameters are sent.
            Dim results() As Object = Me.Invoke("GetLastVersion", New Object(-1) {})
            ' Element 0 of the response array is the return value. If it holds Nothing, the cast
            ' yields a Nothing string instead of failing.
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetAkdFiles", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAkdFiles() As System.Data.DataSet
            ' The DataSet is rebuilt on the client from the schema and rows in the response, so
            ' its tables and columns are whatever the service sends back.
            Dim results() As Object = Me.Invoke("GetAkdFiles", New Object(-1) {})
            ' A Nothing element passes through as Nothing, so callers must check the result before
            ' reading its tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetHashAkd", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetHashAkd() As Integer
            ' Same blocking call with no parameters; the reply carries a single integer.
            Dim results() As Object = Me.Invoke("GetHashAkd", New Object(-1) {})
            ' Converting a Nothing element to Integer gives 0 rather than an error, so a missing
            ' value and a real 0 look the same to the caller.
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetLastDateUpdater", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLastDateUpdater() As Date
            ' The reply's date-time value is deserialized into a Date before it reaches this
            ' array.
            Dim results() As Object = Me.Invoke("GetLastDateUpdater", New Object(-1) {})
            ' A Nothing element converts to Date's default, midnight on the first day of year 1,
            ' so that value can mean no date came back.
            Return CType(results(0),Date)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUpdaterFiles", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUpdaterFiles() As System.Data.DataSet
            ' Works like GetAkdFiles: one blocking request with no parameters, answered by a
            ' DataSet rebuilt from the response.
            Dim results() As Object = Me.Invoke("GetUpdaterFiles", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Sixteen parameters become sixteen child elements of the request, named after the
        ''' parameters. The date goes as text, and the update type, campaign id and note count go as
        ''' integers.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SaveHistory", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SaveHistory(ByVal serialNumber As String, ByVal processorId As String, ByVal fecha As String, ByVal updateTypes As Integer, ByVal version As String, ByVal machineIP As String, ByVal machineName As String, ByVal machineUserName As String, ByVal FirstName As String, ByVal LastName As String, ByVal Email As String, ByVal Country As String, ByVal Age As String, ByVal Gender As String, ByVal CampanaId As Integer, ByVal NotesCount As Integer) As Boolean
            ' Invoke matches this array to the method's parameters by position. The order here
            ' must stay the same as in the signature, or values are sent under the wrong element
            ' names.
            Dim results() As Object = Me.Invoke("SaveHistory", New Object() {serialNumber, processorId, fecha, updateTypes, version, machineIP, machineName, machineUserName, FirstName, LastName, Email, Country, Age, Gender, CampanaId, NotesCount})
            ' A Nothing element converts to False, so it cannot be told apart from the service
            ' answering False.
            Return CType(results(0),Boolean)
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Partial Class GetLastVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Keeps the response values of the finished call; Result reads element 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits construction to this assembly. The base class stores the error, cancel
        ''' flag and caller state that the properties later check.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Result is typed as String to match GetLastVersion's return value.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                ' RaiseExceptionIfNecessary throws TargetInvocationException, wrapping Error, when
                ' the call failed, and InvalidOperationException when it was cancelled. Check
                ' Error and Cancelled first to avoid these exceptions.
                Me.RaiseExceptionIfNecessary
                ' Reached only after a successful call, so the cast sees the service's value; a
                ' Nothing there stays Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Partial Class GetAkdFilesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values of a finished call whose element 0 is a DataSet.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same construction as the other argument types: the base class keeps error, cancel flag
        ''' and state, and this class keeps the values.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Gives the DataSet from the completed call, or throws first if the call failed or was
        ''' cancelled.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' The DataSet is handed over as received, not copied; changes made by one handler
                ' are seen by any other handler that reads Result.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Partial Class GetUpdaterFilesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the values of a completed call whose return value is a DataSet.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws on failure or cancellation; otherwise returns element 0 as a DataSet.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Partial Class GetUpdateFilesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the values of a completed call whose first value is a DataSet.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same pattern: check Error and Cancelled first, then read the DataSet from element 0.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Partial Class GetLastDateAkdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the values of a completed call whose return value is a date.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading this after an error or cancellation throws instead of returning a default Date.
        ''' </summary>
        Public ReadOnly Property Result() As Date
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing element would turn into Date's default value rather than fail.
                Return CType(Me.results(0),Date)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Partial Class GetHashAkdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the values of a completed call whose return value is an integer.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns element 0 as an Integer once the call is known to have succeeded.
        ''' </summary>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Converting Nothing gives 0 here, the same as a real 0 from the service.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Partial Class GetLastDateUpdaterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the values of a completed call whose return value is a date.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws on error or cancel; otherwise returns element 0 as a Date.
        ''' </summary>
        Public ReadOnly Property Result() As Date
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Date)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Partial Class HelloWorldCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the values of a completed call whose return value is a string.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws on error or cancel; otherwise returns element 0 as a String, possibly Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handlers of this event get the outcome of one asynchronous call; read Error or Cancelled
    ''' before Result, because Result throws when the call did not succeed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetLastVersionCompletedEventHandler(ByVal sender As Object, ByVal e As GetLastVersionCompletedEventArgs)
    
    ''' <summary>
    ''' Receives the outcome of one DataSet-returning call. Read Error and Cancelled before Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetAkdFilesCompletedEventHandler(ByVal sender As Object, ByVal e As GetAkdFilesCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature whose arguments carry a DataSet result along with error, cancel and state
    ''' details.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetUpdaterFilesCompletedEventHandler(ByVal sender As Object, ByVal e As GetUpdaterFilesCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for the completion arguments whose Result is a DataSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetUpdateFilesCompletedEventHandler(ByVal sender As Object, ByVal e As GetUpdateFilesCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for completion arguments whose Result is a Date.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetLastDateAkdCompletedEventHandler(ByVal sender As Object, ByVal e As GetLastDateAkdCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for completion arguments whose Result is an Integer; Result throws if the
    ''' call failed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetHashAkdCompletedEventHandler(ByVal sender As Object, ByVal e As GetHashAkdCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Partial Class SaveHistoryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the response values in order; element 0 is the operation's return value.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Only code in this assembly builds these arguments, from the results, error, cancel flag
        ''' and caller token of a completed call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the exception, cancel flag and caller state so that Error,
            ' Cancelled and UserState can report them.
            MyBase.New(exception, cancelled, userState)
            ' The array is stored as given, not copied.
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' True or false exactly as the service sent it back.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws when the call failed or was cancelled, so the cast below is never reached
                ' with an empty or missing result.
                Me.RaiseExceptionIfNecessary
                ' Cast without a type check; a response whose first value is not a Boolean fails
                ' here with an invalid cast.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Raised once per SaveHistory call; the user state in the arguments tells concurrent calls
    ''' apart.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub SaveHistoryCompletedEventHandler(ByVal sender As Object, ByVal e As SaveHistoryCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for completion arguments whose Result is a Date; check Error before
    ''' reading it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetLastDateUpdaterCompletedEventHandler(ByVal sender As Object, ByVal e As GetLastDateUpdaterCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for completion arguments whose Result is a String; the sender is the
    ''' object that raised the event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub HelloWorldCompletedEventHandler(ByVal sender As Object, ByVal e As HelloWorldCompletedEventArgs)
    
End Namespace
