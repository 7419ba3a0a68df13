Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class AppsClass
    Sub New()

    End Sub

    <DataMember()>
    Public Property TotalRecords As Integer
    <DataMember()>
    Public Property StartFrom As Integer
    <DataMember()>
    Public Property NumRecords As Integer


    <DataContract([Namespace]:="Z")>
    Public Class AppsItem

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
        Public Property Name As String

        <DataMember()>
        Public Property WindowTitle As String
        <DataMember()>
        Public Property AppExe As String

        ''' <summary>
        ''' This is set locally only, because without DataMember it is dropped when the item is
        ''' serialized.
        ''' </summary>
        Public Property ActivityIconName As String
    End Class
    ''' <summary>
    ''' The initializer does not run on deserialization, so received messages may carry Nothing
    ''' here.
    ''' </summary>
    <DataMember()>
    Public Property List As New List(Of AppsItem)

End Class
