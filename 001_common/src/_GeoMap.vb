' Data-contract map data: a _GeoMap holds _GeoMapUser entries, each with a color and a list of
' _UserGeoPoint readings of latitude, longitude, city and time. Both lists are created in
' constructors, so they start empty rather than Nothing.
Imports System.Drawing
Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class _GeoMap
    Public Sub New()
        Users = New List(Of _GeoMapUser)
    End Sub
    <DataMember> Public Users As List(Of _GeoMapUser)
    <DataContract([Namespace]:="Z")>
    Public Class _GeoMapUser
        Public Sub New()
            GeoList = New List(Of _UserGeoPoint)
        End Sub
        <DataMember> Property UserID As Integer
        <DataMember> Property AliasName As String
        <DataMember> Property GeoList As List(Of _UserGeoPoint)
        <DataMember> Property Color1 As System.Drawing.Color
        <DataContract([Namespace]:="Z")>
        Public Class _UserGeoPoint
            <DataMember> Public Latitude As Double
            <DataMember> Public Longitude As Double
            <DataMember> Public City As String
            <DataMember> Public DateTime1 As DateTime
        End Class
    End Class

    ''' <summary>
    ''' Lacks DataContract, so it stays outside the serialized map; it flattens one point with its
    ''' alias and color into a single record.
    ''' </summary>
    Public Class _UserGeoItem
        Property AliasID As Integer
        Property AliasName As String
        Public Latitude As Double
        Public Longitude As Double
        Public City As String
        Public DateTime1 As DateTime
        Public Color1 As Color
    End Class
End Class
