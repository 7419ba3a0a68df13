' Carries productivity analytics as two lists of AnalyticsClass1 rows plus three integer counters.
' Deserialized instances get their lists only from the payload, because DataContractSerializer
' skips initializers.
Imports System.Runtime.Serialization

<System.Runtime.Serialization.DataContractAttribute([Namespace]:="Z")> Public Class AnalyticsProductivityClass

    <DataMember> Public Property Productive As New List(Of AnalyticsClass1)
    <DataMember> Public Property Unproductive As New List(Of AnalyticsClass1)
    <DataMember> Public Property TotalRecords As Integer
    <DataMember> Public Property StartFrom As Integer
    <DataMember> Public Property NumRecords As Integer

End Class
