Imports System.Runtime.Serialization

''' <summary>
''' Shared helpers of the rules, timesheet, statistics and risk display code.
''' </summary>
Public Module CommonMethods

    Public Enum TextSearchNew_SearchMode
        AutoMode = 0
    End Enum

    ''' <summary>
    ''' The text's words, lower-cased, split at every character that is neither a letter nor a digit.
    ''' </summary>
    Public Function GetTextWords(Text As String) As List(Of String)
        Dim words As New List(Of String)
        Dim word As New Text.StringBuilder
        For Each c In Text.ToLower & " "
            If Char.IsLetterOrDigit(c) Then
                word.Append(c)
            ElseIf word.Length > 0 Then
                words.Add(word.ToString)
                word.Clear()
            End If
        Next
        Return words
    End Function

    ''' <summary>
    ''' Text and Value come lower-cased and trimmed. "~" matches the rest as it is, a value with a
    ''' space matches when each of its words is among Words, any other value matches anywhere.
    ''' </summary>
    Public Function TextSearchNew(Text As String, Value As String, Mode As TextSearchNew_SearchMode, Words As List(Of String)) As Boolean
        If Value.StartsWith("~") Then Return Text.Contains(Value.Substring(1))
        If Value.Contains(" ") Then Return GetTextWords(Value).All(Function(w) Words.Contains(w))
        Return Text.Contains(Value)
    End Function

    ''' <summary>
    ''' True when DateValue is not one of DaysOff (by day and month).
    ''' </summary>
    Public Function CheckDayOff(DaysOff As List(Of _DaysOff), DateValue As Date) As Boolean
        If DaysOff Is Nothing Then Return True
        Return DaysOff.Find(Function(m) m.Day = DateValue.Day AndAlso m.Month = DateValue.Month) Is Nothing
    End Function

    ''' <summary>
    ''' Whole minutes by which TimeFrom passes the start of WorkingTime ("09:00-18:00") plus
    ''' AllowedDelay, else 0.
    ''' </summary>
    Public Function CheckWorkingTimeLate(WorkingTime As String, TimeFrom As Date, AllowedDelay As Integer) As Integer
        If WorkingTime Is Nothing OrElse Not WorkingTime.Contains("-") Then Return 0
        Dim timeStart As TimeSpan
        If Not TimeSpan.TryParse(Trim(Split(WorkingTime, "-")(0)), timeStart) Then Return 0
        Dim late = TimeFrom.TimeOfDay.Subtract(timeStart.Add(TimeSpan.FromMinutes(AllowedDelay)))
        If late.TotalMinutes < 1 Then Return 0
        Return Int(late.TotalMinutes)
    End Function

    Public Function TimeAgo(DateTime As Date) As String
        Dim span = Now.Subtract(DateTime)
        If span.TotalMinutes < 1 Then Return "только что"
        If span.TotalHours < 1 Then Return Int(span.TotalMinutes) & " мин. назад"
        If span.TotalDays < 1 Then Return Int(span.TotalHours) & " ч. назад"
        Return Int(span.TotalDays) & " дн. назад"
    End Function

    Public Function StripHTML(Text As String) As String
        If Text Is Nothing Then Return ""
        Return System.Text.RegularExpressions.Regex.Replace(Text, "<[^>]*>", "")
    End Function

    ''' <summary>
    ''' A hardware alert's keyword is the component kind (HDD, RAM, CPU, Video, Audio), optionally
    ''' followed by ":" and the component's name.
    ''' </summary>
    Public Function ProcessHardwareName(Keyword As String) As String
        If Keyword Is Nothing Then Return ""
        Dim parts = Keyword.Split(New Char() {":"c}, 2)
        Dim name As String
        Select Case parts(0)
            Case "HDD" : name = "Жесткий диск"
            Case "RAM" : name = "Оперативная память"
            Case "CPU" : name = "Процессор"
            Case "Video" : name = "Видеокарта"
            Case "Audio" : name = "Звуковая карта"
            Case Else : name = parts(0)
        End Select
        If parts.Length > 1 Then name &= ": " & parts(1)
        Return name
    End Function

    ''' <summary>
    ''' A file upload record's object is the address the file went to.
    ''' </summary>
    Public Function IsFileUploadOutsideDomain(RecordType As _RecordType, ObjectType As Integer) As Boolean
        Return (RecordType = _RecordType.TypeFiles OrElse RecordType = _RecordType.TypeAlertFilesKeywords) AndAlso ObjectType = FileInfoAlertType.FileUpload
    End Function

    ''' <summary>
    ''' The account's groups from their DataContractSerializer XML; Nothing when it does not parse.
    ''' </summary>
    Public Function ParseGroups(Groups As String) As List(Of _Group)
        Try
            Using reader = Xml.XmlReader.Create(New IO.StringReader(Groups))
                Return New DataContractSerializer(GetType(List(Of _Group))).ReadObject(reader)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The keystroke text as typed: each backspace removes the character before it.
    ''' </summary>
    Public Function ProcessTexts(Text As String, Log As MainLog) As String
        Try
            Dim typed As New Text.StringBuilder
            For Each c In Text
                If c = ControlChars.Back Then
                    If typed.Length > 0 Then typed.Length -= 1
                Else
                    typed.Append(c)
                End If
            Next
            Return typed.ToString
        Catch ex As Exception
            Log.Write(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Gives each item its group's Productivity (Unknown without one), and with FillTimes puts its
    ''' ActiveTime into the matching time; Unknown counts as neutral.
    ''' </summary>
    Public Sub PrepareProductivity2(Items As List(Of ProductivityClass.ProductivityItem), FillTimes As Boolean, Groups As List(Of _Group))
        For Each item In Items
            Dim group = Groups.Find(Function(m) m.GUID = item.GroupID)
            item.Productivity = If(group Is Nothing, _Productivity.Unknown, group.Productivity)
            If Not FillTimes Then Continue For
            Select Case item.Productivity
                Case _Productivity.IsProductive : item.ProductiveTime = item.ActiveTime
                Case _Productivity.IsUnProductive : item.UnproductiveTime = item.ActiveTime
                Case _Productivity.IsNeutral, _Productivity.Unknown : item.NeutralTime = item.ActiveTime
            End Select
        Next
    End Sub

End Module
