Imports DayType = common.RaspClass.DayItem.DayType

Public Class RaspCalcTests
    ' Monday 2024-01-01 to Sunday 2024-01-07.
    Private Shared Function Day(d As Integer, Optional from As String = Nothing, Optional [to] As String = Nothing) As RaspClass.DayItem
        Dim item As New RaspClass.DayItem With {.DateValue = New Date(2024, 1, d)}
        If from IsNot Nothing Then
            item.TimeFrom = Date.Parse("2024-01-0" & d & " " & from)
            item.TimeTo = Date.Parse("2024-01-0" & d & " " & [to])
        End If
        Return item
    End Function

    Private Shared Function Marks(user As RaspClass.UsersItem, d As Integer) As String
        Dim item = user.List.Single(Function(m) m.DateValue = New Date(2024, 1, d))
        Return String.Join(",", item.TypeList.Select(Function(m) m.Type.ToString() & m.DifferenceMinutes))
    End Function

    <Fact>
    Public Sub RaspCalcMarksAWeek()
        Dim settings As New _AliasProfileSettings With {.Day1 = True, .Day2 = True, .Day3 = True, .Day4 = True, .Day5 = True, .AllowedDelay = 10,
            .DaysOff = New List(Of _DaysOff) From {New _DaysOff With {.Day = 2, .Month = 1}}}
        settings.Day1WorkingTime = "09:00-18:00" : settings.Day3WorkingTime = "09:00-18:00" : settings.Day4WorkingTime = "09:00-18:00" : settings.Day5WorkingTime = "09:00-18:00"
        settings.Day3Hours = 8 : settings.Day4Hours = 8 : settings.Day5Hours = 8
        settings.Day3BreakTime = "13:00-14:00" : settings.Day4BreakTime = "13:00-14:00" : settings.Day5BreakTime = "13:00-14:00"
        Dim worker As New RaspClass.UsersItem With {.AliasID = 1, .Settings = settings, .List = New List(Of RaspClass.DayItem) From {
            Day(3, "09:30", "18:30"), Day(4, "09:00", "17:00"), Day(5, "08:50", "19:00"), Day(6, "10:00", "12:00")}}
        Dim managed As New RaspClass.UsersItem With {.AliasID = 2, .Settings = settings, .List = New List(Of RaspClass.DayItem) From {
            Day(1, "09:00", "16:00"), Day(2)}}
        Dim rasp As New RaspClass With {.Users = New List(Of RaspClass.UsersItem) From {worker, managed}, .Comments = New List(Of RaspClass.RaspComment) From {
            New RaspClass.RaspComment With {.AliasID = 2, .DateValue = New Date(2024, 1, 1), .Comment = "changed", .DayStart = "08:00", .Hours = "8"},
            New RaspClass.RaspComment With {.AliasID = 2, .DateValue = New Date(2024, 1, 3), .IsVacation = True}}}

        RaspCalc(rasp, New Date(2024, 1, 1), New Date(2024, 1, 7))

        Assert.Equal(7, worker.List.Count)
        Assert.Equal("Progul0", Marks(worker, 1))
        Assert.Equal("Holiday0", Marks(worker, 2))
        Assert.Equal("Lateness30", Marks(worker, 3))
        Assert.Equal("EarlyCare50", Marks(worker, 4))
        Assert.Equal("OverTime70", Marks(worker, 5))
        Assert.Equal("OverTime120", Marks(worker, 6))
        Assert.Equal("Holiday0", Marks(worker, 7))
        Assert.Equal("Lateness60,EarlyCare50", Marks(managed, 1))
        Assert.Equal("changed", managed.List.Single(Function(m) m.DateValue.Day = 1).Comment)
        Assert.Equal("Holiday0", Marks(managed, 3))
        Assert.Equal("Progul0", Marks(managed, 4))
    End Sub

    <Fact>
    Public Sub GetBreakHoursReadsARange()
        Assert.Equal(0.75D, GetBreakHours("13:00-13:45"))
        Assert.Equal(0D, GetBreakHours(""))
        Assert.Equal(0D, GetBreakHours("13:00"))
        Assert.Equal(-22D, GetBreakHours("23:00-01:00"))
    End Sub
End Class
