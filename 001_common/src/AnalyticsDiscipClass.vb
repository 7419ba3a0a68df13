' Carries disciplinary analytics as two lists of AnalyticsClass1 rows plus three integer counters.
' The list initializers run only on New, because DataContractSerializer skips them when it
' deserializes.
Imports System.Runtime.Serialization

<System.Runtime.Serialization.DataContractAttribute([Namespace]:="Z")> Public Class AnalyticsDiscipClass

    <DataMember> Public Property LatenessAndEarlyCare As New List(Of AnalyticsClass1)
    <DataMember> Public Property OverTime As New List(Of AnalyticsClass1)
    <DataMember> Public Property TotalRecords As Integer
    <DataMember> Public Property StartFrom As Integer
    <DataMember> Public Property NumRecords As Integer

End Class
