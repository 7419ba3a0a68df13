' Defines data-contract types under namespace Z. An _Exception groups lists of user-alias entries
' and object entries under an ID and name.
Imports System.Runtime.Serialization
''' <summary>
''' Both serializing sides must use namespace Z for these contract names to match.
''' </summary>
<DataContract(Namespace:="Z")>
Public Class _ExceptionUserType
    <DataMember()>
    Public Property UserType As _AliasTYpe
    <DataMember()>
    Public Property AliasID As Integer
End Class

<DataContract(Namespace:="Z")>
Public Class _ExceptionObject
    <DataMember()>
    Public Property ObjectType As _ExceptionObjectType
    <DataMember()>
    Public Property Param1 As String
End Class

<DataContract(Namespace:="Z")>
Public Class _Exception
    ''' <summary>
    ''' New instances start with empty lists, but deserialization skips this initializer, so the
    ''' lists come only from the serialized data.
    ''' </summary>
    <DataMember()>
    Public Property Users As New System.Collections.Generic.List(Of _ExceptionUserType)
    <DataMember()>
    Public Property Objects As New System.Collections.Generic.List(Of _ExceptionObject)
    <DataMember()>
    Public Property ID As Integer
    <DataMember()>
    Public Property Name As String
End Class
