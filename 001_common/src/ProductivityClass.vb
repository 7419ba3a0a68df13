''' <summary>
''' Holds productivity time totals together with a list of per-row breakdown items, marked as WCF
''' data contracts under the same namespace. The class carries three record counts, the item list,
''' current time totals, and a parallel set of "_Previous" totals. Only members with
''' DataMemberAttribute are serialized. The display strings, percentage fields and "_Previous"
''' totals stay local to whichever side fills them. ActivityPercent is computed on read from the
''' time fields rather than stored, so it always reflects the current values.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")> _
Public Class ProductivityClass

#Region "Declarations, Properties and Subclasses"
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property TotalRecords As Integer
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property StartFrom As Integer
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property NumRecords As Integer
    ''' <summary>
    ''' The initializer gives a new object an empty list. DataContractSerializer does not run
    ''' initializers when deserializing, so after a round trip the list is Nothing if the payload
    ''' omitted it.
    ''' </summary>
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property List As New List(Of ProductivityItem)
    <Runtime.Serialization.DataContractAttribute([Namespace]:="Z")> _
    Public Class ProductivityItem
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property Productivity As _Productivity
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property GroupID As String
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property ProductiveTime As Integer
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property NeutralTime As Integer
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property UnproductiveTime As Integer
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property InactiveTime As Integer
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property AliasName As String
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property AliasID As Integer
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property ActiveTime As Integer
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property ColGroup As Date
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property DayStart As Date
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property DayEnd As Date
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property DateTimeValue As Date
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property IsWebsite As Boolean
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property Activity As String
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property ActivityID As Integer
        <Runtime.Serialization.DataMemberAttribute()> _
        Public Property TotalTime As Integer
        ''' <summary>
        ''' These string properties have no DataMemberAttribute, so they are never serialized and
        ''' must be set on the side that uses them.
        ''' </summary>
        Public Property TotalTimeString As String
        Public Property NeutralTimeString As String
        Public Property ProductiveTimeString As String
        Public Property UnproductiveTimeString As String
        Public Property ActiveTimeString As String
        Public Property InactiveTimeString As String
        Public ReadOnly Property ActivityPercent As Integer
            Get
                ' The integer share of active time in total time. For example, ActiveTime 45 and
                ' TotalTime 60 give 4500/60 = 75. Int floors the result, so 2 of 3 gives 66. When
                ' TotalTime is zero or less, the divisor becomes 1 to avoid dividing by zero.
                Return Int(ActiveTime * 100 / IIf(TotalTime > 0, TotalTime, 1))
            End Get
        End Property
        ''' <summary>
        ''' With no As clause, these two properties are typed Object.
        ''' </summary>
        Public Property DayStartString
        Public Property DayEndString
        ''' <summary>
        ''' These percentages are plain settable values that nothing here computes or serializes.
        ''' </summary>
        Public Property UnproductiveTimePercent As Integer
        Public Property TotalTimePercent As Integer
        Public Property ProductiveTimePercent As Integer
        Public Property NeutralTimePercent As Integer
        Public Property InactiveTimePercent As Integer
        Public Property ActiveTimePercent As Integer
    End Class
#End Region
#Region "Total Times"
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property ActiveTime As Integer
    ''' <summary>
    ''' The "_Previous" totals lack DataMemberAttribute, so they exist only in the local instance
    ''' and are absent after deserialization.
    ''' </summary>
    Public Property ActiveTime_Previous As Integer
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property InactiveTime As Integer
    Public Property InactiveTime_Previous As Integer
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property ProductiveTime As Integer
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property UnproductiveTime As Integer
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property NeutralTime As Integer
    Public Property ProductiveTime_Previous As Integer
    Public Property NeutralTime_Previous As Integer
    Public Property UnproductiveTime_Previous As Integer
    <Runtime.Serialization.DataMemberAttribute()> _
    Public Property TotalTime As Integer
    Public Property TotalTime_Previous As Integer

    Public ReadOnly Property ActivityPercent As Integer
        Get
            ' Uses the same formula and zero guard as the item-level ActivityPercent, applied to
            ' the class totals.
            Return Int(ActiveTime * 100 / IIf(TotalTime > 0, TotalTime, 1))
        End Get
    End Property
    Public ReadOnly Property ActivityPercent_Previous As Integer
        Get
            ' Applies the same calculation to the "_Previous" totals, which are never serialized.
            ' After deserialization both are 0, so this returns 0.
            Return Int(ActiveTime_Previous * 100 / IIf(TotalTime_Previous > 0, TotalTime_Previous, 1))
        End Get
    End Property

#End Region
End Class
