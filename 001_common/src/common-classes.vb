' Declares two serializable data contracts in namespace "Z": one pairs an action type with a
' string value, the other carries a rule type, a string list and two integer IDs.
Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class _NewRuleAction

    <DataMember()>
    Public Property ActionType() As _NewRuleActionType

    <DataMember()>
    Public Property StringValue() As String

End Class

<DataContract([Namespace]:="Z")>
Public Class _RulesCache

    <DataMember()>
    Public Property RuleType() As _NewRuleObjectType

    ''' <summary>
    ''' Starts as an empty list for newly constructed objects; DataContractSerializer skips
    ''' initializers, so a deserialized instance missing this member holds Nothing.
    ''' </summary>
    <DataMember()>
    Public Property List() As List(Of String) = New List(Of String)

    <DataMember()>
    Public Property UserID() As Integer

    <DataMember()>
    Public Property DornezoUsersID() As Integer

End Class
