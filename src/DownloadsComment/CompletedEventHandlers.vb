' Declares the delegate types for the completion events of the DownloadsComment service calls.
' Each handler receives the sender and an argument object typed to its own operation.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DownloadsComment
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub InsertDownloadsCommentCompletedEventHandler(ByVal sender As Object, ByVal e As InsertDownloadsCommentCompletedEventArgs)
    
    ''' <summary>
    ''' The same SecureMethod handler name is declared in other namespaces too, and each namespace
    ''' keeps its copy distinct.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub SecureMethodCompletedEventHandler(ByVal sender As Object, ByVal e As SecureMethodCompletedEventArgs)
    
End Namespace
