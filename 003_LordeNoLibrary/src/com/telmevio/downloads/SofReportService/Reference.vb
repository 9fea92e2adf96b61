Option Strict On
Option Explicit On


Namespace com.telmevio.downloads.SofReportService
    
    ''' <summary>
    ''' Handler for the completion event of the asynchronous CreateOrUpdateSofReport web service
    ''' call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub CreateOrUpdateSofReportCompletedEventHandler(ByVal sender As Object, ByVal e As CreateOrUpdateSofReportCompletedEventArgs)
    
    ''' <summary>
    ''' Same, for the asynchronous LoadSofReport call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub LoadSofReportCompletedEventHandler(ByVal sender As Object, ByVal e As LoadSofReportCompletedEventArgs)
    
End Namespace
