Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Updates
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Reads the service endpoint from application settings, so the address can change without
        ''' recompiling; each new instance takes the value current at construction.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = Global.updater.My.MySettings.Default.MEMO_Fix_Digital_Updater_Updates_Service
        End Sub
        
        ''' <summary>
        ''' Sent as a wrapped document/literal SOAP request, so the response body holds one element
        ''' whose content becomes the return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetLastVersion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLastVersion() As String
            ' The operation takes no arguments, so a zero-length array is passed; Invoke throws if
            ' the server returns a SOAP fault.
            Dim results() As Object = Me.Invoke("GetLastVersion", New Object(-1) {})
            ' Element 0 of the deserialized response is the return value.
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUpdateFiles", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUpdateFiles(ByVal version As String) As System.Data.DataSet
            ' The argument array must match this method's parameter order, since Invoke serializes
            ' it positionally.
            Dim results() As Object = Me.Invoke("GetUpdateFiles", New Object() {version})
            ' If the response carries no DataSet, the cast yields Nothing rather than throwing.
            Return CType(results(0),System.Data.DataSet)
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SaveHistoryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the deserialized response from the asynchronous call; element 0 is the return
        ''' value.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws if the call failed or was cancelled, so results is only read after a
                ' successful call.
                Me.RaiseExceptionIfNecessary
                ' If element 0 is Nothing, the VB conversion yields False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Signature for handlers called when an asynchronous SaveHistory call finishes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub SaveHistoryCompletedEventHandler(ByVal sender As Object, ByVal e As SaveHistoryCompletedEventArgs)
    
End Namespace
