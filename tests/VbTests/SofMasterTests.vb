Imports System.IO
Imports Xunit

''' <summary>
''' SOF Master started by its own Main, in an application domain whose entry assembly it is (the
''' module picks SOF mode from that name), with its .config pointing the addresses at 127.0.0.1.
''' </summary>
Public Class SofMasterTests
    Private Shared Seen As New List(Of String)

    <Fact>
    Public Sub RunsToTheShellInSofModeAndTheExpiredShellClosesThroughTheShutdownRequest()
        Dim config As String = SofMode.WriteConfig()

        Dim program As AppDomain = AppDomain.CreateDomain("SOF Master", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = config})
        program.DoCallBack(AddressOf Watch)
        program.ExecuteAssembly(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SOF Master.exe"))
        Dim log As List(Of String) = CType(program.GetData("seen"), List(Of String))

        Assert.Equal(New String() { _
            "message: This version of Telmevio Master Suite has expired. Please obtain the latest version at www.telmevio.com.", _
            "menus: &File|&Edit|&Statement|&Web Tools|&Help", _
            "file: -|&New Statement|&Open|&Close|-|&Save|Save &As...|-|&Print|Page Set&up|E&xport|-|Edit Master Activity List|-|E&xit", _
            "web tools: &Visit Website|&Send Statement Data for Sharing|&Check for Program Update", _
            "toolbar: FileNewTsb|FileOpenTsb|FileSaveTsb|-|FilePrintTsb|FileExportPDF|FileExportDOC|FileExportRTF|-|StatementSwitchTemplate|UploadData", _
            "disposed", _
            "closing cancelled: True"}, _
            log)
    End Sub

    ''' <summary>
    ''' Runs in the program's domain: answers its dialogs, and when the expiry message shows, notes
    ''' the shell's menus and toolbar, then the shell's close and its disposal. The close that the
    ''' message is followed by is cancelled as a shutdown request, whose answer disposes the shell.
    ''' </summary>
    Public Shared Sub Watch()
        AppDomain.CurrentDomain.SetData("seen", Seen)
        ModuleHost.StartAnswering()
        ModuleHost.Answer(Function(f) ModuleHost.MessageText(f) IsNot Nothing AndAlso ModuleHost.MessageText(f).Contains("has expired"), _
            Sub(f)
                Seen.Add("message: " & ModuleHost.MessageText(f))
                Dim shell As Form = Application.OpenForms.Cast(Of Form).First(Function(o) o.Name = "MainForm")
                Dim menus As ToolStripItemCollection = shell.MainMenuStrip.Items
                Seen.Add("menus: " & Texts(menus))
                Seen.Add("file: " & Texts(CType(menus(0), ToolStripMenuItem).DropDownItems))
                Seen.Add("web tools: " & Texts(CType(menus(3), ToolStripMenuItem).DropDownItems))
                Seen.Add("toolbar: " & String.Join("|", shell.Controls.OfType(Of ToolStrip).First(Function(t) t.Name = "MyToolStrip").Items.Cast(Of ToolStripItem).Select(Function(i) If(TypeOf i Is ToolStripSeparator, "-", i.Name))))
                AddHandler shell.FormClosing, Sub(s, e) Seen.Add("closing cancelled: " & e.Cancel)
                AddHandler shell.Disposed, Sub(s, e) Seen.Add("disposed")
            End Sub)
    End Sub

    Private Shared Function Texts(ByVal items As ToolStripItemCollection) As String
        Return String.Join("|", items.Cast(Of ToolStripItem).Select(Function(i) If(TypeOf i Is ToolStripSeparator, "-", i.Text)))
    End Function
End Class
