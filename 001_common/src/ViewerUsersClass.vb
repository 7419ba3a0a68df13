' Lists the entries a viewer can pick: one all-users entry, groups and users. Only the DataMember
' fields are serialized, so each side fills Checked itself and derives Name.
Imports System.Runtime.Serialization
Imports common.ViewerUsersClass.ItemClass

<System.Runtime.Serialization.DataContractAttribute([Namespace]:="Z")> Public Class ViewerUsersClass

    <DataContractAttribute([Namespace]:="Z")> Public Enum ItemType
        <EnumMember> AllUsers = 0
        <EnumMember> Group = 1
        <EnumMember> User = 2
    End Enum

    <DataContractAttribute([Namespace]:="Z")> Public Class ItemClass
        Public Property Checked As Boolean
        <DataMember> Public Property NameInner As String
        <DataMember> Public Property ID As Integer
        <DataMember> Public Property GroupUsersCount As Integer
        <DataMember> Public Property Type As ItemType
        <DataMember> Public Property GroupID As Integer
        ''' <summary>
        ''' AllUsers gets a fixed label, a group gets its name with the member count such as Sales
        ''' (5), and a user gets its bare name. Any other Type value returns Nothing.
        ''' </summary>
        Public ReadOnly Property Name As String
            Get
                Select Case Type
                    Case ItemType.AllUsers
                        Return "Все пользователи"
                    Case ItemType.Group
                        Return NameInner & " (" & GroupUsersCount & ")"
                    Case ItemType.User
                        Return NameInner
                End Select
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Has no initializer, so Items is Nothing until it is assigned or deserialized.
    ''' </summary>
    <DataMember> Public Property Items As List(Of ItemClass)

End Class
