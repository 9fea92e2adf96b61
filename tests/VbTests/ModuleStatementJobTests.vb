Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports LordeNo.CommonModule
Imports LordeNo.Library
Imports TXTextControl
Imports Xunit

''' <summary>
''' The statement editor's jobs run from the module as the shell loads it: merge, template
''' editing, page setup, print and export (SOF mode for print and export).
''' </summary>
Public Class ModuleStatementJobTests
    ''' <summary>
    ''' The branding the merge is expected to put in the statement's footer field, as two lines
    ''' joined by a line feed; the merge tests compare the footer field's text with it, and the
    ''' footer's characters with it plus one trailing space.
    ''' </summary>
    Private Const Branded As String = "Created with Telmevio Master SuiteTM" & vbLf & " www.telmevio.example"

    ''' <summary>
    ''' The statement editor is the smart part the module's work item keeps under
    ''' "StatementBuilder"; host.Work is only set when the host loaded the module.
    ''' </summary>
    Private Shared Function Builder(ByVal host As ModuleHost) As StatementBuilder
        Return CType(host.Work.SmartParts("StatementBuilder"), StatementBuilder)
    End Function

    ''' <summary>
    ''' Find with True searches nested controls, and indexing (0) throws when the editor is not
    ''' there.
    ''' </summary>
    Private Shared Function Editor(ByVal host As ModuleHost) As TextControl
        Return CType(Builder(host).Controls.Find("TextControl1", True)(0), TextControl)
    End Function

    ''' <summary>Clicks a button of the editor's toolbar.</summary>
    Private Shared Sub Click(ByVal host As ModuleHost, ByVal button As String)
        ' Items is indexed by the item's name, so a name the toolbar lacks yields Nothing and the
        ' click throws.
        CType(Builder(host).Controls.Find("ToolStrip1", True)(0), ToolStrip).Items(button).PerformClick()
    End Sub

    Private Shared Function PartText(ByVal hf As HeaderFooter) As String
        ' Reads the footer or header characters with indexes from 1 to TextChars.Count and joins
        ' them into one string.
        Return String.Concat(Enumerable.Range(1, hf.TextChars.Count).Select(Function(i) hf.TextChars(i).Char))
    End Function

    ''' <summary>A new laytime statement (Laytime mode) with its terms and three lines, not yet calculated.</summary>
    Private Shared Function NewLaytime() As ModuleHost
        Dim host As New ModuleHost()
        host.Execute("NewWorkspace")
        Dim ws As LordeNoWorkspace = host.Statement()
        ws.CargoQuantity = 10000 : ws.CargoRate = 5000 : ws.DemurrageRate = 1000 : ws.DespatchRate = 500
        ' Removes the first work time of the new statement, so only the three lines added below
        ' remain.
        ws.WorkTimes.Remove(ws.WorkTimes(0))
        LibraryWorkspaceTests.AddLine(ws, "2024-03-04", "0800", "NOR tendered", "0")
        LibraryWorkspaceTests.AddLine(ws, "2024-03-04", "2000", "Loading commenced", "100")
        LibraryWorkspaceTests.AddLine(ws, "2024-03-06", "0800", "Loading completed", "0")
        Return host
    End Function

    Private Shared Sub Calculate(ByVal host As ModuleHost)
        ' Clicks the shown activities view's CalculateButton as a user would; IButtonControl lets
        ' this work whatever the button's control type is.
        CType(host.ActivitiesView().Controls.Find("CalculateButton", True)(0), IButtonControl).PerformClick()
    End Sub

    ''' <summary>A laytime template file: the bundled template with the given text at its end.</summary>
    Private Shared Function TemplateFile(ByVal name As String, Optional ByVal addText As String = "") As String
        Dim tx As New TextControl()
        ' The bundled laytime template is held as a base64 string of the editor's internal format.
        tx.Load(Convert.FromBase64String(LordeNo.Library.Application.GetApplication.LaytimeTemplate), BinaryStreamType.InternalUnicodeFormat)
        ' A zero-length selection at the end of the text places the caret there, so the next line
        ' appends addText; with the default empty text the template is saved unchanged.
        tx.Select(tx.Text.Length, 0)
        tx.Selection.Text = addText
        Dim b() As Byte = Nothing
        tx.Save(b, BinaryStreamType.InternalUnicodeFormat)
        Dim t As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(LordeNoWorkspace.WorkspaceTypes.LaytimeTemplate, Nothing)
        t.StatementDocument = Convert.ToBase64String(b)
        ' The file goes into the per-process temp folder that ModuleHost uses, so runs in separate
        ' processes do not write the same file.
        Dim file As String = Path.Combine(ModuleHost.DataFolder, name & ".lyt-hdstx")
        t.SaveToFile(file)
        Return file
    End Function

    <Fact>
    Public Sub Merge_FillsTableFieldsAndFooter()
        Using host As ModuleHost = NewLaytime()
            Calculate(host)
            host.Work.RenderPreview(False)
            ' Both merges must leave the same result, which the asserts below check.
            host.Work.RenderPreview(False) ' a merge again starts from the template's table

            Dim tx As TextControl = Editor(host), ws As LordeNoWorkspace = host.Statement()
            ' The template's activities table is fetched by its id, 32000.
            Dim tbl As Table = tx.Tables.GetItem(32000)
            Assert.True(ws.DisplayTimes.Count > 3)
            ' One heading row plus one row per display time, so the first display time sits in row
            ' 2.
            Assert.Equal(1 + ws.DisplayTimes.Count, tbl.Rows.Count)
            For i As Integer = 0 To ws.DisplayTimes.Count - 1
                Dim d As DisplayTime = ws.DisplayTimes(i)
                ' Display time i is checked in row i + 2, against columns 1, 2, 4 and 9; for
                ' example, the first one's StartDateText must be the text of cell (2, 1).
                Assert.Equal({d.StartDateText, d.SH02, d.Activity, d.TimeRemaining}, _
                    {1, 2, 4, 9}.Select(Function(c) tbl.Cells.GetItem(i + 2, c).Text).ToArray())
            Next
            ' Row 3 holds the second display time, the second of the three lines added in
            ' NewLaytime.
            Assert.Equal("Loading commenced", tbl.Cells.GetItem(3, 4).Text)
            Dim fields As List(Of TextField) = tx.TextFields.Cast(Of TextField).ToList
            ' Single requires exactly one field of each name in the merged document.
            Assert.Equal(ws.TimeAllowedText, fields.Single(Function(f) f.Name = "TAL01").Text)
            Assert.Equal(ws.AmountDueCaption, fields.Single(Function(f) f.Name = "ADC01").Text)
            Assert.Equal(ws.AmountDue, fields.Single(Function(f) f.Name = "ADU01").Text)
            Dim footer As HeaderFooter = tx.HeadersAndFooters.GetItem(HeaderFooterType.Footer)
            Assert.Equal(Branded, footer.TextFields.Cast(Of TextField).Single.Text)
            Assert.Equal(Branded & " ", PartText(footer))
        End Using
    End Sub

    <Fact>
    Public Sub Merge_InvalidOrNotCalculated_IsRefusedAndLeavesTheTemplate()
        Using host As ModuleHost = NewLaytime()
            ' A blank work time makes the statement invalid, so the first merge is refused with
            ' the fix-errors message.
            Dim blank As WorkTime = host.Statement().WorkTimes.AddNew()
            Click(host, "MergeStatementTsb")
            ' With the blank line gone the statement is valid but not calculated, so the second
            ' merge is refused with the warning.
            host.Statement().WorkTimes.Remove(blank)
            Click(host, "MergeStatementTsb")

            ' ModuleHost records every message box text and cancels boxes no answer matched, so
            ' both refusals appear here and nothing else.
            Assert.Equal(2, ModuleHost.Messages.Count)
            Assert.StartsWith("Cannot merge data into statement. Please fix all errors", ModuleHost.Messages(0))
            Assert.StartsWith("WARNING: The statement was NOT merged with the new activity/laytime data.", ModuleHost.Messages(1))
            Assert.Contains("You must calculate laytime due to recent changes.", ModuleHost.Messages(1))
            ' Cell (2, 1) still holds the template's "sd01" placeholder, showing that neither
            ' click merged.
            Assert.Equal("sd01", Editor(host).Tables.GetItem(32000).Cells.GetItem(2, 1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub Merge_FooterWithOwnText_DropsUnresolvedFieldAndKeepsTheText()
        Using host As ModuleHost = NewLaytime()
            Calculate(host)
            Dim tx As TextControl = Editor(host)
            ' After this click the text typed and the field added go into the footer; Deactivate
            ' then leaves footer editing before the merge.
            Click(host, "PageFooterTsb")
            tx.Selection.Text = "Case 42 "
            tx.TextFields.Add(New TextField("{XYZ01}") With {.Name = "XYZ01"})
            tx.HeadersAndFooters.GetItem(HeaderFooterType.Footer).Deactivate()

            host.Work.RenderPreview(False)

            ' Dropping the unresolved XYZ01 field raises no message box.
            Assert.Empty(ModuleHost.Messages)
            ' The footer keeps the typed text, then a line feed and the branding; nothing of the
            ' XYZ01 field is left.
            Assert.Equal("Case 42 " & vbLf & Branded & " ", PartText(tx.HeadersAndFooters.GetItem(HeaderFooterType.Footer)))
        End Using
    End Sub

    <Fact>
    Public Sub TemplateEditor_FieldsTablesRowsAndColumns()
        Dim file As String = TemplateFile("edit")
        Using host As New ModuleHost()
            ' The answer is registered before the command, because the file dialog opens modally
            ' inside Execute and is answered by ModuleHost's timer while it waits.
            ModuleHost.AnswerFile(file)
            host.Execute("OpenWorkspace")
            Dim tx As TextControl = Editor(host)
            Dim count As Integer = tx.TextFields.Count
            ' With the caret at 0 and not on a field, Delete Field refuses with the message
            ' asserted below.
            tx.Select(0, 0)
            Click(host, "DeleteFieldTsb")
            Dim list As ToolStripComboBox = CType(CType(Builder(host).Controls.Find("ToolStrip1", True)(0), ToolStrip).Items("FieldListComboBox"), ToolStripComboBox)
            ' FindString gives the index of the first list entry starting with "TUS02".
            list.SelectedIndex = list.FindString("TUS02")
            Click(host, "InsertFieldTsb")

            Assert.Equal({"Please click on a field in the document prior to clicking the Delete Field button."}, ModuleHost.Messages)
            ' The new field is read by the id equal to the former field count.
            Dim added As TextField = tx.TextFields.GetItem(count)
            Assert.Equal({"TUS02", "{TUS02}"}, {added.Name, added.Text})
            Assert.StartsWith("{TUS02}LAYTIME STATEMENT", tx.Text)
            ' Position 3 lies inside "{TUS02}", so the caret is on the field and the delete
            ' succeeds.
            tx.Select(3, 0)
            Click(host, "DeleteFieldTsb")
            Assert.Equal(count, tx.TextFields.Count)
            Assert.StartsWith("LAYTIME STATEMENT", tx.Text)

            tx.Select(0, 0)
            ModuleHost.Answer(Function(f) TypeOf f Is InsertTableForm, _
                Sub(f)
                    CType(f.Controls.Find("RowsUpDown", True)(0), NumericUpDown).Value = 2
                    CType(f.Controls.Find("ColumnsUpDown", True)(0), NumericUpDown).Value = 3
                    CType(f.Controls.Find("OKButton", True)(0), IButtonControl).PerformClick()
                End Sub)
            Click(host, "AddTableTsb")
            Dim tbl As Table = tx.Tables.GetItem()
            Assert.Equal({2, 3}, {tbl.Rows.Count, tbl.Columns.Count})
            ' One row and one column are added and then deleted, which must bring the table back
            ' to 2 by 3.
            Click(host, "InsertRowBelowTsb")
            Click(host, "InsertColumnRightTsb")
            Assert.Equal({3, 4}, {tbl.Rows.Count, tbl.Columns.Count})
            Click(host, "DeleteRowTsb")
            Click(host, "DeleteColumnTsb")
            Assert.Equal({2, 3}, {tbl.Rows.Count, tbl.Columns.Count})
            ' Only the earlier Delete Field refusal was shown; the table commands raised no
            ' message.
            Assert.Equal(1, ModuleHost.Messages.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SwitchTemplate_ReplacesTheTextAndMergesIntoTheNewTable()
        Dim file As String = TemplateFile("switch", vbLf & "Signed for the owners")
        Using host As ModuleHost = NewLaytime()
            ' Answers are tried in order against each modal form, so the confirmation box and the
            ' file dialog each take the answer whose test they match.
            ModuleHost.AnswerMessage("replace your existing statement with a saved template", DialogResult.Yes)
            ModuleHost.AnswerFile(file)
            host.Execute("SwitchTemplate")
            ' Switching the template keeps the statement's three activity lines.
            Assert.Equal(3, host.Statement().WorkTimes.Count)
            Calculate(host)
            host.Work.RenderPreview(False)

            Dim tx As TextControl = Editor(host)
            Assert.Single(ModuleHost.Messages)
            ' The text TemplateFile appended shows that the new template replaced the statement's
            ' text.
            Assert.EndsWith(vbLf & "Signed for the owners", tx.Text)
            Assert.Equal(1 + host.Statement().DisplayTimes.Count, tx.Tables.GetItem(32000).Rows.Count)
        End Using
    End Sub

    Private Shared Sub PageSetupLandscape(ByVal host As ModuleHost)
        ' The page setup dialog is matched by its title and answered with landscape and OK.
        ModuleHost.Answer(Function(f) f.Text = "Page Setup", _
            Sub(f)
                CType(f.Controls.Find("radio_landscape", True)(0), RadioButton).Checked = True
                CType(f.Controls.Find("button_ok", True)(0), IButtonControl).PerformClick()
            End Sub)
        host.Execute("PageSetup")
    End Sub

    <Fact>
    Public Sub PageSetup_AnsweredWithLandscape_TurnsTheStatementPage()
        Using host As ModuleHost = NewLaytime()
            PageSetupLandscape(host)

            Assert.Empty(ModuleHost.Messages)
            ' After landscape the page is wider than it is tall.
            Assert.Equal(New Size(1100, 850), Editor(host).PageSize)

            ' A page of no paper's size keeps its size.
            Editor(host).PageSize = New Size(1300, 900)
            PageSetupLandscape(host)
            Assert.Equal(New Size(1300, 900), Editor(host).PageSize)
        End Using
    End Sub

    <Fact>
    Public Sub PrintAndExport_InLaytimeModeWithoutSubscription_AreRefused()
        Using host As ModuleHost = NewLaytime()
            host.Execute("PrintStatement")
            host.Execute("ExportPDF")

            ' Both commands are refused with the same subscription message, one box each.
            Assert.Equal(Enumerable.Repeat("This feature requires an active, non-trial subscription.", 2), ModuleHost.Messages)
        End Using
    End Sub

    ''' <summary>A new SOF statement (SOF mode) with one activity.</summary>
    Private Shared Function NewSof() As ModuleHost
        Dim host As New ModuleHost()
        host.Execute("NewWorkspace")
        Dim wt As WorkTime = host.Statement().WorkTimes(0)
        wt.Activity = "Vessel arrived" : wt.Remarks = "Pilot on board"
        ' This first activity ends at 0930, which the export test expects to find as "09:30" in
        ' the table's To column.
        wt.DateStartDisplay = "2024-03-04" : wt.TimeStartDisplay = "0800" : wt.DateEndDisplay = "2024-03-04" : wt.TimeEndDisplay = "0930"
        Return host
    End Function

    <Fact>
    Public Sub Print_MergesAndPrintsTheStatementToThePdfPrinter()
        SofMode.Run(AddressOf PrintBody)
    End Sub

    Public Shared Sub PrintBody()
        ' Only PDFs last written from one second before the test starts onward count as this job's
        ' output.
        Dim started As Date = Now.AddSeconds(-1)
        ' Six activity and remark pairs; the first matches the line NewSof already set, so the
        ' loop below adds only the other five.
        Dim lines()() As String = {({"Vessel arrived", "Pilot on board"}), ({"Gangway rigged", "Shore watchman"}), ({"Hatches opened", "Holds 1 to 5"}), ({"Loading commenced", "Soya beans"}), ({"Loading stopped", "Rain"}), ({"Loading resumed", "Rain stopped"})}
        Using host As ModuleHost = NewSof()
            For Each line As String() In lines.Skip(1)
                Dim wt As WorkTime = host.Statement().WorkTimes.AddNew()
                wt.Activity = line(0) : wt.Remarks = line(1) : wt.DateStartDisplay = "2024-03-04" : wt.TimeStartDisplay = "1000"
            Next
            PageSetupLandscape(host)
            ' The Print dialog's OK button is found anywhere in its control tree.
            ModuleHost.Answer(Function(f) f.Text = "Print", Sub(f) ModuleHost.AllControls(f).OfType(Of System.Windows.Forms.Button).First(Function(b) b.Text = "OK").PerformClick())
            host.Execute("PrintStatement")
            ' The only message box is the notice that the statement is merged again before the
            ' job.
            Assert.Equal({"Due to recent changes, the statement will be re-merged prior to exporting."}, ModuleHost.Messages)
        End Using

        ' The printer stand-in writes each job as a PDF into the PDF folder of the user's home, a
        ' little later. pdftotext -bbox gives each page's size and each word's box.
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim text As String = ""
        ' Polls up to 60 times, a second apart, until the PDF's words include "Master:"; if that
        ' never happens, text keeps the last output and the asserts below fail.
        For i As Integer = 1 To 60
            Threading.Thread.Sleep(1000)
            Dim printed As String = If(Directory.Exists(folder), Directory.GetFiles(folder, "*.pdf").FirstOrDefault(Function(f) File.GetLastWriteTime(f) >= started), Nothing)
            If printed Is Nothing Then Continue For
            Using pdftotext As Process = Process.Start(New ProcessStartInfo("pdftotext", "-bbox """ & printed & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                text = pdftotext.StandardOutput.ReadToEnd()
            End Using
            If text.Contains(">Master:</word>") Then Exit For
        Next
        ' One landscape page that holds every word of the statement, and no word running into the next.
        Assert.Equal({True}, Regex.Matches(text, "<page width=""([\d.]+)"" height=""([\d.]+)""").Cast(Of Match).Select(Function(m) Val(m.Groups(1).Value) > Val(m.Groups(2).Value)))
        ' Captures each word's xMin, yMin and xMax and its text; yMax is matched but not kept.
        Dim words As List(Of Match) = Regex.Matches(text, "<word xMin=""([\d.]+)"" yMin=""([\d.]+)"" xMax=""([\d.]+)"" yMax=""[\d.]+"">([^<]*)</word>").Cast(Of Match).ToList()
        ' Every word of every activity and remark, plus the title and "Master:", must appear,
        ' split on spaces, so "STATEMENT OF FACTS" counts as three words.
        Dim wanted As IEnumerable(Of String) = lines.SelectMany(Function(l) l).Concat({"STATEMENT OF FACTS", "Master:"}).SelectMany(Function(l) l.Split(" "c))
        Assert.All(wanted, Sub(word) Assert.Contains(word, words.Select(Function(w) w.Groups(4).Value)))
        ' Words sharing a yMin are taken as one printed line; sorted by xMin, each word must end
        ' before the next begins, for example xMax 120 followed by xMin 125, and the failing word
        ' is named in the message.
        For Each line As IGrouping(Of String, Match) In words.GroupBy(Function(w) w.Groups(2).Value)
            Dim across As List(Of Match) = line.OrderBy(Function(w) Val(w.Groups(1).Value)).ToList()
            Assert.All(Enumerable.Range(1, across.Count - 1), Sub(k) Assert.True(Val(across(k - 1).Groups(3).Value) < Val(across(k).Groups(1).Value), across(k).Groups(4).Value))
        Next
    End Sub

    <Fact>
    Public Sub Export_WritesPdfDocAndRtfHoldingTheMergedText()
        SofMode.Run(AddressOf ExportBody)
    End Sub

    Public Shared Sub ExportBody()
        Using host As ModuleHost = NewSof()
            ' Unsplit, with a remark longer than its column and an activity with no end.
            host.Statement().SplitTimes = False
            Dim remark As String = "Pilot on board, tugs Svitzer Mars and Svitzer Thor fast forward and aft, gangway rigged"
            host.Statement().WorkTimes(0).Remarks = remark
            ' An activity with a start but no end, whose To cell must stay empty.
            Dim open As WorkTime = host.Statement().WorkTimes.AddNew()
            open.Activity = "Loading commenced" : open.DateStartDisplay = "2024-03-04" : open.TimeStartDisplay = "1000"
            Dim files As New Dictionary(Of String, String)
            ' Each kind deletes any earlier file, registers the file answer and runs ExportPDF,
            ' ExportDOC or ExportRTF, in that order.
            For Each kind As String In {"PDF", "DOC", "RTF"}
                files(kind) = Path.Combine(ModuleHost.DataFolder, "statement." & kind.ToLower)
                File.Delete(files(kind))
                ModuleHost.AnswerFile(files(kind))
                host.Execute("Export" & kind)
            Next

            Assert.Single(ModuleHost.Messages) ' the re-merge notice, before the first export
            Dim body() As String = {"STATEMENT OF FACTS", "Vessel arrived", "Pilot on board", "Master: ____"}
            Dim footer() As String = {"Created with Telmevio Master Suite", "MasterLink: " & host.Statement().SoFReportPublicKey.Replace(".", "")}
            ' "MasterLink: " is 12 characters long, so a longer string proves the public key is
            ' not empty.
            Assert.True(footer(1).Length > 12)
            Dim tbl As Table = Editor(host).Tables.GetItem(32000)
            ' Column 3 holds the "To" heading, the first activity's 09:30 end, and an empty cell
            ' for the open activity.
            Assert.Equal({"To", "09:30", ""}, {1, 2, 3}.Select(Function(r) tbl.Cells.GetItem(r, 3).Text).ToArray())
            Using pdftotext As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & files("PDF") & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim text As String = pdftotext.StandardOutput.ReadToEnd()
                ' Each remark word is sought on its own, since the long remark wraps inside its
                ' column and its words need not stand together in the text.
                Assert.All(remark.Split(" "c), Sub(word) Assert.Contains(word, text))
                Assert.All(body.Concat(footer), Sub(part) Assert.Contains(part, text))
            End Using
            For Each kind As String In {"DOC", "RTF"}
                Using rtf As New RichTextBox() ' shows the body; the footer is read from the file
                    rtf.LoadFile(files(kind), RichTextBoxStreamType.RichText)
                    Assert.All(body, Sub(part) Assert.Contains(part, rtf.Text))
                    ' No "ac01" placeholder may be left in the exported body.
                    Assert.DoesNotContain("ac01", rtf.Text)
                End Using
                ' The footer is sought in the raw file text rather than in the RichTextBox's text.
                Assert.All(footer, Sub(part) Assert.Contains(part, File.ReadAllText(files(kind))))
            Next
        End Using
    End Sub
End Class
