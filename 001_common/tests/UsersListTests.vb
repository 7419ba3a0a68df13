''' <summary>
''' Tests two user caches. Each is looked up by user name, case-insensitively, and by SID,
''' case-sensitively. _UsersListClass also maps a user ID to the same rule list and settings objects
''' it was given. _UsersListClass3 maps a user ID to profile IDs. A miss returns -1 for an ID or
''' Nothing for an object. The last test checks that reads stay consistent while another thread
''' refills both caches.
''' </summary>
Public Class UsersListTests
    <Fact>
    Public Sub UsersListClassFindsUsersByNameSidAndId()
        Dim rules As New List(Of _Rule2) From {New _Rule2 With {.RuleID = 7}}
        Dim settings As New _UsersCloudServiceSettings With {.ProfileSettingsID = 3}
        Dim cache As New _UsersListClass
        Assert.Equal(-1, cache.GetUserIDByUserName("bob"))
        cache.Add(New _UsersList2 With {.UserID = 5, .UserName = "Solo"})
        ' When the only entry was added through Add, its ID comes back for any name, even one it
        ' doesn't hold.
        Assert.Equal(5, cache.GetUserIDByUserName("anyone"))

        cache.SetUsers(New List(Of _UsersList2) From {
            New _UsersList2 With {.UserID = 1, .UserName = "Alice", .SID = "S-1-A"},
            New _UsersList2 With {.UserID = 2, .UserName = "Bob", .SID = "S-1-B", .Rules2 = rules, .UserSettings = settings}})
        Assert.Equal(2, cache.GetUserIDByUserName("BOB"))
        ' SetUsers replaced the earlier contents, so the entry added through Add no longer
        ' resolves.
        Assert.Equal(-1, cache.GetUserIDByUserName("Solo"))
        Assert.Equal(1, cache.GetUserIDBySID("S-1-A"))
        Assert.Equal(-1, cache.GetUserIDBySID("s-1-a"))
        Assert.Same(rules, cache.GetRuleByUserID(2))
        Assert.Null(cache.GetRuleByUserID(9))
        ' -1, the not-found ID, also yields Nothing rather than failing.
        Assert.Null(cache.GetRuleByUserID(-1))
        Assert.Same(settings, cache.GetUserSettingsByUserID(2))
        Assert.Null(cache.GetUserSettingsByUserID(9))
    End Sub

    <Fact>
    Public Sub UsersListClass3GivesProfileIds()
        Dim cache As New _UsersListClass3
        Assert.Equal(-1, cache.GetProfileRulesIDFromUserID(1))
        cache.SetUsers(New List(Of _UsersList3) From {
            New _UsersList3 With {.UserID = 1, .UserName = "Alice", .SID = "S-1-A", .ProfileRulesID = 10, .ProfileSettingsID = 20},
            New _UsersList3 With {.UserID = 2, .UserName = "Bob", .SID = "S-1-B", .ProfileRulesID = 11, .ProfileSettingsID = 21}})
        Assert.Equal(11, cache.GetProfileRulesIDFromUserID(2))
        Assert.Equal(20, cache.GetProfileSettingsIDFromUserID(1))
        Assert.Equal(-1, cache.GetProfileSettingsIDFromUserID(9))
        Assert.Equal(2, cache.GetUserIDByUserName("bob"))
        Assert.Equal(1, cache.GetUserIDBySID("S-1-A"))
    End Sub

    <Fact>
    Public Sub LookupsWaitWhileSetUsersRefillsTheCache()
        Dim cache As New _UsersListClass
        Dim cache3 As New _UsersListClass3
        Dim users As New List(Of _UsersList2) From {New _UsersList2 With {.UserID = 1, .UserName = "Alice"}}
        Dim users3 As New List(Of _UsersList3) From {New _UsersList3 With {.UserID = 1, .UserName = "Alice", .ProfileRulesID = 10}}
        cache.SetUsers(users)
        cache3.SetUsers(users3)
        ' For one second the writer keeps refilling both caches with the same data. A read that
        ' caught a cache empty or half-filled would fail these assertions.
        Dim stopAt = Now.AddSeconds(1)
        Dim writer = Task.Run(Sub()
                                  Do While Now < stopAt
                                      cache.SetUsers(users)
                                      cache3.SetUsers(users3)
                                  Loop
                              End Sub)

        Do While Now < stopAt
            Assert.Equal(1, cache.GetUserIDByUserName("Alice"))
            Assert.Equal(10, cache3.GetProfileRulesIDFromUserID(1))
        Loop
        ' Waiting raises any exception the writer hit, so a failure in SetUsers fails the test.
        writer.Wait()
    End Sub
End Class
