Partial Public Class WorkTime

#Region " Data Access Methods "

    ''' <summary>
    ''' The reverse of the work-time rows written by LordeNoWorkspace.SaveToFile: dates from ticks,
    ''' OnStatement from its "True"/"False" text. The line is then marked as saved.
    ''' </summary>
    Private Sub FetchFromDSRow(ByVal row As dsLordeNoDocument.WorkTimesRow)
        ' A row with no ID reads as Nothing, and the Guid constructor then throws, so every stored
        ' row needs its ID text.
        mID = New Guid(row.ID)
        ' An empty tick column reads as 0 and becomes Date.MinValue; one day is 864,000,000,000
        ' ticks.
        mTimeStart = New Date(row.TimeStart)
        mTimeEnd = New Date(row.TimeEnd)
        ' Appending Nothing turns a missing string into "" and leaves real text as it is.
        mActivity = row.Activity & Nothing
        mRemarks = row.Remarks & Nothing
        ' CBool takes "True" or "False"; an empty column reads as Nothing, which gives False.
        mOnStatement = CBool(row.OnStatement)
        mStatementText = row.StatementText & Nothing
        mLaytimePercent = row.LaytimePercent
        mFreeTimePercent = row.FreeTimePercent
        ' Same conversion as TimeStart, so an empty column here also gives Date.MinValue.
        mStatementEndTime = New Date(row.StatementEndTime)
        mTimeUsed = row.TimeUsed
        mRunningTimeUsed = row.RunningTimeUsed
        mSortPriority = row.SortPriority
        mTimeRemaining = row.TimeRemaining
        MarkOld()
    End Sub

#End Region

End Class

Partial Public Class WorkTimes

#Region " Constructors "

    Private Sub New(ByVal IsForLaytime As Boolean)
        MarkAsChild()
        mIsForLaytime = IsForLaytime
        Me.AllowNew = True
    End Sub

    Private Sub New(ByVal table As dsLordeNoDocument.WorkTimesDataTable, ByVal IsForLaytime As Boolean)
        MarkAsChild()
        mIsForLaytime = IsForLaytime
        ' The flag is set before the rows are fetched, so it is already in place while they load.
        FetchFromDSTable(table)
        Me.AllowNew = True
    End Sub

#End Region

End Class
