Imports System.Runtime.Serialization

''' <summary>
''' The contract namespace "Z" is part of the serialized contract, so both sides must use the same
''' value or members will not deserialize.
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class InstallsClass
    ''' <summary>
    ''' Gets or sets the total number of items.
    ''' </summary>
    <DataMember()>
    Property TotalRecords As Integer
    ''' <summary>
    ''' Gets or sets the index starting from.
    ''' </summary>
    <DataMember()>
    Property StartFrom As Integer
    ''' <summary>
    ''' Gets or sets the number of records this packet contains.
    ''' </summary>
    <DataMember()>
    Property NumRecords As Integer
    ''' <summary>
    ''' Gets or sets the list of results.
    ''' </summary>
    <DataMember()>
    Property List As New List(Of InstallsItem)
    ''' <summary>
    ''' Represents a single entry object.
    ''' </summary>
    <DataContract([Namespace]:="Z")>
    Public class InstallsItem
        <DataMember()>
        Property Marker As String
        <DataMember()>
        Property ID As Integer
        <DataMember()>
        Property IsComputer As Boolean
        <DataMember()>
        Property DateTime As DateTime
        ''' <summary>
        ''' Mode 0 is an install and 1 is an uninstall, as mapped in ModeString.
        ''' </summary>
        <DataMember()>
        Property Mode As Int32
        <DataMember()>
        Property AliasName As String
        <DataMember()>
        Property AliasID As Integer

        <DataMember()>
        Property Name As String
        <DataMember()>
        Property Version As String
        <DataMember()>
        Property Publisher As String
        <DataMember()>
        Property Uninstall As String

        <DataMember()>
        Public Property GUID As String
        
        ''' <summary>
        ''' This property is not a DataMember, so it is never sent and is recomputed from Mode on
        ''' each side. It has no declared type, so it returns Object.
        ''' </summary>
        Public ReadOnly Property ModeString
            Get
                ' There is no Case Else, so any Mode other than 0 or 1 leaves ModeString as
                ' Nothing.
                Select Case Mode
                    Case 0
                        ModeString = "Install"
                    Case 1
                        ModeString = "Uninstall"

                End Select
            End Get
        End Property
    End Class
End Class
