''' <summary>
''' Carries one page of activity records through data contract serialization: a header with a total
''' count, a start offset and a record count, plus a list of items. Each item describes a window,
''' application or website with active and inactive times and a shared category whose productivity
''' travels with it. Every contract uses namespace "Z", so both ends of the wire must agree on it.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")> _
Public Class ActivityClass

#Region "Declarations, Properties and Subclasses"
    ''' <summary>
    ''' Nothing in this class checks that NumRecords matches List.Count or that StartFrom lies
    ''' within TotalRecords.
    ''' </summary>
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property TotalRecords As Integer
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property StartFrom As Integer
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property NumRecords As Integer
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property List As New List(Of ActivityItem)
    <Runtime.Serialization.DataContractAttribute([Namespace]:="Z")> _
    Public Class ActivityItem
        ''' <summary>
        ''' No member sets Name or Order, so each wire name is its property name and members
        ''' serialize alphabetically; renaming a property breaks compatibility.
        ''' </summary>
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property WindowTitle As String
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property AppExe As String
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property URL As String
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property Name As String
        ''' <summary>
        ''' ID has no DataMember and is lost across the wire; only AliasID is sent.
        ''' </summary>
        Public Property ID As Integer
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property IsWebsite As Boolean
        ''' <summary>
        ''' Deserialization skips this initializer, so Category can arrive as Nothing.
        ''' </summary>
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property Category As New CategoryClass
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property ActiveTime As Integer
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property InactiveTime As Integer
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property Marker As String
        ''' <summary>
        ''' These display strings and ActivityIconName are not serialized.
        ''' </summary>
        Public Property ActiveTimeString As String
        Public Property InactiveTimeString As String
        Public ReadOnly Property CategoryValue As String
            Get
                ' Guards against the Nothing Category a deserialized item can carry.
                Return If(Category IsNot Nothing, Category.Name, Nothing)
            End Get
        End Property
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property AliasID As Integer
        Public Property ActivityIconName As String

    End Class
#End Region

End Class

''' <summary>
''' Category values of ActivityItem serialize through this contract, sharing namespace "Z".
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")> _
Public Class CategoryClass
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property Name As String
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property GUID As String
    ''' <summary>
    ''' The property's type must itself be data-contract serializable for a category to cross the
    ''' wire.
    ''' </summary>
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property Productivity As _Productivity
End Class
