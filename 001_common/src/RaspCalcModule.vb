''' <summary>
''' Fills in and classifies a per-user attendance schedule for a date range, changing the passed
''' RaspClass in place. RaspCalc makes three passes in a fixed order. First it makes sure every user
''' has a day item for each calendar day in the range. Then it copies comment overrides onto
''' matching days. Last, it tags each day with DayType entries (Holiday, Progul, EarlyCare,
''' Lateness, OverTime) and their minute differences, comparing punch times with either the override
''' or the weekday settings. AddDayItemTypeList keeps one entry per type, and GetBreakHours turns a
''' "from - to" break string into hours added to the expected shift.
''' </summary>
Public Module RaspCalcModule
    ''' <summary>
    ''' Must run its passes in this order: the comment pass can only reach day items that exist, and
    ''' the classification pass reads the Fix fields the comment pass sets.
    ''' </summary>
    Public Sub RaspCalc(Rasp As RaspClass, DateFrom As DateTime, DateTo As DateTime)
        ' Truncates the start to midnight and pushes the end to the last second of its day, so any
        ' time of day in either argument selects whole days.
        Dim DateFromStart As New DateTime(DateFrom.Year, DateFrom.Month, DateFrom.Day, 0, 0, 0)
        Dim DateToEnd As New DateTime(DateTo.Year, DateTo.Month, DateTo.Day, 23, 59, 59)
        Dim DateToEndNext = DateToEnd.AddDays(1)
        ' The day count is the Days part of the span from the start midnight to one day past the
        ' end. For example, from day 1 at 10:00 to day 3 gives 3 days 23:59:59, so Days is 3 and
        ' days 1, 2 and 3 are visited. If DateTo is before DateFrom the count is negative and
        ' Enumerable.Range throws.
        For Each day As DateTime In Enumerable.Range(0, (DateToEndNext - DateFromStart).Days).Select(Function(i) DateFromStart.AddDays(i))
            For Each us As RaspClass.UsersItem In Rasp.Users
                ' Matches on year, month and day only, so an existing item with any time part
                ' counts as covering the day.
                If us.List.Find(Function(m) m.DateValue.Day = day.Day And m.DateValue.Month = day.Month And m.DateValue.Year = day.Year) Is Nothing Then
                    ' A missing day gets a blank item stamped at midnight, with default punch
                    ' times, so the later pass sees it as a day with no attendance.
                    us.List.Add(New RaspClass.DayItem With {.DateValue = New DateTime(day.Year, day.Month, day.Day)})
                    ' Skips to the next user, so the sort below is not run after an insert.
                    Continue For
                Else
                    ' Sorts newest first, but only when the day already exists. Items added for
                    ' later days stay at the end until a later existing day triggers this sort.
                    us.List = us.List.OrderByDescending(Function(m) m.DateValue).ToList()
                End If
            Next
        Next

        ' Overlays each comment onto the days of users whose AliasID matches. Several comments for
        ' the same user and date are applied in order, so the last one's values remain.
        For Each comment In Rasp.Comments
            For Each us In Rasp.Users
                If us.AliasID = comment.AliasID Then
                    For Each day As RaspClass.DayItem In us.List
                        ' Exact DateTime equality, so a comment only hits a day whose DateValue
                        ' has the same time part. The items created above are at midnight.
                        If day.DateValue = comment.DateValue Then
                            day.Comment = comment.Comment
                            ' FixDayStart, FixDayEnd and FixHours are strings; a non-empty value
                            ' in any of them later switches the day from the weekday rules to the
                            ' override rules.
                            day.FixDayStart = comment.DayStart
                            day.FixDayEnd = comment.DayEnd
                            day.FixHours = comment.Hours
                            day.FixVacation = comment.IsVacation
                        End If
                    Next
                End If
            Next
        Next
        ' Classification pass: every day item gets its TypeList filled, then sorted.
        For Each userItem In Rasp.Users
            For Each dayItem In userItem.List
                ' Ensures a list exists so AddDayItemTypeList, which ignores a Nothing list,
                ' actually records the tags.
                If dayItem.TypeList Is Nothing Then dayItem.TypeList = New List(Of RaspClass.DayItem.DayItemDetails)
                ' Both punch times hashing to zero is taken as a day with no punches; the default
                ' DateTime value, as on the blank items added above, hashes to zero.
                If dayItem.TimeFrom.GetHashCode = 0 AndAlso dayItem.TimeTo.GetHashCode = 0 Then ' ПОЛНЫЙ ПРОГУЛ
                    ' A comment marking the day as vacation makes an unpunched day a Holiday,
                    ' whatever the weekday settings say.
                    If dayItem.FixVacation Then 'ПРАЗДНИЧНЫЙ!
                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Holiday)
                    Else
                        ' Default settings are created on demand so the weekday flags and delays
                        ' can be read; a user without settings then gets whatever those defaults
                        ' hold.
                        If userItem.Settings Is Nothing Then userItem.Settings = New _AliasProfileSettings
                        Select Case dayItem.DateValue.DayOfWeek
                            Case DayOfWeek.Monday
                                ' An unpunched day is Progul only when the weekday is enabled in
                                ' the settings and CheckDayOff returns true for the DaysOff list
                                ' and this date; in every other case it is a Holiday. The same
                                ' rule repeats for each weekday with its own DayN flag.
                                If userItem.Settings.Day1 AndAlso CommonMethods.CheckDayOff(userItem.Settings.DaysOff, dayItem.DateValue) Then
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Progul)
                                Else
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Holiday)
                                End If
                            Case DayOfWeek.Tuesday
                                If userItem.Settings.Day2 AndAlso CommonMethods.CheckDayOff(userItem.Settings.DaysOff, dayItem.DateValue) Then
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Progul)
                                Else
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Holiday)
                                End If
                            Case DayOfWeek.Wednesday
                                If userItem.Settings.Day3 AndAlso CommonMethods.CheckDayOff(userItem.Settings.DaysOff, dayItem.DateValue) Then
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Progul)
                                Else
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Holiday)
                                End If
                            Case DayOfWeek.Thursday
                                If userItem.Settings.Day4 AndAlso CommonMethods.CheckDayOff(userItem.Settings.DaysOff, dayItem.DateValue) Then
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Progul)
                                Else
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Holiday)
                                End If
                            Case DayOfWeek.Friday
                                If userItem.Settings.Day5 AndAlso CommonMethods.CheckDayOff(userItem.Settings.DaysOff, dayItem.DateValue) Then
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Progul)
                                Else
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Holiday)
                                End If
                            Case DayOfWeek.Saturday
                                If userItem.Settings.Day6 AndAlso CommonMethods.CheckDayOff(userItem.Settings.DaysOff, dayItem.DateValue) Then
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Progul)
                                Else
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Holiday)
                                End If
                            Case DayOfWeek.Sunday
                                If userItem.Settings.Day7 AndAlso CommonMethods.CheckDayOff(userItem.Settings.DaysOff, dayItem.DateValue) Then
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Progul)
                                Else
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Holiday)
                                End If
                        End Select
                    End If
                Else
                    ' Any non-empty override field replaces the weekday rules for this day.
                    ' FixDayEnd takes part only in this test and is not used in the calculations
                    ' below.
                    If dayItem.FixDayStart <> "" OrElse dayItem.FixDayEnd <> "" OrElse dayItem.FixHours <> "" Then 'ИЗМЕНЕН ГРАФИК
                        ' Worked minutes from first to last punch; the Double is rounded into an
                        ' Integer, so 510.4 becomes 510.
                        Dim kolmin As Integer = dayItem.TimeTo.Subtract(dayItem.TimeFrom).TotalMinutes 'КОЛ-ВО МИНУТ ФАКТ

                        If userItem.Settings Is Nothing Then userItem.Settings = New _AliasProfileSettings

                        If dayItem.FixHours <> "" Then 'ЕСТЬ КАКОЙ-ТО ОБЩИЙ ГРАФИК ПО ЧАСАМ
                            ' FixHours is converted from a string to Decimal with the current
                            ' culture and throws if it is not numeric. Example: FixHours "8", 450
                            ' worked minutes and AllowedDelay 10 give 480 > 460, so EarlyCare is
                            ' recorded with 20 minutes.
                            If CType(dayItem.FixHours, Decimal) * 60 > kolmin + userItem.Settings.AllowedDelay Then 'РАННИЙ ПОДХОД
                                AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.EarlyCare, CType(dayItem.FixHours, Decimal) * 60 - (kolmin + userItem.Settings.AllowedDelay))
                            End If
                            ' No delay allowance applies on the overtime side: with FixHours "8",
                            ' 500 worked minutes gives OverTime of 20, and the Decimal result is
                            ' rounded to the Integer parameter.
                            If CType(dayItem.FixHours, Decimal) * 60 < kolmin Then 'ПЕРЕРАБОТКА
                                AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin - CType(dayItem.FixHours, Decimal) * 60)
                            End If
                        End If

                        ' A fixed start only affects lateness; without FixHours no EarlyCare or
                        ' OverTime is produced on override days.
                        If dayItem.FixDayStart <> "" Then
                            ' Appending " - 23:59:59" turns the start time into a range string,
                            ' the form the weekday WorkingTime settings are passed in, with the
                            ' end of the day as its close. The call runs twice, once as the
                            ' condition and again, with AllowedDelay added, as the recorded
                            ' minutes.
                            If CommonMethods.CheckWorkingTimeLate((dayItem.FixDayStart & " - 23:59:59"), dayItem.TimeFrom, userItem.Settings.AllowedDelay) Then 'ПОЗДНИЙ ПОДХОД
                                AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate((dayItem.FixDayStart & " - 23:59:59"), dayItem.TimeFrom, userItem.Settings.AllowedDelay) + userItem.Settings.AllowedDelay)
                            End If
                        End If
                    Else 'ОБЫЧНЫЙ ГРАФИК
                        ' Ordinary schedule: the expected length for the weekday is its hours plus
                        ' the break length from GetBreakHours, compared in minutes against the
                        ' worked time.
                        Dim kolmin As Integer = dayItem.TimeTo.Subtract(dayItem.TimeFrom).TotalMinutes 'КОЛ-ВО МИНУТ ФАКТ
                        ' Settings may already have been created on an earlier day of the same
                        ' user; this only creates them the first time.
                        If userItem.Settings Is Nothing Then userItem.Settings = New _AliasProfileSettings
                        Select Case dayItem.DateValue.DayOfWeek
                            Case DayOfWeek.Monday 'ПОНЕДЕЛЬНИК
                                ' For an enabled Monday, the three checks run independently, so
                                ' one day can carry EarlyCare and Lateness together. EarlyCare and
                                ' OverTime cannot both be recorded, because OverTime needs more
                                ' minutes than expected and EarlyCare needs fewer.
                                If userItem.Settings.Day1 Then
                                    ' Example: Day1Hours 8 and Day1BreakTime "12:00 - 13:00"
                                    ' expect 540 minutes; 520 worked minutes with AllowedDelay 10
                                    ' gives 540 > 530, so EarlyCare is recorded with 10 minutes.
                                    If (userItem.Settings.Day1Hours + GetBreakHours(userItem.Settings.Day1BreakTime)) * 60 > kolmin + userItem.Settings.AllowedDelay Then 'РАННИЙ ПОДХОД
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.EarlyCare, ((userItem.Settings.Day1Hours + GetBreakHours(userItem.Settings.Day1BreakTime)) * 60 - (kolmin + userItem.Settings.AllowedDelay)))
                                    End If
                                    ' Lateness is judged against the weekday's WorkingTime string
                                    ' and the first punch. The recorded minutes are the call's
                                    ' result plus AllowedDelay, so the figure includes the
                                    ' tolerated delay.
                                    If CommonMethods.CheckWorkingTimeLate(userItem.Settings.Day1WorkingTime, dayItem.TimeFrom, userItem.Settings.AllowedDelay) Then 'ПОЗДНИЙ ПОДХОД
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(userItem.Settings.Day1WorkingTime, dayItem.TimeFrom, userItem.Settings.AllowedDelay) + userItem.Settings.AllowedDelay)
                                    End If
                                    ' Overtime ignores AllowedDelay. With 540 expected minutes,
                                    ' 555 worked minutes records OverTime of 15.
                                    If (userItem.Settings.Day1Hours + GetBreakHours(userItem.Settings.Day1BreakTime)) * 60 < kolmin Then 'ПЕРЕРАБОТКА
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin - (userItem.Settings.Day1Hours + GetBreakHours(userItem.Settings.Day1BreakTime)) * 60)
                                    End If
                                Else
                                    ' A punched day that is disabled in the settings counts all of
                                    ' its worked minutes as OverTime, with no break deduction and
                                    ' no lateness check.
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin)
                                End If
                            ' Tuesday through Sunday repeat the Monday logic with their own DayN,
                            ' DayNHours, DayNBreakTime and DayNWorkingTime settings; a change to
                            ' the rule has to be made in all seven cases.
                            Case DayOfWeek.Tuesday 'ВТОРНИК
                                If userItem.Settings.Day2 Then
                                    If (userItem.Settings.Day2Hours + GetBreakHours(userItem.Settings.Day2BreakTime)) * 60 > kolmin + userItem.Settings.AllowedDelay Then 'РАННИЙ ПОДХОД
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.EarlyCare, ((userItem.Settings.Day2Hours + GetBreakHours(userItem.Settings.Day2BreakTime)) * 60 - (kolmin + userItem.Settings.AllowedDelay)))
                                    End If
                                    If CommonMethods.CheckWorkingTimeLate(userItem.Settings.Day2WorkingTime, dayItem.TimeFrom, userItem.Settings.AllowedDelay) Then 'ПОЗДНИЙ ПОДХОД
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(userItem.Settings.Day2WorkingTime, dayItem.TimeFrom, userItem.Settings.AllowedDelay) + userItem.Settings.AllowedDelay)
                                    End If
                                    If (userItem.Settings.Day2Hours + GetBreakHours(userItem.Settings.Day2BreakTime)) * 60 < kolmin Then 'ПЕРЕРАБОТКА
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin - (userItem.Settings.Day2Hours + GetBreakHours(userItem.Settings.Day2BreakTime)) * 60)
                                    End If
                                Else
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin)
                                End If
                            Case DayOfWeek.Wednesday 'СРЕДА
                                If userItem.Settings.Day3 Then
                                    If (userItem.Settings.Day3Hours + GetBreakHours(userItem.Settings.Day3BreakTime)) * 60 > kolmin + userItem.Settings.AllowedDelay Then 'РАННИЙ ПОДХОД
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.EarlyCare, ((userItem.Settings.Day3Hours + GetBreakHours(userItem.Settings.Day3BreakTime)) * 60 - (kolmin + userItem.Settings.AllowedDelay)))
                                    End If
                                    If CommonMethods.CheckWorkingTimeLate(userItem.Settings.Day3WorkingTime, dayItem.TimeFrom, userItem.Settings.AllowedDelay) Then 'ПОЗДНИЙ ПОДХОД
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(userItem.Settings.Day3WorkingTime, dayItem.TimeFrom, userItem.Settings.AllowedDelay) + userItem.Settings.AllowedDelay)
                                    End If
                                    If (userItem.Settings.Day3Hours + GetBreakHours(userItem.Settings.Day3BreakTime)) * 60 < kolmin Then 'ПЕРЕРАБОТКА 
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin - (userItem.Settings.Day3Hours + GetBreakHours(userItem.Settings.Day3BreakTime)) * 60)
                                    End If
                                Else
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin) 'ПЕРЕРАБОТКА
                                End If
                            Case DayOfWeek.Thursday 'ЧЕТВЕРГ
                                If userItem.Settings.Day4 Then
                                    If (userItem.Settings.Day4Hours + GetBreakHours(userItem.Settings.Day4BreakTime)) * 60 > kolmin + userItem.Settings.AllowedDelay Then 'РАННИЙ ПОДХОД
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.EarlyCare, ((userItem.Settings.Day4Hours + GetBreakHours(userItem.Settings.Day4BreakTime)) * 60 - (kolmin + userItem.Settings.AllowedDelay)))
                                    End If
                                    If CommonMethods.CheckWorkingTimeLate(userItem.Settings.Day4WorkingTime, dayItem.TimeFrom, userItem.Settings.AllowedDelay) Then 'ПОЗДНИЙ ПОДХОД
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(userItem.Settings.Day4WorkingTime, dayItem.TimeFrom, userItem.Settings.AllowedDelay) + userItem.Settings.AllowedDelay)
                                    End If
                                    If (userItem.Settings.Day4Hours + GetBreakHours(userItem.Settings.Day4BreakTime)) * 60 < kolmin Then 'ПЕРЕРАБОТКА
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin - (userItem.Settings.Day4Hours + GetBreakHours(userItem.Settings.Day4BreakTime)) * 60)
                                    End If
                                Else
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin) 'ПЕРЕРАБОТКА
                                End If
                            Case DayOfWeek.Friday 'ПЯТНИЦА
                                If userItem.Settings.Day5 Then
                                    If (userItem.Settings.Day5Hours + GetBreakHours(userItem.Settings.Day5BreakTime)) * 60 > kolmin + userItem.Settings.AllowedDelay Then 'РАННИЙ ПОДХОД
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.EarlyCare, ((userItem.Settings.Day5Hours + GetBreakHours(userItem.Settings.Day5BreakTime)) * 60 - (kolmin + userItem.Settings.AllowedDelay)))
                                    End If
                                    If CommonMethods.CheckWorkingTimeLate(userItem.Settings.Day5WorkingTime, dayItem.TimeFrom, userItem.Settings.AllowedDelay) Then 'ПОЗДНИЙ ПОДХОД
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(userItem.Settings.Day5WorkingTime, dayItem.TimeFrom, userItem.Settings.AllowedDelay) + userItem.Settings.AllowedDelay)
                                    End If
                                    If (userItem.Settings.Day5Hours + GetBreakHours(userItem.Settings.Day5BreakTime)) * 60 < kolmin Then 'ПЕРЕРАБОТКА
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin - (userItem.Settings.Day5Hours + GetBreakHours(userItem.Settings.Day5BreakTime)) * 60)
                                    End If
                                Else
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin) 'ПЕРЕРАБОТКА
                                End If
                            Case DayOfWeek.Saturday 'СУББОТА
                                If userItem.Settings.Day6 Then
                                    If (userItem.Settings.Day6Hours + GetBreakHours(userItem.Settings.Day6BreakTime)) * 60 > kolmin + userItem.Settings.AllowedDelay Then 'РАННИЙ ПОДХОД
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.EarlyCare, ((userItem.Settings.Day6Hours + GetBreakHours(userItem.Settings.Day6BreakTime)) * 60 - (kolmin + userItem.Settings.AllowedDelay)))
                                    End If
                                    If CommonMethods.CheckWorkingTimeLate(userItem.Settings.Day6WorkingTime, dayItem.TimeFrom, userItem.Settings.AllowedDelay) Then 'ПОЗДНИЙ ПОДХОД
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(userItem.Settings.Day6WorkingTime, dayItem.TimeFrom, userItem.Settings.AllowedDelay) + userItem.Settings.AllowedDelay)
                                    End If
                                    If (userItem.Settings.Day6Hours + GetBreakHours(userItem.Settings.Day6BreakTime)) * 60 < kolmin Then 'ПЕРЕРАБОТКА
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin - (userItem.Settings.Day6Hours + GetBreakHours(userItem.Settings.Day6BreakTime)) * 60)
                                    End If
                                Else
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin) 'ПЕРЕРАБОТКА
                                End If
                            Case DayOfWeek.Sunday 'ВОСКРЕСЕНЬЕ
                                If userItem.Settings.Day7 Then
                                    If (userItem.Settings.Day7Hours + GetBreakHours(userItem.Settings.Day7BreakTime)) * 60 > kolmin + userItem.Settings.AllowedDelay Then 'РАННИЙ ПОДХОД
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.EarlyCare, ((userItem.Settings.Day7Hours + GetBreakHours(userItem.Settings.Day7BreakTime)) * 60 - (kolmin + userItem.Settings.AllowedDelay)))
                                    End If
                                    If CommonMethods.CheckWorkingTimeLate(userItem.Settings.Day7WorkingTime, dayItem.TimeFrom, userItem.Settings.AllowedDelay) Then 'ПОЗДНИЙ ПОДХОД
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(userItem.Settings.Day7WorkingTime, dayItem.TimeFrom, userItem.Settings.AllowedDelay) + userItem.Settings.AllowedDelay)
                                    End If
                                    If (userItem.Settings.Day7Hours + GetBreakHours(userItem.Settings.Day7BreakTime)) * 60 < kolmin Then 'ПЕРЕРАБОТКА
                                        AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin - (userItem.Settings.Day7Hours + GetBreakHours(userItem.Settings.Day7BreakTime)) * 60)
                                    End If
                                Else
                                    AddDayItemTypeList(dayItem.TypeList, RaspClass.DayItem.DayType.OverTime, kolmin) 'ПЕРЕРАБОТКА
                                End If
                        End Select
                    End If
                End If
                ' Largest difference first, so the first entry is the biggest deviation of the
                ' day. Holiday and Progul carry zero minutes and sort after any tag with positive
                ' minutes.
                dayItem.TypeList = dayItem.TypeList.OrderByDescending(Function(m) m.DifferenceMinutes).ToList()
            Next
        Next
    End Sub
    ''' <summary>
    ''' Adds a tag only if the list has no entry of that type yet, so the first call for a type
    ''' wins. If RaspCalc runs again on the same data, tags from the earlier run keep their old
    ''' minutes. A Nothing list is silently ignored.
    ''' </summary>
    Private Sub AddDayItemTypeList(DayTypeList As List(Of RaspClass.DayItem.DayItemDetails), DayType As RaspClass.DayItem.DayType, Optional DifferenceMinutes As Integer = 0)
        If DayTypeList IsNot Nothing Then
            If DayTypeList.Find(Function(m) m.Type = DayType) Is Nothing Then
                ' DifferenceMinutes defaults to 0 for tags that have no measured amount, such as
                ' Holiday and Progul.
                DayTypeList.Add(New RaspClass.DayItem.DayItemDetails With {.Type = DayType, .DifferenceMinutes = DifferenceMinutes})
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the length in hours of a "from - to" break. For example, "12:00 - 13:30" gives 1.5.
    ''' It returns 0 for Nothing, an empty string or a string without a dash.
    ''' </summary>
    Public Function GetBreakHours(BreakTime As String) As Decimal
        If BreakTime Is Nothing OrElse BreakTime = "" OrElse Not BreakTime.Contains("-") Then Return 0
        Dim timeFrom, timeTo As TimeSpan
        ' Only the pieces before and after the first dash are read; anything after a second dash
        ' is ignored. A failed TryParse leaves the TimeSpan at zero.
        TimeSpan.TryParse(Trim(Split(BreakTime, "-")(0)), timeFrom)
        TimeSpan.TryParse(Trim(Split(BreakTime, "-")(1)), timeTo)
        ' A zero or negative start or end, including one that failed to parse, makes the break
        ' count as 0 hours, so a break starting at 00:00 is not counted.
        If timeFrom.TotalSeconds <= 0 OrElse timeTo.TotalSeconds <= 0 Then Return 0
        ' There is no wrap past midnight: an end earlier than the start yields a negative number
        ' of hours, which shortens the expected shift.
        Return CType(timeTo.Subtract(timeFrom).TotalHours, Decimal)
    End Function

End Module
