Imports System.Runtime.Serialization

''' <summary>
''' Paging fields travel beside List. Nothing here checks that List.Count matches NumRecords or
''' stays within TotalRecords.
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class SitesClass
    Sub New()

    End Sub

    <DataMember()>
    Public Property TotalRecords As Integer
    <DataMember()>
    Public Property StartFrom As Integer
    <DataMember()>
    Public Property NumRecords As Integer


    <DataContract([Namespace]:="Z")>
    Public Class SitesItem

        Sub New()

        End Sub
        <DataMember()>
        Public Property Marker As String
        <DataMember()>
        Public Property ID As Integer
        <DataMember()>
        Public Property [DateTime] As DateTime
        <DataMember()>
        Public Property AliasName As String
        <DataMember()>
        Public Property AliasID As Integer
        <DataMember()>
        Public Property URL As String
        <DataMember()>
        Public Property WindowTitle As String
        <DataMember()>
        Public Property DomainName As String
        <DataMember()>
        Public Property GroupName As String

        ''' <summary>
        ''' This has no DataMember, so it is never serialized and the receiver sees Nothing.
        ''' </summary>
        Public Property ActivityIconName As String
    End Class
    <DataMember()>
    Public Property List As New List(Of SitesItem)

End Class
