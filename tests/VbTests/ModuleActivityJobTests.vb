Imports System.Reflection
Imports LordeNo.CommonModule
Imports LordeNo.Library
Imports Xunit

''' <summary>
''' The laytime activities grid, Calculate and the master activity list, driven through the views
''' that the module shows, in Laytime mode (as the test domain runs).
''' </summary>
Public Class ModuleActivityJobTests
    ''' <summary>
    ''' Row 1 is inserted after row 0 gets 5 Mar 08:00. An out-of-range time typed into row 1 is
    ''' refused. Row 1 then gets an earlier date, and the test checks that the rows are re-sorted by
    ''' start only after the user leaves that row.
    ''' </summary>
    <Fact>
    Public Sub LaytimeGridSortsATypedRowOnlyOnceItIsLeftAndKeepsTheTimeWhenABadOneIsTyped()
        ' NewStatement gives a statement with one blank activity row, so row 0 exists before
        ' anything is typed and the insert below makes row 1.
        Using host As ModuleHost = Ui.NewStatement()
            Dim grid As DataGridView = Ui.Find(Of DataGridView)(host, "WorkTimeDataGridView")
            ' The date is formatted in the current culture, the same form a user of that culture
            ' would type.
            Ui.Type(grid, 0, "DateStartDisplay", New Date(2024, 3, 5).ToShortDateString)
            ' The time is typed without a colon. It comes back as "08:00", and the new row
            ' inserted below shows that same time.
            Ui.Type(grid, 0, "TimeStartDisplay", "0800")
            Ui.Click(host, "InsertRowButton")
            ' "2561" gives hour 25 and minute 61, so it is not a time of day. EndEdit in Ui.Type
            ' cannot commit it.
            Ui.Type(grid, 1, "TimeStartDisplay", "2561")
            ' The refused value leaves the editor open and does not reach the bound item. Row 1
            ' keeps the 08:00 it got when it was inserted.
            Assert.True(grid.IsCurrentCellInEditMode)
            Assert.Equal("08:00", Ui.Item(grid, 1).TimeStartDisplay)
            ' The open, uncommittable edit is discarded here. If it stayed open, setting
            ' CurrentCell in the next Ui.Type would have to commit it first and could fail.
            grid.CancelEdit()

            ' 4 Mar is earlier than row 0's 5 Mar, so this row belongs first. It stays at index 1
            ' while it is still the current row.
            Ui.Type(grid, 1, "DateStartDisplay", New Date(2024, 3, 4).ToShortDateString)
            Ui.Type(grid, 1, "Activity", "Arrived")
            ' The name is still found at index 1, which shows that no sort has happened while the
            ' row is being edited.
            Assert.Equal("Arrived", Ui.Item(grid, 1).Activity)
            ' The edit lands on the 5 Mar row. Once the grid has moved off row 1, the rows are in
            ' start order and the 4 Mar row is first.
            Ui.Type(grid, 0, "Activity", "Berthed")
            ' The grid is read through DataBoundItem, so this checks the bound list's order and
            ' not only what the grid paints.
            Assert.Equal(New String() {"Arrived", "Berthed"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, WorkTime).Activity))
            Assert.Equal(New Date(2024, 3, 4, 8, 0, 0), Ui.Item(grid, 0).TimeStart)
        End Using
    End Sub

    ''' <summary>
    ''' The terms allow 2 days (10,000 ÷ 5,000 a day). The counted time runs 1 Mar 08:00 to 3 Mar
    ''' 20:00, which is 2.5 days. That leaves half a day on demurrage: 0.5 × 10,000 = 5,000. The
    ''' test then overrides the amount, clears the override, and makes the figures stale.
    ''' </summary>
    <Fact>
    Public Sub CalculateShowsTimeAllowedUsedLostAndAmountDue()
        ' A last activity at 0% lets the clock stop at its start, which Calculate requires (see
        ' the next test).
        Using host As ModuleHost = Calculate("0")
            Assert.Equal("Time Allowed: 2 days 0 hours 0 minutes", Ui.Find(Of Label)(host, "TimeAllowedLabel").Text)
            ' Time used is 3 Mar 20:00 minus 1 Mar 08:00, counted at 100%, which is 2 days 12
            ' hours.
            Assert.Equal("Time Used: 2 days 12 hours 0 minutes", Ui.Find(Of Label)(host, "TimeUsedLabel").Text)
            ' Time lost is time used minus time allowed: 2d 12h − 2d = 12 hours.
            Assert.Equal("Time Lost 0 days 12 hours 0 minutes", Ui.Find(Of Label)(host, "TimeLostLabel").Text)
            Assert.Equal("Demurrage Due: $5,000.00", Ui.Find(Of Label)(host, "AmountDueLabel").Text)
            ' After a successful Calculate the button is not on alert, meaning the shown figures
            ' match the inputs.
            Assert.False(Ui.Find(Of AlertButton)(host, "CalculateButton").OnAlert)
            Dim override As CheckBox = Ui.Find(Of CheckBox)(host, "OverrideAmountDueCheckBox")
            Dim amount As TextBox = Ui.Find(Of TextBox)(host, "AmountDueOverrideTextBox")
            ' The protected OnClick is called through reflection, as a mouse click would do. It
            ' ticks the box, which unlocks the override amount and moves focus into it.
            Ui.Raise(override, "OnClick", EventArgs.Empty)
            Assert.True(amount.Enabled, "enabled")
            Assert.True(amount.Focused)
            amount.Text = "2500"
            ' Focus leaves the text box before the click, as it does when a user clicks the
            ' button.
            Ui.Find(Of Button)(host, "CalculateButton").Focus()
            Ui.Click(host, "CalculateButton")
            ' The typed amount replaces the computed one. The label marks it as overridden and
            ' turns red.
            Assert.Equal("Demurrage Due: $2,500.00 **Overridden**", Ui.Find(Of Label)(host, "AmountDueLabel").Text)
            Assert.Equal(Color.Red, Ui.Find(Of Label)(host, "AmountDueLabel").ForeColor)
            ' A second click unticks the box. The override box is disabled and the next Calculate
            ' shows the computed 5,000 again.
            Ui.Raise(override, "OnClick", EventArgs.Empty)
            Assert.False(amount.Enabled)
            Ui.Click(host, "CalculateButton")
            Assert.Equal("Demurrage Due: $5,000.00", Ui.Find(Of Label)(host, "AmountDueLabel").Text)
            Ui.Find(Of TextBox)(host, "CargoRateTextBox").Focus()
            ' At 4,000 a day the allowed time would become 2.5 days, but nothing recalculates
            ' until Calculate is clicked.
            Ui.Find(Of TextBox)(host, "CargoRateTextBox").Text = "4000"
            Ui.Find(Of Button)(host, "CalculateButton").Focus()
            ' DoEvents lets the queued handlers of the focus change and the edit run before the
            ' alert state is read.
            System.Windows.Forms.Application.DoEvents()
            ' Changing a term after calculating puts Calculate on alert, because the shown figures
            ' are now stale.
            Assert.True(Ui.Find(Of AlertButton)(host, "CalculateButton").OnAlert)
            Dim grid As DataGridView = Ui.Find(Of DataGridView)(host, "WorkTimeDataGridView")
            ' Calculate inserts a "Vessel on Demurrage" row at the moment laytime ran out: 1 Mar
            ' 08:00 plus the 2 allowed days, which is 3 Mar 08:00.
            Assert.Contains(grid.Rows.Cast(Of DataGridViewRow), Function(r) Ui.Item(grid, r.Index).Activity = "Vessel on Demurrage" AndAlso Ui.Item(grid, r.Index).TimeStart = New Date(2024, 3, 3, 8, 0, 0))
            ' Messages collects the message boxes the module showed. None should have been raised
            ' by the steps above.
            Assert.Empty(ModuleHost.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' A last activity that still counts at 100% gives the clock no stop point. Calculate shows a
    ''' message and changes no figures.
    ''' </summary>
    <Fact>
    Public Sub CalculateRefusesALastActivityThatStillCountsAndKeepsTheLastFigures()
        ' The percent argument goes to the last activity only. The first activity always counts at
        ' 100%.
        Using host As ModuleHost = Calculate("100")
            Assert.Contains(ModuleHost.Messages, Function(m) m.StartsWith("The laytime clock stops at the start time of the last activity"))
            ' No calculation has succeeded on this new statement, so the label still shows zero.
            Assert.Equal("Time Used: 0 days 0 hours 0 minutes", Ui.Find(Of Label)(host, "TimeUsedLabel").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Types terms allowing 2 days (10,000 at 5,000 a day; demurrage 10,000, despatch 5,000), then
    ''' two activities 2.5 days apart, the first counting in full, and clicks Calculate.
    ''' </summary>
    Private Shared Function Calculate(ByVal lastPercent As String) As ModuleHost
        ' Each call builds its own statement, so the two Calculate tests share no rows or terms.
        Dim host As ModuleHost = Ui.NewStatement()
        ' The array holds pairs of box name and value, walked two at a time by the loop below.
        Dim terms() As String = {"CargoQuantityTextBox", "10000", "CargoRateTextBox", "5000", "DemurrageRateTextBox", "10000", "DespatchRateTextBox", "5000"}
        For i As Integer = 0 To terms.Length - 1 Step 2
            ' Each box is focused before its text is set, so focus moves off the previous box as
            ' it does when a user tabs through.
            Ui.Find(Of TextBox)(host, terms(i)).Focus()
            Ui.Find(Of TextBox)(host, terms(i)).Text = terms(i + 1)
        Next
        Dim grid As DataGridView = Ui.Find(Of DataGridView)(host, "WorkTimeDataGridView")
        ' The first activity counts in full. Calculate counts time from its start.
        Activity(grid, 0, New Date(2024, 3, 1, 8, 0, 0), "Laytime commenced", "100")
        Ui.Click(host, "InsertRowButton")
        ' The second activity is 60 hours after the first, so 2.5 days are counted. Its percent
        ' decides whether Calculate accepts it.
        Activity(grid, 1, New Date(2024, 3, 3, 20, 0, 0), "Completed", lastPercent)
        ' Focus is moved off the grid before the click, as the mouse would move it, so the last
        ' cell edit is finished first.
        Ui.Find(Of Button)(host, "CalculateButton").Focus()
        Ui.Click(host, "CalculateButton")
        Return host
    End Function

    ''' <summary>Types a laytime activity, ticks On Statement (which unlocks the percent) and types the percent.</summary>
    Private Shared Sub Activity(ByVal grid As DataGridView, ByVal row As Integer, ByVal start As Date, ByVal text As String, ByVal percent As String)
        Ui.Type(grid, row, "DateStartDisplay", start.ToShortDateString)
        Ui.Type(grid, row, "TimeStartDisplay", start.ToString("HHmm"))
        Ui.Type(grid, row, "Activity", text)
        ' On Statement is a check box column. Typing text does not tick it, so a content click is
        ' raised on the selected cell instead.
        grid.CurrentCell = grid.Rows(row).Cells("OnStatement")
        ' Setting CurrentCell does not raise CellContentClick, so the protected OnCellContentClick
        ' is called with the cell's column and row.
        Ui.Raise(grid, "OnCellContentClick", New DataGridViewCellEventArgs(grid.CurrentCell.ColumnIndex, row))
        ' The percent is typed last because the cell only accepts it once On Statement is ticked.
        Ui.Type(grid, row, "LaytimePercentDisplay", percent)
    End Sub

    ''' <summary>
    ''' A name used in the activities grid is renamed in the Edit Activities window. The test checks
    ''' that closing the window saves the rename, and that reopening the window shows it.
    ''' </summary>
    <Fact>
    Public Sub MasterActivityListEditedInItsOwnWindowIsSavedWhenTheWindowCloses()
        Using host As ModuleHost = Ui.NewStatement()
            Dim activities As DataGridView = Ui.Find(Of DataGridView)(host, "WorkTimeDataGridView")
            Ui.Type(activities, 0, "Activity", "Shifted to anchorage")
            activities.CurrentCell = activities.Rows(0).Cells("Remarks")
            ' The command opens the Edit Activities window. Ui.Window finds it by its title.
            host.Execute("EditActivitiesList")
            Dim window As Form = Ui.Window("Edit Activities")
            Dim grid As DataGridView = Ui.Find(Of DataGridView)(window, "ActivitysDataGridView")
            ' Column 0 of the master grid holds the activity name.
            Dim row As Integer = grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) "Shifted to anchorage".Equals(r.Cells(0).Value)).Index
            Ui.Type(grid, row, "DataGridViewTextBoxColumn1", "Shifted to inner anchorage")
            ' The window is closed without any OK button. DoEvents lets the close and its save
            ' finish before the list is read.
            window.Close()
            System.Windows.Forms.Application.DoEvents()

            ' The saved list is read from the application object, not from the window, so this
            ' checks what was stored.
            Dim saved As Activitys = LordeNo.Library.Application.GetApplication().Activitys
            Assert.True(saved.Contains("Shifted to inner anchorage"))
            Assert.False(saved.Contains("Shifted to anchorage"))
            ' Reopening the window fills the grid from the saved list again. The renamed entry
            ' must come back from there.
            host.Execute("EditActivitiesList")
            grid = Ui.Find(Of DataGridView)(Ui.Window("Edit Activities"), "ActivitysDataGridView")
            Assert.Contains(grid.Rows.Cast(Of DataGridViewRow), Function(r) "Shifted to inner anchorage".Equals(r.Cells(0).Value))
            Assert.Empty(ModuleHost.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' A name typed into the master grid's blank new row is committed with Enter, and the window is
    ''' closed with OK. The name must then be in the saved list and offered by the activities grid's
    ''' autocomplete.
    ''' </summary>
    <Fact>
    Public Sub ANameTypedIntoTheNewRowOfTheMasterActivityListIsAddedAndSavedAndOffered()
        Using host As ModuleHost = Ui.NewStatement()
            host.Execute("EditActivitiesList")
            Dim window As Form = Ui.Window("Edit Activities")
            Dim grid As DataGridView = Ui.Find(Of DataGridView)(window, "ActivitysDataGridView")
            ' NewRowIndex is the grid's blank row for adding. Editing it creates a new item.
            grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells(0)
            grid.BeginEdit(True)
            grid.EditingControl.Text = "Bunker barge alongside"
            ' ProcessDataGridViewKey is called with Enter, as a key press would, so the new row is
            ' committed before OK is clicked.
            Ui.Raise(grid, "ProcessDataGridViewKey", New KeyEventArgs(Keys.Enter))
            Ui.Find(Of Button)(window, "OKButton").PerformClick()
            System.Windows.Forms.Application.DoEvents()

            ' Saved, and without the blank items that Mono's grid adds for its new row.
            Dim saved As List(Of String) = LordeNo.Library.Application.GetApplication().Activitys.Select(Function(a) a.Activity).ToList
            Assert.Contains("Bunker barge alongside", saved)
            Assert.DoesNotContain("", saved)
            Dim activities As DataGridView = Ui.Find(Of DataGridView)(host, "WorkTimeDataGridView")
            ' The Activity cell is put into edit mode so its TextBox editor exists and its
            ' autocomplete list can be read.
            activities.CurrentCell = activities.Rows(0).Cells("Activity")
            activities.BeginEdit(True)
            ' The autocomplete list includes the new name, so the master list is offered while
            ' typing activities.
            Assert.Contains("Bunker barge alongside", CType(activities.EditingControl, TextBox).AutoCompleteCustomSource.Cast(Of String))
            ' The edit is ended before the host is disposed, so no editor stays open.
            activities.EndEdit()
            Assert.Empty(ModuleHost.Messages)
        End Using
    End Sub
End Class

''' <summary>
''' The SOF activities grid and Copy, in the SOF Master domain (SOF mode). Under Mono each domain has
''' its own X connection: a domain that reads the clipboard while another owns it waits for good.
''' </summary>
Public Class SofModeActivityJobTests
    ''' <summary>
    ''' The body runs in the SOF Master domain through SofMode.Run, because this grid has start and
    ''' end columns only in SOF mode.
    ''' </summary>
    <Fact>
    Public Sub ActivitiesGridTakesTypedRowsInsertsAndDeletesAndShowsBrokenRules()
        SofMode.Run(AddressOf ActivitiesGridBody)
    End Sub

    Public Shared Sub ActivitiesGridBody()
        Using host As ModuleHost = Ui.NewStatement()
            Dim grid As DataGridView = Ui.Find(Of DataGridView)(host, "WorkTimeDataGridView")
            Ui.Type(grid, 0, "DateStartDisplay", New Date(2024, 3, 5).ToShortDateString)
            Ui.Type(grid, 0, "TimeStartDisplay", "930")
            Ui.Type(grid, 0, "TimeEndDisplay", "1200")
            Ui.Type(grid, 0, "Activity", "Loading commenced")
            Ui.Type(grid, 0, "Remarks", "hold 1")
            Assert.Equal(New Date(2024, 3, 5, 9, 30, 0), Ui.Item(grid, 0).TimeStart)
            Assert.Equal(New Date(2024, 3, 5, 12, 0, 0), Ui.Item(grid, 0).TimeEnd)

            Ui.Click(host, "InsertRowButton")
            Assert.Equal(2, grid.Rows.Count)
            Assert.Equal(New Date(2024, 3, 5, 12, 0, 0), Ui.Item(grid, 1).TimeStart)
            ' The grid is repainted before each row's ErrorText is read.
            grid.Refresh()
            Assert.Equal("", grid.Rows(0).ErrorText)
            ' The inserted row has no activity yet, so its broken rule appears as the row's error
            ' text. Row 0 breaks none.
            Assert.Equal("Activity required", grid.Rows(1).ErrorText)
            grid.CurrentCell = grid.Rows(1).Cells("Activity")
            grid.BeginEdit(True)
            ' The name typed in row 0 is offered while editing row 1's activity.
            Assert.Contains("Loading commenced", CType(grid.EditingControl, TextBox).AutoCompleteCustomSource.Cast(Of String))
            grid.EndEdit()

            Ui.Click(host, "DeleteButton")
            Assert.Equal(1, grid.Rows.Count)
            Assert.Equal("Loading commenced", Ui.Item(grid, 0).Activity)
            Assert.Empty(ModuleHost.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ActivityHeaderDoubleClickTogglesAllCapsAndSplitTimesBoxSplitsAtMidnight()
        SofMode.Run(AddressOf HeaderAndSplitBody)
    End Sub

    Public Shared Sub HeaderAndSplitBody()
        Using host As ModuleHost = Ui.NewStatement()
            Dim grid As DataGridView = Ui.Find(Of DataGridView)(host, "WorkTimeDataGridView")
            Dim workspace As LordeNoWorkspace = host.Statement()
            ' Row index −1 is the column header. Click count 2 makes the event a double-click.
            Dim header As New DataGridViewCellMouseEventArgs(grid.Columns("Activity").Index, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
            Ui.Raise(grid, "OnColumnHeaderMouseDoubleClick", header)
            Assert.Equal("Activity* (Print in ALL CAPS)", grid.Columns("Activity").HeaderText)
            Assert.True(workspace.AllCaps)
            Ui.Raise(grid, "OnColumnHeaderMouseDoubleClick", header)
            Assert.Equal("Activity*", grid.Columns("Activity").HeaderText)
            Assert.False(workspace.AllCaps)

            Ui.Type(grid, 0, "DateStartDisplay", New Date(2024, 3, 5).ToShortDateString)
            Ui.Type(grid, 0, "TimeStartDisplay", "2200")
            Ui.Type(grid, 0, "TimeEndDisplay", "0200")
            Ui.Type(grid, 0, "Activity", "Discharging")
            Assert.Equal(New Date(2024, 3, 6, 2, 0, 0), Ui.Item(grid, 0).TimeEnd)
            Dim split As CheckBox = Ui.Find(Of CheckBox)(host, "SplitTimesCheckBox")
            Assert.True(split.Checked)
            ' With split times on, the one activity is displayed as two times across midnight: 5
            ' Mar 22:00 to midnight, and midnight to 6 Mar 02:00.
            Assert.Equal(2, workspace.GetDisplayTimes(True).Count)
            split.Focus()
            ' Clicking the box turns split times off and hands focus back to the grid. The
            ' activity is then displayed as one time.
            Ui.Raise(split, "OnClick", EventArgs.Empty)
            Assert.True(grid.Focused)
            Assert.False(workspace.SplitTimes)
            Assert.Equal(1, workspace.GetDisplayTimes(True).Count)
        End Using
    End Sub

    <Fact>
    Public Sub CopyPutsTheActivitiesOnTheClipboardAsTextWrappedAtTheChosenWidthAndAsHtml()
        SofMode.Run(AddressOf CopyBody)
    End Sub

    Public Shared Sub CopyBody()
        Using host As ModuleHost = Ui.NewStatement()
            Dim grid As DataGridView = Ui.Find(Of DataGridView)(host, "WorkTimeDataGridView")
            Ui.Type(grid, 0, "DateStartDisplay", New Date(2024, 3, 5).ToShortDateString)
            Ui.Type(grid, 0, "TimeStartDisplay", "0930")
            Ui.Type(grid, 0, "TimeEndDisplay", "1200")
            Ui.Type(grid, 0, "Activity", "Loading")
            Ui.Type(grid, 0, "Remarks", "vessel shifted to berth number four")
            Dim width As NumericUpDown = Ui.Find(Of NumericUpDown)(host, "MaxLengthNumericUpDown")
            width.Focus()
            width.Text = "40"
            Dim copy As Button = Ui.Find(Of Button)(host, "CopyButton")
            copy.Focus()
            ' Leaving the box clamps the typed 40 to its minimum, so the copy runs at width 50.
            Assert.Equal(50D, width.Value)
            copy.PerformClick()
            Dim text As String = Clipboard.GetText()
            Dim html As String = CStr(Clipboard.GetData(DataFormats.Html))
            Clipboard.Clear() ' gives up the X selection, which a read in the other domain would wait on

            ' Each time column is 17 characters wide, and activity and remarks are joined with ";
            ' ". The first line is 34 + 15 = 49 characters, and adding " shifted" would pass 50.
            ' Continuation lines are indented 34 spaces: "shifted to berth" reaches 50, and "
            ' number" would pass it.
            Assert.Equal("Start Time       End Time         Activity/Remarks" & vbCrLf & _
                         "05Mar2024 0930   05Mar2024 1200   Loading; vessel" & vbCrLf & _
                         Space(34) & "shifted to berth" & vbCrLf & _
                         Space(34) & "number four" & vbCrLf, text)
            ' The HTML clipboard header gives each position as eight digits after its label, as
            ' offsets into this same string.
            Dim start As Integer = CInt(html.Split({"StartFragment:"}, StringSplitOptions.None)(1).Substring(0, 8))
            Dim finish As Integer = CInt(html.Split({"EndFragment:"}, StringSplitOptions.None)(1).Substring(0, 8))
            ' The selection ends where the fragment ends, so nothing follows the table in the
            ' selection.
            Assert.Equal(finish, CInt(html.Split({"EndSelection:"}, StringSplitOptions.None)(1).Substring(0, 8)))
            ' The fragment is exactly the table. Unlike the text copy, the remarks in it are not
            ' wrapped.
            Dim table As String = html.Substring(start, finish - start)
            Assert.StartsWith("<table", table)
            Assert.EndsWith("</table>", table)
            Assert.Contains(">05Mar2024 0930</td>", table)
            Assert.Contains(">Loading; vessel shifted to berth number four</td>", table)
        End Using
    End Sub

    <Fact>
    Public Sub CopyRefusesAWidthBelow50()
        SofMode.Run(AddressOf CopyRefusesBody)
    End Sub

    Public Shared Sub CopyRefusesBody()
        Using host As ModuleHost = Ui.NewStatement()
            ' The rows are given straight to the copy method. This skips the NumericUpDown, which
            ' would have raised 49 to 50.
            Dim rows As New CslaC.BindingListView(Of WorkTime)(host.Statement().WorkTimes)
            ' The check is made in the copy job itself. The width 49 is one below the allowed
            ' minimum, so the job throws.
            Dim refused As Exception = Assert.ThrowsAny(Of Exception)(Sub() host.Work.CopyWorkTimesToClipboard(rows, True, 49))
            Assert.Equal("The maximum length of the clipboard text must be at least 50.", refused.Message)
        End Using
    End Sub
End Class

''' <summary>What a user does in the views: find a control, type into a grid cell, click.</summary>
Friend NotInheritable Class Ui
    ''' <summary>Loads the module as the shell does and makes a new statement (its start-up messages dropped).</summary>
    Shared Function NewStatement() As ModuleHost
        Dim host As New ModuleHost()
        ' NewWorkspace opens a blank statement, the same way the shell command does.
        host.Execute("NewWorkspace")
        ' Messages from loading are dropped, so Assert.Empty in each test sees only the test's own
        ' messages.
        ModuleHost.Messages.Clear()
        Return host
    End Function

    ''' <summary>A control of the shown activities view (or of a window) by its name.</summary>
    Shared Function Find(Of T As Control)(ByVal where As Object, ByVal name As String) As T
        If TypeOf where Is ModuleHost Then
            ' A ModuleHost is replaced by its activities view, so control names are looked up
            ' inside that view.
            where = CType(where, ModuleHost).ActivitiesView()
        End If
        ' The search covers nested controls. Single throws when the name is missing or appears
        ' more than once.
        Return CType(CType(where, Control).Controls.Find(name, True).Single, T)
    End Function

    Shared Function Window(ByVal title As String) As Form
        ' Single throws unless exactly one open form has this title.
        Return System.Windows.Forms.Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = title)
    End Function

    Shared Function Item(ByVal grid As DataGridView, ByVal row As Integer) As WorkTime
        Return CType(grid.Rows(row).DataBoundItem, WorkTime)
    End Function

    ''' <summary>Selects the cell, types the text into its editor and ends the edit; then lets queued work run.</summary>
    Shared Sub Type(ByVal grid As DataGridView, ByVal row As Integer, ByVal column As String, ByVal text As String)
        grid.CurrentCell = grid.Rows(row).Cells(column)
        ' BeginEdit(True) selects the cell's whole text, so setting the editor's Text replaces the
        ' old value.
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        ' EndEdit's result is not checked. Text that cannot be committed leaves the cell in edit
        ' mode, as the first test relies on.
        grid.EndEdit()
        ' DoEvents runs the work posted by the edit, such as re-sorting, before the caller
        ' asserts.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>Clicks a button of the view; then lets queued work run.</summary>
    Shared Sub Click(ByVal host As ModuleHost, ByVal button As String)
        Find(Of Button)(host, button).PerformClick()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>Raises a control's event as the mouse gesture does, through its protected On... method.</summary>
    Shared Sub Raise(ByVal control As Control, ByVal method As String, ByVal e As EventArgs)
        ' GetMethod looks for a non-public instance method whose single parameter is exactly e's
        ' runtime type. For example, EventArgs finds OnClick(EventArgs). Protected methods
        ' inherited from base classes are found too.
        control.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType}, Nothing).Invoke(control, {e})
    End Sub
End Class
