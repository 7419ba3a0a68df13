Public Class RisksTests
    Private Shared Function Details(type As _RecordType, activityObject As String, Optional keyword As String = Nothing, Optional objectType As Integer = 0) As String
        Return New ListviewRisks With {.RecordType = type, .ActivityObject = activityObject, .Keyword = keyword, .ObjectType = objectType}.ColDetails
    End Function

    <Fact>
    Public Sub ColDetailsShowsAnExcerptOrALink()
        Dim text = New String("a"c, 119) & "KEY12" & New String("b"c, 176)
        Assert.Equal("<html>... " & New String("a"c, 50) & "KEY12" & New String("b"c, 51) & " ...", Details(_RecordType.TypeAlertKeysKeywords, text, "key12"))
        Assert.Equal("<html>key at the end", Details(_RecordType.TypeAlertKeysKeywords, "key at the end", "end"))
        Assert.Equal("<html>" & New String("c"c, 100) & " ...", Details(_RecordType.TypeAlertKeysKeywords, New String("c"c, 150), "zzz"))
        Assert.Equal("<html>a&lt;b", Details(_RecordType.TypeAlertKeysKeywords, "a<b"))
        Assert.Equal("", Details(_RecordType.TypeAlertKeysKeywords, Nothing))
        Assert.Equal("<html><a href=http://example.com/page>http://example.com/page</a>", Details(_RecordType.TypeAlertURL, "example.com/page"))
        Dim longUrl = "example.com/" & New String("x"c, 150)
        Assert.Equal("<html><a href=http://" & longUrl & ">http://" & longUrl.Substring(0, 100) & " ...</a>", Details(_RecordType.TypeAlertURL, longUrl))
        Assert.Equal("<html><a href=https://drive.example/x>https://drive.example/x</a>", Details(_RecordType.TypeFiles, "https://drive.example/x", objectType:=FileInfoAlertType.FileUpload))
        Assert.Equal("<html>report.doc", Details(_RecordType.TypeFiles, "report.doc", objectType:=FileInfoAlertType.NewFile))
        Assert.Equal("<html>Hello boss", Details(_RecordType.TypeAlertMail, "<p>Hello <b>boss</b></p>"))
        Assert.Equal("Просмотр объекта на вкладке Файлы", New ListviewRisks With {.RecordType = _RecordType.TypeFiles, .MonitoringObjectID = 4, .ActivityObject = "x"}.ColDetails)
    End Sub

    <Fact>
    Public Sub RuleNameAndDescriptionFollowTheRecordType()
        Assert.Equal("Процессор: Intel i7", New ListviewRisks With {.RecordType = _RecordType.TypeAlertHardwareLost, .Keyword = "CPU:Intel i7"}.RuleName2)
        Assert.Equal("Оперативная память", New ListviewRisks With {.RecordType = _RecordType.TypeAlertHardwareChanged, .Keyword = "RAM"}.RuleName2)
        Assert.Equal("Внешние носители", New ListviewRisks With {.RecordType = _RecordType.TypeAlertRemovable, .RuleName = "r"}.RuleName2)
        Assert.Equal("My rule", New ListviewRisks With {.RecordType = _RecordType.TypeAlertURL, .RuleName = "My rule"}.RuleName2)
        Assert.Equal("Пользователь неактивен более 5 дней", New ListviewRisks With {.RecordType = _RecordType.TypeMissedUser, .ActivityObject = "5"}.RiskDescription)
        Assert.Equal("Замена комплектующих", New ListviewRisks With {.RecordType = _RecordType.TypeAlertHardwareChanged}.RiskDescription)
        Assert.Equal("default", New ListviewRisks With {.RecordType = _RecordType.TypeAlertURL, .RiskDefaultDescription = "default"}.RiskDescription)
    End Sub

    <Fact>
    Public Sub DateTimeTextTellsHowLongAgo()
        Assert.Equal("только что", New ListviewRisks With {.DateTime = Now.AddSeconds(-10)}.DateTimeText)
        Assert.Equal("5 мин. назад", New ListviewRisks With {.DateTime = Now.AddMinutes(-5.5)}.DateTimeText)
        Assert.Equal("3 ч. назад", New ListviewRisks With {.DateTime = Now.AddHours(-3.5)}.DateTimeText)
        Assert.Equal("2 дн. назад", New ListviewRisks With {.DateTime = Now.AddDays(-2.5)}.DateTimeText)
    End Sub
End Class
