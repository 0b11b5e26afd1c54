' Declares the delegate types for the completion events of the DownloadsExecution service calls.
' Each handler gets the sending object and an argument object specific to that operation's result.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DownloadsExecution
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub InsertDownloadsExecutionCompletedEventHandler(ByVal sender As Object, ByVal e As InsertDownloadsExecutionCompletedEventArgs)
    
    ''' <summary>
    ''' This SecureMethod handler has the same name as the one in DownloadsComment and Registration,
    ''' so callers must qualify it by namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub SecureMethodCompletedEventHandler(ByVal sender As Object, ByVal e As SecureMethodCompletedEventArgs)
    
End Namespace
