''' <summary>
''' Computes per-user daily activity statistics and inserts them into Stats2, in three passes over
''' one open SQL Server connection. The first pass collects accounts holding at least one unblocked,
''' unexpired license, along with their parsed groups. Each account then gets a list of user-day
''' items: by default only yesterday in each user's local time, for users lacking that row; with
''' GenerateStatsFor30Days, every date from 47 days ago to yesterday for every non-removed user. The
''' second pass fills each item's DayResultsClass from the keystroke, chat, print, file, risk, alert
''' and activity tables, each filtered to the local calendar day. The third pass inserts a row for
''' each item that gained both a day start and a day end, skipping user-days already stored.
''' </summary>
Public Module RecalcStats2Module

    ''' <summary>
    ''' Holds one account's ID, its parsed groups and the user-day items to compute; the first pass
    ''' builds a list of these and the later two passes read it.
    ''' </summary>
    Private Class DornezoUsersAndUsersClass

        ''' <summary>
        ''' Both lists start empty rather than Nothing, so an account without a settings row or
        ''' without users still iterates without error, and Groups is Nothing only if ParseGroups
        ''' returns Nothing.
        ''' </summary>
        Public Sub New()
            _Groups = New List(Of _Group)
            _Users = New List(Of DornezoUsersUsersClassItem)
        End Sub

        Private _DornezoUsersID As Integer
        Property DornezoUsersID() As Integer
            Get
                Return _DornezoUsersID
            End Get
            Set(value As Integer)
                _DornezoUsersID = value
            End Set
        End Property

        Private _Groups As List(Of _Group)
        Property Groups() As List(Of _Group)
            Get
                Return _Groups
            End Get
            Set(value As List(Of _Group))
                _Groups = value
            End Set
        End Property

        Private _Users As List(Of DornezoUsersUsersClassItem)
        Property Users() As List(Of DornezoUsersUsersClassItem)
            Get
                Return _Users
            End Get
            Set(value As List(Of DornezoUsersUsersClassItem))
                _Users = value
            End Set
        End Property

        ''' <summary>
        ''' One user on one local calendar date: Date1 carries only the date part, GMTOffset is the
        ''' number of minutes added to stored times to get local time, and ClassToSave accumulates
        ''' that day's figures.
        ''' </summary>
        Public Class DornezoUsersUsersClassItem

            ''' <summary>
            ''' Each item gets its own DayResultsClass, so counters such as NumKeys and NumEmails
            ''' start from their defaults and separate days never share totals.
            ''' </summary>
            Public Sub New()
                _ClassToSave = New DayResultsClass
            End Sub

            Private _UserID As Integer
            Property UserID() As Integer
                Get
                    Return _UserID
                End Get
                Set(value As Integer)
                    _UserID = value
                End Set
            End Property

            Private _Date1 As DateTime
            Property Date1() As DateTime
                Get
                    Return _Date1
                End Get
                Set(value As DateTime)
                    _Date1 = value
                End Set
            End Property

            Private _GMTOffset As Integer
            Property GMTOffset() As Integer
                Get
                    Return _GMTOffset
                End Get
                Set(value As Integer)
                    _GMTOffset = value
                End Set
            End Property

            Private _ClassToSave As DayResultsClass
            Property ClassToSave() As DayResultsClass
                Get
                    Return _ClassToSave
                End Get
                Set(value As DayResultsClass)
                    _ClassToSave = value
                End Set
            End Property

        End Class

    End Class

    ''' <summary>
    ''' A failure outside the per-item Try below ends the whole run and is logged by the outer
    ''' handler; a failure inside it loses only the affected user-day.
    ''' </summary>
    Sub RecalcStats(Log As MainLog, DbPath As String, Optional GenerateStatsFor30Days As Boolean = False)
        ' A local constant, so every "debug N" log line stays silent unless this is set to True.
        Dim debug As Boolean = False
        Try
            Dim _lstDornezoUsersAndUsers As New List(Of DornezoUsersAndUsersClass)
            Dim addedDates As Integer
            ' One connection serves every command; each reader is closed by its Using block before
            ' the next command runs, since a SqlClient connection normally allows only one open
            ' reader at a time.
            Using cn As New SqlClient.SqlConnection
                cn.ConnectionString = DbPath
                cn.Open()
                If debug Then Log.Write("debug 1")
                Using cm As New SqlClient.SqlCommand
                    cm.Connection = cn
                    ' Keeps accounts whose unblocked licenses expiring today or later (by server
                    ' date) add up to more than zero; the LEFT JOIN yields a null Groups column
                    ' for accounts without an AccountSettings row, which leaves the constructor's
                    ' empty list in place.
                    cm.CommandText = "SELECT SU.ID, A.Groups FROM DornezoUsers AS SU
                                       LEFT JOIN AccountSettings as A ON A.DornezoUsersID=SU.ID
                                       WHERE (SELECT SUM(NumLicenses) FROM Licensing WHERE (Blocked IS NULL OR Blocked=0) AND DornezoUsersID=SU.ID And (CAST(ExpireDate As Date)>=CAST(GetDate() AS DATE))) >0"
                    Using dr As SqlClient.SqlDataReader = cm.ExecuteReader
                        Do While dr.Read()
                            Dim _newDornezoUsersAndUsersClass As New DornezoUsersAndUsersClass
                            If Not dr.IsDBNull(0) Then _newDornezoUsersAndUsersClass.DornezoUsersID = dr.GetInt32(0)
                            If Not dr.IsDBNull(1) Then _newDornezoUsersAndUsersClass.Groups = CommonMethods.ParseGroups(dr.GetString(1))
                            _lstDornezoUsersAndUsers.Add(_newDornezoUsersAndUsersClass)
                        Loop
                    End Using
                End Using
                If debug Then Log.Write("debug 2")
                For Each _sprutuserAnduser In _lstDornezoUsersAndUsers
                    'list of all days and users
                    If GenerateStatsFor30Days = False Then
                        Using cm As New SqlClient.SqlCommand
                            cm.Connection = cn
                            ' The inner query finds each non-removed user with a known offset and
                            ' that user's latest Stats2 date; the outer filter keeps users with no
                            ' stats or whose latest date is not yesterday. Example: offset 180 at
                            ' UTC 22:30 on the 9th gives local 01:30 on the 10th, so yesterday is
                            ' the 9th. Users without an offset are left out here, but 30-day mode
                            ' includes them with offset 0.
                            cm.CommandText = "SELECT UID, GMTOFFSET, DATEADD(dd,-1,CAST(DATEADD(mi,GMTOFFSET,GETUTCDATE()) AS Date)) FROM (
                                            SELECT U.ID AS UID, MIN(U.GMTOffset) AS GMTOFFSET,MAX(S.Date1) AS YESTERDAY FROM Users AS U
                                            LEFT JOIN Stats2 AS S ON S.UserID=U.ID
                                            WHERE U.DornezoUsersID=@sprutusersid AND U.Removed IS NULL AND U.GMTOffset IS NOT NULL
						                    GROUP BY U.ID) AS T2
                                            WHERE YESTERDAY IS NULL OR YESTERDAY<>DATEADD(dd,-1,CAST(DATEADD(mi,GMTOFFSET,GETUTCDATE()) AS Date))"
                            cm.Parameters.AddWithValue("@sprutusersid", _sprutuserAnduser.DornezoUsersID)
                            Using dr As SqlClient.SqlDataReader = cm.ExecuteReader()
                                ' Date1 here is the computed yesterday, not a stored stats date.
                                Do While dr.Read()
                                    Dim _suuc As New DornezoUsersAndUsersClass.DornezoUsersUsersClassItem
                                    If Not dr.IsDBNull(0) Then _suuc.UserID = dr.GetInt32(0)
                                    If Not dr.IsDBNull(1) Then _suuc.GMTOffset = dr.GetInt32(1)
                                    If Not dr.IsDBNull(2) Then _suuc.Date1 = dr.GetDateTime(2)
                                    If debug Then Log.Write("-- " & _sprutuserAnduser.DornezoUsersID & " " & _suuc.Date1.Year & " " & _suuc.Date1.Month & " " & _suuc.Date1.Day)
                                    _sprutuserAnduser.Users.Add(_suuc)
                                Loop
                            End Using
                        End Using
                        ' Skips the 30-day expansion, so Users keeps exactly the rows just read.
                        Continue For
                    End If
                    Using cm As New SqlClient.SqlCommand
                        cm.Connection = cn
                        ' 30-day mode takes every non-removed user whether or not Stats2 rows
                        ' exist; the INSERT's NOT EXISTS later blocks duplicates.
                        cm.CommandText = "SELECT U.ID, U.GmtOffset FROM Users AS U Where U.DornezoUsersID=@sprutusersid AND U.Removed IS NULL"
                        cm.Parameters.AddWithValue("@sprutusersid", _sprutuserAnduser.DornezoUsersID)
                        Using dr As SqlClient.SqlDataReader = cm.ExecuteReader()
                            Do While dr.Read()
                                Dim _suuc As New DornezoUsersAndUsersClass.DornezoUsersUsersClassItem
                                If Not dr.IsDBNull(0) Then _suuc.UserID = dr.GetInt32(0)
                                If Not dr.IsDBNull(1) Then _suuc.GMTOffset = dr.GetInt32(1)
                                _sprutuserAnduser.Users.Add(_suuc)
                            Loop
                        End Using
                    End Using
                    ' The range runs from 47 days before now to one day before now, inclusive,
                    ' giving 47 dates; both ends carry the current time of day, which the item
                    ' creation below strips off.
                    Dim _datefrom As Date = Now.AddDays(-47)
                    Dim _dateto As Date = Now.AddDays(-1)
                    Dim listOfDates As New List(Of Date)
                    Dim dayToAdd As Date = _datefrom
                    Do While dayToAdd <= _dateto
                        listOfDates.Add(dayToAdd)
                        dayToAdd = dayToAdd.AddDays(1)
                    Loop
                    'populate users list with dates
                    Dim tempUsersList As New List(Of DornezoUsersAndUsersClass.DornezoUsersUsersClassItem)
                    ' Builds the cross product of dates and users: for example, 3 users over 47
                    ' dates yield 141 new items and add 141 to addedDates. New items are created
                    ' so that each date gets its own DayResultsClass.
                    For Each d In listOfDates
                        For Each u In _sprutuserAnduser.Users
                            tempUsersList.Add(New DornezoUsersAndUsersClass.DornezoUsersUsersClassItem With {.UserID = u.UserID, .GMTOffset = u.GMTOffset, .Date1 = New Date(d.Year, d.Month, d.Day)})
                            addedDates += 1
                        Next
                    Next
                    ' Replaces the user list read above with the per-day items; the original items
                    ' are dropped.
                    _sprutuserAnduser.Users = tempUsersList
                Next
                ' addedDates grows only in 30-day mode, so the default mode always logs zero here.
                Log.Write("Added " & addedDates & " dates")

                If debug Then Log.Write("debug 3")
                ' Second pass: each user-day is filled independently, and a failure is contained
                ' to its own item.
                For Each _sprutuserAnduser In _lstDornezoUsersAndUsers
                    Log.Write("Processing SU " & _sprutuserAnduser.DornezoUsersID)
                    Dim _processingIndex As Integer = 0
                    For Each u In _sprutuserAnduser.Users
                        _processingIndex += 1
                        Log.Write("Processing " & _processingIndex & " of " & _sprutuserAnduser.Users.Count)
                        Try
                            ' The local-day window runs from 00:00:00 to 23:59:59 on Date1; each
                            ' query below adds GMTOffset minutes to the stored time before
                            ' comparing, so a row counts for the local day it falls on after that
                            ' shift.
                            Dim _datefrom As New Date(u.Date1.Year, u.Date1.Month, u.Date1.Day, 0, 0, 0)
                            Dim _dateto As New Date(u.Date1.Year, u.Date1.Month, u.Date1.Day, 23, 59, 59)
                            If debug Then Log.Write(_datefrom & " " & _dateto)
                            'keystrokes
                            Using cm As New SqlClient.SqlCommand
                                cm.Connection = cn
                                ' NumKeys adds the length of each text after
                                ' CommonMethods.ProcessTexts, so it counts characters of processed
                                ' text rather than rows; null texts are skipped.
                                cm.CommandText = "SELECT K.TextValue FROM Keystrokes AS K WHERE K.UserID=@userid AND (DATEADD(mi,@gmtoffset,K.DateTime) BETWEEN @datefrom AND @dateto)"
                                cm.Parameters.AddWithValue("@userid", u.UserID)
                                cm.Parameters.AddWithValue("@gmtoffset", u.GMTOffset)
                                cm.Parameters.AddWithValue("@datefrom", _datefrom)
                                cm.Parameters.AddWithValue("@dateto", _dateto)
                                Using dr As SqlClient.SqlDataReader = cm.ExecuteReader
                                    Do While dr.Read()
                                        If Not dr.IsDBNull(0) Then u.ClassToSave.NumKeys += Len(CommonMethods.ProcessTexts(dr.GetString(0), Log))
                                    Loop
                                End Using
                            End Using
                            If debug Then Log.Write("debug 4")
                            'emails
                            Using cm As New SqlClient.SqlCommand
                                cm.Connection = cn
                                ' The chat type is read without a null check; a null would throw,
                                ' and the Catch below would end this user-day before DayStart is
                                ' set, so the item would not be saved.
                                cm.CommandText = "SELECT C.ID, C.ChatType2 FROM Chats AS C
                                      WHERE C.UserID=@userid AND (DATEADD(mi,@gmtoffset,C.DateTime) BETWEEN @datefrom AND @dateto)"
                                cm.Parameters.AddWithValue("@userid", u.UserID)
                                cm.Parameters.AddWithValue("@gmtoffset", u.GMTOffset)
                                cm.Parameters.AddWithValue("@datefrom", _datefrom)
                                cm.Parameters.AddWithValue("@dateto", _dateto)
                                Using dr As SqlClient.SqlDataReader = cm.ExecuteReader
                                    Do While dr.Read()
                                        Dim _chattype As _Social2ResultType = CType(dr.GetInt32(1), _Social2ResultType)
                                        ' Only these five outgoing types count as emails; every
                                        ' other chat type is read and ignored.
                                        If _chattype = _Social2ResultType.GoogleMailOut OrElse _chattype = _Social2ResultType.MailRuOut _
                                            OrElse _chattype = _Social2ResultType.SMTP OrElse _chattype = _Social2ResultType.YandexMailOut _
                                            OrElse _chattype = _Social2ResultType.RoundCubeOut Then
                                            u.ClassToSave.NumEmails += 1
                                        End If
                                    Loop
                                End Using
                            End Using
                            If debug Then Log.Write("debug 5")
                            'prints, files, risks, alerts
                            Using cm As New SqlClient.SqlCommand
                                cm.Connection = cn
                                ' Four scalar subqueries return a single row of counts, which are
                                ' assigned rather than added.
                                cm.CommandText = "SELECT (SELECT COUNT(P.ID) FROM Prints AS P WHERE P.UserID=@userid AND (DATEADD(mi,@gmtoffset,P.DateTime) BETWEEN @datefrom AND @dateto)),
                                            (SELECT COUNT(F.ID) FROM Files AS F WHERE F.UserID=@userid AND (DATEADD(mi,@gmtoffset,F.DateTime) BETWEEN @datefrom AND @dateto)),
                                            (SELECT COUNT(R.ID) FROM Risks AS R WHERE R.UserID=@userid AND (DATEADD(mi,@gmtoffset,R.DateTime) BETWEEN @datefrom AND @dateto)),
                                            (SELECT COUNT(A.ID) FROM Alerts AS A WHERE A.UserID=@userid AND (DATEADD(mi,@gmtoffset,A.DateTime) BETWEEN @datefrom AND @dateto))"
                                cm.Parameters.AddWithValue("@userid", u.UserID)
                                cm.Parameters.AddWithValue("@gmtoffset", u.GMTOffset)
                                cm.Parameters.AddWithValue("@datefrom", _datefrom)
                                cm.Parameters.AddWithValue("@dateto", _dateto)
                                Using dr As SqlClient.SqlDataReader = cm.ExecuteReader
                                    Do While dr.Read()
                                        ' COUNT never yields null, so each value overwrites the
                                        ' default.
                                        If Not dr.IsDBNull(0) Then u.ClassToSave.NumPrints = dr.GetInt32(0)
                                        If Not dr.IsDBNull(1) Then u.ClassToSave.NumFiles = dr.GetInt32(1)
                                        If Not dr.IsDBNull(2) Then u.ClassToSave.NumRisks = dr.GetInt32(2)
                                        If Not dr.IsDBNull(3) Then u.ClassToSave.NumAlerts = dr.GetInt32(3)
                                    Loop
                                End Using
                            End Using
                            If debug Then Log.Write("debug 6")
                            'ProductiveTime, NeutralTime, UnproductiveTime
                            Dim tmpActProd As New List(Of ProductivityClass.ProductivityItem)
                            Using cm As New SqlClient.SqlCommand
                                cm.Connection = cn
                                ' Totals active and inactive seconds per GroupID for the day; each
                                ' group becomes one ProductivityItem.
                                cm.CommandText = "SELECT SUM(a.ActiveTime), SUM (a.InactiveTime), a.GroupID
                                           FROM Activity AS a
										   WHERE a.UserID=@userid AND (DATEADD(mi,@gmtoffset,A.DateTime) BETWEEN @datefrom AND @dateto)
										   GROUP BY a.GroupID"
                                cm.Parameters.AddWithValue("@userid", u.UserID)
                                cm.Parameters.AddWithValue("@gmtoffset", u.GMTOffset)
                                cm.Parameters.AddWithValue("@datefrom", _datefrom)
                                cm.Parameters.AddWithValue("@dateto", _dateto)
                                Using dr As SqlClient.SqlDataReader = cm.ExecuteReader
                                    Do While dr.Read()
                                        Dim _actProd As New ProductivityClass.ProductivityItem
                                        If Not dr.IsDBNull(0) Then _actProd.ActiveTime = dr.GetInt32(0)
                                        If Not dr.IsDBNull(1) Then _actProd.InactiveTime = dr.GetInt32(1)
                                        If Not dr.IsDBNull(2) Then _actProd.GroupID = dr.GetString(2)
                                        tmpActProd.Add(_actProd)
                                    Loop
                                End Using
                            End Using

                            ' ActiveTime is summed before PrepareProductivity2 runs, so it
                            ' reflects the raw query totals.
                            u.ClassToSave.ActiveTime = tmpActProd.Sum(Function(m) m.ActiveTime)

                            ' The productive, unproductive and neutral sums come from the items
                            ' after PrepareProductivity2 has processed them with the account's
                            ' groups; if the call is skipped, they are summed from the items as
                            ' the reader left them.
                            If _sprutuserAnduser.Groups IsNot Nothing Then CommonMethods.PrepareProductivity2(tmpActProd, True, _sprutuserAnduser.Groups) 'need SU groups
                            u.ClassToSave.ProductiveTime = tmpActProd.Sum(Function(m) m.ProductiveTime)
                            u.ClassToSave.UnproductiveTime = tmpActProd.Sum(Function(m) m.UnproductiveTime)
                            u.ClassToSave.NeutralTime = tmpActProd.Sum(Function(m) m.NeutralTime)
                            If debug Then Log.Write("debug 7")
                            'dayStart, dayEnd
                            Dim firstActivityDate As Date
                            Using cm As New SqlClient.SqlCommand
                                cm.Connection = cn
                                ' Aggregates without GROUP BY always return exactly one row. With
                                ' no activity all three columns are NULL, so DayStart and DayEnd
                                ' stay unset and the row is not saved. The third column is the
                                ' local date of the earliest activity.
                                cm.CommandText = "SELECT TOP 1 MIN(a.DateTime), MAX(DATEADD(ss,a.ActiveTime,a.DateTime)),(CAST(DATEADD(mi,@gmtoffset,MIN(a.DateTime)) AS Date))
                                                FROM Activity AS a
                                                WHERE a.UserID=@userid AND (DATEADD(mi,@gmtoffset,a.DateTime) BETWEEN @datefrom AND @dateto)"
                                cm.Parameters.AddWithValue("@userid", u.UserID)
                                cm.Parameters.AddWithValue("@gmtoffset", u.GMTOffset)
                                cm.Parameters.AddWithValue("@datefrom", _datefrom)
                                cm.Parameters.AddWithValue("@dateto", _dateto)
                                Using dr As SqlClient.SqlDataReader = cm.ExecuteReader
                                    Do While dr.Read()
                                        ' Both bounds are shifted from stored time to local time
                                        ' by the same offset used in the filters.
                                        If Not dr.IsDBNull(0) Then u.ClassToSave.DayStart = dr.GetDateTime(0).AddMinutes(u.GMTOffset)
                                        If Not dr.IsDBNull(1) Then u.ClassToSave.DayEnd = dr.GetDateTime(1).AddMinutes(u.GMTOffset)
                                        ' firstActivityDate keeps its default when there is no
                                        ' activity; it is read only when DayEnd was set.
                                        If Not dr.IsDBNull(2) Then firstActivityDate = dr.GetDateTime(2)
                                    Loop
                                End Using
                            End Using
                            ' A nonzero hash code is taken as the sign that DayEnd was read from
                            ' the query; otherwise the trimming is skipped.
                            If u.ClassToSave.DayEnd.GetHashCode <> 0 Then
                                ' DayEnd is the latest activity start plus its ActiveTime seconds,
                                ' so a session running past local midnight pushes it into the next
                                ' date. The excess beyond 23:59:59 on the first activity's date is
                                ' subtracted from each positive time total, and negatives are
                                ' clamped to zero. Example: a DayEnd of 00:10:00 the next day
                                ' gives 601 seconds, so ActiveTime 5000 becomes 4399 while
                                ' NeutralTime 300 becomes 0.
                                If u.ClassToSave.DayEnd.Date > firstActivityDate Then
                                    Dim adjustedDay As New Date(firstActivityDate.Year, firstActivityDate.Month, firstActivityDate.Day, 23, 59, 59)
                                    Dim secondsPastDay As Integer = CInt(u.ClassToSave.DayEnd.Subtract(adjustedDay).TotalSeconds)
                                    If u.UserID = 1053 Then Log.Write(u.ClassToSave.DayEnd & " " & firstActivityDate & " " & secondsPastDay)
                                    If u.ClassToSave.ActiveTime > 0 Then u.ClassToSave.ActiveTime -= secondsPastDay
                                    If u.ClassToSave.NeutralTime > 0 Then u.ClassToSave.NeutralTime -= secondsPastDay
                                    If u.ClassToSave.ProductiveTime > 0 Then u.ClassToSave.ProductiveTime -= secondsPastDay
                                    If u.ClassToSave.UnproductiveTime > 0 Then u.ClassToSave.UnproductiveTime -= secondsPastDay
                                    If u.ClassToSave.ActiveTime < 0 Then u.ClassToSave.ActiveTime = 0
                                    If u.ClassToSave.NeutralTime < 0 Then u.ClassToSave.NeutralTime = 0
                                    If u.ClassToSave.ProductiveTime < 0 Then u.ClassToSave.ProductiveTime = 0
                                    If u.ClassToSave.UnproductiveTime < 0 Then u.ClassToSave.UnproductiveTime = 0
                                End If
                            End If
                            ' InactiveTime is summed after the trim, so it is never reduced by the
                            ' overflow seconds.
                            u.ClassToSave.InactiveTime = tmpActProd.Sum(Function(m) m.InactiveTime)
                        Catch ex As Exception
                            ' The error is logged and the loop moves on; the item keeps whatever
                            ' fields were filled before the failure.
                            Log.Write(ex)
                        End Try
                    Next
                Next
                If debug Then Log.Write("debug 8")
                Dim recordsWritten As Integer
                ' Third pass: nothing is inserted until every user-day of every account has been
                ' computed.
                For Each _suau In _lstDornezoUsersAndUsers
                    For Each u In _suau.Users
                        'insert records
                        Log.Write("Saving: " & _suau.Users.IndexOf(u) & " of " & _suau.Users.Count)
                        ' Both dates must be set; this uses the same nonzero hash code test as the
                        ' trimming step.
                        If u.ClassToSave.DayStart.GetHashCode() <> 0 AndAlso u.ClassToSave.DayEnd.GetHashCode <> 0 Then
                            Using cm As New SqlClient.SqlCommand
                                cm.Connection = cn
                                ' Rows are only inserted here, and only for a user and day
                                ' without a Stats2 row yet. This module never updates or deletes
                                ' existing Stats2 rows.
                                cm.CommandText = "INSERT INTO STATS2 (DornezoUsersID,UserID,Date1,DayStart,DayEnd,NumKeys, NumEmails,numPrints,NumRisks,NumAlerts,ProductiveTime, NeutralTime,UnproductiveTime,ActiveTime,InactiveTime,GroupID,IsWebsite)
                            SELECT @sprutusersid,@userid,@date1,@DayStart,@DayEnd,@NumKeys,@NumEmails,@numPrints,@NumRisks,@NumAlerts,@ProductiveTime,@NeutralTime,@UnproductiveTime,@ActiveTime,@InactiveTime,@GroupID,@IsWebsite
                            WHERE NOT EXISTS (SELECT 1 FROM STATS2 WHERE UserID=@userid AND Date1=@date1)"
                                cm.Parameters.AddWithValue("@sprutusersid", _suau.DornezoUsersID)
                                cm.Parameters.AddWithValue("@userid", u.UserID)
                                cm.Parameters.AddWithValue("@date1", u.Date1)
                                ' Inside this branch, DayStart and DayEnd are already known to
                                ' pass the hash code test, so both IIf calls pass the dates.
                                cm.Parameters.AddWithValue("@DayStart", IIf(u.ClassToSave.DayStart.GetHashCode <> 0, u.ClassToSave.DayStart, DBNull.Value))
                                cm.Parameters.AddWithValue("@DayEnd", IIf(u.ClassToSave.DayEnd.GetHashCode <> 0, u.ClassToSave.DayEnd, DBNull.Value))
                                cm.Parameters.AddWithValue("@NumKeys", u.ClassToSave.NumKeys)
                                cm.Parameters.AddWithValue("@NumEmails", u.ClassToSave.NumEmails)
                                cm.Parameters.AddWithValue("@numPrints", u.ClassToSave.NumPrints)
                                cm.Parameters.AddWithValue("@NumRisks", u.ClassToSave.NumRisks)
                                cm.Parameters.AddWithValue("@NumAlerts", u.ClassToSave.NumAlerts)
                                cm.Parameters.AddWithValue("@ProductiveTime", u.ClassToSave.ProductiveTime)
                                cm.Parameters.AddWithValue("@NeutralTime", u.ClassToSave.NeutralTime)
                                cm.Parameters.AddWithValue("@UnproductiveTime", u.ClassToSave.UnproductiveTime)
                                cm.Parameters.AddWithValue("@ActiveTime", u.ClassToSave.ActiveTime)
                                cm.Parameters.AddWithValue("@InactiveTime", u.ClassToSave.InactiveTime)
                                cm.Parameters.AddWithValue("@GroupID", IIf(u.ClassToSave.GroupID <> "", u.ClassToSave.GroupID, DBNull.Value))
                                cm.Parameters.AddWithValue("@IsWebsite", IIf(u.ClassToSave.IsWebsite, 1, 0))
                                If debug Then Log.Write(u.UserID & " " & u.Date1 & " " & u.ClassToSave.DayStart & " " & u.ClassToSave.DayEnd)
                                ' ExecuteNonQuery returns 0 when NOT EXISTS finds a row already
                                ' present, so recordsWritten counts only actual inserts.
                                recordsWritten += cm.ExecuteNonQuery()
                            End Using
                        End If
                    Next
                Next
                ' Nothing is logged when every user-day was skipped or already present.
                If recordsWritten > 0 Then Log.Write("RecalcStats completed, " & recordsWritten & " records written")
                cn.Close()
            End Using
        Catch ex As Exception
            ' The Using block has already disposed the connection by the time this runs; message,
            ' source, stack and failing method go into one log line.
            Log.Write("RecalcStats->" & ex.Message & " - " & ex.Source & " - " & ex.StackTrace & " - " & ex.TargetSite.Name)
        End Try
    End Sub

End Module
