Imports System.IO
Imports LordeNo.CommonModule
Imports LordeNo.Library
Imports Microsoft.Practices.CompositeUI.Commands
Imports Xunit

''' <summary>
''' The module's file jobs as the shell loads it: new statement, open, save, close and exit. Laytime
''' mode in this domain, SOF mode through SofMode, the command line through SOF Master as a process.
''' </summary>
Public Class ModuleFileJobTests
    Private Shared ReadOnly Folder As String = Path.Combine(ModuleHost.DataFolder, "files")
    ''' <summary>
    ''' This is the per-user settings file. Deleting it makes the next host start from default
    ''' settings.
    ''' </summary>
    Private Shared ReadOnly SettingsFile As String = Path.Combine(ModuleHost.DataFolder, "config", "Telmevio", "Telmevio Master Suite", "application.xml")

    ''' <summary>Loads the module in Laytime mode with fresh per-user settings.</summary>
    Private Shared Function NewHost() As ModuleHost
        ' The file is deleted before the host is built, so the settings are read fresh during
        ' loading.
        File.Delete(SettingsFile)
        ' The answer is registered before loading, so any WelcomeForm shown during start-up is
        ' closed.
        ModuleHost.Answer(Function(f) TypeOf f Is WelcomeForm, Sub(f) f.Close())
        Return New ModuleHost()
    End Function

    Private Shared Function Settings() As LordeNo.Library.Application
        Return LordeNo.Library.Application.GetApplication()
    End Function

    Private Shared Function Status(ByVal host As ModuleHost, ByVal command As String) As CommandStatus
        ' The status is read from the root work item's command, which is the same one the shell's
        ' menus use.
        Return host.Root.Commands(command).Status
    End Function

    Private Shared Function Find(ByVal host As ModuleHost, ByVal part As String, ByVal name As String) As Control
        ' Only the first match is used. Indexing throws when the part has no control of that name.
        Return CType(host.Work.SmartParts(part), Control).Controls.Find(name, True)(0)
    End Function

    Private Shared Function Tabs(ByVal host As ModuleHost) As String
        Dim tab As TabControl = CType(Find(host, "EditorDeck1", "TabWorkspace1"), TabControl)
        ' A hidden tab control means no workspace is open, and gives "". Otherwise the page titles
        ' are joined with "|", for example "Laytime Activities|View/Edit/Print Statement".
        Return If(tab.Visible, String.Join("|", tab.TabPages.Cast(Of TabPage).Select(Function(p) p.Text)), "")
    End Function

    Private Shared Function Activities(ByVal host As ModuleHost, ByVal view As String) As String()
        ' The names are read from the grid's BindingSource, so they are the bound items in list
        ' order.
        Return CType(CType(Find(host, view, "WorkTimeDataGridView"), DataGridView).DataSource, BindingSource).Cast(Of WorkTime).Select(Function(w) w.Activity).ToArray
    End Function

    Private Shared Function Builder(ByVal host As ModuleHost) As StatementBuilder
        Return CType(host.Work.SmartParts("StatementBuilder"), StatementBuilder)
    End Function

    Private Shared Function Load(ByVal filename As String) As LordeNoWorkspace
        ' A cloned laytime template workspace serves as the object that loads the file.
        ' LoadFromFile then replaces its contents with the file's.
        Dim ws As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(LordeNoWorkspace.WorkspaceTypes.LaytimeTemplate, Nothing).Clone
        ws.LoadFromFile(filename)
        Return ws
    End Function

    Private Shared Function FreshName(ByVal name As String) As String
        Directory.CreateDirectory(Folder)
        ' Any file left from an earlier run is removed, so File.Exists and loads only see what the
        ' test writes.
        File.Delete(Path.Combine(Folder, name))
        Return Path.Combine(Folder, name)
    End Function

    ''' <summary>Writes a file of the type its name gives, as the programs write them.</summary>
    Friend Shared Function WriteFile(ByVal name As String) As String
        Dim filename As String = FreshName(name)
        ' A ".sfd" file holds only a report key in XML, not a workspace.
        If name.EndsWith(".sfd") Then
            Dim key As String = "000000.0" ' unknown to the server
            If name = "report.sfd" Then
                ' "report.sfd" gets the key of a real uploaded report: a one-activity SOF report
                ' is uploaded first, and its public key is stored.
                Dim report As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(LordeNoWorkspace.WorkspaceTypes.SOF, Nothing)
                report.WorkTimes.AddNew().Activity = "Arrived"
                Using New ModuleHost(False) ' points the MasterLink client at the server stand-in
                    report.UploadSoFReport()
                End Using
                key = report.SoFReportPublicKey
            End If
            ' The XML literal puts the key into the one element the loader file has, and saves it
            ' under the file name.
            Call <dsSoFDataLoader><SoFDataLoader><SoFReportPublicKey><%= key %></SoFReportPublicKey></SoFDataLoader></dsSoFDataLoader>.Save(filename)
            Return filename
        End If
        ' The extension's position in the array is cast to WorkspaceTypes, so the enum's first
        ' four values must follow this order. For example, "lym" gives 1.
        Dim type As LordeNoWorkspace.WorkspaceTypes = CType(Array.IndexOf({"sfm", "lym", "sft", "lyt"}, Utilities.ParseFileExtension(name)), LordeNoWorkspace.WorkspaceTypes)
        Dim ws As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(type, Nothing)
        ' Each workspace gets the application's current template for its kind, laytime or SOF.
        ws.StatementDocument = If(ws.IsLaytime, Settings.LaytimeTemplate, Settings.SoFTemplate)
        ' Statements get one "Arrived" activity, which the open tests expect. Templates get none.
        If ws.IsStatement Then ws.WorkTimes.AddNew().Activity = "Arrived"
        ws.SaveToFile(filename)
        Return filename
    End Function

    Private Shared Sub AssertNewStatement(ByVal host As ModuleHost, ByVal view As String, ByVal tab As String, ByVal template As String, ByVal title As String)
        Assert.Equal(tab & "|View/Edit/Print Statement", Tabs(host))
        Assert.Equal(template, Builder(host).Document)
        ' A new statement has a single row with an empty activity.
        Assert.Equal({""}, Activities(host, view))
        For Each command As String In {"NewWorkspace", "OpenWorkspace", "SaveWorkspace", "SaveAsWorkspace", "CloseWorkspace", "PageSetup", "PrintStatement", "ExportPDF", "ExportDOC", "ExportRTF", "SwitchTemplate", "EditActivitiesList"}
            ' The command name is joined into both strings, so a failure names the command and its
            ' actual status.
            Assert.Equal(command & " Enabled", command & " " & Status(host, command).ToString)
        Next
        ' The shell title is checked last, after all the command states.
        Assert.Equal(title, host.Listener.Titles.Last)
    End Sub

    <Fact>
    Public Sub NewStatementInLaytimeMode()
        Using host As ModuleHost = NewHost()
            host.Execute("NewWorkspace")
            AssertNewStatement(host, "LayTimesListView", "Laytime Activities", Settings.LaytimeTemplate, "Laytime Master - Laytime Statement - Untitled")
            Assert.Equal(CommandStatus.Enabled, Status(host, "UpdateData"))
            Assert.Equal(CommandStatus.Unavailable, Status(host, "UploadData"))
        End Using
    End Sub

    <Fact>
    Public Sub NewStatementInSofMode()
        SofMode.Run(AddressOf NewStatementInSofModeBody)
    End Sub

    Public Shared Sub NewStatementInSofModeBody()
        ' Settings are reset here directly, because NewHost's welcome answer is not used in this
        ' domain.
        File.Delete(SettingsFile)
        Using host As New ModuleHost()
            host.Execute("NewWorkspace")
            AssertNewStatement(host, "WorkTimesListView", "SOF Activities", Settings.SoFTemplate, "SOF Master - Statement of Facts - Untitled")
            Assert.Equal(CommandStatus.Enabled, Status(host, "UploadData"))
            Assert.Equal(CommandStatus.Unavailable, Status(host, "UpdateData"))
        End Using
    End Sub

    <Fact>
    Public Sub OpensStatementsAndTemplates()
        ' Both files are written before the host loads, using the application defaults of that
        ' moment.
        Dim statement As String = WriteFile("voyage.lym-hdstx")
        Dim template As String = WriteFile("standard.lyt-hdstx")
        Using host As ModuleHost = NewHost()
            ' The answer is queued before the command, so the open dialog returns this path.
            ModuleHost.AnswerFile(statement)
            host.Execute("OpenWorkspace")
            Assert.Equal("Laytime Master - Laytime Statement - voyage", host.Listener.Titles.Last)
            Assert.Equal("Laytime Activities|View/Edit/Print Statement", Tabs(host))
            Assert.Equal({"Arrived"}, Activities(host, "LayTimesListView"))

            ' Opening another file asks whether to save changes. No discards them and lets the
            ' open go on.
            ModuleHost.AnswerMessage("save your changes", DialogResult.No)
            ModuleHost.AnswerFile(template)
            host.Execute("OpenWorkspace")
            Assert.Equal("Laytime Master - Laytime Template - standard", host.Listener.Titles.Last)
            Assert.Equal("Template Editor", Tabs(host))
            ' With a template open, NewWorkspace is disabled and SwitchTemplate is hidden.
            Assert.Equal(CommandStatus.Disabled, Status(host, "NewWorkspace"))
            Assert.Equal(CommandStatus.Unavailable, Status(host, "SwitchTemplate"))
        End Using
    End Sub

    <Fact>
    Public Sub OpeningABrokenFile_GivesErrorLoadingFile()
        Dim broken As String = FreshName("broken.lym-hdstx")
        ' The file has the statement extension but content that cannot be loaded.
        File.WriteAllText(broken, "not a statement")
        Using host As ModuleHost = NewHost()
            ModuleHost.AnswerFile(broken)
            host.Execute("OpenWorkspace")
            Assert.StartsWith("Error loading file: " & broken & ".", ModuleHost.Messages.Last)
            ' A failed open leaves no workspace: the tabs are hidden and Save is disabled.
            Assert.Equal("", Tabs(host))
            Assert.Equal(CommandStatus.Disabled, Status(host, "SaveWorkspace"))
        End Using
    End Sub

    <Theory>
    <InlineData("ope:", "voyage.sfm", "SOF Master - Statement of Facts - voyage")>
    <InlineData("ope:", "standard.sft", "SOF Master - Statement of Facts Template - standard")>
    <InlineData("ope:", "report.sfd", "Laytime Master - Laytime Statement - Untitled")>
    <InlineData("ope:", "unknown.sfd", "Error!")>
    Public Sub OpensTheFileOnTheCommandLine(ByVal prefix As String, ByVal name As String, ByVal title As String)
        ' The argument is the prefix followed by the written file's full path. For example,
        ' report.sfd opens an untitled laytime statement, and unknown.sfd shows the "Error!"
        ' window.
        Assert.Equal(title, StartWith(prefix & WriteFile(name)))
    End Sub

    <Fact>
    Public Sub SaveAndSaveAs_WriteTheStatementAndFollowWithRecentFileAndTitle()
        Dim first As String = FreshName("first.lym-hdstx"), second As String = FreshName("second.lym-hdstx")
        Using host As ModuleHost = NewHost()
            host.Execute("NewWorkspace")
            ModuleHost.AnswerFile(first)
            host.Execute("SaveWorkspace") ' untitled: asks for a name
            Assert.True(File.Exists(first))
            ' Saving records the path as the recent laytime file, and the title takes the file
            ' name without its extension.
            Assert.Equal(first, Settings.AppOptions.GetItem("RecentLaytimeFile").Value)
            Assert.Equal("Laytime Master - Laytime Statement - first", host.Listener.Titles.Last)

            ModuleHost.AnswerFile(second)
            host.Execute("SaveAsWorkspace")
            Assert.Equal(second, Settings.AppOptions.GetItem("RecentLaytimeFile").Value)
            Assert.Equal("Laytime Master - Laytime Statement - second", host.Listener.Titles.Last)

            ' The file is deleted so that its reappearance proves the named Save wrote it again.
            File.Delete(second)
            host.Execute("SaveWorkspace") ' named: writes without asking
            Assert.True(File.Exists(second))
        End Using
    End Sub

    <Fact>
    Public Sub SavingATemplate_WritesItsFileAndMakesItTheApplicationTemplate()
        Dim template As String = WriteFile("standard.lyt-hdstx"), copy As String = FreshName("copy.lyt-hdstx")
        Using host As ModuleHost = NewHost()
            ModuleHost.AnswerFile(template)
            host.Execute("OpenWorkspace")
            ' Typing into the text control marks the template as changed. The save then writes the
            ' new document.
            CType(Find(host, "StatementBuilder", "TextControl1"), TXTextControl.TextControl).Selection.Text = "Port of Santos "
            host.Execute("SaveWorkspace")
            Assert.Equal(Builder(host).Document, Load(template).StatementDocument)
            ' Saving a template also makes its document the application's laytime template.
            Assert.Equal(Builder(host).Document, Settings.LaytimeTemplate)

            ModuleHost.AnswerFile(copy)
            host.Execute("SaveAsWorkspace")
            Assert.Equal(Builder(host).Document, Load(copy).StatementDocument)
            Assert.Equal("Laytime Master - Laytime Template - copy", host.Listener.Titles.Last)

            ' Changes to a template are saved to it when asked, on opening another file and at exit.
            Dim text As TXTextControl.TextControl = CType(Find(host, "StatementBuilder", "TextControl1"), TXTextControl.TextControl)
            text.Selection.Text = "Berth 4 "
            Dim edited As String = Builder(host).Document
            ' After Save As, the open file is the copy, so Yes writes this edit to the copy before
            ' the template opens.
            ModuleHost.AnswerMessage("save your changes", DialogResult.Yes)
            ModuleHost.AnswerFile(template)
            host.Execute("OpenWorkspace")
            Assert.Equal(edited, Load(copy).StatementDocument)
            Assert.Equal("Laytime Master - Laytime Template - standard", host.Listener.Titles.Last)
            text.Selection.Text = "Quay 2 "
            edited = Builder(host).Document
            ModuleHost.AnswerMessage("save your changes", DialogResult.Yes)
            ' With the template open again, Yes at shutdown writes the edit to it before the shell
            ' shuts down.
            host.RequestShutdown()
            Assert.Equal(edited, Load(template).StatementDocument)
            Assert.True(host.Listener.ShutDown)
        End Using
    End Sub

    <Fact>
    Public Sub Close_AsksToSaveADirtyStatement()
        Using host As ModuleHost = NewHost()
            host.Execute("NewWorkspace")
            ' Cancel stops the close, so the statement's tabs stay.
            ModuleHost.AnswerMessage("save your changes", DialogResult.Cancel)
            host.Execute("CloseWorkspace")
            Assert.Equal("Laytime Activities|View/Edit/Print Statement", Tabs(host))

            ' No closes without saving. The tabs hide, Save is disabled and New is enabled again.
            ModuleHost.AnswerMessage("save your changes", DialogResult.No)
            host.Execute("CloseWorkspace")
            Assert.Equal("", Tabs(host))
            Assert.Equal(CommandStatus.Disabled, Status(host, "SaveWorkspace"))
            Assert.Equal(CommandStatus.Enabled, Status(host, "NewWorkspace"))
            Assert.Equal("LordeNoCommonModule", host.Listener.Titles.Last) ' the assembly name, here the module's
        End Using
    End Sub

    <Fact>
    Public Sub Exit_SavesADirtyStatementWhenAskedThenShutsDown()
        Dim filename As String = FreshName("exit.lym-hdstx")
        Using host As ModuleHost = NewHost()
            host.Execute("NewWorkspace")
            ModuleHost.AnswerMessage("save your changes", DialogResult.Yes) ' and no file chosen: it stays
            host.RequestShutdown()
            ' Yes with no file chosen leaves the statement unsaved, so shutdown does not go ahead.
            Assert.False(host.Listener.ShutDown)
            Assert.Equal("Laytime Activities|View/Edit/Print Statement", Tabs(host))

            ModuleHost.AnswerMessage("save your changes", DialogResult.Yes)
            ModuleHost.AnswerFile(filename)
            host.RequestShutdown()
            Assert.True(File.Exists(filename))
            Assert.True(host.Listener.ShutDown)
        End Using
    End Sub

    ''' <summary>
    ''' Starts SOF Master with the argument and returns its shell's title once the module has
    ''' loaded (the program then shows its expiry message and is ended here), or an error's title.
    ''' </summary>
    Private Shared Function StartWith(ByVal argument As String) As String
        Using program As Process = SofMasterTests.Start(argument)
            Try
                ' A title containing " - " is the shell with the module loaded. "Error!" is the
                ' program's error window.
                Return SofMasterTests.WaitForWindow(Function(n) n.Contains(" - ") OrElse n = "Error!")
            Finally
                ' The program is ended in Finally whether the wait returned or threw. WaitForExit
                ' then waits until the process is gone.
                program.Kill()
                program.WaitForExit()
            End Try
        End Using
    End Function
End Class
