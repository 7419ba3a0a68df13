Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class RaspClass

    <DataMember> Public Property TotalRecords As Integer
    <DataMember> Public Property StartFrom As Integer
    <DataMember> Public Property NumRecords As Integer
    ''' <summary>
    ''' Users and Comments are Nothing, not empty, after deserializing data that omits them.
    ''' </summary>
    <DataMember> Public Property Users As New List(Of UsersItem)
    <DataMember> Public Property Comments As New List(Of RaspComment)

    <DataContract([Namespace]:="Z")>
    Public Class RaspComment
        <DataMember> Public Property DateValue As Date
        <DataMember> Public Property AliasID As Integer
        <DataMember> Public Property Comment As String
        <DataMember> Public Property DayStart As String
        <DataMember> Public Property DayEnd As String
        <DataMember> Public Property Hours As String
        <DataMember> Public Property IsVacation As Boolean
    End Class

    <DataContract([Namespace]:="Z")>
    Public Class UsersItem
        <DataMember> Public Property AliasName As String
        <DataMember> Public Property AliasID As Integer
        <DataMember> Public Property List As New List(Of DayItem)
        <DataMember> Public Property Settings As _AliasProfileSettings

        ''' <summary>
        ''' DataContract serializes non-public DataMembers, so this Friend value still travels on
        ''' the wire; only code in this assembly can read or set it.
        ''' </summary>
        <DataMember> Friend Property DornezoUsersID As Integer

    End Class

    <DataContract([Namespace]:="Z")>
    Public Class DayItem
        <DataMember> Public Property DateValue As Date
        <DataMember> Public Property TimeFrom As Date
        <DataMember> Public Property TimeTo As Date
        <DataMember> Public Property Comment As String

        <DataMember> Public Property FixDayStart As String
        <DataMember> Public Property FixDayEnd As String
        <DataMember> Public Property FixHours As String
        <DataMember> Public Property FixVacation As Boolean

        ''' <summary>
        ''' Not serialized, and initializers are skipped on deserialization, so a received DayItem
        ''' has Nothing here until assigned.
        ''' </summary>
        Public Property TypeList As New List(Of DayItemDetails)

        Public Class DayItemDetails
            Public Property Type As DayType
            Public Property DifferenceMinutes As Integer
        End Class

        ''' <summary>
        ''' Values are explicit with gaps; a new member needs its own number, not the next in
        ''' sequence.
        ''' </summary>
        Public Enum DayType
            Normal = 0
            Lateness = 2
            EarlyCare = 4
            Progul = 5
            OverTime = 7
            Holiday = 10
        End Enum

    End Class
End Class
