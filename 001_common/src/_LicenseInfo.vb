Imports System.Runtime.Serialization

''' <summary>
''' Renaming a member or the "Z" namespace breaks deserialization with peers.
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class _LicenseInfo
    <DataMember> Public ExpireDate As Date
    <DataMember> Public NumLicenses As Integer
    <DataMember> Public Trial As Integer
    <DataMember> Public Blocked As Integer
    <DataMember> Public Result As Integer
End Class
