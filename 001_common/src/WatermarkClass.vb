' Holds watermark settings: overlay text, horizontal and vertical spacing, opacity, two colors as
' HTML strings, angle and font size. It also keeps a list of rules, each pairing a WatermarkMode
' with a text value.
Imports System.Runtime.Serialization

<System.Runtime.Serialization.DataContractAttribute([Namespace]:="Z")> Public Class WatermarkClass
    <DataMember> Public Property Enabled As Boolean
    <DataMember> Public Property ControlText As String
    <DataMember> Public Property IntervalHor As Integer
    <DataMember> Public Property IntervalVert As Integer
    <DataMember> Public Property TextOpacity As Integer
    <DataMember> Public Property TextHtmlColor1 As String
    <DataMember> Public Property TextHtmlColor2 As String
    <DataMember> Public Property TextAngle As Integer
    <DataMember> Public Property FontSize As Integer
    ''' <summary>
    ''' Starts empty on New; after deserialization it holds only what the payload carries.
    ''' </summary>
    <DataMember> Public Property Rules As New List(Of RulesClass)
    ''' <summary>
    ''' Serialized by member name, so renaming a member breaks settings that were stored or sent
    ''' earlier.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="Z")> Public Enum WatermarkMode
        <EnumMember> Always = 0
        <EnumMember> ProgramName = 1
        <EnumMember> URL = 2
        <EnumMember> WindowTitle = 3
    End Enum

    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="Z")> Public Class RulesClass
        <DataMember> Public Property Mode As WatermarkMode
        <DataMember> Public Property TextValue As String
    End Class
End Class
