Partial Public Class DisplayTime

  ''' <summary>
  ''' The twelve strings in NewDisplayTime's order. Each row gets its own ID; a blank date leaves the
  ''' SmartDate empty.
  ''' </summary>
  Private Sub New(StartDate As String, Day As String, Hours As String, _
          Activity As String, PercentToCount As String, TimeUsed As String, TotalTimeUsed As String _
          , Remarks As String, StartHours As String, EndHours As String, TimeRemaining As String, _
          EndDate As String)
    MarkAsChild()
    mID = Guid.NewGuid
    mStartDate.Text = StartDate
    mDay = Day
    mHours = Hours
    mActivity = Activity
    mPercentToCount = PercentToCount
    mTimeUsed = TimeUsed
    mTotalTimeUsed = TotalTimeUsed
    mRemarks = Remarks
    mStartHours = StartHours
    mEndHours = EndHours
    mTimeRemaining = TimeRemaining
    mEndDate.Text = EndDate
  End Sub

End Class
