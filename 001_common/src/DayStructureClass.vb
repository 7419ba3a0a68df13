Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class DayStructureClass
    ''' <summary>
    ''' DataContractSerializer skips initializers, so after deserialization this list holds only
    ''' what was sent.
    ''' </summary>
    <DataMember()>
    Property List As New List(Of DayStructureItem)

    <DataContract([Namespace]:="Z")>
    Public Class DayStructureItem
        <DataMember()>
        Public Property ID As Integer
        <DataMember()>
        Public Property Date1 As Date
        <DataMember()>
        Public Property AliasName As String
        <DataMember()>
        Public Property AliasID As Integer

        <DataMember()>
        Property Image As Bitmap
    End Class
End Class
