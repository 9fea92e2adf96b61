' Declares the callback delegate types used when asynchronous web service calls in the downloads
' namespace complete. Each handler receives the sender and an event-args object describing the
' finished call. Some handlers take their own event-args types, while others take the base
' AsyncCompletedEventArgs.
Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.telmevio.downloads
    
    ''' <summary>
    ''' Subscribers read the outcome of getAppVersion from getAppVersionCompletedEventArgs, not from
    ''' the base args type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub getAppVersionCompletedEventHandler(ByVal sender As Object, ByVal e As getAppVersionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub gCompletedEventHandler(ByVal sender As Object, ByVal e As gCompletedEventArgs)
    
    ''' <summary>
    ''' The h, a and f handlers use the base AsyncCompletedEventArgs, so they see only Error,
    ''' Cancelled and UserState, and no result value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub hCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub aCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub fCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub nCompletedEventHandler(ByVal sender As Object, ByVal e As nCompletedEventArgs)
    
End Namespace
