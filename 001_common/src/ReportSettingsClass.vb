' Holds one report schedule: the target users and groups, report types, recipient emails, output
' format, period type and two generic parameters. Nested types define the user entries and the
' enums.
Imports System.Runtime.Serialization
Imports common.ReportSettingsClass
Imports common.ReportSettingsClass.ReportSettingsUsers
Imports Newtonsoft

''' <summary>
''' Only DataMember properties travel. DornezoUsersID, UserName and Password stay on the side that
''' set them.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute([Namespace]:="Z")> Public Class ReportSettingsClass

    ''' <summary>
    ''' Describes one target entry, where IsGroup tells whether ID refers to a group or to a single
    ''' user.
    ''' </summary>
    <DataContractAttribute([Namespace]:="Z")> Public Class ReportSettingsUsers
        <DataMember> Public Property IsGroup As Boolean
        <DataMember> Public Property ID As Integer
    End Class

    ''' <summary>
    ''' DataContractSerializer writes enum members by name, so renaming a member here or in
    ''' PeriodTypeEnum breaks exchange with the other side even if the numeric values stay the same.
    ''' </summary>
    <DataContractAttribute([Namespace]:="Z")> Public Enum FormatEnum
        <EnumMember> PDF = 0
        <EnumMember> XLS = 1
    End Enum

    <DataContractAttribute([Namespace]:="Z")> Public Enum PeriodTypeEnum
        <EnumMember> EveryDay = 0
        <EnumMember> EveryWeek = 1
        <EnumMember> EveryMonth = 2
        <EnumMember> EveryXMinutes = 3
        <EnumMember> EveryXHours = 4
        <EnumMember> EveryXDays = 5
    End Enum

    <DataMember> Public Property Users As New List(Of ReportSettingsUsers)
    <DataMember> Public Property ReportTypes As New List(Of _TypeReport)
    <DataMember> Public Property ID As Integer
    <DataMember> Public Property LastDateTime As Date
    <DataMember> Public Property Emails As String
    <DataMember> Public Property Format As FormatEnum
    <DataMember> Public Property PeriodType As PeriodTypeEnum
    <DataMember> Public Property IntParam1 As Integer
    <DataMember> Public Property StrParam1 As String
    Public Property DornezoUsersID As Integer
    Public Property UserName As String
    Public Property Password As String
End Class
