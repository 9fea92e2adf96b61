' Shows one workspace's work times in a sortable grid, lets the user add, insert and delete rows,
' and refreshes the time and amount labels after a calculation. Initialize must run before the
' grid is used: it stores the workspace and activity list, wraps the workspace's WorkTimes in a
' sorted view bound to the grid, and fills the summary labels. Grid events keep the statement
' cells read-only unless a row is on the statement, put off re-sorting until the user leaves an
' edited row, and feed typed text into the activity list and a globally published event. The
' Calculate button goes through the controller, then reapplies the sort and the label text.
Imports LordeNo.WinLibrary
Imports LordeNo.Library
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.Practices.ObjectBuilder
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.CompositeUI.EventBroker

<SmartPart()> _
Public Class LayTimesListView

    ''' <summary>
    ''' Filled by the object builder through the CreateNew property below; only CalculateDemurrage
    ''' reads it, so calculating before it is set fails.
    ''' </summary>
    Private mController As LayTimesListController
    <CreateNew()> _
    Public WriteOnly Property Controller() As LayTimesListController
        Set(ByVal value As LayTimesListController)
            mController = value
        End Set
    End Property

#Region " Local declarations "
    Private mObject As LordeNo.Library.LordeNoWorkspace
    Private mActivitys As Activitys
    ''' <summary>
    ''' Sorted view over mObject.WorkTimes that the grid is bound to. Every sort in this class uses
    ''' the same key: start time, then end time, then SortPriority to order rows with equal times.
    ''' </summary>
    Private mView As CslaC.BindingListView(Of WorkTime)
    ''' <summary>
    ''' Scratch row set by SetRowObject and read only in the CellLeave handler.
    ''' </summary>
    Private mRowObj As WorkTime
    ''' <summary>
    ''' Set when a start date or start time cell is edited; cleared only once the deferred sort in
    ''' SortAfterRowLeave has run.
    ''' </summary>
    Private mSortNeeded As Boolean = False

    <EventPublication("topic://LordeNoWin/activityadded", PublicationScope.Global)> _
    Public Event ActivityAddedEvent As System.EventHandler(Of LordeNo.WinLibrary.ActivityAddedEventArgs)
    ''' <summary>
    ''' ActivityAddedEventEvent is the backing delegate VB keeps for the event; it is Nothing when
    ''' no handler is attached, so nothing is raised then.
    ''' </summary>
    Protected Overridable Sub OnActivityAdded(ByVal ActivityText As String)
        If Not ActivityAddedEventEvent Is Nothing Then
            RaiseEvent ActivityAddedEvent(Me, New LordeNo.WinLibrary.ActivityAddedEventArgs(ActivityText))
        End If
    End Sub

#End Region

#Region " Initialization and Load "
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Must be called before the grid raises events, since most handlers use mView, mObject or
    ''' mActivitys. Each call attaches two more PropertyChanged handlers, so a second call makes
    ''' every refresh run twice.
    ''' </summary>
    Public Sub Initialize(ByVal obj As LordeNoWorkspace, ByVal Activitys As Activitys)
        mActivitys = Activitys
        mObject = obj

        ' The view has to exist before WorkTimeBindingSource is pointed at it.
        mView = New CslaC.BindingListView(Of WorkTime)(mObject.WorkTimes)
        mView.Sort = "TimeStart ASC, TimeEnd ASC, SortPriority ASC"
        WorkTimeBindingSource.DataSource = mView
        LordeNoWorkspaceBindingSource.DataSource = mObject
        ' Mono does not refresh a binding when the workspace raises a change, so the Calculate
        ' button's alert and the override box's enabled state are read again on each one.
        AddHandler mObject.PropertyChanged, Sub(sender, e) CalculateButton.DataBindings("OnAlert").ReadValue()
        AddHandler mObject.PropertyChanged, Sub(sender, e) AmountDueOverrideTextBox.DataBindings("Enabled").ReadValue()

        ' Sets the starting enabled state directly instead of waiting for the first workspace
        ' change to refresh the binding.
        AmountDueOverrideTextBox.Enabled = OverrideAmountDueCheckBox.Checked

        TimeAllowedLabel.Text = "Time Allowed: " & mObject.TimeAllowedText
        TimeUsedLabel.Text = "Time Used: " & mObject.TimeUsedText
        TimeLostLabel.Text = mObject.TimeLostCaption & " " & mObject.TimeLostText
        SetAmountDueLabelText()

        ' Sets the header text to match the stored flag; it also writes the same value back to
        ' mObject.AllCaps.
        ToggleStatementTextAllCaps(mObject.AllCaps)

    End Sub

    Private Sub LayTimesListView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Puts keyboard focus in the grid when the view first loads.
            WorkTimeDataGridView.Select()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub
#End Region

#Region " Local Procedures "
    Private Sub SetRowObject(ByVal row As DataGridViewRow)
        mRowObj = CType(row.DataBoundItem, WorkTime)
    End Sub
    ''' <summary>
    ''' Adds a row through the view and gives it a start taken from the row judged to be latest. The
    ''' code treats the new row as the last grid row, so Rows.Count counts it.
    ''' </summary>
    Private Function AddNewRow(Optional ByVal Insert As Boolean = False) As WorkTime
        Dim lastRow As WorkTime
        Dim addObj As WorkTime

        addObj = mView.AddNew()

        'choose last valid row and set the new rows starttime equal to last rows end time
        If WorkTimeDataGridView.Rows.Count <= 1 Then
            ' Only the new row is present, so it starts today at 0000.
            addObj.DateStartDisplay = Today.ToShortDateString
            addObj.TimeStartDisplay = "0000"

        Else
            ' Exactly one existing row, at index 0, to continue from.
            If WorkTimeDataGridView.Rows.Count = 2 Then
                lastRow = CType(WorkTimeDataGridView.Rows.Item(0).DataBoundItem, WorkTime)
            ElseIf Insert Then
                ' When inserting, the new row continues from whichever row is current at this
                ' point, not from the latest one.
                lastRow = CType(WorkTimeDataGridView.CurrentRow.DataBoundItem, WorkTime)
            Else
                Dim possiblelastRow1 As WorkTime
                Dim possiblelastRow2 As WorkTime

                ' Compares the two rows just above the new one. With 5 rows the new row is at
                ' index 4, so rows 3 and 2 are checked and the one with the later start wins, or
                ' on equal starts the one with the later end.
                possiblelastRow1 = CType(WorkTimeDataGridView.Rows(WorkTimeDataGridView.Rows.Count - 2).DataBoundItem, WorkTime)
                possiblelastRow2 = CType(WorkTimeDataGridView.Rows(WorkTimeDataGridView.Rows.Count - 3).DataBoundItem, WorkTime)
                If possiblelastRow1.TimeStart > possiblelastRow2.TimeStart Then
                    lastRow = possiblelastRow1
                ElseIf possiblelastRow1.TimeStart = possiblelastRow2.TimeStart Then
                    If possiblelastRow1.TimeEnd > possiblelastRow2.TimeEnd Then
                        lastRow = possiblelastRow1
                    Else
                        lastRow = possiblelastRow2
                    End If
                Else
                    lastRow = possiblelastRow2
                End If
            End If
            ' A row with an end continues from its end; a row whose end still holds the default
            ' value continues from its start instead.
            If lastRow.TimeEnd <> Nothing Then
                addObj.DateStartDisplay = lastRow.DateEndDisplay
                addObj.TimeStartDisplay = lastRow.TimeEndDisplay
            Else
                With lastRow.TimeStart
                    addObj.DateStartDisplay = .Date
                    ' Builds the four-digit form used above, for example 7:05 becomes "0705".
                    addObj.TimeStartDisplay = Format(.Hour, "00") & Format(.Minute, "00")
                End With
            End If
        End If


        'ensure first cell of new row will be the current cell 
        'and ensure readonly columns keep datagridviews from endless loop bug/feature
        WorkTimeDataGridView.CurrentCell = WorkTimeDataGridView.Rows.Item(WorkTimeDataGridView.Rows.Count - 1).Cells(0)
        WorkTimeDataGridView.CurrentRow.Cells("StatementText").ReadOnly = True
        WorkTimeDataGridView.CurrentRow.Cells("LaytimePercentDisplay").ReadOnly = True

        ' Re-sorts so the new row is placed by the start just given to it.
        mView.Sort = "TimeStart ASC, TimeEnd ASC, SortPriority ASC"

        Return addObj
    End Function
    ''' <summary>
    ''' The calculation itself lives in the controller's work item; the label lines below repeat
    ''' those in Initialize, so a change to one format must be made in both.
    ''' </summary>
    Private Sub CalculateDemurrage()
        mController.WorkItem.CalculateDemurrage()
        mView.Sort = "TimeStart ASC, TimeEnd ASC, SortPriority ASC"

        TimeAllowedLabel.Text = "Time Allowed: " & mObject.TimeAllowedText
        TimeUsedLabel.Text = "Time Used: " & mObject.TimeUsedText
        TimeLostLabel.Text = mObject.TimeLostCaption & " " & mObject.TimeLostText
        SetAmountDueLabelText()
    End Sub
    ''' <summary>
    ''' AmountDue is joined by default string conversion with no number format; an overridden amount
    ''' is flagged in red.
    ''' </summary>
    Private Sub SetAmountDueLabelText()
        If mObject.OverrideAmountDue Then
            AmountDueLabel.Text = mObject.AmountDueCaption & " $" & mObject.AmountDue & " **Overridden**"
            AmountDueLabel.ForeColor = Color.Red
        Else
            AmountDueLabel.Text = mObject.AmountDueCaption & " $" & mObject.AmountDue
            AmountDueLabel.ForeColor = Color.Black
        End If
    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Handles both click and double-click on the OnStatement check box. EndEdit commits the check
    ''' first, so OnStatement is read after the change.
    ''' </summary>
    Private Sub WorkTimeDataGridView_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles WorkTimeDataGridView.CellContentClick, WorkTimeDataGridView.CellContentDoubleClick
        Try
            If e.ColumnIndex = OnStatement.Index Then
                WorkTimeDataGridView.EndEdit()
                Dim rowWorkTime As WorkTime = CType(WorkTimeDataGridView.CurrentRow.DataBoundItem, WorkTime)
                If Not rowWorkTime Is Nothing Then
                    WorkTimeDataGridView.CurrentRow.Cells("StatementText").ReadOnly = Not rowWorkTime.OnStatement
                    WorkTimeDataGridView.CurrentRow.Cells("LaytimePercentDisplay").ReadOnly = Not rowWorkTime.OnStatement
                End If
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same read-only rule whenever a row is entered; a row with no bound item is
    ''' skipped.
    ''' </summary>
    Private Sub WorkTimeDataGridView_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles WorkTimeDataGridView.RowEnter
        Try
            Dim rowWorkTime As WorkTime = CType(WorkTimeDataGridView.Rows(e.RowIndex).DataBoundItem, WorkTime)
            If Not rowWorkTime Is Nothing Then
                WorkTimeDataGridView.Rows(e.RowIndex).Cells("StatementText").ReadOnly = Not rowWorkTime.OnStatement
                WorkTimeDataGridView.Rows(e.RowIndex).Cells("LaytimePercentDisplay").ReadOnly = Not rowWorkTime.OnStatement
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub Worktimedatagridview_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles WorkTimeDataGridView.RowHeaderMouseClick, WorkTimeDataGridView.RowHeaderMouseDoubleClick
        Try
            ' -1 converted to the flags enum has every bit set, so the commit is done with every
            ' error context.
            WorkTimeDataGridView.EndEdit(CType(-1, DataGridViewDataErrorContexts))
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub
    Private Sub WorkTimeDataGridView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles WorkTimeDataGridView.DataError
        Try
            If Not e.Exception Is Nothing Then
                ' Cancels the failed operation instead of letting the grid report the error
                ' itself.
                e.Cancel = True
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub
    Private Sub WorkTimeDataGridView_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles WorkTimeDataGridView.RowLeave
        ' Mono raises RowLeave on every move of the current cell, also within the row, and its grid
        ' cannot take the list being reset during the move, so the sort waits until the move is done.
        If mSortNeeded Then BeginInvoke(New MethodInvoker(Sub() SortAfterRowLeave(e.RowIndex)))
    End Sub
    ''' <summary>
    ''' Runs after the move has finished. It sorts only when the current row differs from the row
    ''' left, so moves within one row keep the flag set; afterwards the current cell goes to the
    ''' first cell of the last row.
    ''' </summary>
    Private Sub SortAfterRowLeave(ByVal leftRow As Integer)
        Try
            If mSortNeeded AndAlso WorkTimeDataGridView.CurrentCellAddress.Y <> leftRow Then
                mView.Sort = "TimeStart ASC, TimeEnd ASC, SortPriority ASC"
                mSortNeeded = False
                WorkTimeDataGridView.CurrentCell = WorkTimeDataGridView.Rows.Item(WorkTimeDataGridView.Rows.Count - 1).Cells(0)
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub
    Private Sub WorkTimeDataGridView_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles WorkTimeDataGridView.KeyDown
        Try
            ' Key presses with no current row are ignored.
            If WorkTimeDataGridView.CurrentRow Is Nothing Then Exit Sub

            ' On the last row, Down, or Tab from the last column, appends a new row.
            If WorkTimeDataGridView.CurrentRow.Index = WorkTimeDataGridView.Rows.Count - 1 Then
                If e.KeyCode = Keys.Down Then
                    AddNewRow()
                ElseIf e.KeyCode = Keys.Tab Then
                    If WorkTimeDataGridView.CurrentCell.ColumnIndex = WorkTimeDataGridView.ColumnCount - 1 Then
                        AddNewRow()
                    End If
                End If
            End If

        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub
    Private Sub WorkTimeDataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles WorkTimeDataGridView.EditingControlShowing
        Try
            If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then
                ' Only the Activity and StatementText columns get suggestions. The list is rebuilt
                ' from mActivitys each time editing starts, so text added since the last edit is
                ' offered.
                If (WorkTimeDataGridView.CurrentCell.ColumnIndex = WorkTimeDataGridView.Columns("Activity").Index) OrElse (WorkTimeDataGridView.CurrentCell.ColumnIndex = WorkTimeDataGridView.Columns("StatementText").Index) Then

                    Dim tb As DataGridViewTextBoxEditingControl = CType(e.Control, System.Windows.Forms.DataGridViewTextBoxEditingControl)
                    tb.AutoCompleteMode = AutoCompleteMode.Suggest
                    tb.AutoCompleteSource = AutoCompleteSource.CustomSource
                    Dim DataCollection As AutoCompleteStringCollection = New AutoCompleteStringCollection()
                    For Each ActivityItem As Activity In mActivitys
                        DataCollection.Add(ActivityItem.Activity)
                    Next
                    tb.AutoCompleteCustomSource = DataCollection
                End If
            End If

        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub
    Private Sub WorkTimeDataGridView_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles WorkTimeDataGridView.CellLeave
        Try
            ' Commits the edit so the bound object holds the typed text before it is read.
            WorkTimeDataGridView.EndEdit()
            If e.ColumnIndex = WorkTimeDataGridView.Columns("Activity").Index Then
                Try
                    SetRowObject(WorkTimeDataGridView.Rows(e.RowIndex))
                    ' What Add does with duplicate or empty text is left to Activitys; any
                    ' exception here is ignored so that leaving the cell is never blocked.
                    mActivitys.Add(mRowObj.Activity)
                    OnActivityAdded(mRowObj.Activity)
                Catch ex As Exception
                    'ignore any errors
                End Try
            End If
            If e.ColumnIndex = WorkTimeDataGridView.Columns("StatementText").Index Then
                Try
                    SetRowObject(WorkTimeDataGridView.Rows(e.RowIndex))
                    mActivitys.Add(mRowObj.StatementText)
                    OnActivityAdded(mRowObj.StatementText)
                Catch ex As Exception
                    'ignore any errors
                End Try
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub
    Private Sub WorkTimeDataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles WorkTimeDataGridView.CellEndEdit
        Try
            ' VB allows non-constant Case values. Only start date and start time edits set the
            ' flag; other columns never trigger the deferred sort.
            Select Case e.ColumnIndex
                Case WorkTimeDataGridView.Columns("DateStartDisplay").Index
                    mSortNeeded = True
                Case WorkTimeDataGridView.Columns("TimeStartDisplay").Index
                    mSortNeeded = True
            End Select
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Friend, so other code in this assembly can reapply the standard sort.
    ''' </summary>
    Friend Sub ForceListSort()
        Try
            mView.Sort = "TimeStart ASC, TimeEnd ASC, SortPriority ASC"
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Double-clicking the OnStatement header checks every row; double-clicking the StatementText
    ''' header flips the caps setting.
    ''' </summary>
    Private Sub WorkTimeDataGridView_ColumnHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles WorkTimeDataGridView.ColumnHeaderMouseDoubleClick
        Select Case WorkTimeDataGridView.Columns(e.ColumnIndex).Name
            Case "OnStatement"
                CheckAllOnStatement()
            Case "StatementText"
                ToggleStatementTextAllCaps(Not mObject.AllCaps)
        End Select
    End Sub
    ''' <summary>
    ''' Works on the workspace list rather than the view, and leaves rows that are already checked
    ''' untouched.
    ''' </summary>
    Private Sub CheckAllOnStatement()
        For Each item As WorkTime In mObject.WorkTimes
            If Not item.OnStatement Then
                item.OnStatement = True
            End If
        Next
    End Sub
    Private Sub ToggleStatementTextAllCaps(ByVal allcaps As Boolean)
        If allcaps Then
            mObject.AllCaps = True
            WorkTimeDataGridView.Columns("StatementText").HeaderText = "Statement Text (Print in ALL CAPS)"
        Else
            mObject.AllCaps = False
            WorkTimeDataGridView.Columns("StatementText").HeaderText = "Statement Text"
        End If
    End Sub

    ''' <summary>
    ''' AddNewRow has re-sorted, so the new row is found again by ID and its second cell is made
    ''' current; if no ID matches, the current cell is left as it was.
    ''' </summary>
    Private Sub InsertRowButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertRowButton.Click
        Try
            Dim currWorkTimeRow As DataGridViewRow
            Dim addWorkTime As WorkTime
            addWorkTime = AddNewRow(True)
            currWorkTimeRow = Nothing
            'find new row to set current cell
            For i As Integer = 0 To WorkTimeDataGridView.Rows.Count - 1
                currWorkTimeRow = WorkTimeDataGridView.Rows(i)
                If CType(currWorkTimeRow.DataBoundItem, WorkTime).ID = addWorkTime.ID Then
                    WorkTimeDataGridView.CurrentCell = currWorkTimeRow.Cells(1)
                    Exit For
                End If
            Next
            WorkTimeDataGridView.Select()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub DeleteRowButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteRowButton.Click
        Try
            ' Removes the current row's item from the workspace list; with no current row the
            ' exception is caught and shown.
            mObject.WorkTimes.Remove(CType(WorkTimeDataGridView.CurrentRow.DataBoundItem, WorkTime))
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub
    Private Sub CalculateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateButton.Click
        Try
            CalculateDemurrage()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves focus to the override box when checked, otherwise to Calculate.
    ''' </summary>
    Private Sub OverrideAmountDueCheckBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OverrideAmountDueCheckBox.Click
        Try
            If OverrideAmountDueCheckBox.Checked Then
                AmountDueOverrideTextBox.Focus()
            Else
                CalculateButton.Focus()
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' After toggling split times, focus goes to Calculate.
    ''' </summary>
    Private Sub SplitTimesCheckBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitTimesCheckBox.Click
        Try
            CalculateButton.Focus()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub
#End Region

End Class
