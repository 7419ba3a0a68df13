' Wraps a list of user and group rows in a serializable data contract, each row holding identity,
' profile assignments, activity time and group membership. Besides the serialized members, each
' row exposes read-only strings computed from them for display and grouping. IDForGrouping names a
' row, and GroupIDForGrouping points a user at its group row with the same "group" prefix, so the
' two values match. Checked has no DataMember, so it is local state that is never sent.
Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class UsersClass
    Public Sub New()
        ' The list exists only after construction; deserialization skips this constructor.
        List = New List(Of UsersItem)
    End Sub
    <DataMember>
    Public Property List As List(Of UsersItem)
    <DataContract([Namespace]:="Z")>
    Public Class UsersItem
        <DataMember>
        Public Property ID As Integer
        <DataMember>
        Public Property Name As String
        <DataMember>
        Public Property ComputerName As String
        <DataMember>
        Public Property LastActivityTime As DateTime
        <DataMember>
        Public Property IsBlocked As Boolean
        <DataMember>
        Public Property Version As String
        <DataMember>
        Public Property IP As String
        <DataMember>
        Public Property ProfileSettingsName As String
        <DataMember>
        Public Property ProfileSettingsID As Integer
        <DataMember>
        Public Property ProfileRulesName As String
        <DataMember>
        Public Property ProfileRulesID As Integer
        <DataMember>
        Public Property ProfileTimeTableName As String
        <DataMember>
        Public Property ProfileTimeTableID As Integer
        <DataMember>
        Public Property IsGroup As Boolean
        <DataMember>
        Public Property GroupID As Integer
        <DataMember>
        Public Property GroupSortIndex As Integer
        <DataMember>
        Public Property ComputerGuid As String
        <DataMember>
        Public Property MergeID As Integer
        <DataMember>
        Public Property UserName As String
        <DataMember>
        Public Property ProfileSettingsIsDefault As Boolean
        <DataMember>
        Public Property ProfileRulesIsDefault As Boolean
        <DataMember>
        Public Property ProfileTimeTableIsDefault As Boolean
        <DataMember>
        Public Property LastActivityTimeString As String
        <DataMember>
        Public Property ProfileComputerName As String
        <DataMember>
        Public Property ProfileComputerID As Integer
        <DataMember>
        Public Property ProfileComputerIsDefault As Integer

        Public ReadOnly Property IsBlockedString As String
            Get
                Dim res As String
                ' Group rows get an empty string, and user rows get "Да" when blocked and "Нет"
                ' otherwise.
                If IsGroup = False Then
                    If IsBlocked = True Then
                        res = "Да"
                    Else
                        res = "Нет"
                    End If
                Else
                    res = ""
                End If
                Return res
            End Get
        End Property

        Public ReadOnly Property IDForGrouping As String
            Get
                Dim Result As String
                ' Both Boolean cases are covered, so Result is always set. For ID 7, a group gives
                ' "group7" and a user gives "user7", which keeps a group and a user with the same
                ' number apart.
                Select Case IsGroup
                    Case True : Result = "group" & ID
                    Case False : Result = "user" & ID
                End Select
                Return Result
            End Get
        End Property

        Public ReadOnly Property GroupIDForGrouping As String
            Get
                Dim Result As String
                If IsGroup = True Then
                    Result = Nothing
                Else
                    ' Comparing an Integer with Nothing compares it with 0, so GroupID 0 means no
                    ' group and yields Nothing. GroupID 5 yields "group5", which equals
                    ' IDForGrouping of the group row with ID 5.
                    If GroupID <> Nothing Then
                        Result = "group" & GroupID
                    Else
                        Result = Nothing
                    End If
                End If
                Return Result
            End Get
        End Property

        Public Property Checked As Boolean
    End Class
End Class
