' Defines a node for a tree of users or groups that DataContractSerializer can read and write.
' Each backing field is reached through a plain Get/Set property. Every property except TmpImage
' is a DataMember with EmitDefaultValue set to False, so a member holding its type's default (0,
' False, Nothing, Date.MinValue) is left out of the output and reads back as that default.
' Children nest recursively through MyClasses, so serializing one node serializes its whole
' subtree.
Imports System.Runtime.Serialization

''' <summary>
''' The contract namespace "Z" becomes part of the serialized element names, so both ends of an
''' exchange must use the same value; changing it makes data produced earlier stop matching this
''' type.
''' </summary>
<DataContract(Namespace:="Z")> Public Class TreeviewUsers

    'SPECIALLY IN SYNC PURPOSES
    Private _Status As Integer
    ''' <summary>
    ''' Because defaults are not emitted, a Status of 0 cannot be told apart from a Status that was
    ''' never sent; the receiver sees 0 in both cases.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)> Public Property Status() As Integer
        Get
            Return _Status
        End Get
        Set(ByVal value As Integer)
            _Status = value
        End Set
    End Property

    Private _Name As String
    <DataMember(EmitDefaultValue:=False)> Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Private _UserIDinDB As Integer
    ''' <summary>
    ''' The member is serialized under the property name UserID, not the backing field name, so
    ''' renaming this property changes the serialized form while renaming _UserIDinDB does not.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)> Public Property UserID() As Integer
        Get
            Return _UserIDinDB
        End Get
        Set(ByVal value As Integer)
            _UserIDinDB = value
        End Set
    End Property

    Private _NodeType As _TypeNodeID
    <DataMember(EmitDefaultValue:=False)> Public Property NodeType() As _TypeNodeID
        Get
            Return _NodeType
        End Get
        Set(ByVal value As _TypeNodeID)
            _NodeType = value
        End Set
    End Property

    ''' <summary>
    ''' Child nodes of the same type, which is what makes the structure a tree. It starts as
    ''' Nothing, not an empty list, so callers must create it before adding children and check for
    ''' Nothing before iterating, including after deserialization of a node that had no children.
    ''' </summary>
    Private _MyClasses As List(Of TreeviewUsers)

    <DataMember(EmitDefaultValue:=False)> Public Property MyClasses() As List(Of TreeviewUsers)
        Get
            Return _MyClasses
        End Get
        Set(ByVal value As List(Of TreeviewUsers))
            _MyClasses = value
        End Set
    End Property

    Private _Style As Integer
    <DataMember(EmitDefaultValue:=False)> Public Property Style() As Integer
        Get
            Return _Style
        End Get
        Set(ByVal value As Integer)
            _Style = value
        End Set
    End Property

    Private _Parent As Integer
    ''' <summary>
    ''' Stored as an Integer rather than a reference to another TreeviewUsers, so the object graph
    ''' only points downward through MyClasses and serialization has no cycle to follow back up; a
    ''' value of 0 is not written.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)> Public Property Parent() As Integer
        Get
            Return _Parent
        End Get
        Set(ByVal value As Integer)
            _Parent = value
        End Set
    End Property

    Private _Removed As Boolean
    ''' <summary>
    ''' With EmitDefaultValue False only a True value is written; a node whose Removed is False
    ''' carries no element for it at all.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)> Public Property Removed() As Boolean
        Get
            Return _Removed
        End Get
        Set(ByVal value As Boolean)
            _Removed = value
        End Set
    End Property

    Private _UnreadMsg As String
    <DataMember(EmitDefaultValue:=False)> Public Property UnreadMsg() As String
        Get
            Return _UnreadMsg
        End Get
        Set(ByVal value As String)
            _UnreadMsg = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other String fields this starts as an empty string, which is not the String
    ''' default Nothing and so is still emitted. DataContractSerializer does not run field
    ''' initializers when deserializing, so an object read from data lacking ColUpdate holds Nothing
    ''' here, not an empty string.
    ''' </summary>
    Private _ColUpdate As String = ""
    <DataMember(EmitDefaultValue:=False)> Public Property ColUpdate() As String
        Get
            Return _ColUpdate
        End Get
        Set(ByVal value As String)
            _ColUpdate = value
        End Set
    End Property

    Private _Update As Integer
    <DataMember(EmitDefaultValue:=False)> Public Property Update() As Integer
        Get
            Return _Update
        End Get
        Set(ByVal value As Integer)
            _Update = value
        End Set
    End Property

    Private _CountUsers As Integer

    <DataMember(EmitDefaultValue:=False)> Public Property CountUsers() As Integer
        Get
            Return _CountUsers
        End Get
        Set(ByVal value As Integer)
            _CountUsers = value
        End Set
    End Property

    Private _NameAndComputer As String
    <DataMember(EmitDefaultValue:=False)> Public Property NameAndComputer() As String
        Get
            Return _NameAndComputer
        End Get
        Set(ByVal value As String)
            _NameAndComputer = value
        End Set
    End Property

    Private _LastDateTime As Date
    ''' <summary>
    ''' A Date equal to Date.MinValue, which is what an unset field holds, is not written and comes
    ''' back as Date.MinValue.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)> Public Property LastDateTime() As Date
        Get
            Return _LastDateTime
        End Get
        Set(ByVal value As Date)
            _LastDateTime = value
        End Set
    End Property

    Private _Version As String
    <DataMember(EmitDefaultValue:=False)> Public Property Version() As String
        Get
            Return _Version
        End Get
        Set(ByVal value As String)
            _Version = value
        End Set
    End Property

    Private _WinVer As String
    <DataMember(EmitDefaultValue:=False)> Public Property WinVer() As String
        Get
            Return _WinVer
        End Get
        Set(ByVal value As String)
            _WinVer = value
        End Set
    End Property

    Private _HardwareXML As String
    ''' <summary>
    ''' Carries XML as ordinary string content, so the serializer escapes it as text rather than
    ''' embedding it as child elements.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)> Public Property HardwareXML() As String
        Get
            Return _HardwareXML
        End Get
        Set(ByVal value As String)
            _HardwareXML = value
        End Set
    End Property

    Private _IP As String
    <DataMember(EmitDefaultValue:=False)> Public Property IP() As String
        Get
            Return _IP
        End Get
        Set(ByVal value As String)
            _IP = value
        End Set
    End Property

    Private _ColProfileTimeTable As String
    <DataMember(EmitDefaultValue:=False)> Public Property ColProfileTimeTable() As String
        Get
            Return _ColProfileTimeTable
        End Get
        Set(ByVal value As String)
            _ColProfileTimeTable = value
        End Set
    End Property

    Private _ColProfileRules As String
    <DataMember(EmitDefaultValue:=False)> Public Property ColProfileRules() As String
        Get
            Return _ColProfileRules
        End Get
        Set(ByVal value As String)
            _ColProfileRules = value
        End Set
    End Property

    Private _ColProfileSettings As String
    <DataMember(EmitDefaultValue:=False)> Public Property ColProfileSettings() As String
        Get
            Return _ColProfileSettings
        End Get
        Set(ByVal value As String)
            _ColProfileSettings = value
        End Set
    End Property

    Private _ProfileSettingsID As Integer
    <DataMember(EmitDefaultValue:=False)> Public Property ProfileSettingsID() As Integer
        Get
            Return _ProfileSettingsID
        End Get
        Set(ByVal value As Integer)
            _ProfileSettingsID = value
        End Set
    End Property

    Private _ProfileRulesID As Integer
    <DataMember(EmitDefaultValue:=False)> Public Property ProfileRulesID() As Integer
        Get
            Return _ProfileRulesID
        End Get
        Set(ByVal value As Integer)
            _ProfileRulesID = value
        End Set
    End Property

    Private _ProfileTimeTableID As Integer
    <DataMember(EmitDefaultValue:=False)> Public Property ProfileTimeTableID() As Integer
        Get
            Return _ProfileTimeTableID
        End Get
        Set(ByVal value As Integer)
            _ProfileTimeTableID = value
        End Set
    End Property

    Private _ProfileSettingsIsDefault As Integer
    ''' <summary>
    ''' Typed as Integer rather than Boolean; like the two IsDefault members after it, a 0 is not
    ''' emitted.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)> Public Property ProfileSettingsIsDefault() As Integer
        Get
            Return _ProfileSettingsIsDefault
        End Get
        Set(ByVal value As Integer)
            _ProfileSettingsIsDefault = value
        End Set
    End Property

    Private _ProfileRulesIsDefault As Integer
    <DataMember(EmitDefaultValue:=False)> Public Property ProfileRulesIsDefault() As Integer
        Get
            Return _ProfileRulesIsDefault
        End Get
        Set(ByVal value As Integer)
            _ProfileRulesIsDefault = value
        End Set
    End Property

    Private _ProfileTimeTableIsDefault As Integer
    <DataMember(EmitDefaultValue:=False)> Public Property ProfileTimeTableIsDefault() As Integer
        Get
            Return _ProfileTimeTableIsDefault
        End Get
        Set(ByVal value As Integer)
            _ProfileTimeTableIsDefault = value
        End Set
    End Property

    Private _GroupSortIndex As Integer
    <DataMember(EmitDefaultValue:=False)> Public Property GroupSortIndex() As Integer
        Get
            Return _GroupSortIndex
        End Get
        Set(ByVal value As Integer)
            _GroupSortIndex = value
        End Set
    End Property

    Private _Guid As String
    ''' <summary>
    ''' Held as a String rather than System.Guid; a Nothing value is omitted, but an empty string
    ''' would still be written.
    ''' </summary>
    <DataMember(EmitDefaultValue:=False)> Public Property Guid() As String
        Get
            Return _Guid
        End Get
        Set(ByVal value As String)
            _Guid = value
        End Set
    End Property

    Private _MergeID As Integer
    <DataMember(EmitDefaultValue:=False)> Public Property MergeID() As Integer
        Get
            Return _MergeID
        End Get
        Set(ByVal value As Integer)
            _MergeID = value
        End Set
    End Property

    Private _ComputerName As String
    <DataMember(EmitDefaultValue:=False)> Public Property ComputerName() As String
        Get
            Return _ComputerName
        End Get
        Set(ByVal value As String)
            _ComputerName = value
        End Set
    End Property

    ''' <summary>
    ''' The only property without DataMember, so under the DataContract attribute it is excluded
    ''' from serialization and is lost whenever an instance is serialized and read back; unlike the
    ''' others it has no explicit backing field.
    ''' </summary>
    Public Property TmpImage() As Bitmap

End Class
