' Defines data-contract classes in the "Z" namespace that hold hardware inventory, print listings,
' calendars of days off, email templates and recognition counters. Only members marked DataMember
' take part in data-contract serialization. List properties start as empty lists, so code building
' a new object can add items without a null check.
Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")> Public Class _HWInfo
    ''' <summary>
    ''' Each hardware category is a separate list, so one machine can report several drives, memory
    ''' modules or processors.
    ''' </summary>
    <DataMember> Public Property HDD As New List(Of HDDInfo)
    <DataMember> Public Property RAM As New List(Of RAMInfo)
    <DataMember> Public Property CPU As New List(Of CPUInfo)
    <DataMember> Public Property Video As New List(Of VideoInfo)
    <DataMember> Public Property Audio As New List(Of AudioInfo)
End Class
<DataContract([Namespace]:="Z")> Public Class TypeComponents
    <DataMember> Public Property HWInfo As New _HWInfo
    <DataMember> Public Property ComputerName As String
    <DataMember> Public Property DateTime As DateTime
End Class

<DataContract([Namespace]:="Z")> Public Class TypePrints
    <DataMember> Public Property Listview As New List(Of ListviewPrints)
    <DataMember> Public Property TotalRecords As Integer
    <DataMember> Public Property StartFrom As Integer
    <DataMember> Public Property NumRecords As Integer
    ''' <summary>
    ''' These two lists have no DataMember, so data-contract serialization leaves them out.
    ''' </summary>
    Public Property Top10UsersByPrice As New List(Of ListviewPrints)
    Public Property Top10UsersByDay As New List(Of ListviewPrints)
End Class

<DataContract([Namespace]:="Z")> Public Class _DaysOff
    ''' <summary>
    ''' Only day and month are kept; the owning _Rasp supplies the year.
    ''' </summary>
    <DataMember> Public Property Day As Integer
    <DataMember> Public Property Month As Integer
End Class
<DataContract([Namespace]:="Z")> Public Class _Rasp
    <DataMember> Public Property Year As Integer
    <DataMember> Public Property Country As String
    ''' <summary>
    ''' Days lists the days off for this Year and Country.
    ''' </summary>
    <DataMember> Public Property Days As New List(Of _DaysOff)
End Class
<DataContract([Namespace]:="Z")> Public Class _EmailTemplates
    <DataMember> Public Property TemplateType As _EmailTemplateType
    <DataMember> Public Property Title As String
    <DataMember> Public Property Body As String
End Class

<DataContract([Namespace]:="Z")> Public Class _RecognitionStats
    <DataMember> Public Property OCR_Success As Integer
    <DataMember> Public Property OCR_Failed As Integer
    <DataMember> Public Property AR_Success As Integer
    <DataMember> Public Property AR_Failed As Integer
End Class
