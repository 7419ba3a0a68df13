Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.Serialization

' Runs against the SQL Server named by SPM_SQLSERVER; test.sh starts the stand-in and its PostgreSQL.
Public Class RecalcStatsTests
    Private ReadOnly ConnectionString As String = Environment.GetEnvironmentVariable("SPM_SQLSERVER")
    Private NextID As Integer = 1

    Private Sub Run(sql As String, ParamArray values As Object())
        Using cn As New SqlConnection(ConnectionString), cm As New SqlCommand(sql, cn)
            cn.Open()
            For i = 0 To values.Length - 1
                cm.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cm.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub AddEvent(table As String, userID As Integer, utc As Date, Optional extraColumn As String = Nothing, Optional extraValue As Object = Nothing)
        NextID += 1
        If extraColumn Is Nothing Then
            Run("INSERT INTO " & table & " (ID, UserID, DateTime) VALUES (@p0, @p1, @p2)", NextID, userID, utc)
        Else
            Run("INSERT INTO " & table & " (ID, UserID, DateTime, " & extraColumn & ") VALUES (@p0, @p1, @p2, @p3)", NextID, userID, utc, extraValue)
        End If
    End Sub

    Private Sub AddActivity(userID As Integer, utc As Date, active As Integer, inactive As Integer, group As String)
        NextID += 1
        Run("INSERT INTO Activity (ID, UserID, DateTime, ActiveTime, InactiveTime, GroupID) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", NextID, userID, utc, active, inactive, group)
    End Sub

    Private Function Stats() As List(Of Object())
        Dim rows As New List(Of Object())
        Using cn As New SqlConnection(ConnectionString), cm As New SqlCommand("SELECT UserID, Date1, DayStart, DayEnd, NumKeys, NumEmails, NumPrints, NumRisks, NumAlerts, ProductiveTime, NeutralTime, UnproductiveTime, ActiveTime, InactiveTime FROM Stats2 ORDER BY Date1", cn)
            cn.Open()
            Using dr = cm.ExecuteReader()
                Do While dr.Read()
                    Dim row(dr.FieldCount - 1) As Object
                    dr.GetValues(row)
                    rows.Add(row)
                Loop
            End Using
        End Using
        Return rows
    End Function

    <Fact>
    Public Sub RecalcStatsWritesADailyRowPerLicensedUser()
        Run(File.ReadAllText("schema.sql"))
        Dim groups As New StringWriter
        Using writer = Xml.XmlWriter.Create(groups)
            Call New DataContractSerializer(GetType(List(Of _Group))).WriteObject(writer, New List(Of _Group) From {
                New _Group With {.GUID = "g-prod", .Productivity = _Productivity.IsProductive},
                New _Group With {.GUID = "g-unprod", .Productivity = _Productivity.IsUnProductive}})
        End Using
        Run("INSERT INTO DornezoUsers (ID) VALUES (@p0)", 1)
        Run("INSERT INTO DornezoUsers (ID) VALUES (@p0)", 2)
        Run("INSERT INTO AccountSettings (DornezoUsersID, Groups) VALUES (@p0, @p1)", 1, groups.ToString())
        Run("INSERT INTO Licensing (ID, DornezoUsersID, NumLicenses, ExpireDate) VALUES (@p0, @p1, @p2, @p3)", 1, 1, 5, Now.AddDays(30))
        Run("INSERT INTO Licensing (ID, DornezoUsersID, NumLicenses, ExpireDate) VALUES (@p0, @p1, @p2, @p3)", 2, 2, 5, Now.AddDays(-2))
        Run("INSERT INTO Users (ID, DornezoUsersID, GMTOffset) VALUES (@p0, @p1, @p2)", 10, 1, 180)
        Run("INSERT INTO Users (ID, DornezoUsersID, GMTOffset) VALUES (@p0, @p1, @p2)", 20, 2, 0)

        ' User 10 lives at UTC+3: yesterday in their time, stored in UTC.
        Dim yesterday = Date.UtcNow.AddMinutes(180).Date.AddDays(-1)
        Dim utc = Function(day As Date, hour As Integer) day.AddHours(hour).AddMinutes(-180)
        AddActivity(10, utc(yesterday, 9), 3600, 600, "g-prod")
        AddActivity(10, utc(yesterday, 11), 1800, 300, "g-unprod")
        AddActivity(10, utc(yesterday, 12), 600, 0, "g-other")
        AddEvent("Keystrokes", 10, utc(yesterday, 9), "TextValue", "helo" & ChrW(8) & "lo")
        AddEvent("Chats", 10, utc(yesterday, 10), "ChatType2", CInt(_Social2ResultType.SMTP))
        AddEvent("Chats", 10, utc(yesterday, 10), "ChatType2", CInt(_Social2ResultType.SkypeIn))
        AddEvent("Prints", 10, utc(yesterday, 10))
        AddEvent("Files", 10, utc(yesterday, 10))
        AddEvent("Risks", 10, utc(yesterday, 10))
        AddEvent("Alerts", 10, utc(yesterday, 10))
        AddActivity(20, Date.UtcNow.Date.AddDays(-1).AddHours(9), 100, 0, "g-prod")
        Dim log As New MainLog(Path.GetTempFileName())

        RecalcStats(log, ConnectionString)
        RecalcStats(log, ConnectionString)

        Dim row = Stats().Single()
        Assert.Equal(New Object() {10, yesterday, yesterday.AddHours(9), yesterday.AddHours(12).AddMinutes(10), 5, 1, 1, 1, 1, 3600, 600, 1800, 6000, 900}, row)

        ' The 30-day mode writes a row for each day with activity in the last 47 days.
        Run("DELETE FROM Stats2")
        Dim days = {Now.Date.AddDays(-10), Now.Date.AddDays(-30), Now.Date.AddDays(-60)}
        For Each d In days
            AddActivity(10, utc(d, 9), 60, 0, "g-prod")
        Next

        RecalcStats(log, ConnectionString, True)
        RecalcStats(log, ConnectionString, True)

        Dim expected = days.Append(yesterday).Where(Function(d) d >= Now.Date.AddDays(-47) AndAlso d <= Now.Date.AddDays(-1)).OrderBy(Function(d) d)
        Assert.Equal(expected, Stats().Select(Function(r) CDate(r(1))))
        Assert.All(Stats(), Sub(r) Assert.Equal(10, r(0)))
    End Sub
End Class
