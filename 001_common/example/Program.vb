' A timesheet for one user over one week: a 09:00-18:00 profile on weekdays with a lunch break,
' the times the user was present, and the marks RaspCalc gives each day.
Module Program
    Sub Main()
        Dim profile As New _AliasProfileSettings With {.ProfileName = "Office", .AllowedDelay = 10}
        profile.Day1 = True : profile.Day2 = True : profile.Day3 = True : profile.Day4 = True : profile.Day5 = True
        profile.Day1Hours = 8 : profile.Day2Hours = 8 : profile.Day3Hours = 8 : profile.Day4Hours = 8 : profile.Day5Hours = 8
        profile.Day1WorkingTime = "09:00-18:00" : profile.Day2WorkingTime = "09:00-18:00" : profile.Day3WorkingTime = "09:00-18:00"
        profile.Day4WorkingTime = "09:00-18:00" : profile.Day5WorkingTime = "09:00-18:00"
        profile.Day1BreakTime = "13:00-14:00" : profile.Day2BreakTime = "13:00-14:00" : profile.Day3BreakTime = "13:00-14:00"
        profile.Day4BreakTime = "13:00-14:00" : profile.Day5BreakTime = "13:00-14:00"

        Dim user As New RaspClass.UsersItem With {.AliasID = 1, .AliasName = "alice", .Settings = profile}
        For Each present In {"2024-01-02 09:05|18:05", "2024-01-03 09:40|18:30", "2024-01-04 09:00|16:30", "2024-01-05 08:30|19:45", "2024-01-06 10:00|12:00"}
            Dim parts = present.Split("|"c)
            Dim timeFrom = Date.Parse(parts(0))
            user.List.Add(New RaspClass.DayItem With {.DateValue = timeFrom.Date, .TimeFrom = timeFrom, .TimeTo = Date.Parse(timeFrom.ToString("yyyy-MM-dd ") & parts(1))})
        Next
        Dim rasp As New RaspClass With {.Users = New List(Of RaspClass.UsersItem) From {user}}

        RaspCalc(rasp, New Date(2024, 1, 1), New Date(2024, 1, 7))

        For Each item In user.List.OrderBy(Function(m) m.DateValue)
            Dim marks = String.Join(", ", item.TypeList.Select(Function(m) If(m.DifferenceMinutes = 0, m.Type.ToString(), m.Type.ToString() & " " & m.DifferenceMinutes & " min")))
            Console.WriteLine(item.DateValue.ToString("ddd yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & ": " & If(marks = "", "Normal", marks))
        Next
    End Sub
End Module
