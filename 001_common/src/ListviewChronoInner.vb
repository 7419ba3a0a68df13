''' <summary>
''' The contract namespace "Z" is part of how serialized data is matched to this type, so every
''' exchanging component must use the same value.
''' </summary>
<Runtime.Serialization.DataContract([Namespace]:="Z")>
Public Class ListviewTimeByDay
    <Runtime.Serialization.DataMember> Public Property AliasName As String
    <Runtime.Serialization.DataMember> Public Property AliasType As _AliasTYpe
    <Runtime.Serialization.DataMember> Public Property AliasID As Integer
    <Runtime.Serialization.DataMember> Public Property GroupName As String
    <Runtime.Serialization.DataMember> Public Property GroupID As Integer
    <Runtime.Serialization.DataMember> Public Property DateTime As DateTime
    <Runtime.Serialization.DataMember> Public Property ActiveTime As Integer
    <Runtime.Serialization.DataMember> Public Property InactiveTime As Integer
    <Runtime.Serialization.DataMember> Public Property DayStartTime As DateTime
    <Runtime.Serialization.DataMember> Public Property DayEndTime As DateTime
    <Runtime.Serialization.DataMember> Public Property GroupSortIndex As Integer
    ''' <summary>
    ''' These two lack DataMember, so they are not serialized; after deserialization they hold 0 and
    ''' DateTime.MinValue.
    ''' </summary>
    Public Property GMTOffset As Integer
    Public Property DayEndTimeNoGMTOffset As DateTime

End Class
<Runtime.Serialization.DataContract([Namespace]:="Z")>
Public Class ListviewActivityPercentByDay
    <Runtime.Serialization.DataMember> Public Property AliasName As String
    <Runtime.Serialization.DataMember> Public Property AliasType As _AliasTYpe
    <Runtime.Serialization.DataMember> Public Property AliasID As Integer
    <Runtime.Serialization.DataMember> Public Property GroupName As String
    <Runtime.Serialization.DataMember> Public Property GroupID As Integer
    <Runtime.Serialization.DataMember> Public Property DateTime As DateTime
    <Runtime.Serialization.DataMember> Public Property ActiveTime As Integer
    <Runtime.Serialization.DataMember> Public Property GroupSortIndex As Integer
    <Runtime.Serialization.DataMember> Public Property ProfileTimeTableID As Integer
    <Runtime.Serialization.DataMember> Public Property WorkingHours As Double
    <Runtime.Serialization.DataMember> Public Property ActivityPercent As Integer
    ''' <summary>
    ''' Unlike in ListviewTimeByDay, GMTOffset here is a DataMember and is serialized.
    ''' </summary>
    <Runtime.Serialization.DataMember> Public Property GMTOffset As Integer
End Class

<Runtime.Serialization.DataContract([Namespace]:="Z")>
Public Class TypeChrono
    <Runtime.Serialization.DataMember> Public Property ListView As List(Of ListviewChrono)

    ''' <summary>
    ''' DataContractSerializer does not run constructors, so a deserialized TypeChrono can still
    ''' have ListView as Nothing if the data omits it.
    ''' </summary>
    Public Sub New()
        ListView = New List(Of ListviewChrono)
    End Sub

End Class

<Runtime.Serialization.DataContract([Namespace]:="Z")>
Public Class ListviewChronoInner
    <Runtime.Serialization.DataMember> Public Property Marker As String
    <Runtime.Serialization.DataMember> Public Property ActiveTime As Integer
    <Runtime.Serialization.DataMember> Public Property InactiveTime As Integer
    <Runtime.Serialization.DataMember> Public Property WindowTitle As String
    <Runtime.Serialization.DataMember> Public Property URL As String
    <Runtime.Serialization.DataMember> Public Property GroupID As String

End Class
