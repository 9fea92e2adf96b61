' Holds read-only rows for displaying time entries. Each DisplayTime carries its start and end
' dates as CSLA SmartDate values and every other column as preformatted text, and DisplayTimes
' collects them as a child list. In this code, rows are added through DisplayTimes.AddDisplayTime,
' which passes twelve strings on to DisplayTime.NewDisplayTime, and none of the properties has a
' setter. Several properties derive short display forms from the stored values, such as a
' day-and-month label or an hours:minutes string.
<Serializable()>
Partial Public Class DisplayTime
  Inherits Csla.BusinessBase(Of DisplayTime)

#Region " Business Methods "

  Private mID As Guid
  Private mStartDate As Csla.SmartDate
  Private mDay As String
  Private mHours As String
  Private mActivity As String
  Private mPercentToCount As String
  Private mTimeUsed As String
  Private mTotalTimeUsed As String
  Private mRemarks As String
  Private mStartHours As String
  Private mEndHours As String
  Private mTimeRemaining As String
  Private mEndDate As Csla.SmartDate

  ''' <summary>
  ''' The Guid in mID is the object's identity and is what DisplayTimes.GetItem matches on.
  ''' </summary>
  Protected Overrides Function GetIdValue() As Object
    Return mID
  End Function

  Public ReadOnly Property ID() As Guid
    Get
      Return mID
    End Get
  End Property

  Public ReadOnly Property TimeUsed() As String
    Get
      Return mTimeUsed
    End Get
  End Property

  Public ReadOnly Property TotalTimeUsed() As String
    Get
      Return mTotalTimeUsed
    End Get
  End Property

  Public ReadOnly Property PercentToCount() As String
    Get
      Return mPercentToCount
    End Get
  End Property

  Public ReadOnly Property StartDateText() As String
    Get
      Return mStartDate.Text
    End Get
  End Property

  Public ReadOnly Property StartDate() As Date
    Get
      Return mStartDate.Date
    End Get

  End Property

  ''' <summary>
  ''' Example: a start date of 5 March gives "05 Mar"; the month abbreviation follows the current
  ''' culture, and an empty date gives an empty string.
  ''' </summary>
  Public ReadOnly Property SD02() As String
    Get
      If mStartDate.IsEmpty Then Return ""
      Return Format(mStartDate.Date.Day, "00") & Space(1) & Format(mStartDate.Date, "MMM")
    End Get
  End Property

  Public ReadOnly Property Day() As String
    Get
      Return mDay
    End Get
  End Property

  ''' <summary>
  ''' Returns the English DayOfWeek name, e.g. "Tuesday", because it converts the enum value rather
  ''' than formatting the date.
  ''' </summary>
  Public ReadOnly Property LongDay() As String
    Get
      If mStartDate.IsEmpty Then Return ""
      Return mStartDate.Date.DayOfWeek.ToString
    End Get
  End Property

  ''' <summary>
  ''' When start and end fall on the same date with the same hours, the start hours are shown in
  ''' place of mHours. For example, start and end both on 05 Mar at "0800" gives "0800".
  ''' </summary>
  Public ReadOnly Property Hours() As String
    Get
      If mStartDate.Equals(mEndDate) AndAlso mStartHours.Equals(mEndHours) Then
        Return mStartHours
      Else
        Return mHours
      End If

    End Get
  End Property

  Public ReadOnly Property Activity() As String
    Get
      Return mActivity
    End Get
  End Property

  Public ReadOnly Property Remarks() As String
    Get
      Return mRemarks
    End Get
  End Property

  Public ReadOnly Property StartHours() As String
    Get
      Return mStartHours
    End Get
  End Property

  Public ReadOnly Property SH02() As String
    Get
      ' Puts a colon between the first two and last two characters, so "0830" becomes "08:30".
      ' There is no empty check here, so an empty StartHours gives ":".
      Return Left(StartHours, 2) & ":" & Right(StartHours, 2)
    End Get
  End Property

  Public ReadOnly Property EndHours() As String
    Get
      Return mEndHours
    End Get
  End Property

  Public ReadOnly Property EH02() As String
    Get
      ' An empty end time gives an empty string rather than a lone colon.
      If Len(mEndHours) = 0 Then Return ""
      Return Left(EndHours, 2) & ":" & Right(EndHours, 2)
    End Get
  End Property

  Public ReadOnly Property TimeRemaining() As String
    Get
      Return mTimeRemaining
    End Get
  End Property

  Public ReadOnly Property EndDate() As Date
    Get
      Return mEndDate.Date
    End Get
  End Property

  Public ReadOnly Property EndDateText() As String
    Get
      Return mEndDate.Text
    End Get
  End Property

  Public ReadOnly Property ED02() As String
    Get
      ' Same day-and-month format as SD02, applied to the end date.
      If mEndDate.IsEmpty Then Return ""
      Return Format(mEndDate.Date.Day, "00") & Space(1) & Format(mEndDate.Date, "MMM")
    End Get
  End Property


#End Region

#Region " Validation Rules "

#End Region

#Region " Factory Methods "

  Friend Shared Function NewDisplayTime(StartDate As String, Day As String, Hours As String, _
          Activity As String, PercentToCount As String, TimeUsed As String, TotalTimeUsed As String _
          , Remarks As String, StartHours As String, EndHours As String, TimeRemaining As String, _
          EndDate As String) As DisplayTime
    Return New DisplayTime(StartDate, Day, Hours, Activity, PercentToCount, TimeUsed, TotalTimeUsed, Remarks, StartHours, EndHours, TimeRemaining, EndDate)
  End Function

#End Region

End Class

<Serializable()> Public Class DisplayTimes
  Inherits Csla.BusinessListBase(Of DisplayTimes, DisplayTime)

#Region " Business Methods "

  ''' <summary>
  ''' Linear search by ID that returns Nothing when no row matches.
  ''' </summary>
  Public Function GetItem(ByVal ID As System.Guid) As DisplayTime
    For Each item As DisplayTime In Me
      If item.ID = ID Then
        Return item
      End If
    Next
    Return Nothing
  End Function

#End Region

#Region " Authorization Rules "

#End Region

#Region " Factory Methods "


  ''' <summary>
  ''' Builds a row from the twelve strings and appends it; the argument order must match
  ''' NewDisplayTime's.
  ''' </summary>
  Friend Sub AddDisplayTime(StartDate As String, Day As String, Hours As String,
                          Activity As String, PercentToCount As String, TimeUsed As String, TotalTimeUsed As String,
                          Remarks As String, StartHours As String, EndHours As String, TimeRemaining As String,
          EndDate As String)
    Dim dt As DisplayTime = DisplayTime.NewDisplayTime(StartDate, Day, Hours, Activity, PercentToCount, TimeUsed, TotalTimeUsed, Remarks, StartHours, EndHours, TimeRemaining, EndDate)
    Me.Add(dt)
  End Sub

  Private Sub New()
    ' Marked as a child list, so it is saved or discarded with its owner.
    MarkAsChild()
    Me.AllowNew = True
  End Sub

  Friend Shared Function NewDisplayTimes() As DisplayTimes
    Return New DisplayTimes()
  End Function

#End Region

End Class
