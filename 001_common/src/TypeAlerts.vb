' Serializable alert list with three counters and HiddenNum; AlertsCount is not a DataMember, so
' only local code sees it.
Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class TypeAlerts
    <DataMember> Property TotalRecords As Integer
    <DataMember> Property StartFrom As Integer
    <DataMember> Property NumRecords As Integer
    <DataMember> Property Alerts As New List(Of ListViewAlerts)
    Property AlertsCount As New List(Of ListViewAlerts)
    <DataMember> Property HiddenNum As Integer
End Class
