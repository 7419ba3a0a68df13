Imports System.IO
Imports System.Runtime.Serialization

Public Class ContractsTests
    Private Shared Function Write(value As Object) As String
        Using stream As New MemoryStream
            Call New DataContractSerializer(value.GetType()).WriteObject(stream, value)
            Return Text.Encoding.UTF8.GetString(stream.ToArray())
        End Using
    End Function

    Private Shared Function Read(Of T)(xml As String, Optional rootName As String = Nothing) As T
        Dim serializer = If(rootName Is Nothing, New DataContractSerializer(GetType(T)), New DataContractSerializer(GetType(T), rootName, "Z"))
        Using stream As New MemoryStream(Text.Encoding.UTF8.GetBytes(xml))
            Return serializer.ReadObject(stream)
        End Using
    End Function

    <Fact>
    Public Sub CloudServiceSettingsCarryUsersProfilesAndRules()
        Dim settings As New _CloudServiceSettings3 With {.LicenseCheck = 4, .TrafficDoubleTunnel = True,
            .Groups = New List(Of _Group) From {New _Group With {.GUID = "g1", .Productivity = _Productivity.IsUnProductive}},
            .UsersList = New List(Of _UsersList3) From {New _UsersList3 With {.UserID = 1, .SID = "S-1", .UserName = "alice", .ProfileRulesID = 9, .LastSettingsDate = Now}},
            .ProfilesSettings = New List(Of _UsersCloudServiceSettings) From {New _UsersCloudServiceSettings With {.ProfileSettingsID = 3, .RecordChats = True}},
            .ProfilesRules = New List(Of _Rule2) From {New _Rule2 With {.RuleID = 5, .RuleName = "mail", .ObjectType = _Rule2ObjectType.OutdoingEmail, .Conditions = New List(Of _Rule2ConditionObject) From {
                New _Rule2ConditionObject With {.Condition = _Rule2Condition.Contain, .Values = New List(Of String) From {"secret"}}}}}}

        Dim copy = Read(Of _CloudServiceSettings3)(Write(settings))

        Assert.Equal(4, copy.LicenseCheck)
        Assert.True(copy.TrafficDoubleTunnel)
        Assert.Equal(_Productivity.IsUnProductive, copy.Groups.Single().Productivity)
        Assert.Equal("alice", copy.UsersList.Single().UserName)
        Assert.Equal(9, copy.UsersList.Single().ProfileRulesID)
        Assert.Equal(Date.MinValue, copy.UsersList.Single().LastSettingsDate)
        Assert.True(copy.ProfilesSettings.Single().RecordChats)
        Assert.True(copy.ProfilesRules.Single().Conditions.Single().ValuesContain("a SECRET plan"))

        Dim older = Read(Of _CloudServiceSettings3)(Write(New _CloudServiceSettings2 With {.LicenseCheck = 2, .RecordFiles = True, .SkipSSLDomains = "bank"}), "_CloudServiceSettings2")
        Assert.Equal(2, older.LicenseCheck)
        Assert.True(older.RecordFiles)
        Assert.Equal("bank", older.SkipSSLDomains)
        Assert.Null(older.ProfilesSettings)
    End Sub

    <Fact>
    Public Sub TreeviewUsersTreeTravelsWithoutDefaults()
        Dim tree As New TreeviewUsers With {.Name = "Sales", .MyClasses = New List(Of TreeviewUsers) From {
            New TreeviewUsers With {.Name = "alice", .UserID = 1}, New TreeviewUsers With {.Name = "bob", .UserID = 2, .Removed = True}}}

        Dim xml = Write(tree)
        Dim copy = Read(Of TreeviewUsers)(xml)

        Assert.Equal(1, Text.RegularExpressions.Regex.Matches(xml, "<Removed>").Count)
        Assert.DoesNotContain("<UserID>0", xml)
        Assert.Equal("Sales", copy.Name)
        Assert.Equal({"alice", "bob"}, copy.MyClasses.Select(Function(m) m.Name))
        Assert.False(copy.MyClasses(0).Removed)
        Assert.True(copy.MyClasses(1).Removed)
    End Sub

    <Fact>
    Public Sub ReportSettingsKeepTheAccountAtHome()
        Dim copy = Read(Of ReportSettingsClass)(Write(New ReportSettingsClass With {.ID = 3, .Emails = "boss@example.com", .Format = ReportSettingsClass.FormatEnum.XLS,
            .Users = New List(Of ReportSettingsClass.ReportSettingsUsers) From {New ReportSettingsClass.ReportSettingsUsers With {.ID = 8, .IsGroup = True}},
            .DornezoUsersID = 5, .UserName = "admin", .Password = "pw"}))

        Assert.Equal("boss@example.com", copy.Emails)
        Assert.Equal(ReportSettingsClass.FormatEnum.XLS, copy.Format)
        Assert.True(copy.Users.Single().IsGroup)
        Assert.Equal(0, copy.DornezoUsersID)
        Assert.Null(copy.UserName)
        Assert.Null(copy.Password)
    End Sub

    <Fact>
    Public Sub RaspClassCarriesTheFriendAccountId()
        Dim xml = Write(New RaspClass With {.Users = New List(Of RaspClass.UsersItem) From {New RaspClass.UsersItem With {.AliasID = 4}}})
        xml = xml.Replace("<DornezoUsersID>0</DornezoUsersID>", "<DornezoUsersID>77</DornezoUsersID>")

        Dim again = Write(Read(Of RaspClass)(xml))

        Assert.Contains("<DornezoUsersID>77</DornezoUsersID>", again)
        Assert.Contains("<AliasID>4</AliasID>", again)
    End Sub

    <Fact>
    Public Sub LiveItemCarriesItsScreen()
        Dim screen As New Bitmap(4, 3)
        screen.SetPixel(2, 1, Color.Red)
        Dim live As New LiveClass With {.List = New List(Of LiveClass.LiveItem) From {New LiveClass.LiveItem With {.AliasName = "alice", .Screen = screen}}}

        Dim copy = Read(Of LiveClass)(Write(live)).List.Single()

        Assert.Equal("alice", copy.AliasName)
        Assert.Equal(New Size(4, 3), copy.Screen.Size)
        Assert.Equal(Color.Red.ToArgb(), copy.Screen.GetPixel(2, 1).ToArgb())
    End Sub

    <Fact>
    Public Sub ComponentsCarryTheComputerAndItsHardware()
        Dim sent As New TypeComponents With {.ComputerName = "PC-7", .DateTime = New Date(2026, 3, 4, 5, 6, 7)}
        sent.HWInfo.CPU.Add(New CPUInfo)

        Dim copy = Read(Of TypeComponents)(Write(sent))

        Assert.Equal("PC-7", copy.ComputerName)
        Assert.Equal(sent.DateTime, copy.DateTime)
        Assert.Single(copy.HWInfo.CPU)
    End Sub
End Class
