Imports System.IO
Imports System.Reflection
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.WinForms
Imports LordeNo.CommonModule
Imports LordeNo.WinLibrary

''' <summary>
''' The shell's side for the module tests: a root work item with the main workspace and the UI
''' extension sites that the shells register, the module loaded as the host loads it, the server
''' stand-in at the address the test settings (app.config) name, and answers for modal dialogs.
''' </summary>
Public NotInheritable Class ModuleHost
    Implements IDisposable

    Public Const Port As Integer = 18091
    Public ReadOnly Root As New WorkItem()
    Public ReadOnly Shell As New Form()
    Public ReadOnly MainMenu As New MenuStrip()
    Public ReadOnly FileMenu As New ToolStripMenuItem("&File")
    Public ReadOnly EditMenu As New ToolStripMenuItem("&Edit")
    Public ReadOnly HelpMenu As New ToolStripMenuItem("&Help")
    Public ReadOnly Tools As New ToolStrip()
    Public ReadOnly Deck As New DeckWorkspace()
    Public Work As CommonWorkItem
    Public Listener As ShellListener

    ''' <summary>Message box texts seen, in order.</summary>
    Public Shared Messages As New List(Of String)
    ''' <summary>Answers for modal forms: the first whose test matches handles the form.</summary>
    Public Shared Answers As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    <ThreadStatic> Private Shared mTimer As Timer
    Private Shared mServer As Process
    Public Shared ReadOnly DataFolder As String = Path.Combine(Path.GetTempPath(), "lordeno-tests-" & Process.GetCurrentProcess.Id)

    Public Sub New(Optional ByVal loadModule As Boolean = True)
        Prepare()
        PointSettingsAtServer()
        Messages.Clear()
        StartAnswering()

        Dim fileSite As New ToolStripSeparator With {.Visible = False}
        Dim helpSite As New ToolStripSeparator With {.Visible = False}
        FileMenu.DropDownItems.Add(fileSite)
        FileMenu.DropDownItems.Add(New ToolStripMenuItem("E&xit"))
        HelpMenu.DropDownItems.Add(helpSite)
        MainMenu.Items.AddRange(New ToolStripItem() {FileMenu, EditMenu, HelpMenu})
        Deck.Name = WorkspaceConstants.MAIN
        Deck.Dock = DockStyle.Fill
        Shell.Size = New Size(1000, 700)
        Shell.Controls.Add(Deck)
        Shell.Controls.Add(Tools)
        Shell.Controls.Add(MainMenu)
        Shell.Show()

        Root.Workspaces.Add(Deck, WorkspaceConstants.MAIN)
        Root.UIExtensionSites.RegisterSite(UIExtConstants.MAINMENU, MainMenu)
        Root.UIExtensionSites.RegisterSite(UIExtConstants.FILE, FileMenu)
        Root.UIExtensionSites.RegisterSite(UIExtConstants.FILEDD, fileSite)
        Root.UIExtensionSites.RegisterSite(UIExtConstants.EDIT, EditMenu)
        Root.UIExtensionSites.RegisterSite(UIExtConstants.HELP, HelpMenu)
        Root.UIExtensionSites.RegisterSite(UIExtConstants.HELPDD, helpSite)
        Root.UIExtensionSites.RegisterSite(UIExtConstants.TOOLSTRIP, Tools)
        Listener = Root.Items.AddNew(Of ShellListener)("ShellListener")
        If loadModule Then
            Root.Items.AddNew(Of CommonModuleInit)("CommonModuleInit").Load()
            Work = DirectCast(Root.WorkItems("CommonWorkItem"), CommonWorkItem)
        End If
    End Sub

    Public Sub RequestShutdown()
        Listener.RequestShutdown()
    End Sub

    ''' <summary>The activities view that is shown (laytime or SOF).</summary>
    Public Function ActivitiesView() As Control
        Return CType(If(Work.SmartParts("LayTimesListView"), Work.SmartParts("WorkTimesListView")), Control)
    End Function

    ''' <summary>The statement the activities view shows, as its bound controls hold it.</summary>
    Public Function Statement() As LordeNo.Library.LordeNoWorkspace
        Dim box As Control = ActivitiesView().Controls.Find("SplitTimesCheckBox", True).Single
        Return CType(CType(box.DataBindings(0).DataSource, BindingSource).DataSource, LordeNo.Library.LordeNoWorkspace)
    End Function

    ''' <summary>Runs a command as its menu item or toolbar button does.</summary>
    Public Sub Execute(ByVal command As String)
        Root.Commands(command).Execute()
    End Sub

    ''' <summary>Answers the next modal form that the test matches.</summary>
    Public Shared Sub Answer(ByVal test As Func(Of Form, Boolean), ByVal action As Action(Of Form))
        Answers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(test, action))
    End Sub

    ''' <summary>Answers the next message box whose text holds the given words with the given button.</summary>
    Public Shared Sub AnswerMessage(ByVal words As String, ByVal result As DialogResult)
        Answer(Function(f) MessageText(f) IsNot Nothing AndAlso MessageText(f).Contains(words), Sub(f) f.DialogResult = result)
    End Sub

    ''' <summary>Answers the next open or save file dialog with the given path, as a user types it.</summary>
    Public Shared Sub AnswerFile(ByVal filename As String)
        Answer(Function(f) AllControls(f).Any(Function(c) c.GetType.Name = "DirComboBox"), _
            Sub(f)
                Dim nameBox As Control = AllControls(f).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
                nameBox.Text = filename
                CType(AllControls(f).First(Function(c) TypeOf c Is Button AndAlso (c.Text.Replace("&", "") = "Save" OrElse c.Text.Replace("&", "") = "Open")), Button).PerformClick()
            End Sub)
    End Sub

    Friend Shared Function AllControls(ByVal parent As Control) As List(Of Control)
        Dim result As New List(Of Control)
        For Each c As Control In parent.Controls
            result.Add(c)
            result.AddRange(AllControls(c))
        Next
        Return result
    End Function

    Public Shared Function MessageText(ByVal f As Form) As String
        Dim field As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If field Is Nothing Then Return Nothing
        Return CStr(field.GetValue(f))
    End Function

    Private Shared mBusy As Boolean

    ''' <summary>Starts answering modal dialogs on this thread.</summary>
    Public Shared Sub StartAnswering()
        If mTimer IsNot Nothing Then Exit Sub
        mTimer = New Timer With {.Interval = 50}
        AddHandler mTimer.Tick, AddressOf AnswerDialogs
        mTimer.Start()
    End Sub

    Private Shared Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        If mBusy Then Exit Sub
        mBusy = True
        Try
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                If Not f.Modal OrElse Not f.Visible Then Continue For
                Dim answered As Boolean = False
                For Each a In Answers.ToList
                    If a.Key.Invoke(f) Then
                        Answers.Remove(a)
                        a.Value.Invoke(f)
                        answered = True
                        Exit For
                    End If
                Next
                Dim text As String = MessageText(f)
                If text IsNot Nothing Then
                    Messages.Add(text)
                    If Not answered Then f.DialogResult = DialogResult.Cancel
                    If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.OK
                ElseIf Not answered Then
                    f.DialogResult = DialogResult.Cancel
                End If
            Next
        Finally
            mBusy = False
        End Try
    End Sub

    ''' <summary>
    ''' Mono reads application settings from the runner's own .config, not the test assembly's, so
    ''' the addresses that the programs' .config files set are set here the same way.
    ''' </summary>
    Private Shared Sub PointSettingsAtServer()
        Dim local As String = "http://127.0.0.1:" & Port
        SetSetting("LordeNo.CommonModule.My.MySettings, LordeNoCommonModule", "PeldaTra_com_telmevio_downloads_Service1", local & "/webservice/Service1.asmx")
        SetSetting("LordeNo.CommonModule.My.MySettings, LordeNoCommonModule", "SubscriptionUrl", local)
        SetSetting("LordeNo.Library.My.MySettings, LordeNoLibrary", "LordeNo_Library_com_telmevio_downloads_SofReportService_SofReportService", local & "/webservice/SofReportService.asmx")
    End Sub

    Private Shared Sub SetSetting(ByVal typeName As String, ByVal name As String, ByVal value As String)
        Dim settings As Configuration.ApplicationSettingsBase = CType(Type.GetType(typeName, True).GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        settings(name) = value
    End Sub

    ''' <summary>Starts the server stand-in and keeps the per-user settings file in the test folder.</summary>
    Public Shared Sub Prepare()
        StartServer()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(DataFolder, "config"))
    End Sub

    Private Shared Sub StartServer()
        ' Started once a process: the SOF domain shares the test domain's server.
        If Environment.GetEnvironmentVariable("LORDENO_TEST_SERVER") IsNot Nothing Then Exit Sub
        Directory.CreateDirectory(Path.Combine(DataFolder, "server", "versions"))
        ' The published version is the one running, so the start-up update check finds none newer.
        File.WriteAllText(Path.Combine(DataFolder, "server", "versions", "sofmaster.txt"), "0.0.0.0 2099-12-31 http://127.0.0.1:" & Port & "/setup.msi")
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "webservices.exe")
        mServer = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & Port & " """ & Path.Combine(DataFolder, "server") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        mServer.StandardOutput.ReadLine()
        Environment.SetEnvironmentVariable("LORDENO_TEST_SERVER", DataFolder)
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() If Not mServer.HasExited Then mServer.Kill()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answers.Clear() ' answers given before the host are for the dialogs of its module's start
        ' A closed statement's builder stays in the work item. Left to the finalizer, Mono disposes
        ' its tool strip's combo box there, after the box's font may be gone.
        If Work IsNot Nothing Then CType(Work.SmartParts("StatementBuilder"), Control)?.Dispose()
        Shell.Dispose()
        Application.DoEvents()
        ' Parts the module let go of are finalized here, not all at once when the test domain unloads.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub
End Class

''' <summary>Stands where the shell listens: the title, module-failed and shutdown topics.</summary>
Public Class ShellListener
    Public Titles As New List(Of String)
    Public Failed As Boolean
    Public ShutDown As Boolean

    <EventBroker.EventSubscription("topic://LordeNoWin/titleupdate")> _
    Public Sub OnTitle(ByVal sender As Object, ByVal e As TitleEventArgs)
        Titles.Add(e.TitleText)
    End Sub

    <EventBroker.EventSubscription("topic://LordeNoWin/modulefailed")> _
    Public Sub OnModuleFailed(ByVal sender As Object, ByVal e As EventArgs)
        Failed = True
    End Sub

    <EventBroker.EventSubscription("topic://LordeNoWin/applicationshutdown")> _
    Public Sub OnShutdown(ByVal sender As Object, ByVal e As EventArgs)
        ShutDown = True
    End Sub

    <EventBroker.EventPublication("topic://LordeNoWin/applicationshutdownrequested", EventBroker.PublicationScope.Global)> _
    Public Event ShutdownRequested As EventHandler(Of EventArgs)

    Public Sub RequestShutdown()
        RaiseEvent ShutdownRequested(Me, EventArgs.Empty)
    End Sub
End Class
