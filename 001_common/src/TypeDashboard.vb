' Data contract that carries a dashboard's contents between serializer ends: row lists for users,
' screens, risks, alerts, apps, websites, productivity, activity and groups, plus record counts
' and paired current and previous account totals. Every contract uses namespace Z, and both ends
' must share it for DataContractSerializer to match them.
Imports System.Runtime.Serialization
<DataContract(Namespace:="Z")>
Public Class TypeDashboard

    ''' <summary>
    ''' The New initializers give each list an empty value on construction. DataContractSerializer
    ''' does not run them when deserializing, so a list missing from the payload arrives as Nothing.
    ''' </summary>
    <DataMember()>
    Public Property Users As New List(Of ListviewDashboardUsers)

    <DataMember()>
    Public Property Screens As New List(Of ListviewDashboardScreens)
    <DataMember()>
    Public Property Risks As New List(Of ListviewRisks)
    <DataMember()>
    Public Property Alerts As New List(Of ListViewAlerts)

    <DataMember()>
    Public Property Apps As New List(Of _ChartDataTableInner)
    <DataMember()>
    Public Property Websites As New List(Of _ChartDataTableInner)

    <DataMember()>
    Public Property Productivity As New List(Of ListviewProductivity)

    ''' <summary>
    ''' Without DataMember, ProductivityTotal is skipped by data-contract serialization and is
    ''' Nothing on the receiving side.
    ''' </summary>
    Public Property ProductivityTotal As New List(Of _ChartDataTableInner)

    <DataMember()>
    Public Property ActivityUsers As New List(Of _ChartDataTableInner)


    <DataMember()>
    Public Property Groups As New List(Of ListviewDashboardGroups)

    ''' <summary>
    ''' These counts travel exactly as set; nothing here ties them to the list lengths.
    ''' </summary>
    <DataMember()>
    Public Property TotalRecords As Integer
    <DataMember()>
    Public Property StartFrom As Integer
    <DataMember()>
    Public Property NumRecords As Integer


    <DataMember()>
    Public Property Groups2 As New List(Of ListviewDashboardGroups2)
    <DataMember()>
    Public Property Users2 As New List(Of ListviewDashboardUsers)
    <DataMember()>
    Public Property TimeSheetAliases As New List(Of ListViewTimeSheetAliases)
    ''' <summary>
    ''' Each Account value pairs with a Previous value of the same kind; no comparison happens here.
    ''' </summary>
    <DataMember()>
    Public Property AccountCovering As Integer
    <DataMember()>
    Public Property AccountCoveringPrevious As Integer
    <DataMember()>
    Public Property AccountActivity As Integer
    <DataMember()>
    Public Property AccountActivityPrevious As Integer
    <DataMember()>
    Public Property AccountApplications As Integer
    <DataMember()>
    Public Property AccountApplicationsPrevious As Integer
    <DataMember()>
    Public Property AccountWebsites As Integer
    <DataMember()>
    Public Property AccountWebsitesPrevious As Integer
    <DataMember()>
    Public Property AccountProductive As Integer
    <DataMember()>
    Public Property AccountProductivePrevious As Integer
    <DataMember()>
    Public Property AccountUnProductive As Integer
    <DataMember()>
    Public Property AccountUnProductivePrevious As Integer

    <DataMember()>
    Public Property HiddenNum As Integer


End Class

<DataContract(Namespace:="Z")>
Public Class ListviewDashboardGroups2
    <DataMember()>
    Public Property GroupID As Integer
    <DataMember()>
    Public Property GroupName As String
    <DataMember()>
    Public Property NumUsers As Integer
    <DataMember()>
    Public Property SortIndex As Integer
End Class
