' Holds one statement-of-facts or laytime workspace, or a template of either, as a CSLA business
' object. It keeps the cargo, rate and free-time inputs, the WorkTimes list, the common fields and
' the statement body. Input setters raise change notifications and set RecalculateNeeded, which in
' turn sets CalculationChanged; edits inside WorkTimes arrive through its WorkTimesAffected event.
' CalculateDemurrage walks the work times in start order to place the free-time-end and demurrage
' markers, totals laytime used, derives time lost and amount due, and then rebuilds the printable
' rows through CalculateDisplayTimes. SaveToFile and LoadFromFile map the state to typed datasets,
' checked by file extension, and UploadSoFReport and UpdateSoFReport exchange work times with
' SofReportService under a public key.
Imports Csla
Imports System.Globalization
Imports LordeNo.Library.com.telmevio.downloads.SofReportService
Imports CslaC

<Serializable()> _
Public Class LordeNoWorkspace
    Inherits BusinessBase(Of LordeNoWorkspace)
#Region "Fields"
    ''' <summary>
    ''' Stored from the constructor argument only; the CommonFields property returns mCommonFields,
    ''' a separate list created in the constructor.
    ''' </summary>
    Private mApplicationFields As CommonFields
    ''' <summary>
    ''' Fixed at construction. It selects the branches taken in the change handler,
    ''' CalculateDisplayTimes, the file methods and the StatementTemplate property.
    ''' </summary>
    Private mWorkspaceType As WorkspaceTypes
    Private mStatementTemplate As String = ""
    Private mStatementDocument As String = ""
    ''' <summary>
    ''' Date.MinValue marks "no override". The code compares against Nothing, which for a Date is
    ''' Date.MinValue, so both spellings mean unset.
    ''' </summary>
    Private mVesselOnDemurrageOverride As Date = Date.MinValue
    Private mFreeTimeEndOverride As Date = Date.MinValue
    Private mOverrideAmountDue As Boolean = False
    ''' <summary>
    ''' A Decimal initialised to Nothing is zero. The same holds for the other Decimal fields below.
    ''' </summary>
    Private mAmountDueOverride As Decimal = Nothing
    Private mDemurrageRate As Decimal = Nothing
    Private mDespatchRate As Decimal = Nothing
    Private mCargoQuantity As Decimal = Nothing
    Private mCargoRate As Decimal = Nothing
    ''' <summary>
    ''' The days, hours and minutes parts are combined into mFreeTimeAllowed, in days, by
    ''' CalculateFreeTimeAllowed whenever any of them changes.
    ''' </summary>
    Private mFreeTimeDays As Integer = 0
    Private mFreeTimeHours As Integer = 0
    Private mFreeTimeMinutes As Integer = 0
    ''' <summary>
    ''' Allowed, used and lost time are held in fractional days. During CalculateDemurrage,
    ''' mTimeUsed temporarily holds a tick total and is divided back to days at the end.
    ''' </summary>
    Private mTimeAllowed As Decimal = Nothing
    Private mTimeUsed As Decimal = Nothing
    Private mTimeLost As Decimal = Nothing
    Private mAmountDue As Decimal = Nothing
    Private mFreeTimeAllowed As Decimal = Nothing
    ''' <summary>
    ''' Unlike the day-valued fields, this holds the weighted tick total summed in
    ''' CalculateDemurrage's free-time pass, and it is saved and loaded in that unit.
    ''' </summary>
    Private mFreeTimeUsed As Decimal = Nothing
    ''' <summary>
    ''' Both keys are replaced from the service response in UploadSoFReport. UpdateSoFReport loads a
    ''' report by the public key.
    ''' </summary>
    Private mSoFReportPublicKey As String = ""
    Private mSoFReportPrivateKey As String = ""
    ''' <summary>
    ''' Files or reports at version 0 are brought to version 1 by UpdateFrom0to1 after loading.
    ''' </summary>
    Private mDataFormatVersion As Integer = 1
    ''' <summary>
    ''' Set by the input setters and cleared at the end of CalculateDemurrage. GetDisplayTimes
    ''' refuses laytime types while it is True.
    ''' </summary>
    Private mRecalculateNeeded As Boolean = False
    ''' <summary>
    ''' Controls whether CalculateDisplayTimes splits entries at midnight into one row per calendar
    ''' day, and how the date and time columns are filled.
    ''' </summary>
    Private mSplitTimes As Boolean = True
    Private mAllCaps As Boolean = False
#End Region

#Region "State Change Flags"
    ''' <summary>
    ''' Declared WithEvents so mWorkTimes_WorkTimesAffected runs on list edits. Assigning a new list
    ''' in LoadFromFile moves the handler to that list.
    ''' </summary>
    Private WithEvents mWorkTimes As WorkTimes
    ''' <summary>
    ''' The per-day working copy that CalculateDisplayTimes builds before formatting rows; it is
    ''' rebuilt on each call.
    ''' </summary>
    Private mDailyTimes As WorkTimes
    Private mDisplayTimes As DisplayTimes

    ''' <summary>
    ''' All three flags start True, so a new workspace counts as changed. SaveToFile persists them
    ''' and LoadFromFile restores them.
    ''' </summary>
    Private mDocumentChanged As Boolean = True
    Private mWorkTimesChanged As Boolean = True
    Private mCalculationChanged As Boolean = True
#End Region

    ''' <summary>
    ''' Recomputes each work time's sort priority with the version-1 rule and then stamps the
    ''' version. It must run after mWorkTimes holds the loaded entries.
    ''' </summary>
    Private Sub UpdateFrom0to1()
        Dim WrkTm As WorkTime

        For Each WrkTm In mWorkTimes
            WrkTm.RecalculateSortPriorityV1()
        Next
        mDataFormatVersion = 1
    End Sub

    Public ReadOnly Property SoFReportPublicKey() As String
        Get
            Return mSoFReportPublicKey
        End Get
    End Property

    ''' <summary>
    ''' After this, UpdateSoFReport needs an explicit key argument, because it throws when the
    ''' stored public key is empty.
    ''' </summary>
    Public Sub ClearSoFReportKeys()
        mSoFReportPublicKey = ""
        mSoFReportPrivateKey = ""
    End Sub

    ''' <summary>
    ''' Affects only the document, so it raises DocumentChanged and not RecalculateNeeded.
    ''' </summary>
    Public Property AllCaps() As Boolean
        Get
            Return mAllCaps
        End Get
        Set(ByVal Value As Boolean)
            If mAllCaps <> Value Then
                mAllCaps = Value
                DocumentChanged = True
                PropertyHasChanged("AllCaps")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A public setter that notifies only on a real change. In the code here it is only ever set
    ''' True, or restored by LoadFromFile.
    ''' </summary>
    Public Property DocumentChanged() As Boolean
        Get
            Return mDocumentChanged
        End Get
        Set(ByVal Value As Boolean)
            If mDocumentChanged <> Value Then
                mDocumentChanged = Value
                PropertyHasChanged("DocumentChanged")
            End If
        End Set
    End Property

    Public Property WorkTimesChanged() As Boolean
        Get
            Return mWorkTimesChanged
        End Get
        Set(ByVal Value As Boolean)
            If mWorkTimesChanged <> Value Then
                mWorkTimesChanged = Value
                PropertyHasChanged("WorkTimesChanged")
            End If
        End Set
    End Property

    Public Property CalculationChanged() As Boolean
        Get
            Return mCalculationChanged
        End Get
        Set(ByVal Value As Boolean)
            If mCalculationChanged <> Value Then
                mCalculationChanged = Value
                PropertyHasChanged("CalculationChanged")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value only changes display layout, but it still sets RecalculateNeeded, so a laytime
    ''' workspace must be recalculated before GetDisplayTimes will work again.
    ''' </summary>
    Public Property SplitTimes() As Boolean
        Get
            Return mSplitTimes
        End Get
        Set(ByVal Value As Boolean)
            If mSplitTimes <> Value Then
                mSplitTimes = Value
                PropertyHasChanged("SplitTimes")
                RecalculateNeeded = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter is private, so only this class raises or clears the flag. Any real change,
    ''' including the clear at the end of CalculateDemurrage, also sets CalculationChanged True.
    ''' </summary>
    Public Property RecalculateNeeded() As Boolean
        Get
            Return mRecalculateNeeded
        End Get
        Private Set(ByVal Value As Boolean)
            If mRecalculateNeeded <> Value Then
                mRecalculateNeeded = Value
                PropertyHasChanged("RecalculateNeeded")
                CalculationChanged = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Any edit to the work-time list marks the document and work times as changed. Only a Laytime
    ''' workspace also needs recalculation, since SOF totals do not depend on the list.
    ''' </summary>
    Private Sub mWorkTimes_WorkTimesAffected() Handles mWorkTimes.WorkTimesAffected

        If Me.mWorkspaceType = WorkspaceTypes.Laytime Then RecalculateNeeded = True

        WorkTimesChanged = True
        DocumentChanged = True
    End Sub

    ''' <summary>
    ''' AmountDue and AmountDueCaption read this flag, so their notifications are raised here as
    ''' well as its own.
    ''' </summary>
    Public Property OverrideAmountDue() As Boolean
        Get
            Return mOverrideAmountDue
        End Get
        Set(ByVal Value As Boolean)
            If mOverrideAmountDue <> Value Then
                mOverrideAmountDue = Value
                PropertyHasChanged("OverrideAmountDue")
                PropertyHasChanged("AmountDue")
                PropertyHasChanged("AmountDueCaption")
                RecalculateNeeded = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter formats with "n2" in the current culture. The setter converts text with CType,
    ''' which throws InvalidCastException for empty or non-numeric input.
    ''' </summary>
    Public Property AmountDueOverride() As String
        Get
            Return mAmountDueOverride.ToString("n2")
        End Get
        Set(ByVal Value As String)
            If mAmountDueOverride <> CType(Value, Double) Then
                mAmountDueOverride = CType(Value, Decimal)
                PropertyHasChanged("AmountDueOverride")
                PropertyHasChanged("AmountDue")
                PropertyHasChanged("AmountDueCaption")
                RecalculateNeeded = True
            End If
        End Set
    End Property

    Public ReadOnly Property FreeTimeAllowed() As Decimal
        Get
            Return mFreeTimeAllowed
        End Get
    End Property

    Public ReadOnly Property FreeTimeAllowedText() As String
        Get
            Return GetTimeText(mFreeTimeAllowed)
        End Get
    End Property

    ''' <summary>
    ''' Empty text means zero. Other text goes through CInt, which rounds fractional input and
    ''' throws on non-numeric input. The typed setter's notifications fire before this display
    ''' notification.
    ''' </summary>
    Public Property FreeTimeDaysDisplay() As String
        Get
            Return mFreeTimeDays.ToString
        End Get
        Set(ByVal value As String)
            If value = "" Then
                Me.FreeTimeDays = 0
            Else
                Me.FreeTimeDays = CInt(value)
            End If
            PropertyHasChanged("FreeTimeDaysDisplay")
        End Set
    End Property

    ''' <summary>
    ''' Returns the Integer field, converted implicitly to String.
    ''' </summary>
    Public Property FreeTimeHoursDisplay() As String
        Get
            Return mFreeTimeHours
        End Get
        Set(ByVal value As String)
            If value = "" Then
                Me.FreeTimeHours = 0
            Else
                Me.FreeTimeHours = CInt(value)
            End If
            PropertyHasChanged("FreeTimeHoursDisplay")
        End Set
    End Property

    Public Property FreeTimeMinutesDisplay() As String
        Get
            Return mFreeTimeMinutes
        End Get
        Set(ByVal value As String)
            If value = "" Then
                Me.FreeTimeMinutes = 0
            Else
                Me.FreeTimeMinutes = CInt(value)
            End If
            PropertyHasChanged("FreeTimeMinutesDisplay")
        End Set
    End Property

    ''' <summary>
    ''' CalculateFreeTimeAllowed runs before the notifications, so listeners reading FreeTimeAllowed
    ''' see the new total.
    ''' </summary>
    Public Property FreeTimeDays() As Integer
        Get
            Return mFreeTimeDays
        End Get
        Set(ByVal value As Integer)
            If mFreeTimeDays <> value Then
                mFreeTimeDays = value
                CalculateFreeTimeAllowed()
                PropertyHasChanged("FreeTimeDays")
                RecalculateNeeded = True
            End If
        End Set
    End Property

    Public Property FreeTimeHours() As Integer
        Get
            Return mFreeTimeHours
        End Get
        Set(ByVal value As Integer)
            If mFreeTimeHours <> value Then
                mFreeTimeHours = value
                CalculateFreeTimeAllowed()
                PropertyHasChanged("FreeTimeHours")
                RecalculateNeeded = True
            End If
        End Set
    End Property

    Public Property FreeTimeMinutes() As Integer
        Get
            Return mFreeTimeMinutes
        End Get
        Set(ByVal value As Integer)
            If mFreeTimeMinutes <> value Then
                mFreeTimeMinutes = value
                CalculateFreeTimeAllowed()
                PropertyHasChanged("FreeTimeMinutes")
                RecalculateNeeded = True
            End If
        End Set
    End Property

    Public ReadOnly Property TimeLost() As Decimal
        Get
            Return mTimeLost
        End Get
    End Property

    ''' <summary>
    ''' A zero TimeLost counts as "Saved". The captions below follow the same rule.
    ''' </summary>
    Public ReadOnly Property TimeSavedLostCaption() As String
        Get
            If mTimeLost > 0 Then
                Return "Lost"
            Else
                Return "Saved"
            End If
        End Get
    End Property

    ''' <summary>
    ''' At exactly zero time lost this returns the despatch rate, while CalculateDemurrage uses the
    ''' demurrage rate at zero; the amount is zero either way.
    ''' </summary>
    Public ReadOnly Property DesDemRate() As Decimal
        Get
            If mTimeLost > 0 Then
                Return mDemurrageRate
            Else
                Return mDespatchRate
            End If
        End Get
    End Property

    Public ReadOnly Property DesDemCaption() As String
        Get
            If mTimeLost > 0 Then
                Return "Demurrage"
            Else
                Return "Despatch"
            End If
        End Get
    End Property

    Public ReadOnly Property TimeLostCaption() As String
        Get
            If mTimeLost > 0 Then
                Return "Time Lost"
            Else
                Return "Time Gained"
            End If
        End Get
    End Property


    ''' <summary>
    ''' Shows the magnitude only, and AmountDueCaption carries the sign. For example, -1250.5 gives
    ''' "1,250.50" (current-culture grouping) with "Despatch Receivable:".
    ''' </summary>
    Public ReadOnly Property AmountDue() As String
        Get
            If mOverrideAmountDue Then
                Return Math.Abs(mAmountDueOverride).ToString("n2")
            Else
                Return Math.Abs(mAmountDue).ToString("n2")
            End If
        End Get
    End Property

    ''' <summary>
    ''' A negative amount means despatch and zero or positive means demurrage. When the override is
    ''' active, the override's sign decides instead.
    ''' </summary>
    Public ReadOnly Property AmountDueCaption() As String
        Get
            If mOverrideAmountDue Then
                If mAmountDueOverride < 0 Then
                    Return "Despatch Receivable:"
                Else
                    Return "Demurrage Due:"
                End If
            Else
                If mAmountDue < 0 Then
                    Return "Despatch Receivable:"
                Else
                    Return "Demurrage Due:"
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' The getter returns the short date ("d", current culture), a space and HH:mm in 24-hour form,
    ''' or empty text when unset. The setter always notifies and asks for recalculation, even when
    ''' the value is unchanged.
    ''' </summary>
    Public Property FreeTimeEndOverride() As String
        Get
            If mFreeTimeEndOverride = Nothing Then
                Return ""
            Else
                Return mFreeTimeEndOverride.Date.ToString("d") & " " & Format(mFreeTimeEndOverride.Hour, "00") & ":" & Format(mFreeTimeEndOverride.Minute, "00")
            End If
        End Get
        Set(ByVal Value As String)
            Dim Parts() As String

            If Value = "" Then
                mFreeTimeEndOverride = Nothing
            Else
                ' The text is split at the first space only. The first two and last two characters
                ' of the remainder become hours and minutes, so both "1430" and "14:30" read as
                ' 14:30. Text without a space makes Parts(1) out of range.
                Parts = Split(Value, " ", 2)
                ' The date part is parsed by CType in the current culture, so it must match the
                ' getter's short-date format on the same machine.
                mFreeTimeEndOverride = CType(Parts(0) & " " & Strings.Left(Parts(1), 2) & ":" & Strings.Right(Parts(1), 2), Date)
            End If
            PropertyHasChanged("FreeTimeEndOverride")
            RecalculateNeeded = True
        End Set
    End Property

    ''' <summary>
    ''' Same display and parsing rules as FreeTimeEndOverride, applied to the demurrage start.
    ''' </summary>
    Public Property VesselOnDemurrageOverride() As String
        Get
            If mVesselOnDemurrageOverride = Nothing Then
                Return ""
            Else
                Return mVesselOnDemurrageOverride.Date.ToString("d") & " " & Format(mVesselOnDemurrageOverride.Hour, "00") & ":" & Format(mVesselOnDemurrageOverride.Minute, "00")
            End If
        End Get
        Set(ByVal Value As String)
            Dim Parts() As String

            If Value = "" Then
                mVesselOnDemurrageOverride = Nothing
            Else
                Parts = Split(Value, " ", 2)
                mVesselOnDemurrageOverride = CType(Parts(0) & " " & Strings.Left(Parts(1), 2) & ":" & Strings.Right(Parts(1), 2), Date)
            End If
            PropertyHasChanged("VesselOnDemurrageOverride")
            RecalculateNeeded = True
        End Set
    End Property

    ''' <summary>
    ''' The rates only feed the amount due, so a change waits for the next CalculateDemurrage.
    ''' </summary>
    Public Property DemurrageRate() As Decimal
        Get
            Return mDemurrageRate
        End Get
        Set(ByVal Value As Decimal)
            If mDemurrageRate <> Value Then
                mDemurrageRate = Value
                PropertyHasChanged("DemurrageRate")
                RecalculateNeeded = True
            End If
        End Set
    End Property

    Public Property DespatchRate() As Decimal
        Get
            Return mDespatchRate
        End Get
        Set(ByVal Value As Decimal)
            If mDespatchRate <> Value Then
                mDespatchRate = Value
                PropertyHasChanged("DespatchRate")
                RecalculateNeeded = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' TimeAllowed is recomputed at once from quantity and rate, but laytime used and the amount
    ''' due wait for recalculation.
    ''' </summary>
    Public Property CargoQuantity() As Decimal
        Get
            Return mCargoQuantity
        End Get
        Set(ByVal Value As Decimal)
            If mCargoQuantity <> Value Then
                mCargoQuantity = Value
                PropertyHasChanged("CargoQuantity")
                CalculateTimeAllowed()
                RecalculateNeeded = True
            End If
        End Set
    End Property

    Public Property CargoRate() As Decimal
        Get
            Return mCargoRate
        End Get
        Set(ByVal Value As Decimal)
            If mCargoRate <> Value Then
                mCargoRate = Value
                PropertyHasChanged("CargoRate")
                CalculateTimeAllowed()
                RecalculateNeeded = True
            End If
        End Set
    End Property

    Public ReadOnly Property TimeAllowed() As Decimal
        Get
            Return mTimeAllowed
        End Get
    End Property

    Public ReadOnly Property TimeUsed() As Decimal
        Get
            Return mTimeUsed
        End Get
    End Property

    Public ReadOnly Property TimeAllowedText() As String
        Get
            Return GetTimeText(mTimeAllowed)
        End Get
    End Property

    Public ReadOnly Property TimeUsedText() As String
        Get
            Return GetTimeText(mTimeUsed)
        End Get
    End Property

    Public ReadOnly Property TimeLostText() As String
        Get
            Return GetTimeText(Math.Abs(TimeLost))
        End Get
    End Property

    Public ReadOnly Property TimeLostDecimal() As Decimal
        Get
            Return Math.Abs(TimeLost)
        End Get
    End Property

    ''' <summary>
    ''' Rounds to the nearest minute first, then splits into whole days, hours and minutes. For
    ''' example, 1.2604 days becomes 1815 minutes, which is 1 day 375 minutes: "1 days 6 hours 15
    ''' minutes". The unit words are always plural.
    ''' </summary>
    Public Function GetTimeText(ByVal Tme As Decimal) As String
        Dim Days As String = ""
        Dim Hours As String = ""
        Dim Minutes As String = ""
        Dim DaysD As Decimal

        ' Multiplies by 1440 minutes per day, adds 0.5 and applies Int to round to a whole minute.
        ' Int floors, so negative input rounds toward negative infinity.
        Tme = Int((Tme * 1440) + 0.5) / 1440
        DaysD = Int(Tme)
        Days = DaysD.ToString()
        Tme = Tme - Int(Tme)
        ' The fraction is rescaled to minutes and rounded again, so Decimal residue from the
        ' division does not lose a minute.
        Tme = Int((Tme * 1440) + 0.5)
        DaysD = Int(Tme / 60)
        Hours = DaysD.ToString
        DaysD = Tme Mod 60
        Minutes = DaysD.ToString

        Return (Days & " days " & Hours & " hours " & Minutes & " minutes")
    End Function

    ''' <summary>
    ''' Produces "d hh:mm" with a leading minus for negative input. For example, -1.5 days gives "-1
    ''' 12:00". The sign is dropped when the value rounds to zero, so -0.0003 days gives "0 00:00".
    ''' </summary>
    Public Function GetTimeTextAbbreviated(ByVal Tme As Decimal) As String
        Dim Days As Integer = 0
        Dim Hours As Integer = 0
        Dim Minutes As Integer = 0
        Dim Signed As String = ""

        If Tme < 0 Then
            Signed = "-"
            Tme = Math.Abs(Tme)
        End If

        Tme = Int((Tme * 1440) + 0.5) / 1440
        Days = CInt(Int(Tme))
        Tme = Tme - Int(Tme)
        Tme = Int((Tme * 1440) + 0.5)
        Hours = CInt(Int(Tme / 60))
        Minutes = CInt(Tme Mod 60)
        If Days = 0 And Hours = 0 And Minutes = 0 Then
            Signed = ""
        End If

        ' The format "0#" pads hours and minutes to two digits. The days part is not padded.
        Return (Signed & CStr(Days) & " " & Format(Hours, "0#") & ":" & Format(Minutes, "0#"))
    End Function

    ''' <summary>
    ''' Quantity divided by rate gives days when the rate is quantity per day; the result is rounded
    ''' to the minute. For example, 10000 / 4000 gives 2.5 days. A zero rate yields zero rather than
    ''' dividing by zero.
    ''' </summary>
    Private Sub CalculateTimeAllowed()
        If mCargoRate = 0 Then
            mTimeAllowed = 0
        Else
            mTimeAllowed = Int(((mCargoQuantity / mCargoRate) * 1440) + 0.5) / 1440
        End If
        PropertyHasChanged("TimeAllowed")
    End Sub

    Private Sub CalculateFreeTimeAllowed()
        ' For example, 1 day, 12 hours and 30 minutes gives 1 + 0.5 + 0.0208333 = 1.5208333 days.
        mFreeTimeAllowed = mFreeTimeDays + (mFreeTimeHours / 24) + (mFreeTimeMinutes / 1440)
        PropertyHasChanged("FreeTimeAllowed")
    End Sub

    ''' <summary>
    ''' Runs three passes over the work times sorted by start, end and sort priority: it places the
    ''' free-time end, places the demurrage start, then totals laytime and fills each entry's
    ''' statement fields. It finishes by computing TimeLost and AmountDue and rebuilding the display
    ''' rows.
    ''' </summary>
    Public Sub CalculateDemurrage()

        ' IsValid combines this object's rules with the work-time list's, so invalid entries stop
        ' the calculation before any marker is touched.
        If Not IsValid Then
            Throw New Exception("Cannot calculate due to invalid data entry(ies).")
        End If

        Dim DemurrageFound As Boolean = False
        Dim FreeTimeEndFound As Boolean = False
        ' Earlier markers are cleared first, so a rerun never keeps a marker that no longer
        ' applies.
        mWorkTimes.ClearFreeTimeEnd()
        mWorkTimes.ClearDemurrageTime()

        ' "> Nothing" means later than Date.MinValue, i.e. an override is set. An override is
        ' placed directly, and its Found flag skips the search pass below.
        If mFreeTimeEndOverride > Nothing Then
            mWorkTimes.SetFreeTimeEnd(mFreeTimeEndOverride)
            FreeTimeEndFound = True
        End If
        If mVesselOnDemurrageOverride > Nothing Then
            mWorkTimes.SetDemurrageTime(mVesselOnDemurrageOverride)
            DemurrageFound = True
        End If

        ' Kept so the error path for a non-zero last activity can restore the previous total.
        Dim PreviousTimeUsed As Decimal = mTimeUsed
        mTimeUsed = Nothing
        mFreeTimeUsed = Nothing

        ' Days are converted to ticks: one day is 10,000,000 ticks per second times 86,400
        ' seconds, which is 864,000,000,000.
        Dim FreeTimeRemaining As Decimal = CType(mFreeTimeAllowed * 864000000000.0, Decimal)
        Dim i As Integer
        Dim j As Integer
        Dim SortedTimes As BindingListView(Of WorkTime)
        Dim TimeRemaining As Decimal = CType(mTimeAllowed * 864000000000.0, Decimal)
        i = 0
        j = 0

        ' Each entry's slice runs from its own start to the start of the very next entry, because
        ' the inner loop always exits after one step. The slice is weighted by FreeTimePercent,
        ' and on-statement status is not checked in this pass. The last entry has no successor and
        ' adds nothing.
        If FreeTimeRemaining > 0 AndAlso Not FreeTimeEndFound Then
            SortedTimes = New BindingListView(Of WorkTime)(mWorkTimes)
            SortedTimes.Sort = "TimeStart ASC, TimeEnd ASC, SortPriority ASC"
            Dim WrkTm1 As WorkTime
            Dim j1 As Integer


            Dim WrkTm2 As WorkTime

            For i = 0 To SortedTimes.Count - 1
                WrkTm1 = SortedTimes(i)
                WrkTm2 = Nothing

                For j1 = i + 1 To SortedTimes.Count - 1
                    WrkTm2 = SortedTimes(j1)
                    If Not FreeTimeEndFound Then
                        Dim TimeSlice As Decimal = (WrkTm2.TimeStart.Ticks - WrkTm1.TimeStart.Ticks) * WrkTm1.FreeTimePercent

                        mFreeTimeUsed = mFreeTimeUsed + TimeSlice
                        ' Once the running sum reaches the allowance, the excess is backed out of
                        ' this slice. Dividing by the percent turns counted time back into clock
                        ' time. For example, with 0.1 day left and a 12-hour entry at 50%, the
                        ' slice is 0.25, the overflow 0.15, and the end is (0.25 - 0.15) / 0.5 =
                        ' 0.2 day after the entry starts.
                        If FreeTimeRemaining <= mFreeTimeUsed Then
                            Dim Overflow As Decimal = mFreeTimeUsed - FreeTimeRemaining
                            ' A zero FreeTimePercent cannot reach this division, because its zero
                            ' slice cannot newly cross the allowance.
                            mWorkTimes.SetFreeTimeEnd(New Date(RoundTicksDownToNearestMinute(CType(WrkTm1.TimeStart.Ticks + ((TimeSlice - Overflow) / WrkTm1.FreeTimePercent), Long))))
                            FreeTimeEndFound = True
                        End If
                    End If
                    Exit For
                Next j1
            Next i
        End If


        ' Only on-statement entries count here. Each one's slice runs to the start of the next
        ' on-statement entry, skipping off-statement ones, and is weighted by LaytimePercent.
        SortedTimes = New BindingListView(Of WorkTime)(mWorkTimes)
        SortedTimes.Sort = "TimeStart ASC, TimeEnd ASC, SortPriority ASC"

        Dim OneGreater As WorkTime
        Dim CurrentActivity As WorkTime
        Dim i2 As Integer
        Dim j2 As Integer
        For i2 = 0 To SortedTimes.Count - 1
            CurrentActivity = SortedTimes(i2)
            OneGreater = Nothing

            If CurrentActivity.OnStatement Then
                For j2 = i2 + 1 To SortedTimes.Count - 1
                    OneGreater = SortedTimes(j2)

                    If OneGreater.OnStatement Then
                        If Not DemurrageFound Then
                            Dim TimeSlice As Decimal = (OneGreater.TimeStart.Ticks - CurrentActivity.TimeStart.Ticks) * CurrentActivity.LaytimePercent

                            mTimeUsed = mTimeUsed + TimeSlice
                            ' The LaytimePercent check stops a zero-percent entry from being
                            ' chosen as the crossing point, which would divide by zero below. With
                            ' zero time allowed, the first entry with a non-zero percent starts
                            ' demurrage at its own start.
                            If TimeRemaining <= mTimeUsed And Not DemurrageFound And CurrentActivity.LaytimePercent <> 0 Then
                                Dim Overflow As Decimal = mTimeUsed - TimeRemaining
                                mWorkTimes.SetDemurrageTime(New Date(RoundTicksDownToNearestMinute(CType(CurrentActivity.TimeStart.Ticks + ((TimeSlice - Overflow) / CurrentActivity.LaytimePercent), Long))))
                                DemurrageFound = True
                            End If
                        End If
                        Exit For
                    End If
                Next j2
            End If
        Next i2

        ' The total is rebuilt from scratch in this pass, for every on-statement entry and
        ' regardless of where demurrage fell, because the previous pass stops adding once
        ' demurrage is found.
        mTimeUsed = Nothing
        SortedTimes = New BindingListView(Of WorkTime)(mWorkTimes)
        SortedTimes.Sort = "TimeStart ASC, TimeEnd ASC, SortPriority ASC"

        Dim TimeSliceReal As Int64

        Dim OneGreater2 As WorkTime
        Dim CurrentActivity2 As WorkTime
        For i = 0 To SortedTimes.Count - 1
            TimeSliceReal = 0
            CurrentActivity2 = SortedTimes(i)
            OneGreater2 = Nothing

            If CurrentActivity2.OnStatement Then
                For j = i + 1 To SortedTimes.Count - 1
                    OneGreater2 = SortedTimes(j)

                    If OneGreater2.OnStatement Then
                        ' StatementEndTime is set to the start of the next on-statement entry;
                        ' CalculateDisplayTimes uses it for laytime row ends and day splitting.
                        CurrentActivity2.StatementEndTime = OneGreater2.TimeStart
                        ' CType to Int64 rounds the weighted tick slice to a whole tick before it
                        ' is added. The per-entry and running values are stored in days.
                        TimeSliceReal = CType((OneGreater2.TimeStart.Ticks - CurrentActivity2.TimeStart.Ticks) * CurrentActivity2.LaytimePercent, Int64)
                        mTimeUsed = mTimeUsed + TimeSliceReal
                        CurrentActivity2.TimeUsed = CType(TimeSliceReal / 864000000000.0, Decimal)
                        CurrentActivity2.RunningTimeUsed = CType(mTimeUsed / 864000000000.0, Decimal)
                        Exit For
                    End If
                Next j

                ' j equals SortedTimes.Count only when no later on-statement entry was found,
                ' including when this is the last entry. That makes this the last activity on
                ' the statement, where the laytime clock stops at its start.
                If j = SortedTimes.Count Then
                    CurrentActivity2.StatementEndTime = CurrentActivity2.TimeStart
                    CurrentActivity2.TimeUsed = 0
                    CurrentActivity2.RunningTimeUsed = CType(mTimeUsed / 864000000000.0, Decimal)
                    If CurrentActivity2.LaytimePercent <> 0 Then
                        ' This throws before the totals and change notifications below run. The
                        ' last calculation's total replaces the ticks summed so far, so TimeUsed,
                        ' TimeLost and AmountDue keep their last values.
                        mTimeUsed = PreviousTimeUsed
                        Throw New Exception("The laytime clock stops at the start time of the last activity on the laytime statement.  Therefore, the last activity has no duration and must have a laytime percent to count of zero.")
                    End If
                End If
            End If
        Next i

        ' Converts the tick total back to days. For example, 2.5 days allowed and 3.25 used gives
        ' 0.75 lost, times a demurrage rate of 10000, which is 7500. With 2.0 used, -0.5 times a
        ' despatch rate of 5000 gives -2500, shown as "2,500.00" with the despatch caption.
        mTimeUsed = CType(mTimeUsed / 864000000000.0, Decimal)
        mTimeLost = mTimeUsed - mTimeAllowed
        If mTimeLost >= 0 Then
            mAmountDue = mTimeLost * mDemurrageRate
        Else
            mAmountDue = mTimeLost * mDespatchRate
        End If

        PropertyHasChanged("TimeUsed")
        PropertyHasChanged("TimeLost")
        PropertyHasChanged("AmountDue")
        PropertyHasChanged("AmountDueCaption")
        PropertyHasChanged("TimeLostCaption")
        ' Clearing the flag through its setter also sets CalculationChanged. It happens before the
        ' display rebuild, so the rebuild sees a calculated state.
        Me.RecalculateNeeded = False

        CalculateDisplayTimes()
        Me.CalculationChanged = True
    End Sub

    ''' <summary>
    ''' Strips the remainder below one minute (600,000,000 ticks), so a computed marker time such as
    ''' 12:34:56.7 becomes 12:34:00. For the non-negative tick counts of a Date this always rounds
    ''' down.
    ''' </summary>
    Private Function RoundTicksDownToNearestMinute(ByVal ticks As Long) As Long
        Dim TicksToRemove As Long = ticks Mod TimeSpan.TicksPerMinute

        Return ticks - TicksToRemove
    End Function


#Region "Business Properties and Methods"
    ''' <summary>
    ''' The workspace also counts as dirty when only its work-time list has changed.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If Not MyBase.IsDirty AndAlso Not mWorkTimes.IsDirty Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If Not MyBase.IsValid OrElse Not mWorkTimes.IsValid Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns a fixed value, so every workspace instance reports the same id.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return "LordenoDocument"
    End Function
#End Region

    ''' <summary>
    ''' Each type is either a statement (SOF, Laytime) or a template, and either SOF-based or
    ''' laytime-based; the Is* helpers below test those pairs.
    ''' </summary>
    Public Enum WorkspaceTypes
        SOF
        Laytime
        SOFTemplate
        LaytimeTemplate
    End Enum

    Public ReadOnly Property WorkspaceType() As WorkspaceTypes
        Get
            Return mWorkspaceType
        End Get
    End Property

    ''' <summary>
    ''' Changing the body text raises only its own notification and sets none of the change flags.
    ''' </summary>
    Public Property StatementDocument() As String
        Get
            Return mStatementDocument
        End Get
        Set(ByVal Value As String)
            If mStatementDocument <> Value Then
                mStatementDocument = Value
                PropertyHasChanged("StatementDocument")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Templates report "NA", and the setter ignores values unless the workspace is a statement.
    ''' </summary>
    Public Property StatementTemplate() As String
        Get
            If IsTemplate() Then
                Return "NA"
            Else
                Return mStatementTemplate
            End If
        End Get
        Set(ByVal Value As String)
            If IsStatement() Then
                If mStatementTemplate <> Value Then
                    mStatementTemplate = Value
                    PropertyHasChanged("StatementTemplate")
                End If
            End If
        End Set
    End Property

    Private mCommonFields As CommonFields
    Public ReadOnly Property CommonFields() As CommonFields
        Get
            Return mCommonFields
        End Get
    End Property

    Public ReadOnly Property WorkTimes() As WorkTimes
        Get
            Return mWorkTimes
        End Get
    End Property

    ''' <summary>
    ''' Stays Nothing until CalculateDisplayTimes first runs, and LoadFromFile resets it to Nothing
    ''' so GetDisplayTimes rebuilds it.
    ''' </summary>
    Public ReadOnly Property DisplayTimes() As DisplayTimes
        Get
            Return mDisplayTimes
        End Get
    End Property


    ''' <summary>
    ''' First builds mDailyTimes, splitting entries at midnight when mSplitTimes is set, then sorts
    ''' the result and formats one DisplayTimes row per entry. Template types match no case, so they
    ''' produce an empty row list.
    ''' </summary>
    Private Sub CalculateDisplayTimes()

        mDailyTimes = WorkTimes.NewWorkTimes(mWorkspaceType = WorkspaceTypes.Laytime)

        Select Case mWorkspaceType
            Case WorkspaceTypes.SOF
                For Each Wrk As WorkTime In mWorkTimes
                    ' An entry is kept whole when it has no end, starts and ends on the same date,
                    ' or splitting is off.
                    If Wrk.TimeEnd = Nothing OrElse Wrk.TimeStart.Date = Wrk.TimeEnd.Date OrElse Not Me.mSplitTimes Then
                        mDailyTimes.Add(Wrk)
                    Else
                        Dim WorkDate As Date
                        Dim WorkNext As WorkTime

                        ' Each piece is a fresh clone, so the entries in mWorkTimes keep their
                        ' times; a new clone is taken after every Add because the loop mutates
                        ' WorkNext. For example, 22:00 on one day to 03:00 two days later gives
                        ' 22:00-24:00, a full middle day, and 00:00-03:00.
                        WorkNext = Wrk.Clone()
                        WorkNext.TimeEnd = DateAdd(DateInterval.Day, 1, Wrk.TimeStart.Date)
                        mDailyTimes.Add(WorkNext)
                        WorkNext = WorkNext.Clone()

                        WorkDate = WorkNext.TimeEnd
                        ' An end exactly at midnight stops the loop without adding a zero-length
                        ' piece, because the end is not later than WorkDate.
                        Do While Wrk.TimeEnd > WorkDate
                            WorkNext.TimeStart = WorkDate
                            If (Wrk.TimeEnd.Date > WorkDate) Then
                                WorkNext.TimeEnd = DateAdd(DateInterval.Day, 1, WorkNext.TimeStart.Date)
                            Else
                                WorkNext.TimeEnd = Wrk.TimeEnd
                            End If
                            mDailyTimes.Add(WorkNext)
                            WorkNext = WorkNext.Clone()
                            WorkDate = DateAdd(DateInterval.Day, 1, WorkDate)
                        Loop
                    End If
                Next Wrk
            Case WorkspaceTypes.Laytime
                For Each Wrk As WorkTime In mWorkTimes
                    ' Only on-statement entries are shown. The split uses StatementEndTime set by
                    ' CalculateDemurrage instead of TimeEnd, and clears TimeEnd on each piece.
                    If Wrk.OnStatement Then
                        If Wrk.TimeStart.Date = Wrk.StatementEndTime.Date OrElse Not Me.mSplitTimes Then
                            ' Unsplit entries are added as the original objects, so the TimeUsed,
                            ' RunningTimeUsed and TimeRemaining writes in the row loop change
                            ' those work times in mWorkTimes. Split pieces are clones.
                            mDailyTimes.Add(Wrk)
                        Else
                            Dim WorkDate As Date
                            Dim WorkNext As WorkTime

                            WorkNext = Wrk.Clone()
                            WorkNext.StatementEndTime = DateAdd(DateInterval.Day, 1, Wrk.TimeStart.Date)
                            WorkNext.TimeEnd = Nothing
                            mDailyTimes.Add(WorkNext)
                            WorkNext = WorkNext.Clone()
                            ' Blanking the text after the first piece makes the statement text
                            ' print only on a split entry's first row.
                            WorkNext.StatementText = ""

                            WorkDate = WorkNext.StatementEndTime
                            Do While Wrk.StatementEndTime > WorkDate
                                WorkNext.TimeStart = WorkDate
                                If (Wrk.StatementEndTime.Date > WorkDate) Then
                                    WorkNext.StatementEndTime = DateAdd(DateInterval.Day, 1, WorkNext.TimeStart.Date)
                                Else
                                    WorkNext.StatementEndTime = Wrk.StatementEndTime
                                End If
                                WorkNext.TimeEnd = Nothing
                                mDailyTimes.Add(WorkNext)
                                WorkNext = WorkNext.Clone()
                                WorkDate = DateAdd(DateInterval.Day, 1, WorkDate)
                            Loop
                        End If
                    End If
                Next Wrk
        End Select

        mDisplayTimes = LordeNo.Library.DisplayTimes.NewDisplayTimes()

        Dim SortedTimes As BindingListView(Of WorkTime)
        SortedTimes = New BindingListView(Of WorkTime)(mDailyTimes)
        SortedTimes.Sort = "TimeStart ASC, TimeEnd ASC, SortPriority ASC"

        Dim PrintWorkDate As String = ""
        Dim PrintWorkDay As String = ""
        Dim PrintWorkTime As String = ""
        Dim PrintWorkEndTime As String = ""
        Dim PrintWorkEndDate As String = ""
        Dim PrintWorkActivity As String = ""
        Dim PrintWorkRemarks As String = ""
        Dim PrintWorkLTP As String = ""
        Dim PrintWorkTimeUsed As String = ""
        Dim PrintWorkRunningTimeUsed As String = ""
        Dim PrintWorkRemaining As String = ""

        Dim LastPrintWorkDate As String = ""
        Dim LastPrintWorkEndTime As String = ""

        Dim TimeUsed As Decimal = 0
        Dim TimeSlice As Decimal


        For i As Integer = 0 To SortedTimes.Count - 1

            Dim Wrk As WorkTime = SortedTimes(i)

            ' With splitting, the date and three-letter upper-case weekday (for example "MON")
            ' appear only on the first row of each date. Without splitting, every row shows the
            ' date and no weekday.
            If mSplitTimes Then
                If Wrk.TimeStart.Date.ToShortDateString = LastPrintWorkDate Then
                    PrintWorkDate = ""
                    PrintWorkDay = ""
                Else
                    PrintWorkDate = Wrk.TimeStart.Date.ToShortDateString
                    PrintWorkDay = Left(Wrk.TimeStart.Date.DayOfWeek.ToString, 3).ToUpper
                    LastPrintWorkDate = PrintWorkDate
                End If
            Else
                PrintWorkDay = ""
                PrintWorkDate = Wrk.TimeStart.Date.ToShortDateString
            End If

            ' The time is HHmm in 24-hour form with no separator; later branches may append
            ' "-HHmm" as a range.
            PrintWorkTime = Format(Wrk.TimeStart.Hour, "00") _
                 & Format(Wrk.TimeStart.Minute, "00")

            ' Receives this row's start time text before any range suffix is added, and is passed
            ' to AddDisplayTime in that form.
            LastPrintWorkEndTime = PrintWorkTime
            PrintWorkEndTime = ""
            PrintWorkEndDate = ""

            Select Case mWorkspaceType
                Case WorkspaceTypes.SOF
                    PrintWorkActivity = Wrk.Activity
                    PrintWorkRemarks = Wrk.Remarks

                    If mSplitTimes Then
                        ' A piece that ends on a later date is printed as ending at "2400", so a
                        ' split row reads, for example, "2200-2400".
                        If (Wrk.TimeEnd > Nothing) Then
                            If Wrk.TimeEnd.Date > Wrk.TimeStart.Date Then
                                PrintWorkTime = PrintWorkTime & "-2400"
                                PrintWorkEndTime = "2400"
                            Else
                                PrintWorkTime = PrintWorkTime & "-" & Format(Wrk.TimeEnd.Hour, "00") & Format(Wrk.TimeEnd.Minute, "00")
                                PrintWorkEndTime = Format(Wrk.TimeEnd.Hour, "00") & Format(Wrk.TimeEnd.Minute, "00")
                            End If
                        End If
                    Else
                        ' Without splitting, the time column is left empty and only the end time
                        ' column is filled, when an end exists.
                        PrintWorkTime = ""
                        If Wrk.TimeEnd > Nothing Then PrintWorkEndTime = Format(Wrk.TimeEnd.Hour, "00") & Format(Wrk.TimeEnd.Minute, "00")
                    End If

                Case WorkspaceTypes.Laytime
                    PrintWorkActivity = Wrk.StatementText
                    PrintWorkRemarks = Wrk.Remarks

                    ' Row slices are recomputed here in days, because split pieces have their own
                    ' start and end. The running total restarts at zero on each call, and
                    ' TimeRemaining goes negative once demurrage is running.
                    TimeSlice = CType((Wrk.StatementEndTime.Ticks - Wrk.TimeStart.Ticks) * Wrk.LaytimePercent / 864000000000.0, Decimal)
                    TimeUsed = TimeUsed + TimeSlice
                    Wrk.TimeUsed = TimeSlice
                    Wrk.RunningTimeUsed = TimeUsed
                    Wrk.TimeRemaining = mTimeAllowed - TimeUsed

                    ' The last row in sorted order gets no end time, matching the rule that the
                    ' laytime clock stops at its start.
                    If i < SortedTimes.Count - 1 Then
                        If mSplitTimes Then
                            If Wrk.StatementEndTime.Date > Wrk.TimeStart.Date Then
                                PrintWorkTime = PrintWorkTime & "-2400"
                                PrintWorkEndTime = "2400"
                            Else
                                PrintWorkTime = PrintWorkTime & "-" & Format(Wrk.StatementEndTime.Hour, "00") & Format(Wrk.StatementEndTime.Minute, "00")
                                PrintWorkEndTime = Format(Wrk.StatementEndTime.Hour, "00") & Format(Wrk.StatementEndTime.Minute, "00")
                            End If
                        Else
                            PrintWorkTime = ""
                            PrintWorkEndTime = Format(Wrk.StatementEndTime.Hour, "00") & Format(Wrk.StatementEndTime.Minute, "00")
                            PrintWorkEndDate = Wrk.StatementEndTime.ToShortDateString
                        End If
                    End If
                    ' The "p0" format shows the percent in the current culture, for example 0.5 as
                    ' 50 percent.
                    PrintWorkLTP = Format(Wrk.LaytimePercent, "p0")
                    PrintWorkTimeUsed = Me.GetTimeTextAbbreviated(Wrk.TimeUsed)
                    ' Drops a zero-day prefix, so "0 06:15" becomes "06:15". A negative value
                    ' starts with "-" and keeps its days.
                    If Left(PrintWorkTimeUsed, 1) = "0" Then PrintWorkTimeUsed = Strings.Right(PrintWorkTimeUsed, 5)
                    PrintWorkRunningTimeUsed = Me.GetTimeTextAbbreviated(Wrk.RunningTimeUsed)
                    PrintWorkRemaining = Me.GetTimeTextAbbreviated(Wrk.TimeRemaining)
            End Select

            mDisplayTimes.AddDisplayTime(PrintWorkDate, PrintWorkDay, PrintWorkTime, PrintWorkActivity _
            , PrintWorkLTP, PrintWorkTimeUsed, PrintWorkRunningTimeUsed, PrintWorkRemarks _
            , LastPrintWorkEndTime, PrintWorkEndTime, PrintWorkRemaining, PrintWorkEndDate)

        Next i

    End Sub

    ''' <summary>
    ''' IsLaytime also covers LaytimeTemplate, so both laytime types refuse while a recalculation is
    ''' pending. The rows are rebuilt only when asked or not yet built.
    ''' </summary>
    Public Function GetDisplayTimes(ByVal Rebuild As Boolean) As DisplayTimes

        If Not Me.IsValid Then Throw New Exception("Cannot generate display times when workspace is invalid.")

        If IsLaytime() AndAlso Me.mRecalculateNeeded Then Throw New Exception("You must calculate laytime before performing this function.")

        If Rebuild OrElse mDisplayTimes Is Nothing Then CalculateDisplayTimes()

        Return mDisplayTimes
    End Function


#Region "Factory Methods"
    ''' <summary>
    ''' Both constructors are private, so outside code creates workspaces through
    ''' NewLordeNoWorkspace.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Shared Function NewLordeNoWorkspace(ByVal WorkspaceType As WorkspaceTypes, ByVal ApplicationFields As CommonFields) As LordeNoWorkspace
        Return New LordeNoWorkspace(WorkspaceType, ApplicationFields)
    End Function

    ''' <summary>
    ''' The common fields start empty, and the work-time list is created with the laytime flag set
    ''' only for the Laytime type.
    ''' </summary>
    Private Sub New(ByVal WorkspaceType As WorkspaceTypes, ByVal ApplicationFields As CommonFields)
        mApplicationFields = ApplicationFields
        mWorkspaceType = WorkspaceType

        mCommonFields = CommonFields.NewCommonFields()

        mWorkTimes = WorkTimes.NewWorkTimes(mWorkspaceType = WorkspaceTypes.Laytime)

    End Sub
#End Region

    Public Function IsTemplate() As Boolean
        Select Case mWorkspaceType
            Case WorkspaceTypes.LaytimeTemplate, WorkspaceTypes.SOFTemplate
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsStatement() As Boolean
        Select Case mWorkspaceType
            Case WorkspaceTypes.Laytime, WorkspaceTypes.SOF
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsLaytime() As Boolean
        Select Case mWorkspaceType
            Case WorkspaceTypes.Laytime, WorkspaceTypes.LaytimeTemplate
                Return True
            Case Else
                Return False
        End Select
    End Function


    Public Function IsSoF() As Boolean
        Select Case mWorkspaceType
            Case WorkspaceTypes.SOF, WorkspaceTypes.SOFTemplate
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Replaces only the statement body from a template file. The template's stored type must match
    ''' this statement's kind, and an unrecognised stored type is refused. StatementDocument raises
    ''' its notification, while the template name is cleared directly without one.
    ''' </summary>
    Public Sub ReLoadTemplate(ByVal Filename As String)
        Dim template As dsStatementTemplate
        Dim templaterow As dsStatementTemplate.TemplateRow
        Dim Extension As String

        If Not IsStatement() Then Throw New Exception("Cannot reload this document type.")

        Extension = Utilities.ParseFileExtension(Filename)

        ' Only the two template extensions are checked here. Other extensions pass on to the
        ' stored-type check below.
        Select Case Extension
            Case "sft"
                If mWorkspaceType <> WorkspaceTypes.SOF Then Throw New Exception("Incorrect file type.")
            Case "lyt"
                If mWorkspaceType <> WorkspaceTypes.Laytime Then Throw New Exception("Incorrect file type.")
        End Select

        template = Utilities.ReadFromTemplateFile(Filename)

        templaterow = CType(template.Template.Rows(0), dsStatementTemplate.TemplateRow)

        Select Case templaterow.WorkspaceType
            Case WorkspaceTypes.LaytimeTemplate
                If mWorkspaceType <> WorkspaceTypes.Laytime Then Throw New Exception("Invalid template type.")
            Case WorkspaceTypes.SOFTemplate
                If mWorkspaceType <> WorkspaceTypes.SOF Then Throw New Exception("Invalid template type.")
            Case Else
                Throw New Exception("Template type unknown.")
        End Select

        Me.StatementDocument = templaterow.Body
        mStatementTemplate = ""
    End Sub

    ''' <summary>
    ''' The extension must match the workspace type: sfm for SOF, lym for Laytime, sft for the SOF
    ''' template and lyt for the laytime template. Other extensions are not checked. Statements
    ''' write every field, all common fields and all work times; templates write only the type and
    ''' body.
    ''' </summary>
    Public Sub SaveToFile(ByVal Filename As String)
        Dim Extension As String
        Extension = Utilities.ParseFileExtension(Filename)

        Select Case Extension
            Case "sfm"
                If mWorkspaceType <> WorkspaceTypes.SOF Then Throw New Exception("Invalid file type.")
            Case "lym"
                If mWorkspaceType <> WorkspaceTypes.Laytime Then Throw New Exception("Invalid file type.")
            Case "sft"
                If mWorkspaceType <> WorkspaceTypes.SOFTemplate Then Throw New Exception("Invalid file type.")
            Case "lyt"
                If mWorkspaceType <> WorkspaceTypes.LaytimeTemplate Then Throw New Exception("Invalid file type.")
        End Select


        If IsStatement() Then
            Dim data As New dsLordeNoDocument
            Dim workspacefields As dsLordeNoDocument.WorkspaceFieldsRow
            Dim commonfield As CommonField
            Dim commonfieldrow As dsLordeNoDocument.CommonFieldsRow
            Dim worktime As WorkTime
            Dim worktimerow As dsLordeNoDocument.WorkTimesRow

            workspacefields = data.WorkspaceFields.NewWorkspaceFieldsRow()
            ' Dates are stored as ticks. An unset override (Date.MinValue) is stored as 0, which
            ' LoadFromFile turns back into Date.MinValue.
            workspacefields.VesselOnDemurrageOverride = mVesselOnDemurrageOverride.Ticks
            workspacefields.StatementTemplate = mStatementTemplate
            workspacefields.WorkspaceType = mWorkspaceType
            workspacefields.DemurrageRate = mDemurrageRate
            workspacefields.DespatchRate = mDespatchRate
            workspacefields.CargoQuantity = mCargoQuantity
            workspacefields.CargoRate = mCargoRate
            ' The marker ids are stored as GUID text and parsed back with New Guid on load.
            workspacefields.DemurrageID = mWorkTimes.DemurrageID.ToString
            workspacefields.FreeTimeEndID = mWorkTimes.FreeTimeEndID.ToString
            workspacefields.FreeTimeDays = mFreeTimeDays
            workspacefields.FreeTimeHours = mFreeTimeHours
            workspacefields.FreeTimeMinutes = mFreeTimeMinutes
            workspacefields.FreeTimeEndOverride = mFreeTimeEndOverride.Ticks
            workspacefields.AmountDueOverride = mAmountDueOverride
            workspacefields.OverrideAmountDue = mOverrideAmountDue
            workspacefields.TimeAllowed = mTimeAllowed
            workspacefields.TimeUsed = mTimeUsed
            workspacefields.TimeLost = mTimeLost
            workspacefields.AmountDue = mAmountDue
            workspacefields.FreeTimeAllowed = mFreeTimeAllowed
            workspacefields.FreeTimeUsed = mFreeTimeUsed
            workspacefields.SoFReportPrivateKey = mSoFReportPrivateKey
            workspacefields.SoFReportPublicKey = mSoFReportPublicKey
            workspacefields.DataFormatVersion = mDataFormatVersion
            workspacefields.RecalculateNeeded = mRecalculateNeeded
            workspacefields.StatementDocument = mStatementDocument
            workspacefields.SplitTimes = mSplitTimes
            workspacefields.AllCaps = Me.mAllCaps

            workspacefields.DocumentChanged = mDocumentChanged
            workspacefields.WorkTimesChanged = mWorkTimesChanged
            workspacefields.CalculationChanged = mCalculationChanged

            data.WorkspaceFields.AddWorkspaceFieldsRow(workspacefields)


            For Each commonfield In mCommonFields
                commonfieldrow = data.CommonFields.NewCommonFieldsRow()
                commonfieldrow.FieldName = commonfield.FieldName
                commonfieldrow.Value = commonfield.Value
                data.CommonFields.AddCommonFieldsRow(commonfieldrow)
            Next

            For Each worktime In mWorkTimes
                worktimerow = data.WorkTimes.NewWorkTimesRow()
                worktimerow.ID = worktime.ID.ToString()
                worktimerow.TimeStart = worktime.TimeStart.Ticks
                worktimerow.TimeEnd = worktime.TimeEnd.Ticks
                worktimerow.Activity = worktime.Activity
                worktimerow.Remarks = worktime.Remarks
                ' Stored as the text "True" or "False".
                worktimerow.OnStatement = worktime.OnStatement.ToString()
                worktimerow.StatementText = worktime.StatementText
                worktimerow.LaytimePercent = worktime.LaytimePercent
                worktimerow.FreeTimePercent = worktime.FreeTimePercent
                worktimerow.StatementEndTime = worktime.StatementEndTime.Ticks
                worktimerow.TimeUsed = worktime.TimeUsed
                worktimerow.RunningTimeUsed = worktime.RunningTimeUsed
                worktimerow.SortPriority = worktime.SortPriority
                worktimerow.TimeRemaining = worktime.TimeRemaining
                data.WorkTimes.AddWorkTimesRow(worktimerow)
            Next

            Utilities.SaveToBinaryFile(data, Filename)

            ' The children and this object are marked clean only after the file write returns, so
            ' a failed write leaves them dirty.
            mCommonFields.MakeOld()
            mWorkTimes.MakeOld()
        ElseIf IsTemplate() Then
            Dim data As New dsStatementTemplate
            Dim templaterow As dsStatementTemplate.TemplateRow

            templaterow = data.Template.NewTemplateRow()
            templaterow.WorkspaceType = mWorkspaceType
            templaterow.Body = mStatementDocument
            data.Template.AddTemplateRow(templaterow)
            Utilities.SaveToBinaryFile(data, Filename)
        End If

        Me.MarkOld()
    End Sub

    ''' <summary>
    ''' The reverse of SaveToFile for this workspace's type. A file of another type is refused, and
    ''' a statement of format version 0 is brought up to version 1.
    ''' </summary>
    Public Sub LoadFromFile(ByVal Filename As String)
        ' Applies the same extension-to-type mapping as SaveToFile. The stored WorkspaceType is
        ' checked again below, so unlisted extensions are still caught by content.
        Select Case Utilities.ParseFileExtension(Filename)
            Case "sfm"
                If mWorkspaceType <> WorkspaceTypes.SOF Then Throw New Exception("Invalid file type.")
            Case "lym"
                If mWorkspaceType <> WorkspaceTypes.Laytime Then Throw New Exception("Invalid file type.")
            Case "sft"
                If mWorkspaceType <> WorkspaceTypes.SOFTemplate Then Throw New Exception("Invalid file type.")
            Case "lyt"
                If mWorkspaceType <> WorkspaceTypes.LaytimeTemplate Then Throw New Exception("Invalid file type.")
        End Select

        If IsStatement() Then
            Dim data As dsLordeNoDocument = Utilities.ReadFromDocumentFile(Filename)
            Dim workspacefields As dsLordeNoDocument.WorkspaceFieldsRow = data.WorkspaceFields.Rows(0)

            If workspacefields.WorkspaceType <> mWorkspaceType Then Throw New Exception("Invalid file type.")
            mVesselOnDemurrageOverride = New Date(workspacefields.VesselOnDemurrageOverride)
            ' Concatenating "& Nothing" gives an empty string when the column value is Nothing and
            ' leaves other text unchanged.
            mStatementTemplate = workspacefields.StatementTemplate & Nothing
            mDemurrageRate = workspacefields.DemurrageRate
            mDespatchRate = workspacefields.DespatchRate
            mCargoQuantity = workspacefields.CargoQuantity
            mCargoRate = workspacefields.CargoRate
            mFreeTimeDays = workspacefields.FreeTimeDays
            mFreeTimeHours = workspacefields.FreeTimeHours
            mFreeTimeMinutes = workspacefields.FreeTimeMinutes
            mFreeTimeEndOverride = New Date(workspacefields.FreeTimeEndOverride)
            mAmountDueOverride = workspacefields.AmountDueOverride
            mOverrideAmountDue = workspacefields.OverrideAmountDue
            ' Calculated totals and the RecalculateNeeded flag are restored as saved rather than
            ' recomputed. All fields are assigned directly, so no change notifications are raised.
            mTimeAllowed = workspacefields.TimeAllowed
            mTimeUsed = workspacefields.TimeUsed
            mTimeLost = workspacefields.TimeLost
            mAmountDue = workspacefields.AmountDue
            mFreeTimeAllowed = workspacefields.FreeTimeAllowed
            mFreeTimeUsed = workspacefields.FreeTimeUsed
            mSoFReportPrivateKey = workspacefields.SoFReportPrivateKey & Nothing
            mSoFReportPublicKey = workspacefields.SoFReportPublicKey & Nothing
            mDataFormatVersion = workspacefields.DataFormatVersion
            mRecalculateNeeded = workspacefields.RecalculateNeeded
            mStatementDocument = workspacefields.StatementDocument & Nothing
            mSplitTimes = workspacefields.SplitTimes
            mAllCaps = workspacefields.AllCaps
            mDocumentChanged = workspacefields.DocumentChanged
            mWorkTimesChanged = workspacefields.WorkTimesChanged
            mCalculationChanged = workspacefields.CalculationChanged

            ' New child lists replace the current ones. Because mWorkTimes is WithEvents, the
            ' change handler moves to the loaded list.
            mCommonFields = CommonFields.GetCommonFields(data.CommonFields)
            mWorkTimes = WorkTimes.GetWorkTimes(data.WorkTimes, mWorkspaceType = WorkspaceTypes.Laytime)
            ' The markers are restored after the list is loaded, from the stored GUID text.
            mWorkTimes.DemurrageID = New Guid(workspacefields.DemurrageID)
            mWorkTimes.FreeTimeEndID = New Guid(workspacefields.FreeTimeEndID)
            mDisplayTimes = Nothing

            ' Runs after the work times are loaded, because it recomputes each entry's sort
            ' priority.
            If mDataFormatVersion = 0 Then Me.UpdateFrom0to1()
        ElseIf IsTemplate() Then
            Dim templaterow As dsStatementTemplate.TemplateRow = Utilities.ReadFromTemplateFile(Filename).Template.Rows(0)

            If templaterow.WorkspaceType <> mWorkspaceType Then Throw New Exception("Invalid template type.")
            mStatementDocument = templaterow.Body & Nothing
        End If

        Me.MarkOld()
    End Sub

    ''' <summary>
    ''' Returns Nothing without saving; SaveToFile is the path that writes state.
    ''' </summary>
    Public Overrides Function Save() As LordeNoWorkspace
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends the current keys, format version and every work time to CreateOrUpdateSofReport, then
    ''' stores the keys the response returns. The service's first error message is thrown as an
    ''' exception. WorkTimesChanged is cleared only when the call succeeds, because any exception
    ''' skips that line.
    ''' </summary>
    Public Sub UploadSoFReport()
        Dim report As SofReport
        Dim response As SofReportResponse
        Dim services As SofReportService
        ' The array is sized from the list, so an empty list gives a zero-length array.
        Dim worktimes(mWorkTimes.Count - 1) As com.telmevio.downloads.SofReportService.WorkTime
        Dim i As Integer

        report = New SofReport()
        report.SofReportPublicKey = mSoFReportPublicKey
        report.SofReportPrivateKey = mSoFReportPrivateKey
        report.DataFormatVersion = mDataFormatVersion

        For i = 0 To mWorkTimes.Count - 1
            Dim WrTme As WorkTime

            WrTme = mWorkTimes(i)
            worktimes(i) = New com.telmevio.downloads.SofReportService.WorkTime()
            With worktimes(i)
                .Activity = WrTme.Activity
                .Remarks = WrTme.Remarks
                .SortPriority = WrTme.SortPriority
                ' The en-US culture fixes the English month abbreviations and the format. The
                ' quoted offset is literal text, not the machine's offset. UpdateSoFReport reads
                ' this text back by fixed character positions.
                .StartTimeString = WrTme.TimeStart.ToString("dd MMM yyyy HH':'mm':'ss '-0600'", CultureInfo.CreateSpecificCulture("en-US"))
                If WrTme.TimeEnd = Nothing Then
                    ' Fixed text standing for "no end time"; UpdateSoFReport compares against the
                    ' same string to restore an empty end.
                    .EndTimeString = "01 Jan 1900 00:00:00 -0600"
                Else
                    .EndTimeString = WrTme.TimeEnd.ToString("dd MMM yyyy HH':'mm':'ss '-0600'", CultureInfo.CreateSpecificCulture("en-US"))
                End If
            End With
        Next
        report.WorkTimes = worktimes

        services = New SofReportService()
        Try
            ' The proxy timeout is in milliseconds, so the call waits at most ten seconds.
            services.Timeout = 10000

            response = services.CreateOrUpdateSofReport(report)

            If response.Errors.Length > 0 Then
                Throw New Exception(response.Errors(0))
            End If

            mSoFReportPublicKey = response.SofReport.SofReportPublicKey
            mSoFReportPrivateKey = response.SofReport.SofReportPrivateKey

        Finally
            ' Disposing in Finally releases the proxy even when the call or the error check
            ' throws.
            services.Dispose()
        End Try

        WorkTimesChanged = False
    End Sub


    ''' <summary>
    ''' A non-empty key replaces the stored public key before loading. Otherwise the stored key is
    ''' used and must not be empty. The work-time list is rebuilt from the response.
    ''' </summary>
    Public Sub UpdateSoFReport(Optional ByVal key As Object = "")
        Dim response As SofReportResponse
        Dim Max As Integer
        Dim i As Integer
        Dim worktimes() As com.telmevio.downloads.SofReportService.WorkTime

        If Len(key) > 0 Then
            mSoFReportPublicKey = CType(key, String)
        Else
            If Len(mSoFReportPublicKey) = 0 Then
                Throw New Exception("Need report key.")
            End If
        End If

        Using services As New SofReportService()
            services.Timeout = 10000

            response = services.LoadSofReport(mSoFReportPublicKey)

            If response.Errors.Length > 0 Then
                Throw New Exception(response.Errors(0))
            End If

        End Using

        ' Newer report formats are refused before anything changes. Data("Code") =
        ' "VersionUpgradeRequired" lets callers tell this case apart from other failures.
        If response.SofReport.DataFormatVersion > 1 Then
            Dim ex As Exception
            ex = New Exception("The data you requested requires that you upgrade to the latest version of this application.")
            ex.Data.Add("Code", "VersionUpgradeRequired")
            Throw ex
        End If

        ' The list is cleared only after a successful load and the version check, so a failed call
        ' leaves the existing entries in place.
        mWorkTimes.Clear()
        Max = response.SofReport.WorkTimes.Length - 1
        worktimes = response.SofReport.WorkTimes

        For i = 0 To Max
            Dim WrTme1, WrTme2, WrTme3 As WorkTime

            WrTme1 = WorkTime.NewWorkTime
            With worktimes(i)
                WrTme1.Activity = .Activity
                WrTme1.Remarks = .Remarks
                WrTme1.SortPriority = .SortPriority
                ' Reads fixed positions of the upload format: characters 1-11 are the date and
                ' 13-17 are HH:mm. The seconds and offset text are ignored.
                WrTme1.DateStartDisplay = Left(.StartTimeString, 11)
                WrTme1.TimeStartDisplay = Mid(.StartTimeString, 13, 5)
                ' The "no end" text from UploadSoFReport maps back to an empty end.
                If .EndTimeString = "01 Jan 1900 00:00:00 -0600" Then
                    WrTme1.TimeEnd = Nothing
                Else
                    WrTme1.DateEndDisplay = Left(.EndTimeString, 11)
                    WrTme1.TimeEndDisplay = Mid(.EndTimeString, 13, 5)
                    ' When an end does not meet the next entry's start, the end becomes a separate
                    ' "(end)" entry starting at that time, and the source entry loses its end. An
                    ' end that matches the next start is kept.
                    If i < Max Then
                        If .EndTimeString <> worktimes(i + 1).StartTimeString Then
                            WrTme1.TimeEnd = Nothing
                            WrTme2 = WorkTime.NewWorkTime
                            WrTme2.Activity = .Activity & " (end)"
                            WrTme2.Remarks = ""
                            WrTme2.SortPriority = .SortPriority
                            WrTme2.TimeEnd = Nothing
                            WrTme2.DateStartDisplay = Left(.EndTimeString, 11)
                            WrTme2.TimeStartDisplay = Mid(.EndTimeString, 13, 5)
                            mWorkTimes.Add(WrTme2)
                        End If
                    Else
                        'Add an ending activity to the last activity.
                        WrTme3 = WorkTime.NewWorkTime
                        ' The last entry with an end always gets an "(end)" entry. Like the one
                        ' above, it is added to the list before its source entry.
                        WrTme1.TimeEnd = Nothing
                        WrTme3.Activity = .Activity & " (end)"
                        WrTme3.Remarks = ""
                        WrTme3.SortPriority = .SortPriority
                        WrTme3.TimeEnd = Nothing
                        WrTme3.DateStartDisplay = Left(.EndTimeString, 11)
                        WrTme3.TimeStartDisplay = Mid(.EndTimeString, 13, 5)
                        mWorkTimes.Add(WrTme3)
                    End If
                End If
            End With
            ' The source entry is added after any "(end)" entry created from it; displays sort by
            ' time, so insertion order does not decide row order there.
            mWorkTimes.Add(WrTme1)
        Next i

        'Update FromFormatVersion0To1
        If response.SofReport.DataFormatVersion = 0 Then Me.UpdateFrom0to1()

    End Sub

End Class
