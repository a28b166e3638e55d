Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Updates
    
    ''' <summary>
    ''' Signature for handlers called when an asynchronous SaveHistory call finishes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub SaveHistoryCompletedEventHandler(ByVal sender As Object, ByVal e As SaveHistoryCompletedEventArgs)
    
End Namespace
