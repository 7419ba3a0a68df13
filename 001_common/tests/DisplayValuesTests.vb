Public Class DisplayValuesTests
    <Fact>
    Public Sub RowsComputeTheirDisplayValues()
        Assert.Equal(50, New AnalyticsClass1 With {.Value = 150, .ValueAvg = 100}.ComparsionDifference)
        Assert.Equal(300, New AnalyticsClass1 With {.Value = 3, .ValueAvg = 0}.ComparsionDifference)
        Assert.Equal("group4", New AnalyticsClass1 With {.AliasID = 4, .IsGroup = True}.IDForGrouping)
        Assert.Equal("user4", New AnalyticsClass1 With {.AliasID = 4, .GroupID = 2}.IDForGrouping)
        Assert.Equal("group2", New AnalyticsClass1 With {.AliasID = 4, .GroupID = 2}.GroupIDForGrouping)
        Assert.Null(New AnalyticsClass1 With {.AliasID = 4}.GroupIDForGrouping)
        Assert.Null(New AnalyticsClass1 With {.IsGroup = True, .GroupID = 2}.GroupIDForGrouping)
        Assert.Equal("user5", New UsersClass.UsersItem With {.ID = 5}.IDForGrouping)
        Assert.Equal("group3", New UsersClass.UsersItem With {.ID = 5, .GroupID = 3}.GroupIDForGrouping)
        Assert.Null(New UsersClass.UsersItem With {.ID = 5, .IsGroup = True, .GroupID = 3}.GroupIDForGrouping)
        Assert.Equal("item7", New usbExplorerClass.usbExplorerItem With {.ID = 7}.IDForGrouping)
        Assert.Equal("group7", New usbExplorerClass.usbExplorerItem With {.ID = 7, .IsGroup = True}.IDForGrouping)
        Assert.Equal("group3", New usbExplorerClass.usbExplorerItem With {.ID = 7, .GroupID = 3}.GroupIDForGrouping)
        Assert.Null(New usbExplorerClass.usbExplorerItem With {.ID = 7}.GroupIDForGrouping)

        Assert.Equal(75, New ProductivityClass With {.ActiveTime = 450, .TotalTime = 600}.ActivityPercent)
        Assert.Equal(66, New ProductivityClass.ProductivityItem With {.ActiveTime = 2, .TotalTime = 3}.ActivityPercent)
        Assert.Equal(200, New ProductivityClass.ProductivityItem With {.ActiveTime = 2}.ActivityPercent)

        Assert.Equal("Да", New UsersClass.UsersItem With {.IsBlocked = True}.IsBlockedString)
        Assert.Equal("Нет", New UsersClass.UsersItem().IsBlockedString)
        Assert.Equal("", New UsersClass.UsersItem With {.IsGroup = True, .IsBlocked = True}.IsBlockedString)
        Assert.Equal("Install", New InstallsClass.InstallsItem With {.Mode = 0}.ModeString)
        Assert.Equal("Uninstall", New InstallsClass.InstallsItem With {.Mode = 1}.ModeString)
        Assert.Null(New InstallsClass.InstallsItem With {.Mode = 2}.ModeString)

        Assert.Equal("Все пользователи", New ViewerUsersClass.ItemClass With {.Type = ViewerUsersClass.ItemType.AllUsers, .NameInner = "x"}.Name)
        Assert.Equal("Sales (12)", New ViewerUsersClass.ItemClass With {.Type = ViewerUsersClass.ItemType.Group, .NameInner = "Sales", .GroupUsersCount = 12}.Name)
        Assert.Equal("bob", New ViewerUsersClass.ItemClass With {.Type = ViewerUsersClass.ItemType.User, .NameInner = "bob"}.Name)

        Dim row As New DayStructureList2 With {.DateTime = New Date(2024, 1, 5, 23, 37, 0)}
        Assert.Equal("23:00 - 24:00", row.DateTimeText)
        Assert.Equal(New Date(2024, 1, 5), row.ColDate)

        Assert.Equal("<html><b>Mail</b><br>No leaks", New _Rule2 With {.RuleName = "Mail", .RuleDescription = "No leaks"}.Rendered)
        Assert.Equal("Office", New ActivityClass.ActivityItem With {.Category = New CategoryClass With {.Name = "Office"}}.CategoryValue)
        Assert.Null(New ActivityClass.ActivityItem With {.Category = Nothing}.CategoryValue)
        Assert.Equal(90, New _TempAppsWebsitesTime("app", "90", "5", False, "").ActiveSeconds)
    End Sub
End Class
