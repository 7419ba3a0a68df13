' Describes one analytics row for a user or a group. Only its DataMember properties are
' serialized; LastWidth, _ComparsionImage and Mode stay local. Read-only properties derive a
' percentage gap from the average, plus string keys that let user rows be matched to their group's
' row.
Imports System.Runtime.Serialization

<System.Runtime.Serialization.DataContractAttribute([Namespace]:="Z")> Public Class AnalyticsClass1
    Public ReadOnly Property ComparsionDifference As Integer
        Get
            ' Gives the percent by which Value exceeds ValueAvg, treating a zero or negative
            ' average as 1. For example, Value 150 with ValueAvg 100 gives 50, and Value 3 with
            ' ValueAvg 0 gives 300.
            Return CType((Value - ValueAvg) / IIf(ValueAvg > 0, ValueAvg, 1) * 100, Integer)
        End Get
    End Property
    Public Property LastWidth As Integer
    Public Property _ComparsionImage As System.Drawing.Bitmap
    Public Property Mode As Boolean

    <DataMember> Public Property Type As AnalyticsClass1Type
    <DataMember> Public Property AliasName As String
    <DataMember> Public Property AliasID As Integer

    <DataMember> Public Property GroupID As Integer
    <DataMember> Public Property IsGroup As Boolean
    <DataMember> Public Property Value As Integer
    <DataMember> Public Property ValueAvg As Integer
    <DataMember> Public Property ValueMax As Integer
    Public ReadOnly Property IDForGrouping As String
        Get
            Select Case IsGroup
                Case True
                    Return "group" & AliasID
                Case False
                    Return "user" & AliasID
            End Select
        End Get
    End Property

    Public ReadOnly Property GroupIDForGrouping As String
        Get
            If IsGroup Then
                Return Nothing
            Else
                ' A nonzero GroupID converts to True, so GroupID 4 yields group4, which equals the
                ' IDForGrouping of the group row with AliasID 4. Zero means the row has no parent
                ' group.
                If GroupID Then
                    Return "group" & GroupID
                Else
                    Return Nothing
                End If
            End If
        End Get
    End Property

    <DataContractAttribute([Namespace]:="Z")> Public Enum AnalyticsClass1Type
        <EnumMember> LatenessAndEarlyCare = 1
        <EnumMember> OverTime = 2
        <EnumMember> TotalTime = 3

        <EnumMember> ActivityAvg = 4
        <EnumMember> ActivityApps = 5
        <EnumMember> ActivitySites = 6
        <EnumMember> ActivityKeystrokes = 7
        <EnumMember> ActivityEmails = 8

        <EnumMember> UnproductiveAvg = 9
        <EnumMember> ProductiveAvg = 10
    End Enum
End Class
