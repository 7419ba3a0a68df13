' Report kinds are numbered codes marked for data-contract serialization under the contract
' namespace Z. Because the enum carries DataContract, DataContractSerializer writes each value by
' its member name and can write only members marked EnumMember. Every member here carries that
' mark.
Imports System.Runtime.Serialization
<DataContract(Namespace:="Z")>
Public Enum _TypeReport
    <EnumMember>
    ReportActivity = 1
    <EnumMember>
    ReportWebsites = 2
    <EnumMember>
    ReportApplications = 3
    <EnumMember>
    ReportKeystrokes = 4
    <EnumMember>
    ReportSearchQueries = 5
    <EnumMember>
    ReportScreenshots = 6

    ''' <summary>
    ''' The codes run from 1 to 29 but skip 7, so the value 7 names no member.
    ''' </summary>
    <EnumMember>
    ReportClipboard = 8
    <EnumMember>
    ReportWebcam = 9
    <EnumMember>
    ReportFiles = 10
    <EnumMember>
    ReportPrints = 11

    <EnumMember>
    ReportRisks = 12
    <EnumMember>
    ReportProductivity = 13
    <EnumMember>
    ReportBehavior = 14
    <EnumMember>
    ReportTimeTableWorkHours = 15
    <EnumMember>
    ReportUsers = 16
    <EnumMember>
    ReportTimeTablePrihodUhod = 17
    <EnumMember>
    ReportComputers = 18
    <EnumMember>
    ReportTimeByday = 19
    <EnumMember>
    ReportChrono = 20
    <EnumMember>
    ReportActivityPercentByDay = 21

    <EnumMember>
    ReportMail = 22
    <EnumMember>
    ReportMessengers = 23

    ''' <summary>
    ''' The analytics members and DayStructure continue the same number sequence, from 24 to 29.
    ''' </summary>
    <EnumMember>
    AnalyticsComplex = 24
    <EnumMember>
    AnalyticsOverall = 25
    <EnumMember>
    AnalyticsDiscip = 26
    <EnumMember>
    AnalyticsProductivity = 27
    <EnumMember>
    AnalyticsActivity = 28
    <EnumMember>
    DayStructure = 29
End Enum
