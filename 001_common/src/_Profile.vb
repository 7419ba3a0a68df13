' Serializable profile selection: _Profile holds a list of _ProfileItem entries, each with an ID,
' a name and a default flag, plus an ActiveID integer; the list starts empty through the
' constructor.
Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class _ProfileItem
    <DataMember> Public Property IsDefault As Boolean
    <DataMember> Public Property ID As Integer
    <DataMember> Public Property Name As String
End Class

<DataContract([Namespace]:="Z")>
Public Class _Profile
    Public Sub New()
        ProfileItems = New List(Of _ProfileItem)
    End Sub
    <DataMember> Public ProfileItems As List(Of _ProfileItem)
    <DataMember> Public Property ActiveID As Integer
End Class
