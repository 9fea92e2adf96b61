Imports LordeNo.CommonModule
Imports LordeNo.Library
Imports Xunit

Public Class ModuleJobTests
    <Fact>
    Public Sub NewStatementInLaytimeMode()
        ModuleHost.Answer(Function(f) TypeOf f Is WelcomeForm, Sub(f) f.Close())
        Using host As New ModuleHost()
            Assert.True(host.Listener.Failed)
            host.Execute("NewWorkspace")
            Assert.Contains(host.Listener.Titles, Function(t) t.StartsWith("Laytime Master - Laytime Statement"))
        End Using
    End Sub
End Class

Public Class SofModeJobTests
    <Fact>
    Public Sub NewStatementInSofMode()
        SofMode.Run(AddressOf NewStatementInSofModeBody)
    End Sub

    Public Shared Sub NewStatementInSofModeBody()
        Using host As New ModuleHost()
            host.Execute("NewWorkspace")
            Assert.Contains(host.Listener.Titles, Function(t) t.StartsWith("SOF Master - Statement of Facts"))
        End Using
    End Sub
End Class
