' Data contracts for live views. ListviewLive holds one alias's last activity time and type, app,
' URL and last screen image. TypeLive wraps a list of these rows with record counts, and
' TypeLiveWebcam carries a single image.
Imports System.Runtime.Serialization

<DataContract(Namespace:="Z")>
Public Class ListviewLive
    <DataMember()>
    Public Property AliasID As Integer
    <DataMember()>
    Public Property AliasName As String
    <DataMember()>
    Public Property AliasType As _AliasTYpe

    <DataMember()>
    Public Property LastDateTime As Date
    <DataMember()>
    Public Property TypeActivity As Integer
    <DataMember()>
    Public Property URL As String
    <DataMember()>
    Public Property AppName As String
    <DataMember()>
    Public Property GroupID As String
    <DataMember()>
    Public Property LastScreen As Bitmap
    <DataMember()>
    Public Property PublicID As String
    <DataMember()>
    Public Property AppPath As String
    <DataMember()>
    Public Property LastScreenID As Integer
End Class

<DataContract(Namespace:="Z")>
Public Class TypeLive

    <DataMember()>
    Public Property Listview As New List(Of ListviewLive)

    <DataMember()>
    Public Property TotalRecords As Integer
    <DataMember()>
    Public Property StartFrom As Integer
    <DataMember()>
    Public Property NumRecords As Integer

End Class

<DataContract(Namespace:="Z")>
Public Class TypeLiveWebcam

    <DataMember()>
    Public Property ImageBitmap As Bitmap

End Class
