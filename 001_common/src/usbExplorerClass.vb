Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class usbExplorerClass

    ''' <summary>
    ''' The computed properties below have no DataMember, so they are never sent and are rebuilt
    ''' from ID, IsGroup and GroupID.
    ''' </summary>
    <DataContract([Namespace]:="Z")>
    Public Class usbExplorerItem


        <DataMember()>
        Public Property ID As Integer
        <DataMember()>
        Public Property DeviceID As String
        <DataMember()>
        Public Property AliasID As Integer
        <DataMember()>
        Public Property AliasName As String
        <DataMember()>
        Public Property [DateTime] As DateTime
        <DataMember()>
        Public Property IsGroup As Boolean

        <DataMember()>
        Public Property GroupID As Integer


        ''' <summary>
        ''' Prefixes keep a group and an item with the same ID apart: ID 7 gives "group7" or
        ''' "item7".
        ''' </summary>
        Public ReadOnly Property IDForGrouping As String
            Get

                Select Case IsGroup
                    Case True
                        Return "group" & ID
                    Case False
                        Return "item" & ID
                End Select
            End Get
        End Property


        ''' <summary>
        ''' Groups and ungrouped items (GroupID 0) return Nothing. An item with GroupID 3 gets
        ''' "group3", which matches that group's IDForGrouping.
        ''' </summary>
        Public ReadOnly Property GroupIDForGrouping As String
            Get
                If IsGroup Then
                    Return Nothing
                Else
                    If GroupID = 0 Then
                        Return Nothing
                    Else
                        Return "group" & GroupID
                    End If
                End If

            End Get
        End Property

    End Class

    Sub New()

    End Sub


    <DataMember()>
    Public Property List As New List(Of usbExplorerItem)

    <DataMember()>
    Public Property TotalRecords As Integer
    <DataMember()>
    Public Property StartFrom As Integer
    <DataMember()>
    Public Property NumRecords As Integer

End Class
