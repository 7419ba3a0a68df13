Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class LiveClass
    ''' <summary>
    ''' The initializer doesn't run on deserialization; if the sender omits the list, it arrives as
    ''' Nothing.
    ''' </summary>
    <DataMember> Public Property List As New List(Of LiveItem)

    <DataContract([Namespace]:="Z")>
    Public Class LiveItem
        <DataMember> Public Property AliasName As String
        <DataMember> Public Property AliasID As Integer
        <DataMember> Public Property IsWebsite As Boolean
        <DataMember> Public Property DateTime As Date
        <DataMember> Public Property GroupID As String
        <DataMember> Public Property Activity As String
        <DataMember> Public Property AppPathOrURL As String
        <DataMember> Public Property ScreenID As Integer
        ''' <summary>
        ''' Not a DataMember: never sent, so it is Nothing on the receiving side until filled
        ''' locally.
        ''' </summary>
        Public Property ActivityIconName As String

        ''' <summary>
        ''' Also not serialized; the receiver must assign it itself.
        ''' </summary>
        Public Property Productivity As _Productivity

        <DataMember> Public Property IsActive As Boolean

        <DataMember> Public Property Screen As Bitmap

        <DataMember> Public Property PublicID As String
    End Class


End Class
