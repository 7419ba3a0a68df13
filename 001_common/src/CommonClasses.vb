' Defines serializable rule and settings contracts plus two in-memory user caches that resolve a
' user name or SID to a user ID and a user ID to that user's rules, settings or profile IDs. A
' rule condition decides a match by handing its trimmed, lowercased values to
' CommonMethods.TextSearchNew. Each cache keeps one list behind a ReaderWriterLockSlim: lookups
' hold the read lock, while SetUsers (replace all) and Add (append) hold the write lock. Whenever
' a cache holds exactly one user, every lookup returns that user without comparing the key.
Imports System.Runtime.Serialization
Imports System.Threading

''' <summary>
''' Serialized member names are qualified by the "Z" namespace, so both the writing and the reading
''' side must use the same namespace for members to round-trip.
''' </summary>
<DataContract(Namespace:="Z")> _
Public Class _Rule2ConditionObject
    <DataMember()> _
    Public Property ConditionObjectType As _Rule2ConditionObjectType

    <DataMember()> _
    Public Property Condition As _Rule2Condition

    <DataMember()> _
    Public Property Values() As List(Of String) = New List(Of String)

    'возращаем True, если значение из Rule-ила содержится в тексте CheckText
    Public Function ValuesContain(ByVal CheckText As String) As Boolean
        ' VB's = treats Nothing as "", so null or empty text returns False before the "*" wildcard
        ' is ever reached.
        If CheckText = "" Then Return False
        If Values Is Nothing OrElse Values.Count = 0 Then Return False

        Dim CheckTextLower = Trim(CheckText.ToLower)
        ' The word list is built at most once per call, and only when some value not starting with
        ' "~" still contains a space after trimming; otherwise Nothing is passed on, and the same
        ' ct is shared by every value in the loop.
        Dim ct = If(Values.FirstOrDefault(Function(m) Not m.StartsWith("~") AndAlso Trim(m).Contains(" ")) Is Nothing, Nothing, CommonMethods.GetTextWords(CheckText))

        For Each aValue In Values
            ' Empty entries are skipped; "*" matches any non-empty text, so once the loop reaches
            ' it the result is True.
            If aValue = "" Then Continue For
            If aValue = "*" Then Return True

            ' Both sides are trimmed and lowercased before the search, e.g. value " Report "
            ' against text "Annual REPORT" compares "report" with "annual report" in AutoMode; the
            ' first value that matches ends the loop.
            Dim aValueLower = Trim(aValue.ToLower)

            If CommonMethods.TextSearchNew(CheckTextLower, aValueLower, CommonMethods.TextSearchNew_SearchMode.AutoMode, ct) Then Return True
        Next

        Return False
    End Function
End Class

''' <summary>
''' One rule: a list of condition objects combined according to ConditionsMode, a list of actions,
''' and an optional Rasp list of _DayZ entries flagged by RaspCondition.
''' </summary>
<DataContract(Namespace:="Z")> _
Public Class _Rule2
    <DataMember()> _
    Public Property ObjectType As _Rule2ObjectType

    <DataMember()> _
    Public Property Conditions() As List(Of _Rule2ConditionObject) = New List(Of _Rule2ConditionObject)

    <DataMember()> _
    Public Property ConditionsMode As _Rule2ConditionMode

    <DataMember()> _
    Public Property Actions() As List(Of _Rule2Action) = New List(Of _Rule2Action)

    <DataMember()> _
    Public Property RuleID As Integer

    <DataMember()> _
    Public Property RuleName As String

    <DataMember()> _
    Public Property RuleDescription As String

    <DataMember()> _
    Public Property RaspCondition As Boolean

    <DataMember()> _
    Public Property Rasp As List(Of _DayZ)

    <DataMember()> _
    Public Property ProfileRulesID As Integer

    ''' <summary>
    ''' Rendered has no DataMember, so it is rebuilt from the two strings on each read and is never
    ''' sent; RuleName "A" with RuleDescription "B" gives
    ''' "&lt;html&gt;&lt;b&gt;A&lt;/b&gt;&lt;br&gt;B", and a Nothing part adds no text.
    ''' </summary>
    Public ReadOnly Property Rendered As String
        Get
            Return "<html><b>" & RuleName & "</b><br>" & RuleDescription
        End Get
    End Property
End Class

''' <summary>
''' Properties and public fields are both marked DataMember, so every member here is serialized;
''' FFilterExts, FFilterFolders and FShadowExts start as empty lists on construction, while
''' SkipSSLDomainsList starts as Nothing.
''' </summary>
<DataContract(Namespace:="Z")> _
Public Class _UsersCloudServiceSettings
    <DataMember()> _
    Public Property ProfileSettingsID As Integer

    <DataMember()> _
    Public Property MessageBlockDomain As String

    <DataMember()> _
    Public Property RecordChats As Boolean

    <DataMember()> _
    Public Property WebFilterExceptions As String

    <DataMember()> _
    Public Property RecordFiles As Boolean

    <DataMember()> _
    Public Social_WhatsApp As Boolean

    <DataMember()> _
    Public Social_Telegram As Boolean

    <DataMember()> _
    Public Social_YandexMail As Boolean

    <DataMember()> _
    Public Social_MailRu As Boolean

    <DataMember()> _
    Public Social_Gmail As Boolean

    <DataMember()> _
    Public Social_Skype As Boolean

    <DataMember()> _
    Public Social_Zoom As Boolean

    <DataMember()> _
    Public Social_Hangouts As Boolean

    <DataMember()> _
    Public Social_ICQ As Boolean

    <DataMember()> _
    Public Social_Facebook As Boolean

    <DataMember()> _
    Public Social_Vkontakte As Boolean

    <DataMember()> _
    Public Social_POP3 As Boolean

    <DataMember()> _
    Public Social_SMTP As Boolean

    <DataMember()> _
    Public Social_YandexDisk As Boolean

    <DataMember()> _
    Public Social_GoogleDrive As Boolean

    <DataMember()> _
    Public Social_DropMeFiles As Boolean

    <DataMember()> _
    Public Social_GoFileIo As Boolean

    <DataMember()> _
    Public SkipSSLDomainsList As List(Of String)

    <DataMember()> _
    Public Social_RoundCube As Boolean

    <DataMember()> _
    Public FFilterExts As New List(Of String)

    <DataMember()> _
    Public FFilterCreate As Boolean

    <DataMember()> _
    Public FFilterRead As Boolean

    <DataMember()> _
    Public FFilterWrite As Boolean

    <DataMember()> _
    Public FFilterRenameMove As Boolean

    <DataMember()> _
    Public FFilterDelete As Boolean

    <DataMember()> _
    Public FFilterRemovable As Boolean

    <DataMember()> _
    Public FFilterShared As Boolean

    <DataMember()> _
    Public FFilterUserFolders As Boolean

    <DataMember()> _
    Public FFilterFolders As New List(Of String) 'Данные, полученные из FFilterExts на клиенте

    <DataMember()> _
    Public FShadowExts As New List(Of String) 'Данные, полученные из FFilterExts на клиенте

    <DataMember()> _
    Public FShadowMaxSize As Integer

    <DataMember()> _
    Public FShadowSaveEmpty As Boolean

    <DataMember()> _
    Public FShadowRemovableCopy As Boolean

    <DataMember()> _
    Public FShadowRemovableChanged As Boolean

    <DataMember()> _
    Public FShadowSharing As Boolean

    <DataMember()> _
    Public FFilterBlockRemovableRead As Boolean

    <DataMember()> _
    Public FFilterBlockRemovableWrite As Boolean

    <DataMember()> _
    Public OutdoingFileShare As Boolean
End Class

''' <summary>
''' Callers share one instance, so every read and write of UsersList goes through cacheLock, and
''' readers never see a list that SetUsers has only half filled.
''' </summary>
Public Class _UsersListClass
    Dim cacheLock As New ReaderWriterLockSlim()

    Dim UsersList As New List(Of _UsersList2)

    ''' <summary>
    ''' With several users the match is case-insensitive and returns the first hit, or -1 if there
    ''' is none; UserName must not be Nothing then, because ToLower is called on it for each
    ''' candidate.
    ''' </summary>
    Public Function GetUserIDByUserName(ByVal UserName As String) As Integer
        Try
            cacheLock.EnterReadLock()

            If UsersList Is Nothing OrElse UsersList.Count = 0 Then
                Return -1
            ElseIf UsersList.Count = 1 Then
                Return UsersList(0).UserID
            Else
                Dim _User = UsersList.Find(Function(m) m.UserName.ToLower = UserName.ToLower)
                If _User IsNot Nothing Then Return _User.UserID

                Return -1
            End If
        Finally
            cacheLock.ExitReadLock()
        End Try
    End Function

    ''' <summary>
    ''' Unlike the name lookup, the SID comparison is exact and case-sensitive; a single cached user
    ''' is returned even when the SID differs.
    ''' </summary>
    Public Function GetUserIDBySID(ByVal SID As String) As Integer
        Try
            cacheLock.EnterReadLock()

            If UsersList Is Nothing OrElse UsersList.Count = 0 Then
                Return -1
            ElseIf UsersList.Count = 1 Then
                Return UsersList(0).UserID
            Else
                Dim _User = UsersList.Find(Function(m) m.SID = SID)
                If _User IsNot Nothing Then Return _User.UserID

                Return -1
            End If
        Finally
            cacheLock.ExitReadLock()
        End Try
    End Function

    'возвращаем Rule по UserID
    Public Function GetRuleByUserID(ByVal UserID As Integer) As List(Of _Rule2)
        ' -1 is the "unknown user" value that the ID lookups return, so it is rejected before
        ' taking the lock and yields Nothing, the same result as an unknown ID.
        If UserID = -1 Then Return Nothing

        Try
            cacheLock.EnterReadLock()

            If UsersList Is Nothing OrElse UsersList.Count = 0 Then
                Return Nothing
            ElseIf UsersList.Count = 1 Then
                Return UsersList(0).Rules2
            Else
                Dim _User = UsersList.Find(Function(m) m.UserID = UserID)
                If _User IsNot Nothing Then Return _User.Rules2

                Return Nothing
            End If
        Finally
            cacheLock.ExitReadLock()
        End Try
    End Function

    'возвращаем UserSettings по UserID
    Public Function GetUserSettingsByUserID(ByVal UserID As Integer) As _UsersCloudServiceSettings
        ' Follows the same steps as GetRuleByUserID but returns the user's settings object, so
        ' Nothing means either an unknown user or an empty cache.
        If UserID = -1 Then Return Nothing

        Try
            cacheLock.EnterReadLock()

            If UsersList Is Nothing OrElse UsersList.Count = 0 Then
                Return Nothing
            ElseIf UsersList.Count = 1 Then
                Return UsersList(0).UserSettings
            Else
                Dim _User = UsersList.Find(Function(m) m.UserID = UserID)
                If _User IsNot Nothing Then Return _User.UserSettings

                Return Nothing
            End If
        Finally
            cacheLock.ExitReadLock()
        End Try
    End Function

    ''' <summary>
    ''' The cache is cleared and refilled under one write lock; passing Nothing or an empty list
    ''' leaves it empty, which makes every lookup return -1 or Nothing.
    ''' </summary>
    Public Sub SetUsers(ByVal _Users As List(Of _UsersList2))
        Try
            cacheLock.EnterWriteLock()

            UsersList.Clear()
            If _Users IsNot Nothing AndAlso _Users.Count > 0 Then UsersList.AddRange(_Users)
        Finally
            cacheLock.ExitWriteLock()
        End Try
    End Sub

    ''' <summary>
    ''' No duplicate check is made; if two entries share a key, Find keeps returning the earlier
    ''' one. Adding to an empty cache also turns on the single-user shortcut.
    ''' </summary>
    Public Sub Add(ByVal _User As _UsersList2)
        Try
            cacheLock.EnterWriteLock()

            UsersList.Add(_User)
        Finally
            cacheLock.ExitWriteLock()
        End Try
    End Sub
End Class

''' <summary>
''' Same locking and lookup pattern as _UsersListClass, but over _UsersList3 entries, resolving a
''' user ID to profile rule and settings IDs instead of rule and settings objects.
''' </summary>
Public Class _UsersListClass3
    Dim cacheLock As New ReaderWriterLockSlim()

    Dim UsersList As New List(Of _UsersList3)

    Public Function GetUserIDByUserName(ByVal UserName As String) As Integer
        Try
            cacheLock.EnterReadLock()

            If UsersList Is Nothing OrElse UsersList.Count = 0 Then
                Return -1
            ElseIf UsersList.Count = 1 Then
                Return UsersList(0).UserID
            Else
                Dim _User = UsersList.Find(Function(m) m.UserName.ToLower = UserName.ToLower)
                If _User IsNot Nothing Then Return _User.UserID

                Return -1
            End If
        Finally
            cacheLock.ExitReadLock()
        End Try
    End Function

    ''' <summary>
    ''' Returns -1 for a -1 input, an empty cache or an unknown ID, so callers cannot tell these
    ''' apart; with one cached user its ProfileRulesID is returned whatever the ID.
    ''' </summary>
    Public Function GetProfileRulesIDFromUserID(ByVal UserID As Integer) As Integer
        If UserID = -1 Then Return -1

        Try
            cacheLock.EnterReadLock()

            If UsersList Is Nothing OrElse UsersList.Count = 0 Then
                Return -1
            ElseIf UsersList.Count = 1 Then
                Return UsersList(0).ProfileRulesID
            Else
                Dim _User = UsersList.Find(Function(m) m.UserID = UserID)
                If _User IsNot Nothing Then Return _User.ProfileRulesID

                Return -1
            End If
        Finally
            cacheLock.ExitReadLock()
        End Try
    End Function

    ''' <summary>
    ''' Same flow as GetProfileRulesIDFromUserID, applied to ProfileSettingsID.
    ''' </summary>
    Public Function GetProfileSettingsIDFromUserID(ByVal UserID As Integer) As Integer
        If UserID = -1 Then Return -1

        Try
            cacheLock.EnterReadLock()

            If UsersList Is Nothing OrElse UsersList.Count = 0 Then
                Return -1
            ElseIf UsersList.Count = 1 Then
                Return UsersList(0).ProfileSettingsID
            Else
                Dim _User = UsersList.Find(Function(m) m.UserID = UserID)
                If _User IsNot Nothing Then Return _User.ProfileSettingsID

                Return -1
            End If
        Finally
            cacheLock.ExitReadLock()
        End Try
    End Function

    ''' <summary>
    ''' Exact, case-sensitive SID match with the same single-user shortcut and -1 result.
    ''' </summary>
    Public Function GetUserIDBySID(ByVal SID As String) As Integer
        Try
            cacheLock.EnterReadLock()

            If UsersList Is Nothing OrElse UsersList.Count = 0 Then
                Return -1
            ElseIf UsersList.Count = 1 Then
                Return UsersList(0).UserID
            Else
                Dim _User = UsersList.Find(Function(m) m.SID = SID)
                If _User IsNot Nothing Then Return _User.UserID

                Return -1
            End If
        Finally
            cacheLock.ExitReadLock()
        End Try
    End Function

    Public Sub SetUsers(ByVal _Users As List(Of _UsersList3))
        Try
            cacheLock.EnterWriteLock()

            UsersList.Clear()
            If _Users IsNot Nothing AndAlso _Users.Count > 0 Then UsersList.AddRange(_Users)
        Finally
            cacheLock.ExitWriteLock()
        End Try
    End Sub

    Public Sub Add(ByVal _User As _UsersList3)
        Try
            cacheLock.EnterWriteLock()

            UsersList.Add(_User)
        Finally
            cacheLock.ExitWriteLock()
        End Try
    End Sub
End Class

''' <summary>
''' Carries a _Productivity value tied to a user ID and a group ID, where the group is kept as a
''' string rather than a number.
''' </summary>
<DataContract(Namespace:="Z")> _
Public Class OverrideProductivityClass
    <DataMember()> _
    Public Property UserID As Integer

    <DataMember()> _
    Public Property GroupID As String

    <DataMember()> _
    Public Property Productivity As _Productivity
End Class
