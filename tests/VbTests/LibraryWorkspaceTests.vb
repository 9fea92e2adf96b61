Imports System.ComponentModel
Imports System.IO
Imports LordeNo.Library
Imports Xunit

''' <summary>
''' The Library's statement jobs as the common module drives them: work times entered through the
''' display properties the grids bind to, the laytime calculation, display times and the rules.
''' </summary>
Public Class LibraryWorkspaceTests

    ''' <summary>
    ''' Values go in through the string display properties that the grids bind to: dates as
    ''' yyyy-MM-dd, times as HHmm, percents as whole numbers. Each line is marked OnStatement, and
    ''' free time defaults to "0".
    ''' </summary>
    Friend Shared Function AddLine(ByVal ws As LordeNoWorkspace, ByVal day As String, ByVal time As String, ByVal activity As String, _
                                   ByVal laytime As String, Optional ByVal freeTime As String = "0") As WorkTime
        Dim wt As WorkTime = ws.WorkTimes.AddNew()
        wt.Activity = activity
        wt.DateStartDisplay = day
        wt.TimeStartDisplay = time
        wt.OnStatement = True
        wt.LaytimePercentDisplay = laytime
        wt.FreeTimePercentDisplay = freeTime
        Return wt
    End Function

    ''' <summary>2 days allowed, 6 hours of free time; the last line ends the clock.</summary>
    Friend Shared Function NewLaytime(ByVal completed As String) As LordeNoWorkspace
        Dim ws As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(LordeNoWorkspace.WorkspaceTypes.Laytime, Nothing)
        ws.CargoQuantity = 10000
        ws.CargoRate = 5000
        ws.DemurrageRate = 1000
        ws.DespatchRate = 500
        ws.FreeTimeHoursDisplay = "6"
        AddLine(ws, "2024-03-04", "0800", "NOR tendered", "0", "100")
        AddLine(ws, "2024-03-04", "2000", "Loading commenced", "100")
        AddLine(ws, "2024-03-05", "0800", "Rain", "0")
        AddLine(ws, "2024-03-05", "2000", "Loading resumed", "100")
        AddLine(ws, completed, "0800", "Loading completed", "0")
        Return ws
    End Function

    Private Shared Function FindLine(ByVal ws As LordeNoWorkspace, ByVal activity As String) As WorkTime
        ' Single fails the test if the activity is missing or occurs more than once.
        Return ws.WorkTimes.Cast(Of WorkTime)().Single(Function(w) w.Activity = activity)
    End Function

    Private Shared Function ErrorText(ByVal wt As WorkTime, ByVal column As String) As String
        ' The IDataErrorInfo indexer gives a column's error text, and "" when that column is
        ' valid.
        Return CType(wt, IDataErrorInfo)(column)
    End Function

    <Fact>
    Public Sub Laytime_OnDemurrage_AddsFreeTimeAndDemurrageLines()
        Dim ws As LordeNoWorkspace = NewLaytime("2024-03-07")
        ws.CalculateDemurrage()

        ' 0.25 days lost at 1000 a day gives 250 due. The allowed 48 hours run out 6 + 12 + 30
        ' hours after 14:00 on the 4th, which is 02:00 on the 7th.
        Assert.Equal(2D, ws.TimeAllowed)
        Assert.Equal(2.25D, ws.TimeUsed)
        Assert.Equal(0.25D, ws.TimeLost)
        Assert.Equal((250D).ToString("n2"), ws.AmountDue)
        Assert.Equal("Demurrage Due:", ws.AmountDueCaption)
        Assert.Equal("Time Lost", ws.TimeLostCaption)
        Assert.Equal("2 days 6 hours 0 minutes", ws.TimeUsedText)
        Assert.Equal(New Date(2024, 3, 4, 14, 0, 0), FindLine(ws, "Free Time Ended").TimeStart)
        Assert.Equal(New Date(2024, 3, 7, 2, 0, 0), FindLine(ws, "Vessel on Demurrage").TimeStart)
        Assert.False(ws.RecalculateNeeded)
    End Sub

    <Fact>
    Public Sub Laytime_FinishedEarly_GivesDespatch()
        Dim ws As LordeNoWorkspace = NewLaytime("2024-03-06")
        ws.CalculateDemurrage()

        ' Finishing on the 6th counts 6 + 12 + 12 = 30 h = 1.25 days; the 0.75 days gained at a
        ' despatch rate of 500 give 375.
        Assert.Equal(1.25D, ws.TimeUsed)
        Assert.Equal((375D).ToString("n2"), ws.AmountDue)
        Assert.Equal("Despatch Receivable:", ws.AmountDueCaption)
        Assert.Equal("Time Gained", ws.TimeLostCaption)
        Assert.DoesNotContain(ws.WorkTimes.Cast(Of WorkTime)(), Function(w) w.Activity = "Vessel on Demurrage")
    End Sub

    <Fact>
    Public Sub Laytime_RecalculatedTwice_KeepsOneLineEach()
        Dim ws As LordeNoWorkspace = NewLaytime("2024-03-07")
        ws.CalculateDemurrage()
        ws.CalculateDemurrage()

        ' 7 is the 5 entered lines plus one Free Time Ended line and one Vessel on Demurrage line,
        ' so a second calculation replaces the generated lines instead of adding more.
        Assert.Equal(7, ws.WorkTimes.Count)
        Assert.Equal(2.25D, ws.TimeUsed)
    End Sub

    <Fact>
    Public Sub Laytime_FreeTimeRaised_RecalculatesWithTheLinesOwnFreeTimePercents()
        Dim ws As LordeNoWorkspace = NewLaytime("2024-03-07")
        Dim loading As WorkTime = FindLine(ws, "Loading commenced")
        loading.FreeTimePercentDisplay = "100"
        ws.CalculateDemurrage()
        ws.FreeTimeHoursDisplay = "18"
        ws.CalculateDemurrage()

        ' The display "100" is stored as the fraction 1.
        Assert.Equal(1D, loading.FreeTimePercent)
        ' With 18 free hours counted on both lines, 12 h (08:00 to 20:00 on the 4th) plus 6 h ends
        ' free time at 02:00 on the 5th.
        Assert.Equal(New Date(2024, 3, 5, 2, 0, 0), FindLine(ws, "Free Time Ended").TimeStart)
    End Sub

    <Fact>
    Public Sub Laytime_NoTimeAllowed_GoesOnDemurrageWhenTheFirstCountingLineStarts()
        Dim ws As LordeNoWorkspace = NewLaytime("2024-03-07")
        ws.CargoQuantity = 0
        ws.CalculateDemurrage()

        ' The first line that counts is the one free time ends with.
        Assert.Equal(New Date(2024, 3, 4, 14, 0, 0), FindLine(ws, "Vessel on Demurrage").TimeStart)
        ' With 0 cargo, no time is allowed, so all 2.25 days used are lost.
        Assert.Equal(2.25D, ws.TimeLost)
    End Sub

    <Fact>
    Public Sub Laytime_InvalidLine_IsRefused()
        Dim ws As LordeNoWorkspace = NewLaytime("2024-03-07")
        ' A blank new line fails validation, and that blocks the whole calculation.
        ws.WorkTimes.AddNew()

        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() ws.CalculateDemurrage())
        Assert.Equal("Cannot calculate due to invalid data entry(ies).", ex.Message)
    End Sub

    <Fact>
    Public Sub Laytime_LastLineCounting_IsRefused()
        Dim ws As LordeNoWorkspace = NewLaytime("2024-03-07")
        ' Time cannot count on the last line, because its start is where the laytime clock stops.
        FindLine(ws, "Loading completed").LaytimePercentDisplay = "50"

        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() ws.CalculateDemurrage())
        Assert.StartsWith("The laytime clock stops at the start time of the last activity", ex.Message)
    End Sub

    <Fact>
    Public Sub DisplayTimes_SofEntryOverMidnight_IsSplitPerDay()
        Dim ws As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(LordeNoWorkspace.WorkspaceTypes.SOF, Nothing)
        Dim wt As WorkTime = AddLine(ws, "2024-03-04", "2200", "Discharging", "0")
        wt.DateEndDisplay = "2024-03-06"
        wt.TimeEndDisplay = "0300"

        Dim rows As DisplayTimes = ws.GetDisplayTimes(True)

        ' From 22:00 on 4 March to 03:00 on 6 March splits into three day rows; 4 March 2024 is a
        ' Monday.
        Assert.Equal({"2200-2400", "0000-2400", "0000-0300"}, rows.Select(Function(r) r.Hours).ToArray())
        Assert.Equal({"MON", "TUE", "WED"}, rows.Select(Function(r) r.Day).ToArray())
        Assert.Equal(New Date(2024, 3, 5), rows(1).StartDate)
        Assert.All(rows, Sub(r) Assert.Equal("Discharging", r.Activity))
        ' The split is made only in the display rows; the workspace still has its single line.
        Assert.Equal(1, ws.WorkTimes.Count)
    End Sub

    <Fact>
    Public Sub DisplayTimes_Laytime_RefusedUntilCalculated()
        Dim ws As LordeNoWorkspace = NewLaytime("2024-03-07")

        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() ws.GetDisplayTimes(True))
        Assert.Equal("You must calculate laytime before performing this function.", ex.Message)

        ws.CalculateDemurrage()
        Dim rows As DisplayTimes = ws.GetDisplayTimes(False)
        Assert.Equal("Vessel on Demurrage", rows(rows.Count - 2).Activity)
        ' 2 06:00 is 2.25 days, written as days then hh:mm.
        Assert.Equal("2 06:00", rows(rows.Count - 1).TotalTimeUsed)
    End Sub

    <Fact>
    Public Sub TimeEntry_HoursAloneAreOnTheHour()
        Dim ws As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(LordeNoWorkspace.WorkspaceTypes.SOF, Nothing)
        ' An hour typed alone, such as "10" or "9", is read as that hour on the hour.
        Dim wt As WorkTime = AddLine(ws, "2024-03-04", "10", "Shifting", "0")
        wt.DateEndDisplay = "2024-03-04"
        wt.TimeEndDisplay = "9"

        Assert.Equal(New Date(2024, 3, 4, 10, 0, 0), wt.TimeStart)
        ' The end "9" falls before the 10:00 start on the same date, so the end rolls to 09:00 on
        ' the next day.
        Assert.Equal(New Date(2024, 3, 5, 9, 0, 0), wt.TimeEnd)
    End Sub

    <Fact>
    Public Sub Rules_StartAfterEnd_IsBroken()
        Dim ws As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(LordeNoWorkspace.WorkspaceTypes.SOF, Nothing)
        Dim wt As WorkTime = AddLine(ws, "2024-03-05", "1000", "Shifting", "0")
        ' The end date is the day before the start, which breaks the rule; moving it to the 6th
        ' clears the rule.
        wt.DateEndDisplay = "2024-03-04"

        Assert.False(ws.IsValid)
        Assert.Equal("Start date/time is after end date/time.", ErrorText(wt, "TimeStart"))
        wt.DateEndDisplay = "2024-03-06"
        Assert.True(ws.IsValid)
    End Sub

    <Fact>
    Public Sub Rules_PercentOutOfRange_IsBroken()
        Dim ws As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(LordeNoWorkspace.WorkspaceTypes.Laytime, Nothing)
        ' 150 is above 100, and -10 is below 0, so both percent rules are broken.
        Dim wt As WorkTime = AddLine(ws, "2024-03-05", "1000", "Shifting", "150", "-10")

        Assert.Equal("Laytime percent to count must be between 0% and 100%.", ErrorText(wt, "LaytimePercent"))
        Assert.Equal("Free time percent to count must be between 0% and 100%.", ErrorText(wt, "FreeTimePercent"))
        Assert.False(wt.IsValid)
    End Sub

    <Fact>
    Public Sub Rules_NewLine_RequiresActivity()
        Dim ws As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(LordeNoWorkspace.WorkspaceTypes.SOF, Nothing)
        Dim wt As WorkTime = ws.WorkTimes.AddNew()

        ' A line from AddNew has no activity, and that is enough to make the whole workspace
        ' invalid.
        Assert.NotEqual("", ErrorText(wt, "Activity"))
        Assert.False(ws.IsValid)
        wt.Activity = "Arrived"
        Assert.Equal("", ErrorText(wt, "Activity"))
        Assert.True(ws.IsValid)
    End Sub

End Class
