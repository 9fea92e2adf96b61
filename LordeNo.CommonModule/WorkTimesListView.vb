Imports LordeNo.Library
Imports CslaC
Imports LordeNo.WinLibrary
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.ObjectBuilder

<SmartPart()> _
Public Class WorkTimesListView
    Private mController As WorkTimesListController
    Private mObject As LordeNoWorkspace
    Private mActivitys As Activitys
    Private WithEvents mView As BindingListView(Of WorkTime)
    Private mRowObj As WorkTime
    ''' <summary>
    ''' This is set by CellEndEdit and cleared by RowLeave once the view has been resorted.
    ''' </summary>
    Private mSortNeeded As Boolean = False

    ''' <summary>
    ''' Global scope delivers this topic to subscribers anywhere in the application, not only in
    ''' this work item.
    ''' </summary>
    <EventPublication("topic://LordeNoWin/activityadded", PublicationScope.Global)> _
     Public Event ActivityAddedEvent As EventHandler(Of ActivityAddedEventArgs)
    Protected Overridable Sub OnActivityAdded(ByVal ActivityText As String)
        RaiseEvent ActivityAddedEvent(Me, New ActivityAddedEventArgs(ActivityText))
    End Sub

    ''' <summary>
    ''' ObjectBuilder creates a new controller for each view and injects it here.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Controller() As WorkTimesListController
        Set(ByVal value As WorkTimesListController)
            mController = value
        End Set
    End Property

    Public Sub New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' This must run before any grid event that uses mView, mObject or mActivitys, since those stay
    ''' Nothing until it is called.
    ''' </summary>
    Public Sub Initialize(ByVal obj As LordeNoWorkspace, ByVal Activitys As Activitys)
        mActivitys = Activitys
        mObject = obj
        'sort timestarts etc just as database sorted them
        mView = New BindingListView(Of WorkTime)(mObject.WorkTimes)
        ' These sort keys are repeated in AddNewRow and RowLeave; keep all three identical or rows
        ' will reorder differently after edits.
        mView.Sort = "TimeStart ASC, TimeEnd ASC, SortPriority ASC"
        WorkTimeBindingSource.DataSource = mView
        LordeNoWorkspaceBindingSource.DataSource = mObject

        ' This shows the saved AllCaps state in the Activity header from the start.
        ToggleStatementTextAllCaps(mObject.AllCaps)

    End Sub

    Private Sub WorkTimesListView_Load(ByVal sender As Object, _
      ByVal e As System.EventArgs) Handles Me.Load
        Try
            'initialize the form
            Me.WorkTimeDataGridView.Select()

        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub

    Private Sub SetRowObject(ByVal row As DataGridViewRow)
        mRowObj = CType(row.DataBoundItem, WorkTime)

    End Sub

    ''' <summary>
    ''' mView.AddNew has already appended the new row when Rows.Count is read, so the count includes
    ''' it. Rows.Count - 1 is the new row, and Count - 2 and Count - 3 are the last two existing
    ''' rows.
    ''' </summary>
    Private Function AddNewRow(Optional ByVal Insert As Boolean = False) As WorkTime
        Dim tempWt As WorkTime
        Dim newwt As WorkTime = mView.AddNew
        ' The new row is the only row, so it starts today at "0000".
        If WorkTimeDataGridView.Rows.Count <= 1 Then
            newwt.DateStartDisplay = Today.ToShortDateString
            newwt.TimeStartDisplay = "0000"
        Else
            'base the new row's time off of an existing row
            If WorkTimeDataGridView.Rows.Count = 2 Then
                'there's only one
                tempWt = CType(WorkTimeDataGridView.Rows(0).DataBoundItem, WorkTime)
            ElseIf Insert Then
                'insert the row right below the selected row
                tempWt = CType(WorkTimeDataGridView.CurrentRow.DataBoundItem, WorkTime)
            Else
                ' The later of the last two rows is chosen by TimeStart, then by TimeEnd on a tie.
                Dim TmpWT As WorkTime = CType(WorkTimeDataGridView.Rows(WorkTimeDataGridView.Rows.Count - 2).DataBoundItem, WorkTime)
                tempWt = CType(WorkTimeDataGridView.Rows(WorkTimeDataGridView.Rows.Count - 3).DataBoundItem, WorkTime)
                If TmpWT.TimeStart > tempWt.TimeStart Then
                    'the row after the new row is greater - use it
                    tempWt = TmpWT
                ElseIf TmpWT.TimeStart = tempWt.TimeStart Then
                    If TmpWT.TimeEnd > tempWt.TimeEnd Then
                        tempWt = TmpWT
                    End If
                End If
            End If

            'use the END time -if it has one
            If tempWt.TimeEnd <> System.DateTime.MinValue Then
                newwt.DateStartDisplay = tempWt.DateEndDisplay
                newwt.TimeStartDisplay = tempWt.TimeEndDisplay
            Else
                'use the start time
                With tempWt.TimeStart
                    newwt.DateStartDisplay = .Date
                    ' This builds the four-digit form the start-time column uses, e.g. 9:05
                    ' becomes "0905".
                    newwt.TimeStartDisplay = Format(.Hour, "00") & Format(.Minute, "00")
                End With
            End If
            
        End If
        'move focus to new row s start date - don't put anything in it yet
        WorkTimeDataGridView.CurrentCell = WorkTimeDataGridView.Rows(WorkTimeDataGridView.Rows.Count - 1).Cells(0)

        'sort timestarts etc just as database sorted them
        mView.Sort = "TimeStart ASC, TimeEnd ASC, SortPriority ASC"

        Return newwt

    End Function

    Private Sub Worktimedatagridview_RowHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles WorkTimeDataGridView.RowHeaderMouseClick, WorkTimeDataGridView.RowHeaderMouseDoubleClick
        Try
            'save any illegal data entered
            WorkTimeDataGridView.EndEdit(CType(-1, DataGridViewDataErrorContexts))
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Handling this event stops the grid's default error dialog. Only errors carrying an exception
    ''' are cancelled.
    ''' </summary>
    Private Sub WorkTimeDataGridView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles WorkTimeDataGridView.DataError
        Try
            If Not (e.Exception Is Nothing) Then
                e.Cancel = True
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub

    'Catch both mouse clicks and key strokes
    Private Sub WorkTimeDataGridView_RowLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles WorkTimeDataGridView.RowLeave
        ' Mono raises RowLeave on every move of the current cell, also within the row, and its grid
        ' cannot take the list being reset during the move, so the sort waits until the move is done.
        If mSortNeeded Then BeginInvoke(New MethodInvoker(Sub() SortAfterRowLeave(e.RowIndex)))
    End Sub

    Private Sub SortAfterRowLeave(ByVal leftRow As Integer)
        Try
            ' The sort is deferred until the row is left, so an edited row does not jump away
            ' while it is still being typed in.
            If mSortNeeded AndAlso WorkTimeDataGridView.CurrentCellAddress.Y <> leftRow Then
                'sort timestarts etc just as database sorted them
                mView.Sort = "TimeStart ASC, TimeEnd ASC, SortPriority ASC"
                mSortNeeded = False
                'to avoid problems go to the last row of the sorted datagrid
                WorkTimeDataGridView.CurrentCell = WorkTimeDataGridView.Rows(WorkTimeDataGridView.Rows.Count - 1).Cells(0)
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub

    Private Sub WorkTimeDataGridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles WorkTimeDataGridView.KeyDown
        'add a row when user tries to add one past the bottom of the list
        '(the tab key moves to next cell/does not move down a row - so disallow this also)
        Try
            ' AndAlso binds tighter than OrElse, so Tab only counts on the last column while Down
            ' counts anywhere. Both also require the current row to be the last one.
            If (WorkTimeDataGridView.CurrentRow IsNot Nothing) _
                    AndAlso (WorkTimeDataGridView.CurrentRow.Index = WorkTimeDataGridView.Rows.Count - 1) _
                    AndAlso (e.KeyCode = Windows.Forms.Keys.Down _
                              OrElse e.KeyCode = Windows.Forms.Keys.Tab AndAlso _
                                  WorkTimeDataGridView.CurrentCell.ColumnIndex = WorkTimeDataGridView.ColumnCount - 1) Then
                AddNewRow()
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub

    Private Sub WorkTimeDataGridView_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles WorkTimeDataGridView.EditingControlShowing
        'set [activity] column editing control to an autocomplete custom source text box (including the existing activitys) list 
        Try
            ' The autocomplete list is rebuilt every time an editor opens, so activities added in
            ' CellLeave appear at once.
            If TypeOf e.Control Is DataGridViewTextBoxEditingControl _
                    AndAlso WorkTimeDataGridView.CurrentCell.ColumnIndex = WorkTimeDataGridView.Columns("Activity").Index Then
                Dim _textBox As DataGridViewTextBoxEditingControl = DirectCast(e.Control, DataGridViewTextBoxEditingControl)
                _textBox.AutoCompleteMode = AutoCompleteMode.Suggest
                _textBox.AutoCompleteSource = AutoCompleteSource.CustomSource
                Dim _AutoCompleteSource As New AutoCompleteStringCollection()

                For Each _activity As Activity In mActivitys
                    _AutoCompleteSource.Add(_activity.Activity)
                Next
                _textBox.AutoCompleteCustomSource = _AutoCompleteSource
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub

    Private Sub WorkTimeDataGridView_CellLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles WorkTimeDataGridView.CellLeave
        Try
            'save any dirty cell
            WorkTimeDataGridView.EndEdit()

            ' An empty activity, or any failure in Add, skips raising ActivityAddedEvent.
            If e.ColumnIndex = WorkTimeDataGridView.Columns("Activity").Index Then
                'the user has completed an activity in this row, so add it to activitys list, if it's not there already
                Try
                    SetRowObject(Me.WorkTimeDataGridView.Rows(e.RowIndex))
                    mActivitys.Add(mRowObj.Activity)
                    OnActivityAdded(mRowObj.Activity)
                Catch ex As Exception
                    'user probably hasn't entered an activity yet
                End Try
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub

    Private Sub WorkTimeDataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles WorkTimeDataGridView.CellEndEdit
        Try
            ' Only the four date and time columns flag a resort. Activity and Remarks edits leave
            ' the order unchanged.
            Select Case e.ColumnIndex
                Case WorkTimeDataGridView.Columns("DateStartDisplay").Index
                    'have to force a sort so the user will see this row snap to its 
                    'proper place in the list
                    mSortNeeded = True
                    Return
                Case WorkTimeDataGridView.Columns("TimeStartDisplay").Index
                    'have to force a sort so the user will see this row snap to its 
                    'proper place in the list
                    mSortNeeded = True
                    Return
                Case WorkTimeDataGridView.Columns("DateEndDisplay").Index
                    'have to force a sort so the user will see this row snap to its 
                    'proper place in the list
                    mSortNeeded = True
                    Return
                Case WorkTimeDataGridView.Columns("TimeEndDisplay").Index
                    'have to force a sort so the user will see this row snap to its 
                    'proper place in the list
                    mSortNeeded = True
                    Return
            End Select
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub

    Private Sub WorkTimeDataGridView_ColumnHeaderMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles WorkTimeDataGridView.ColumnHeaderMouseDoubleClick
        Dim colName As String = WorkTimeDataGridView.Columns(e.ColumnIndex).Name
        Select Case colName
            Case "Activity"
                ToggleStatementTextAllCaps(Not mObject.AllCaps)
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' The workspace flag and the header text are always set together so they stay in step.
    ''' </summary>
    Private Sub ToggleStatementTextAllCaps(ByVal allcaps As Boolean)
        If allcaps Then
            mObject.AllCaps = True
            WorkTimeDataGridView.Columns("Activity").HeaderText = "Activity* (Print in ALL CAPS)"
        Else
            mObject.AllCaps = False
            WorkTimeDataGridView.Columns("Activity").HeaderText = "Activity*"
        End If

    End Sub

    Private Sub InsertRowButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertRowButton.Click
        Try
            'insert new row after selected row 
            Dim newrow As WorkTime = AddNewRow(True)
            'now - move to row just created 
            Dim currWorkTimeRow As DataGridViewRow = Nothing
            ' After the sort the new row may be anywhere, so it is found by ID. Cells(1) is the
            ' start-time cell. If no ID matches, the current cell stays where AddNewRow left it.
            For i As Integer = 0 To WorkTimeDataGridView.Rows.Count - 1
                currWorkTimeRow = WorkTimeDataGridView.Rows(i)
                If CType(currWorkTimeRow.DataBoundItem, WorkTime).ID = newrow.ID Then
                    WorkTimeDataGridView.CurrentCell = currWorkTimeRow.Cells(1)
                    Exit For
                End If
            Next
            WorkTimeDataGridView.Select()

        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub

    Private Sub DeleteRowButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        ' The row is removed from the workspace list, not from the view. With no current row the
        ' cast fails and the error is displayed.
        Try
            'indicate to object that user wants to delete
            mObject.WorkTimes.Remove(CType(WorkTimeDataGridView.CurrentRow.DataBoundItem, WorkTime))
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub

    Private Sub CopyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyButton.Click
        Try
            ' MaxLengthNumericUpDown is limited to 50..1000, so Convert.ToInt32 always fits.
            mController.WorkItem.CopyWorkTimesToClipboard(mView, IncludeRemarksCheckBox.Checked, Convert.ToInt32(MaxLengthNumericUpDown.Value), ForOfficeCheckBox.Checked)
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub

    Private Sub SplitTimesCheckBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitTimesCheckBox.Click
        Try
            'sets focus on datagridview so insert/delete work
            WorkTimeDataGridView.Focus()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub


End Class
