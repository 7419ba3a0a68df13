' Data-contract types for time-sheet data: TypeTimeSheet holds three counters and a list of
' ListViewTimeSheetAliases, each holding a list of ListViewTimeSheet rows and one
' _AliasProfileSettings block. Only DataMember members are serialized, and every type uses
' contract namespace "Z", which both ends must share for deserialization to bind.
Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class ListViewTimeSheet
    <DataMember> Property DateTime As DateTime
    <DataMember> Property TimeFrom As DateTime
    <DataMember> Property TimeTo As DateTime
    ''' <summary>
    ''' Not a DataMember, so it is never written out and comes back as False after deserialization.
    ''' </summary>
    Property Hidden As Boolean
End Class

<DataContract([Namespace]:="Z")>
Public Class ListViewTimeSheetAliases
    <DataMember> Property AliasName As String
    <DataMember> Property AliasID As Integer
    <DataMember> Property AliasType As Integer
    ''' <summary>
    ''' Initialized to an empty list on construction, so a new instance can be appended to without a
    ''' null check.
    ''' </summary>
    <DataMember> Property ListView As New List(Of ListViewTimeSheet)
    <DataMember> Property Settings As _AliasProfileSettings
    <DataMember> Property DornezoUsersID As Integer
End Class

<DataContract([Namespace]:="Z")>
Public Class _AliasProfileSettings
    <DataMember> Public ProfileName As String
    <DataMember> Public ProfileID As Integer
    <DataMember> Public Day1 As Boolean
    <DataMember> Public Day2 As Boolean
    <DataMember> Public Day3 As Boolean
    <DataMember> Public Day4 As Boolean
    <DataMember> Public Day5 As Boolean
    <DataMember> Public Day6 As Boolean
    <DataMember> Public Day7 As Boolean
    <DataMember> Public Day1WorkingTime As String
    <DataMember> Public Day2WorkingTime As String
    <DataMember> Public Day3WorkingTime As String
    <DataMember> Public Day4WorkingTime As String
    <DataMember> Public Day5WorkingTime As String
    <DataMember> Public Day6WorkingTime As String
    <DataMember> Public Day7WorkingTime As String
    <DataMember> Public Day1BreakTime As String
    <DataMember> Public Day2BreakTime As String
    <DataMember> Public Day3BreakTime As String
    <DataMember> Public Day4BreakTime As String
    <DataMember> Public Day5BreakTime As String
    <DataMember> Public Day6BreakTime As String
    <DataMember> Public Day7BreakTime As String
    <DataMember> Public Day1Hours As Decimal
    <DataMember> Public Day2Hours As Decimal
    <DataMember> Public Day3Hours As Decimal
    <DataMember> Public Day4Hours As Decimal
    <DataMember> Public Day5Hours As Decimal
    <DataMember> Public Day6Hours As Decimal
    <DataMember> Public Day7Hours As Decimal
    <DataMember> Public AllowedDelay As Integer
    <DataMember> Public Property DaysOff() As List(Of _DaysOff) = New List(Of _DaysOff)
    <DataMember> Public GMTOffset As Integer
End Class


<DataContract([Namespace]:="Z")>
Public Class TypeTimeSheet
    <DataMember> Property TotalRecords As Integer
    <DataMember> Property StartFrom As Integer
    <DataMember> Property NumRecords As Integer
    <DataMember> Property Aliases As New List(Of ListViewTimeSheetAliases)
End Class
