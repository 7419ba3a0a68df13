' Carries the same Groups2 and Users2 lists as TypeDashboard, as a separate contract in namespace
' Z.
Imports System.Runtime.Serialization
<DataContract(Namespace:="Z")>
Public Class _UsersGroups
    <DataMember()>
    Public Property Groups2 As New List(Of ListviewDashboardGroups2)
    <DataMember()>
    Public Property Users2 As New List(Of ListviewDashboardUsers)

End Class
