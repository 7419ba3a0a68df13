Imports System.IO
Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class CrawlerClass
    Sub New()

    End Sub

    <DataMember()>
    Public Property TotalRecords As Integer
    <DataMember()>
    Public Property StartFrom As Integer
    <DataMember()>
    Public Property NumRecords As Integer


    <DataContract([Namespace]:="Z")>
    Public Class CrawlerItem

        Sub New()

        End Sub
        <DataMember()>
        Public Property FileExists As Boolean
        <DataMember()>
        Public Property Marker As String
        <DataMember()>
        Public Property ID As Integer
        <DataMember()>
        Public Property Path As String
        ''' <summary>
        ''' The lowercase name is the wire element name, and changing its case breaks compatibility.
        ''' </summary>
        <DataMember()>
        Public Property lastModified As DateTime

        ''' <summary>
        ''' Long holds file sizes above Integer's 2 GB limit.
        ''' </summary>
        <DataMember()>
        Public Property Size As Long


        <DataMember()>
        Public Property [DateTime] As DateTime

        <DataMember()>
        Public Property ComputerGuid As String
        <DataMember()>
        Public Property ComputerName As String
        <DataMember()>
        Public Property ComputerID As Integer

        <DataMember()>
        Public Property NumRevisions As Integer
    End Class
    ''' <summary>
    ''' Deserialization skips this initializer, so a message without List yields Nothing rather than
    ''' an empty list.
    ''' </summary>
    <DataMember()>
    Public Property List As New List(Of CrawlerItem)


End Class
