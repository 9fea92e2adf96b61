Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports LordeNo.CommonModule
Imports LordeNo.Library
Imports Xunit

''' <summary>
''' The jobs that talk to the servers (MasterLink, program updates, notices, feedback, activity log,
''' subscription), through the module as the shell loads it, against the server stand-in.
''' </summary>
Public Class ServerJobTests
    Private Shared ReadOnly Server As String = Path.Combine(ModuleHost.DataFolder, "server")
    ''' <summary>The application name the module sends from the test domain, which has no entry assembly.</summary>
    Private Const App As String = "LordeNoCommonModule"

    ''' <summary>
    ''' Searches all nested controls; indexing the first result throws when no control has the name,
    ''' so a renamed control fails the test here.
    ''' </summary>
    Private Shared Function Find(ByVal parent As Control, ByVal name As String) As Control
        Return parent.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' The cast throws if the named control is not a Button.
    ''' </summary>
    Private Shared Sub Click(ByVal f As Form, ByVal button As String)
        CType(Find(f, button), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' The view is fetched from the workspace's smart parts by name. Rows whose bound item is not a
    ''' WorkTime, such as an empty new row, are dropped.
    ''' </summary>
    Private Shared Function Lines(ByVal host As ModuleHost, ByVal view As String) As List(Of WorkTime)
        Dim grid As DataGridView = CType(Find(CType(host.Work.SmartParts(view), Control), "WorkTimeDataGridView"), DataGridView)
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) TryCast(r.DataBoundItem, WorkTime)).Where(Function(w) w IsNot Nothing).ToList
    End Function

    ''' <summary>The last line holding the words of a file (in the data folder unless rooted), waiting for it.</summary>
    Private Shared Function ServerLine(ByVal name As String, ByVal words As String) As String
        ' Path.Combine returns a rooted name unchanged, which is how the update test passes its
        ' log path from the base directory.
        Dim file As String = Path.Combine(Server, name)
        ' 200 tries with a 50 ms sleep each give the server about ten seconds to write the line.
        For i As Integer = 1 To 200
            ' The whole text is checked before Last runs, because Last throws when no line
            ' matches; Last returns the most recent matching line.
            If IO.File.Exists(file) AndAlso IO.File.ReadAllText(file).Contains(words) Then Return IO.File.ReadAllLines(file).Last(Function(l) l.Contains(words))
            ' Lets this thread's message loop run, so dialogs and work queued on it can finish
            ' while the test waits.
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
        ' Callers assert on this result, so a timeout fails them.
        Return Nothing
    End Function

    Private Shared Sub Publish(ByVal version As String, ByVal mustUseBy As String)
        ModuleHost.Prepare()
        IO.File.WriteAllText(Path.Combine(Server, "versions", "sofmaster.txt"), version & " " & mustUseBy & " http://127.0.0.1:" & ModuleHost.Port & "/setup-" & version & ".msi")
    End Sub

    ''' <summary>
    ''' Registered before the host is built, so the answer is in place when the welcome form shows
    ''' during start-up.
    ''' </summary>
    Private Shared Sub CloseWelcome()
        ModuleHost.Answer(Function(f) TypeOf f Is WelcomeForm, Sub(f) f.Close())
    End Sub

    Private Shared Sub TypeMasterLink(ByVal key As String)
        ModuleHost.Answer(Function(f) TypeOf f Is MasterLinkForm,
            Sub(f)
                Find(f, "MLTextBox").Text = key
                Click(f, "OKButton")
            End Sub)
    End Sub

    <Fact>
    Public Sub MasterLinkUpload_ShowsKey_KeepsItOnAutoUploadBeforePrint_AndFooterShowsIt()
        ' The body is a shared method so that it can be passed as the delegate SofMode.Run calls
        ' in the SOF Master domain.
        SofMode.Run(AddressOf MasterLinkUploadBody)
    End Sub

    Public Shared Sub MasterLinkUploadBody()
        Using host As New ModuleHost()
            host.Execute("NewWorkspace")
            Dim line As WorkTime = Lines(host, "WorkTimesListView")(0)
            line.DateStartDisplay = "2024-03-04"
            line.TimeStartDisplay = "0800"
            line.Activity = "Vessel arrived"
            Dim shown As String = Nothing
            ' Keeps the key the display shows, then closes the display so UploadData can return.
            ModuleHost.Answer(Function(f) TypeOf f Is MasterLinkDisplay,
                Sub(f)
                    shown = Find(f, "MasterLinkLabel").Text
                    f.Close()
                End Sub)
            host.Execute("UploadData")
            ' The key is six letters or digits, a dot, then digits, for example "ab12CD.7".
            Assert.Matches("^[0-9a-zA-Z]{6}\.\d+$", shown)
            Dim report As String = Path.Combine(Server, "reports", shown & ".xml")
            Assert.Contains(">Vessel arrived<", IO.File.ReadAllText(report))

            ' Changed activities are uploaded before printing, under the key the statement kept.
            line.Activity = "Vessel berthed"
            ' Printing uploads again under the same key, so the same report file now holds the new
            ' activity.
            host.Execute("PrintStatement")
            Assert.Contains(">Vessel berthed<", IO.File.ReadAllText(report))
            Dim document As String = CType(host.Work.SmartParts("StatementBuilder"), StatementBuilder).Document
            ' The document is Base64 of UTF-16 text. The footer shows the key without its dot, so
            ' "ab12CD.7" appears as "MasterLink: ab12CD7".
            Assert.Contains("MasterLink: " & shown.Replace(".", ""), Encoding.Unicode.GetString(Convert.FromBase64String(document)))
        End Using
    End Sub

    <Fact>
    Public Sub MasterLinkDownload_ReplacesActivitiesWithEndLines_UnknownKeyShowsServerError()
        ' Closes the welcome form at start-up.
        CloseWelcome()
        Using host As New ModuleHost()
            ' Shared from SOF Master: two activities with a gap between them.
            Dim sof As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(LordeNoWorkspace.WorkspaceTypes.SOF, Nothing)
            For Each a As String() In {({"0800", "1200", "Loading"}), ({"1400", "1800", "Shifting"})}
                Dim wt As WorkTime = sof.WorkTimes.AddNew()
                wt.DateStartDisplay = "2024-03-04"
                wt.TimeStartDisplay = a(0)
                wt.DateEndDisplay = "2024-03-04"
                wt.TimeEndDisplay = a(1)
                wt.Activity = a(2)
            Next
            ' The upload sets SoFReportPublicKey, which names the report file and is the key typed
            ' in later.
            sof.UploadSoFReport()
            ' Stored in the first data format, whose sort priorities are ticks.
            Dim report As String = Path.Combine(Server, "reports", sof.SoFReportPublicKey & ".xml")
            Dim stamp As New Date(2024, 3, 1, 9, 30, 15)
            ' Marks the report as format 0 and gives every activity a sort priority equal to the
            ' stamp's ticks.
            IO.File.WriteAllText(report, Regex.Replace(IO.File.ReadAllText(report).Replace(">1</DataFormatVersion>", ">0</DataFormatVersion>"), ">\d+</SortPriority>", ">" & stamp.Ticks & "</SortPriority>"))

            host.Execute("NewWorkspace")
            TypeMasterLink(sof.SoFReportPublicKey)
            host.Execute("UpdateData")
            Assert.Contains("Data successfully updated.", ModuleHost.Messages)
            ' Each shared activity becomes a start line plus an "(end)" line at its end time, so
            ' two activities give four lines.
            Assert.Equal({"08:00 Loading", "12:00 Loading (end)", "14:00 Shifting", "18:00 Shifting (end)"},
                         Lines(host, "LayTimesListView").Select(Function(w) w.TimeStart.ToString("HH:mm ") & w.Activity))
            ' Ticks are turned into whole days since 2007-01-01 times 100000, plus the seconds of
            ' the day. For 2024-03-01 09:30:15 that is 6269 days and 9×3600+30×60+15 = 34215
            ' seconds, giving 626934215 for every line.
            Assert.All(Lines(host, "LayTimesListView"), Sub(w) Assert.Equal(DateDiff(DateInterval.Day, New Date(2007, 1, 1), stamp) * 100000 + 34215, w.SortPriority))

            ' A code in another form is refused by the dialog, which stays open.
            ModuleHost.Answer(Function(f) TypeOf f Is MasterLinkForm,
                Sub(f)
                    Find(f, "MLTextBox").Text = "Voyage 12"
                    ' The click is posted so it runs after this answer returns, letting the
                    ' refusal's message box be answered as well.
                    f.BeginInvoke(New MethodInvoker(Sub() Click(f, "OKButton")))
                End Sub)
            host.Execute("UpdateData")
            Assert.Contains("Invalid MasterLink code format.", ModuleHost.Messages)
            ' A badly formed code is refused before any server lookup, so the unknown-code message
            ' never appears.
            Assert.DoesNotContain("The MasterLink code Voyage 12 is unknown.", ModuleHost.Messages)

            TypeMasterLink("zzzzzz.999")
            host.Execute("UpdateData")
            Assert.Contains("The MasterLink code zzzzzz.999 is unknown.", ModuleHost.Messages)
            ' A failed lookup leaves the four lines from the earlier update in place.
            Assert.Equal(4, Lines(host, "LayTimesListView").Count)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheck_NewerVersion_PromptsAtStart_NowStartsUpdater()
        Dim log As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AppUpdaterV2.log")
        ' Removes the log of an earlier run so that an old line cannot match.
        IO.File.Delete(log)
        ' Published before the host starts, so the start-up check sees the newer version.
        Publish("9.9.9.0", "2099-12-31")
        Try
            Dim prompted As String = Nothing
            ModuleHost.Answer(Function(f) TypeOf f Is UpdatePrompt,
                Sub(f)
                    prompted = Find(f, "UpdateVersionLabel").Text
                    Click(f, "LaterButton")
                End Sub)
            CloseWelcome()
            Using host As New ModuleHost()
                Assert.Equal("Update Version: 9.9.9.0", prompted)
                ' This time the prompt is answered with Now, which starts the updater.
                ModuleHost.Answer(Function(f) TypeOf f Is UpdatePrompt, Sub(f) Click(f, "NowButton"))
                host.Execute("UpdateProgram")
                ' The updater's log line must name this process's id and the setup address
                ' published above.
                Assert.EndsWith("update process " & Process.GetCurrentProcess.Id & " from http://127.0.0.1:" & ModuleHost.Port & "/setup-9.9.9.0.msi",
                                ServerLine(log, "update process"))
            End Using
        Finally
            Publish("0.0.0.0", "2099-12-31")
        End Try
    End Sub

    <Fact>
    Public Sub UpdateCheck_SameVersion_SaysNoneAvailable()
        CloseWelcome()
        Using host As New ModuleHost()
            host.Execute("UpdateProgram")
            Assert.Contains("No program updates are available.", ModuleHost.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheck_PassedMustUseByDate_MarksVersionExpired_AndStopsAtStart()
        ' The must-use-by date is already past, which makes the update mandatory and the running
        ' version expired.
        Publish("9.9.9.0", "2020-01-01")
        Try
            Dim expiration As String = Nothing
            ModuleHost.Answer(Function(f) TypeOf f Is UpdatePrompt,
                Sub(f)
                    ' The expiration is recorded only when the mandatory label shows, so a
                    ' non-mandatory prompt leaves it Nothing and the assertion fails.
                    If Find(f, "MandatoryLabel").Visible Then expiration = Find(f, "ExpirationLabel").Text
                    Click(f, "LaterButton")
                End Sub)
            Using host As New ModuleHost()
                Assert.Equal("Expiration Date: Expired", expiration)
                Assert.Contains(ModuleHost.Messages, Function(m) m.StartsWith("This version of the program has expired.") AndAlso m.Contains("Available version: 9.9.9.0"))
                ' The listener reports failure and no editor deck is created, so start-up stopped
                ' after the expiry message.
                Assert.True(host.Listener.Failed)
                Assert.Null(host.Work.SmartParts("EditorDeck1"))
            End Using
        Finally
            Publish("0.0.0.0", "2099-12-31")
        End Try
    End Sub

    <Fact>
    Public Sub Notices_ShownAtStartAndOnRequest()
        ' The notice file is named after the application name the module sends.
        Dim notice As String = Path.Combine(Server, "notices", App & ".txt")
        Directory.CreateDirectory(Path.GetDirectoryName(notice))
        IO.File.WriteAllText(notice, "Servers down on Sunday.")
        Try
            CloseWelcome()
            Using host As New ModuleHost()
                Assert.Contains("Servers down on Sunday.", ModuleHost.Messages)
                ' With the file gone, an on-demand request must report that there are no notices.
                IO.File.Delete(notice)
                host.Execute("GetNotices")
                Assert.Equal("There are no current notices.", ModuleHost.Messages.Last)
            End Using
        Finally
            IO.File.Delete(notice)
        End Try
    End Sub

    <Fact>
    Public Sub FeedbackExitFeedbackAndActivityLog_ReachTheServer()
        Dim prompt As String = Path.Combine(Server, "prompts", App & ".txt")
        Directory.CreateDirectory(Path.GetDirectoryName(prompt))
        Dim asked As String = Nothing
        ' Each call registers an answer for the next feedback form: it records the prompt shown,
        ' types the text and presses OK.
        Dim reply As Action(Of String) = Sub(text) ModuleHost.Answer(Function(f) TypeOf f Is UserFeedbackForm,
            Sub(f)
                asked = Find(f, "PromptTextBox").Text
                Find(f, "ResponseTextBox").Text = text
                Click(f, "OKButton")
            End Sub)
        Try
            CloseWelcome()
            Using host As New ModuleHost()
                reply("Great program")
                host.Execute("Feedback")
                Assert.NotNull(ServerLine("feedback.log", vbTab & "Great program"))

                ' The exit prompt is written just before shutdown, so the exit feedback form shows
                ' it.
                IO.File.WriteAllText(prompt, "Why are you leaving?")
                reply("Done for today")
                host.RequestShutdown()
                Assert.Equal("Why are you leaving?", asked)
                Assert.NotNull(ServerLine("feedback.log", vbTab & "Done for today"))
                ' The shutdown completes after the exit feedback is sent.
                Assert.True(host.Listener.ShutDown)
                ' The launch is logged to the activity log on the server.
                Assert.NotNull(ServerLine("activity.log", vbTab & "Program launched"))
            End Using
        Finally
            ' Removes the exit prompt so that later shutdowns do not ask for feedback.
            IO.File.Delete(prompt)
        End Try
    End Sub

    <Fact>
    Public Sub Subscription_SubmittedInLaytimeMode_IsRefused_AndModuleFails()
        ModuleHost.Answer(Function(f) TypeOf f Is WelcomeForm,
            Sub(f)
                Find(f, "EmailTextbox").Text = "crew@example.com"
                ' After this answer, so that the error's message box gets answered too.
                f.BeginInvoke(New MethodInvoker(Sub()
                                                    Click(f, "SubmitButton")
                                                    f.Close()
                                                End Sub))
            End Sub)
        Using host As New ModuleHost()
            ' The subscription server refuses the address, and the module reports it in a message
            ' box.
            Assert.Contains(ModuleHost.Messages, Function(m) m.StartsWith("No active subscription was found for crew@example.com"))
            Assert.EndsWith(vbTab & "refused", ServerLine("subscriptions.log", "crew@example.com"))
            ' The refusal makes the module's start fail.
            Assert.True(host.Listener.Failed)
        End Using
    End Sub
End Class
