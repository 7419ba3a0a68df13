' Carries one path with its content bytes, size, two timestamps, an ID and a flag marking the item
' as a reply to a file request.
Imports System.Runtime.Serialization

<System.Runtime.Serialization.DataContractAttribute([Namespace]:="Z")> Public Class _CrawlerResult
    <DataMember> Public Property Path As String
    <DataMember> Public Property Body As Byte()
    <DataMember> Public Property lastModified As DateTime
    <DataMember> Public Property Size As Long
    <DataMember> Public Property DateTime As DateTime
    <DataMember> Public Property ID As Integer
    <DataMember> Public Property IsFileRequestReply As Boolean = False
End Class
