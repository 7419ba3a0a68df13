Imports System.Runtime.Serialization

''' <summary>
''' Element types that the contracts' lists name. Nothing reads a member of them, so each is an
''' empty data contract in namespace "Z".
''' </summary>
<DataContract([Namespace]:="Z")> Public Class ListViewAlerts
End Class
<DataContract([Namespace]:="Z")> Public Class ListviewDashboardUsers
End Class
<DataContract([Namespace]:="Z")> Public Class ListviewDashboardScreens
End Class
<DataContract([Namespace]:="Z")> Public Class ListviewDashboardGroups
End Class
<DataContract([Namespace]:="Z")> Public Class _ChartDataTableInner
End Class
<DataContract([Namespace]:="Z")> Public Class ListviewProductivity
End Class
<DataContract([Namespace]:="Z")> Public Class ListViewScreenshots
End Class
<DataContract([Namespace]:="Z")> Public Class ListviewPrints
End Class
<DataContract([Namespace]:="Z")> Public Class ListviewChrono
End Class
<DataContract([Namespace]:="Z")> Public Class DashboardClass
    <DataContract([Namespace]:="Z")> Public Class UniversalDataSingle
    End Class
End Class
<DataContract([Namespace]:="Z")> Public Class HDDInfo
End Class
<DataContract([Namespace]:="Z")> Public Class RAMInfo
End Class
<DataContract([Namespace]:="Z")> Public Class CPUInfo
End Class
<DataContract([Namespace]:="Z")> Public Class VideoInfo
End Class
<DataContract([Namespace]:="Z")> Public Class AudioInfo
End Class
<DataContract([Namespace]:="Z")> Public Class _Rule2Action
End Class
<DataContract([Namespace]:="Z")> Public Class _DayZ
End Class

''' <summary>
''' An account group. GUID is the key that Activity rows and ProductivityItem.GroupID hold.
''' </summary>
<DataContract([Namespace]:="GROUPSV1")> Public Class _Group
    <DataMember> Public Property GUID As String
    <DataMember> Public Property Productivity As _Productivity
End Class
