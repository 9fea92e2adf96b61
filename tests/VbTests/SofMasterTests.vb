Imports System.IO
Imports System.Runtime.InteropServices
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

    ''' <summary>
    ''' Started as a process with a new statement from a template, the program asks whether to save
    ''' it when the expiry message is answered; cancelling that question still ends the program.
    ''' Escape answers each dialog with its cancel button: OK for the message, Cancel for the question.
    ''' </summary>
    <Fact>
    Public Sub StartedWithANewStatement_EndsAlsoWhenTheSaveQuestionIsCancelled()
        Using program As Process = Start("new:" & ModuleFileJobTests.WriteFile("standard.sft-hdstx"))
            Try
                Dim shell As String = WaitForWindow(Function(n) n.Contains(" - "))
                Assert.Equal("SOF Master - Statement of Facts - Untitled", shell)
                Dim asked As Boolean = False
                For i As Integer = 1 To 60
                    If program.WaitForExit(1000) Then Exit For
                    asked = asked Or Windows().ContainsValue("Save changes?")
                    PressEscape(shell)
                Next
                Assert.True(asked)
                Assert.True(program.HasExited)
            Finally
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>Starts SOF Master as a process with the argument, with per-user settings of its own.</summary>
    Friend Shared Function Start(ByVal argument As String) As Process
        SofMode.WriteConfig()
        Dim info As New ProcessStartInfo("mono", """SOF Master.exe"" """ & argument & """") With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        info.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(ModuleHost.DataFolder, Guid.NewGuid.ToString("N"))
        Return Process.Start(info)
    End Function

    ''' <summary>Waits up to a minute for a top-level window whose name the test matches; returns the name, or Nothing.</summary>
    Friend Shared Function WaitForWindow(ByVal test As Func(Of String, Boolean)) As String
        For i As Integer = 1 To 120
            Threading.Thread.Sleep(500)
            Dim shown As String = Windows().Values.FirstOrDefault(test)
            If shown IsNot Nothing Then Return shown
        Next
        Return Nothing
    End Function

    <DllImport("libX11")> Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11")> Private Shared Function XDefaultRootWindow(ByVal display As IntPtr) As IntPtr
    End Function
    <DllImport("libX11")> Private Shared Function XQueryTree(ByVal display As IntPtr, ByVal window As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    End Function
    <DllImport("libX11")> Private Shared Function XFetchName(ByVal display As IntPtr, ByVal window As IntPtr, ByRef name As IntPtr) As Integer
    End Function
    <DllImport("libX11")> Private Shared Function XKeysymToKeycode(ByVal display As IntPtr, ByVal keysym As IntPtr) As Byte
    End Function
    <DllImport("libX11")> Private Shared Function XSendEvent(ByVal display As IntPtr, ByVal window As IntPtr, ByVal propagate As Boolean, ByVal mask As IntPtr, ByRef e As XKeyEvent) As Integer
    End Function
    <DllImport("libX11")> Private Shared Function XFlush(ByVal display As IntPtr) As Integer
    End Function

    ''' <summary>X's key event, padded to the size of its event union.</summary>
    <StructLayout(LayoutKind.Sequential, Size:=192)> _
    Private Structure XKeyEvent
        Public Type As Integer
        Public Serial As IntPtr
        Public SendEvent As Integer
        Public Display, Window, Root, Subwindow, Time As IntPtr
        Public X, Y, XRoot, YRoot, State, Keycode, SameScreen As Integer
    End Structure

    Private Delegate Function XErrorHandler(ByVal display As IntPtr, ByVal e As IntPtr) As Integer
    <DllImport("libX11")> Private Shared Function XSetErrorHandler(ByVal handler As XErrorHandler) As IntPtr
    End Function
    ''' <summary>Ignores X errors, such as for a window that closed between listing and use.</summary>
    Private Shared ReadOnly IgnoreErrors As XErrorHandler = Function(d, e) 0

    ''' <summary>One connection to the X display for the whole run.</summary>
    Private Shared ReadOnly Display As IntPtr = OpenDisplay()

    Private Shared Function OpenDisplay() As IntPtr
        XSetErrorHandler(IgnoreErrors)
        Return XOpenDisplay(IntPtr.Zero)
    End Function

    ''' <summary>The named top-level windows on this test's X display.</summary>
    Private Shared Function Windows() As Dictionary(Of IntPtr, String)
        Dim names As New Dictionary(Of IntPtr, String)
        Dim root, parent, children As IntPtr, count As Integer
        XQueryTree(Display, XDefaultRootWindow(Display), root, parent, children, count)
        For i As Integer = 0 To count - 1
            Dim window As IntPtr = Marshal.ReadIntPtr(children, i * IntPtr.Size), name As IntPtr
            If XFetchName(Display, window, name) <> 0 Then names(window) = Marshal.PtrToStringAnsi(name)
        Next
        Return names
    End Function

    ''' <summary>Presses Escape in the named window; the program hands the key to the control that has the focus.</summary>
    Private Shared Sub PressEscape(ByVal windowName As String)
        Dim key As New XKeyEvent With {.Display = Display, .Window = Windows().FirstOrDefault(Function(w) w.Value = windowName).Key, .Keycode = XKeysymToKeycode(Display, New IntPtr(&HFF1B)), .SameScreen = 1}
        For Each type As Integer In {2, 3} ' KeyPress, KeyRelease, sent under their masks 1 and 2
            key.Type = type
            XSendEvent(Display, key.Window, False, New IntPtr(type - 1), key)
        Next
        XFlush(Display)
    End Sub
End Class
