' Holds one timed entry of a laytime or demurrage record and the list that groups these entries,
' both built on CSLA business base classes. A WorkTime keeps a start and end time, activity and
' remark text, an ON STATEMENT switch with its statement text, and laytime and free-time
' fractions. String display properties parse user input into those values and raise change notices
' for both the raw and the display property names. WorkTimes gathers the entries and raises
' WorkTimesAffected when they change; when the list is for laytime, only some properties trigger
' the event. It also adds and removes two special entries, free time end and demurrage, tracked by
' ID, and keeps their statement text so a later re-add restores it.
Option Explicit On 

Imports System.ComponentModel
Imports System.Data.SqlTypes
Imports Csla

<Serializable()> _
Partial Public Class WorkTime
    Inherits BusinessBase(Of WorkTime)

#Region " Declarations "

    ''' <summary>
    ''' A fresh Guid for each new instance; GetIdValue hands it to CSLA as the object's identity,
    ''' and WorkTimes.GetItem matches on it to find the special entries.
    ''' </summary>
    Private mID As Guid = Guid.NewGuid
    ''' <summary>
    ''' Defaults to midnight of the current local date; DateTime.MinValue here means no start, which
    ''' the display properties show as blank and StartDateRequired rejects.
    ''' </summary>
    Private mTimeStart As DateTime = Today
    ''' <summary>
    ''' MinValue means no end yet: the display properties show blank, TimeEndDisplay borrows the
    ''' start date, and StartDateLTEndDate skips its comparison.
    ''' </summary>
    Private mTimeEnd As DateTime = DateTime.MinValue
    Private mActivity As String = ""
    Private mRemarks As String = ""

    Private mOnStatement As Boolean = False
    Private mStatementText As String = ""

    Private mLaytimePercent As Decimal = 0
    Private mFreeTimePercent As Decimal = 0

    'Used when the actual value of a field is lost in the conversion to and from String and must be remembered.
    'This will happen when the special ON STATEMENT value is turned off and the Statement text and Laytime percent are invisibly changed.
    Private mOldStatementText As String = ""
    ''' <summary>
    ''' -1 marks that no laytime percent has been stashed yet, so switching OnStatement on falls
    ''' back to 0.
    ''' </summary>
    Private mOldLaytimePercent As Decimal = -1
    Private mOldFreeTimePercent As Decimal = -1

    ''' <summary>
    ''' Each new entry is stamped with the current UTC moment through CalculateSortPriority, so
    ''' entries created at least a second apart get increasing values.
    ''' </summary>
    Private mSortPriority As Long = CalculateSortPriority(Date.UtcNow)

    Private mStatementEndTime As DateTime = DateTime.MinValue
    Private mTimeUsed As Decimal = 0
    Private mRunningTimeUsed As Decimal = 0
    Private mTimeRemaining As Decimal = 0

#End Region

    'recalculate, in memory only. To avoid no-longer-unique sortPriorities when list remains in use.
    Friend Sub RecalculateSortPriorityV1()
        ' Values of 100 or less, such as the 1 given to the special entries by SetFreeTimeEnd and
        ' SetDemurrageTime, are left as they are. Larger values are read as a tick count by New
        ' Date and then run through CalculateSortPriority again.
        If mSortPriority > 100 Then SortPriority = CalculateSortPriority(New Date(mSortPriority))
    End Sub

    ''' <summary>
    ''' Packs a date into one number: days since 1 Jan 2007 times 100000, plus seconds into the day.
    ''' Seconds never exceed 86399, so a later day always sorts higher. Example: 2 Jan 2007 01:00:05
    ''' gives 1 × 100000 + 3605 = 103605.
    ''' </summary>
    Private Function CalculateSortPriority(ByVal dt As DateTime) As Integer
        Dim TOD As Integer = dt.Hour * 3600 + dt.Minute * 60 + dt.Second 'within day, resolution 1 second
        Dim DOY As Integer = 100000 * (DateDiff(DateInterval.Day, New Date(2007, 1, 1), dt.Date))
        Return DOY + TOD
    End Function

    ''' <summary>
    ''' Exposes CSLA's protected MarkOld so WorkTimes.MakeOld can flag each child as neither new nor
    ''' dirty.
    ''' </summary>
    Friend Sub MakeOld()
        Me.MarkOld()
    End Sub

    Protected Overrides Function GetIdValue() As Object
        Return mID
    End Function

    ''' <summary>
    ''' StatementEndTime, TimeUsed and RunningTimeUsed have Friend setters, so only code in this
    ''' assembly fills them, while bound UI can only read them.
    ''' </summary>
    Public Property StatementEndTime() As DateTime
        Get
            Return mStatementEndTime
        End Get
        Friend Set(ByVal Value As DateTime)
            mStatementEndTime = Value
            PropertyHasChanged("StatementEndTime")
        End Set
    End Property

    Public Property TimeUsed() As Decimal
        Get
            Return mTimeUsed
        End Get
        Friend Set(ByVal Value As Decimal)
            mTimeUsed = Value
            PropertyHasChanged("TimeUsed")
        End Set
    End Property

    Public Property RunningTimeUsed() As Decimal
        Get
            Return mRunningTimeUsed
        End Get
        Friend Set(ByVal Value As Decimal)
            mRunningTimeUsed = Value
            PropertyHasChanged("RunningTimeUsed")
        End Set
    End Property

    Public Property TimeRemaining() As Decimal
        Get
            Return mTimeRemaining
        End Get
        Set(ByVal Value As Decimal)
            mTimeRemaining = Value
            PropertyHasChanged("TimeRemaining")
        End Set
    End Property

    Public ReadOnly Property ID() As Guid
        Get
            Return mID
        End Get
    End Property

    Public Property SortPriority() As Long
        Get
            Return mSortPriority
        End Get
        Friend Set(ByVal Value As Long)
            mSortPriority = Value
            PropertyHasChanged("SortPriority")
        End Set
    End Property

    Public Property TimeStart() As Date
        Get
            Return mTimeStart
        End Get
        Friend Set(ByVal Value As Date)
            ' There is no equality check, so every assignment marks the entry dirty and reruns its
            ' rules. The two display names are also notified so bound text fields refresh.
            mTimeStart = Value
            PropertyHasChanged("TimeStart")
            PropertyHasChanged("TimeStartDisplay")
            PropertyHasChanged("DateStartDisplay")
        End Set
    End Property

    Public Property DateStartDisplay() As String
        Get
            If mTimeStart = DateTime.MinValue Then Return ""
            Return mTimeStart.Date.ToShortDateString()
        End Get
        Set(ByVal Value As String)
            If Value = "" Then
                TimeStart = DateTime.MinValue
            Else
                Dim dteDate As Date
                ' CType parses with the current culture and throws on text it cannot read. The
                ' existing time of day is kept: a start of 1 Mar 08:30 with "5 Mar" typed in
                ' becomes 5 Mar 08:30.
                dteDate = CType(Value, Date)
                TimeStart = dteDate + mTimeStart.TimeOfDay
            End If
        End Set
    End Property

    Public Property TimeStartDisplay() As String
        Get
            If mTimeStart = DateTime.MinValue Then Return ""
            Return Format(mTimeStart.Hour, "00") & ":" & Format(mTimeStart.Minute, "00")
        End Get
        Set(ByVal Value As String)
            If Value = "" Then 'Only the date of TimeStart is presented and offered for editing. User may leave time at midnight.
                TimeStart = mTimeStart.Date
            Else
                ' Normalises typed times to four digits before parsing: "8:30" becomes "830" and
                ' then "0830"; "17:45" becomes "1745". A one-digit entry such as "9" stays as it
                ' is and ConvertStringToTimespan reads it as 09:00.
                Value = Replace(Value, ":", "")
                If Value.Length = 3 Then Value = "0" & Value
                Dim newSpan As TimeSpan = ConvertStringToTimespan(Value)
                Dim newDate As Date = mTimeStart.Date
                TimeStart = newDate + newSpan
            End If
        End Set
    End Property

    Public Property TimeEnd() As Date
        Get
            Return mTimeEnd
        End Get
        Friend Set(ByVal Value As Date)
            mTimeEnd = Value
            PropertyHasChanged("TimeEnd")
            PropertyHasChanged("TimeEndDisplay")
            PropertyHasChanged("DateEndDisplay")
        End Set
    End Property

    Public Property DateEndDisplay() As String
        Get
            If mTimeEnd = DateTime.MinValue Then Return ""
            ' Calls ToShortDateString on the full value, which drops the time just as the start
            ' version's .Date does.
            Return mTimeEnd.ToShortDateString()
        End Get
        Set(ByVal Value As String)
            If Value = "" Then
                TimeEnd = DateTime.MinValue
            Else
                Dim dteDate As Date
                dteDate = CType(Value, Date)
                TimeEnd = dteDate + mTimeEnd.TimeOfDay
            End If
        End Set
    End Property

    Public Property TimeEndDisplay() As String
        Get
            If mTimeEnd = DateTime.MinValue Then Return ""
            Return Format(mTimeEnd.Hour, "00") & ":" & Format(mTimeEnd.Minute, "00")
        End Get
        Set(ByVal Value As String)
            If Value = "" Then
                TimeEnd = mTimeEnd.Date
            Else
                Value = Replace(Value, ":", "")
                If Value.Length = 3 Then Value = "0" & Value
                Dim newSpan As TimeSpan = ConvertStringToTimespan(Value)
                Dim newDate As Date = mTimeEnd.Date
                ' An end with no date yet gets the start's date, so the user only has to type a
                ' time.
                If newDate = DateTime.MinValue Then
                    'copy date from mTimeStart if we could not work it out here.
                    newDate = mTimeStart.Date
                End If
                TimeEnd = newDate + newSpan
                ' A result earlier than the start is pushed one day on, which assumes the period
                ' ran past midnight. Example: start 1 Mar 22:00 and "0200" typed gives 1 Mar
                ' 02:00, which is before the start, so the end becomes 2 Mar 02:00.
                If mTimeEnd < mTimeStart Then TimeEnd = DateAdd(DateInterval.Day, 1, mTimeEnd)
            End If
        End Set
    End Property

    Private Function ConvertStringToTimespan(ByVal value As String) As TimeSpan
        ' The first two digits are hours and the last two are minutes; one or two digits alone
        ' are whole hours. Text that is not a number throws on conversion, before these checks run.
        Dim hours As Short = CType(Left(value, 2), Short)
        ' Callers always pass four characters, except a one- or two-character entry, where the
        ' last two characters would be the hour again; "0" is used instead.
        Dim minutes As Short = CType(If(value.Length > 2, Right(value, 2), "0"), Short)

        If hours < 0 Then
            InvalidDateTimeFormat()
        End If
        ' 24 passes only as "2400". TimeSpan(24, 0, 0) is one whole day, so adding it to a date
        ' gives the next midnight.
        If hours > 24 Then
            InvalidDateTimeFormat()
        End If
        If hours = 24 And Not minutes = 0 Then
            InvalidDateTimeFormat()
        End If
        If minutes < 0 OrElse minutes > 59 Then
            InvalidDateTimeFormat()
        End If
        Return New TimeSpan(hours, minutes, 0)
    End Function

    Private Sub InvalidDateTimeFormat()
        ' Thrown as a plain Exception, so it reaches whatever set the display property, such as
        ' data binding.
        Throw New Exception("Invalid date/time format.")
    End Sub

    Public Property Activity() As String
        Get
            Return mActivity
        End Get
        Set(ByVal Value As String)
            ' Activity and Remarks notify only on a real change. AddNewCore relies on this.
            If Value <> mActivity Then
                mActivity = Value
                PropertyHasChanged("Activity")
            End If
        End Set
    End Property

    Public Property Remarks() As String
        Get
            Return mRemarks
        End Get
        Set(ByVal Value As String)
            If Value <> mRemarks Then
                mRemarks = Value
                PropertyHasChanged("Remarks")
            End If
        End Set
    End Property

    Public Property OnStatement() As Boolean
        Get
            Return mOnStatement
        End Get
        Set(ByVal Value As Boolean)
            ' Switching on restores the stashed statement text, or copies the activity if none is
            ' stashed, and restores the stashed laytime percent or uses 0. Switching off stashes
            ' both and clears them. Example: "Rain" at 50% turned off, then on, comes back as
            ' "Rain" at 50%.
            mOnStatement = Value ' might cause issues if set directly.

            If mOnStatement Then
                If mOldStatementText = "" Then
                    StatementText = mActivity
                Else
                    StatementText = mOldStatementText
                End If
                If mOldLaytimePercent = -1 Then
                    LaytimePercent = 0
                Else
                    LaytimePercent = mOldLaytimePercent
                End If
            Else
                mOldStatementText = mStatementText
                StatementText = ""
                mOldLaytimePercent = mLaytimePercent
                LaytimePercent = 0
            End If
            PropertyHasChanged("OnStatement") 's afterwards to let our value override the change we made ourselves above,
            'even though that method also happens to call it later when called from the UI through LaytimePercentDisplay.
        End Set
    End Property

    Public Property StatementText() As String
        Get
            Return mStatementText
        End Get
        Set(ByVal Value As String)
            mStatementText = Value
            PropertyHasChanged("StatementText")
        End Set
    End Property

    Public Property LaytimePercent() As Decimal
        Get
            Return mLaytimePercent
        End Get
        Friend Set(ByVal Value As Decimal)
            mLaytimePercent = Value
            PropertyHasChanged("LaytimePercent")
            PropertyHasChanged("LaytimePercentDisplay")
        End Set
    End Property

    Public Property LaytimePercentDisplay() As String
        Get
            ' Blank while the entry is not on statement. "P0" shows the fraction as a whole
            ' percent, so 0.5 shows as 50%.
            If Not mOnStatement Then Return ""
            Return Format(mLaytimePercent, "P0")
        End Get
        Set(ByVal Value As String)
            ' Input is taken as a number of percent and stored as a fraction: "75" becomes 0.75,
            ' which LaytimePercentRule checks against 0 to 1.
            LaytimePercent = Value / 100
        End Set
    End Property

    Public Property FreeTimePercent() As Decimal
        Get
            Return mFreeTimePercent
        End Get
        Friend Set(ByVal Value As Decimal)
            mFreeTimePercent = Value
            PropertyHasChanged("FreeTimePercent")
            PropertyHasChanged("FreeTimePercentDisplay")
        End Set
    End Property

    Public Property FreeTimePercentDisplay() As String
        Get
            ' Unlike the laytime display, this is shown whether or not the entry is on statement.
            Return Format(mFreeTimePercent, "P0")
        End Get
        Set(ByVal Value As String)
            FreeTimePercent = Value / 100
        End Set
    End Property

#Region " Validation Rules "

    ''' <summary>
    ''' A new entry starts with an empty Activity, so StringRequired breaks when the constructor
    ''' calls CheckRules, and the entry stays invalid until an activity is entered.
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()

        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Activity")

        ValidationRules.AddRule( _
            AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Activity", 1000))
        ValidationRules.AddRule( _
            AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Remarks", 1000))
        ValidationRules.AddRule( _
            AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("StatementText", 1000))

        ValidationRules.AddRule(Of WorkTime)(AddressOf FreeTimePercentRule, "FreeTimePercent")
        ValidationRules.AddRule(Of WorkTime)(AddressOf LaytimePercentRule, "LaytimePercent")
        ValidationRules.AddRule(Of WorkTime)(AddressOf StartDateRequired, "TimeStart")
        ValidationRules.AddRule(Of WorkTime)(AddressOf StartDateLTEndDate, "TimeStart")

        ' With the bidirectional flag, a change to either TimeStart or TimeEnd rechecks the
        ' other's rules, so StartDateLTEndDate runs when only the end is edited.
        ValidationRules.AddDependantProperty("TimeStart", "TimeEnd", True)

    End Sub

    Private Shared Function FreeTimePercentRule(Of T As WorkTime)(ByVal target As T, ByVal e As Validation.RuleArgs) As Boolean
        ' Percentages are held as fractions, so the allowed range 0 to 1 means 0% to 100%.
        If target.FreeTimePercent > 1 OrElse _
           target.FreeTimePercent < 0 Then
            e.Description = "Free time percent to count must be between 0% and 100%."
            Return False
        End If
        Return True
    End Function

    Private Shared Function LaytimePercentRule(Of T As WorkTime)(ByVal target As T, ByVal e As Validation.RuleArgs) As Boolean
        If target.LaytimePercent > 1 OrElse _
           target.LaytimePercent < 0 Then
            e.Description = "Laytime percent to count must be between 0% and 100%."
            Return False
        End If
        Return True
    End Function

    Private Shared Function StartDateRequired(Of T As WorkTime)(ByVal target As T, ByVal e As Validation.RuleArgs) As Boolean
        ' Both extremes of DateTime count as an unset start.
        If target.TimeStart = DateTime.MinValue OrElse _
           target.TimeStart = DateTime.MaxValue Then
            e.Description = "Start date and time required."
            Return False
        End If
        Return True
    End Function

    Private Shared Function StartDateLTEndDate(Of T As WorkTime)(ByVal target As T, ByVal e As Validation.RuleArgs) As Boolean
        'Validation here to ensure fields are filled in correctly and requirements met.
        If target.mTimeStart > target.mTimeEnd AndAlso target.mTimeEnd <> DateTime.MinValue Then
            e.Description = "Start date/time is after end date/time."
            Return False
        End If
        Return True
    End Function

#End Region

#Region " Constructor "

    ''' <summary>
    ''' MarkAsChild makes the parent list own the entry's persistence. CheckRules runs at once so
    ''' broken rules show before any edit.
    ''' </summary>
    Private Sub New()
        ' prevent direct creation
        MarkAsChild()
        ValidationRules.CheckRules()
    End Sub

    ''' <summary>
    ''' Loads field values from the dataset row first, so the rules are checked against the loaded
    ''' data.
    ''' </summary>
    Private Sub New(ByVal row As dsLordeNoDocument.WorkTimesRow)
        ' prevent direct creation
        MarkAsChild()
        FetchFromDSRow(row)
        ValidationRules.CheckRules()
    End Sub

#End Region

#Region " Factory Methods "

    Friend Shared Function NewWorkTime() As WorkTime
        Return New WorkTime
    End Function

    Friend Shared Function GetWorkTime(ByVal row As dsLordeNoDocument.WorkTimesRow) As WorkTime
        Return New WorkTime(row)
    End Function

#End Region

End Class

<Serializable()> _
Partial Public Class WorkTimes
    Inherits BusinessListBase(Of WorkTimes, WorkTime)

#Region " Declarations "

    ''' <summary>
    ''' These hold the IDs of the special entries, or Guid.Empty when none is present;
    ''' WorkTimes_RemovingItem resets them. The descriptions keep the statement text of a removed
    ''' special entry so the next Set call reuses it.
    ''' </summary>
    Private mDemurrageID As Guid
    Private mDemurrageDescription As String

    Private mFreeTimeEndID As Guid
    Private mFreeTimeEndDescription As String

    Private mIsForLaytime As Boolean

#End Region

    ''' <summary>
    ''' For a laytime list, an item change raises WorkTimesAffected only when TimeStart,
    ''' OnStatement, LaytimePercent or FreeTimePercent changes. List-level changes have no property
    ''' descriptor and always raise it. Any other list raises it on every change.
    ''' </summary>
    Protected Overrides Sub OnListChanged(ByVal e As System.ComponentModel.ListChangedEventArgs)
        MyBase.OnListChanged(e)
        If mIsForLaytime Then
            If e.PropertyDescriptor IsNot Nothing Then
                Select Case e.PropertyDescriptor.Name
                    Case "TimeStart", "OnStatement", "LaytimePercent", "FreeTimePercent"
                        RaiseEvent WorkTimesAffected()
                    Case Else
                        'do nothing, saves recalculating fields that depend on Total and Start of Demurrage.
                End Select
            Else 'probably something added or removed from list
                RaiseEvent WorkTimesAffected()
            End If
        Else
            RaiseEvent WorkTimesAffected()
        End If
    End Sub

    Friend Sub MakeOld()
        For Each wt As WorkTime In Me
            wt.MakeOld()
        Next
    End Sub

#Region " New Properties and Events "

    Friend Property DemurrageID() As Guid
        Get
            Return mDemurrageID
        End Get
        Set(ByVal value As Guid)
            mDemurrageID = value
        End Set
    End Property

    Friend Property FreeTimeEndID() As Guid
        Get
            Return mFreeTimeEndID
        End Get
        Set(ByVal value As Guid)
            mFreeTimeEndID = value
        End Set
    End Property

    Public Event WorkTimesAffected()

#End Region

#Region " Standard Functions "

    ''' <summary>
    ''' Linear search by ID; it returns Nothing when no entry matches.
    ''' </summary>
    Public Function GetItem(ByVal ID As Guid) As WorkTime
        For Each child As WorkTime In Me
            If child.ID = ID Then
                Return child
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Assigning "" alone would be ignored, because mActivity is already "". The " " step makes the
    ''' second assignment a real change, so PropertyHasChanged runs and the empty Activity is
    ''' rechecked.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim wt As WorkTime = WorkTime.NewWorkTime
        wt.Activity = " "
        wt.Activity = ""
        Add(wt)
        Return wt
    End Function

#End Region

    ''' <summary>
    ''' On a fresh entry OnStatement copies the activity into StatementText, and a remembered
    ''' description then replaces it. Laytime is set to 100%. Sort priority 1 is below the threshold
    ''' in RecalculateSortPriorityV1, so it is never recalculated. An earlier free-time-end entry is
    ''' not removed here.
    ''' </summary>
    Friend Sub SetFreeTimeEnd(ByVal Tme As DateTime)
        Dim wt As WorkTime = WorkTime.NewWorkTime
        mFreeTimeEndID = wt.ID
        wt.Activity = "Free Time Ended"
        wt.OnStatement = True 'wt.OnStatement is a special ON STATEMENT boolean
        If mFreeTimeEndDescription <> "" Then wt.StatementText = mFreeTimeEndDescription
        wt.LaytimePercent = 1
        wt.TimeStart = Tme
        wt.SortPriority = 1
        Me.Add(wt)
    End Sub

    Friend Sub ClearFreeTimeEnd()
        ' StatementText is saved before removal so SetFreeTimeEnd can restore it. Remove fires
        ' RemovingItem, which resets mFreeTimeEndID.
        If Not (mFreeTimeEndID.Equals(Guid.Empty)) Then
            Dim wt As WorkTime = GetItem(mFreeTimeEndID)
            mFreeTimeEndDescription = wt.StatementText
            Me.Remove(wt)
        End If
    End Sub

    ''' <summary>
    ''' Same steps as SetFreeTimeEnd, but for the demurrage entry, using mDemurrageID and
    ''' mDemurrageDescription.
    ''' </summary>
    Friend Sub SetDemurrageTime(ByVal Tme As DateTime)
        Dim wt As WorkTime = WorkTime.NewWorkTime
        mDemurrageID = wt.ID
        wt.Activity = "Vessel on Demurrage"
        wt.OnStatement = True 'wt.OnStatement is a special ON STATEMENT boolean
        If mDemurrageDescription <> "" Then wt.StatementText = mDemurrageDescription
        wt.LaytimePercent = 1
        wt.TimeStart = Tme
        wt.SortPriority = 1
        Me.Add(wt)
        'don't need two items for demurrage. Remarks can be used to break up text. Also a statement calculated from the times will be shown elsewhere.
    End Sub

    Friend Sub ClearDemurrageTime()
        If Not (mDemurrageID.Equals(Guid.Empty)) Then
            Dim wt As WorkTime = GetItem(mDemurrageID)
            mDemurrageDescription = wt.StatementText
            Me.Remove(wt)
        End If
    End Sub

    ''' <summary>
    ''' Clears the tracked ID whenever a special entry leaves the list, including removal through
    ''' the bound UI, so the Clear methods find nothing left to remove.
    ''' </summary>
    Private Sub WorkTimes_RemovingItem(ByVal sender As Object, ByVal e As Csla.Core.RemovingItemEventArgs) Handles Me.RemovingItem
        ' used for other than whole-list deletion (root object deletion)
        Dim xRemovingItem As WorkTime = CType(e.RemovingItem, WorkTime)

        If xRemovingItem.ID.Equals(mDemurrageID) Then
            mDemurrageID = Guid.Empty
        ElseIf xRemovingItem.ID.Equals(mFreeTimeEndID) Then
            mFreeTimeEndID = Guid.Empty
        End If
    End Sub

#Region " Factory Methods "

    Friend Shared Function NewWorkTimes(ByVal IsForLaytime As Boolean) As WorkTimes
        Return New WorkTimes(IsForLaytime)
    End Function

    Friend Shared Function GetWorkTimes(ByVal table As dsLordeNoDocument.WorkTimesDataTable, ByVal IsForLaytime As Boolean) As WorkTimes
        Return New WorkTimes(table, IsForLaytime)
    End Function

    ''' <summary>
    ''' List-changed events are suspended while rows are added, so loading does not raise
    ''' WorkTimesAffected once per row.
    ''' </summary>
    Private Sub FetchFromDSTable(ByVal table As dsLordeNoDocument.WorkTimesDataTable)
        Me.RaiseListChangedEvents = False
        For Each child As dsLordeNoDocument.WorkTimesRow In table
            Me.Add(WorkTime.GetWorkTime(child))
        Next
        Me.RaiseListChangedEvents = True
    End Sub

#End Region

End Class

''' <summary>
''' Integer-backed and numbered in declaration order, from StringType = 0 to CurrencyType = 3.
''' </summary>
Public Enum FieldTypes As Integer
    StringType
    DateType
    IntegerType
    CurrencyType
End Enum

''' <summary>
''' Implicit values: StartClock = 0, StopClock = 1.
''' </summary>
Public Enum LaytimeCodes As Integer
    StartClock
    StopClock
End Enum
