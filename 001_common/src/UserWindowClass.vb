' Carries one user's statistics as a serializable data contract: counters, time sums and averages,
' day start and end times, ratings, flags, and three lists of items from DashboardClass and
' ProductivityClass. The class holds no logic, so whoever fills it sets every value, and the
' constructor only makes sure the three lists exist.
Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class UserWindowClass
    Public Sub New()
        ' The lists are created here so a new instance can be filled with Add at once;
        ' DataContractSerializer does not run this constructor when deserializing, so a received
        ' instance whose payload lacks a list keeps it as Nothing.
        Top10Apps = New List(Of DashboardClass.UniversalDataSingle)
        Top10Websites = New List(Of DashboardClass.UniversalDataSingle)
        TimeByDay = New List(Of ProductivityClass.ProductivityItem)
    End Sub
    <DataMember>
    Public Property NumURLs As Integer
    <DataMember>
    Public Property NumApps As Integer
    <DataMember>
    Public Property NumKeys As Integer
    <DataMember>
    Public Property NumQueries As Integer
    <DataMember>
    Public Property NumScreens As Integer
    <DataMember>
    Public Property NumClipboard As Integer
    <DataMember>
    Public Property NumFiles As Integer
    <DataMember>
    Public Property NumPrints As Integer
    <DataMember>
    Public Property ActiveTimeSum As Integer
    <DataMember>
    Public Property ActiveTimeAvg As Integer
    <DataMember>
    Public Property TotalTimeSum As Integer
    <DataMember>
    Public Property TotalTimeAvg As Integer
    <DataMember>
    Public Property DayStartMin1 As DateTime
    <DataMember>
    Public Property DayStartMin2 As DateTime
    <DataMember>
    Public Property DayStartAvg As DateTime
    <DataMember>
    Public Property DayEndMax1 As DateTime
    <DataMember>
    Public Property DayEndMax2 As DateTime
    <DataMember>
    Public Property DayEndAvg As DateTime
    <DataMember>
    Public Property NumWorkDays As Integer
    <DataMember>
    Public Property NumProgul As Integer
    <DataMember>
    Public Property NumLateness As Integer
    <DataMember>
    Public Property NumEarlyCare As Integer
    <DataMember>
    Public Property RisksNum As Integer
    <DataMember>
    Public Property GroupName As String
    <DataMember>
    Public Property NumEmails As Integer
    <DataMember>
    Public Property NumMessengers As Integer
    <DataMember>
    Public Property NumAudio As Integer
    <DataMember>
    Public Property NumWebcams As Integer
    <DataMember>
    Public Property Top10Apps As List(Of DashboardClass.UniversalDataSingle)
    <DataMember>
    Public Property Top10Websites As List(Of DashboardClass.UniversalDataSingle)
    <DataMember>
    Public Property TimeByDay As List(Of ProductivityClass.ProductivityItem)
    <DataMember>
    Public Property RatingProductivity As Integer
    <DataMember>
    Public Property RatingActivity As Integer
    <DataMember>
    Public Property RatingRisks As Integer

    <DataMember>
    Public Property isBlocked As Boolean
    <DataMember>
    Public Property isMerged As Boolean
End Class
