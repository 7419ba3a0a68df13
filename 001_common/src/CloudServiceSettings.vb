' Defines the data contracts for settings exchanged in serialized form: two generations of a
' settings container and two matching per-user entry types. _CloudServiceSettings3 repeats every
' member of _CloudServiceSettings2, uses _UsersList3 for its user entries, and adds profile lists
' and two traffic flags. _UsersList2 carries each user's rules and settings inline, while
' _UsersList3 holds integer IDs in their place.
Imports System.Runtime.Serialization

''' <summary>
''' The namespace Z and the class name together form the contract identity, so the writer and the
''' reader must agree on both or the data will not match. With no Order given,
''' DataContractSerializer writes members alphabetically rather than in declaration order.
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class _CloudServiceSettings2
    <DataMember>
    Public Property Groups() As New List(Of _Group)
    <DataMember>
    Public Property PermanentBlockList() As New List(Of _RulesCache)
    <DataMember>
    Public Property LicenseCheck() As Integer ' deve essere aumentato questo valore se in _CloudServiceSettings viene aggiunta una proprietà che va controllata sui singoli client
  
    <DataMember>
    Public Property RisksControlMailAndChats() As Boolean
    <DataMember>
    Public Property RisksControlPrints() As Boolean
    <DataMember>
    Public Property UsersList() As New List(Of _UsersList2)
    ''' <summary>
    ''' A public field marked DataMember is serialized in the same way as a property.
    ''' </summary>
    <DataMember>
    Public LastSettingsDate As Date
    <DataMember>
    Public Property RecordPrints() As Boolean
    <DataMember>
    Public Property RecordFiles() As Boolean
    <DataMember>
    Public TrafficFilter As Boolean
    <DataMember>
    Public WebFilterExceptions As String
    <DataMember>
    Public SkipSSLDomains As String
    <DataMember>
    Public SkipSSLDomainsList As New List(Of String)

    <DataMember>
    Public BlockedAppText As String
    <DataMember>
    Public BlockedDomainText As String
    <DataMember>
    Public Property CrawlerExts() As New List(Of String)
    <DataMember>
    Public Property CrawlerExclude() As New List(Of String)
    <DataMember>
    Public Property CrawlerMaxSize() As Integer
    <DataMember>
    Public Property CrawlerSaveEmpty() As Boolean
    <DataMember>
    Public Property CrawlerNumCopies() As Integer
    <DataMember>
    Public Property CrawlerAlwaysCreateBackgroundCopy() As Boolean

    <DataMember>
    Public Property CrawlerMode() As CrawlerModeEnum

    <DataMember>
    Public Property CrawlerEnabled() As Boolean

    <DataMember>
    Public Property CrawlerPathMustContain() As New List(Of String)

    <DataMember>
    Public Property FileRequests() As Dictionary(Of Integer, String)
    <DataMember>
    Public Property ListOfCommands() As List(Of Integer)
    <DataMember>
    Public Property PrinterChangePrinterSettings() As Boolean
    <DataMember>
    Public Property PrinterCatchSpooler() As Boolean
    <DataMember>
    Public Property PrinterRemoveSpooler() As Boolean

    <DataMember>
    Public Property ServiceBlackList_Apps() As New List(Of String)
    <DataMember>
    Public Property ServiceBlackList_URLs() As New List(Of String)

End Class

<DataContract([Namespace]:="Z")>
Public Class _CloudServiceSettings3
    <DataMember>
    Public Property Groups() As New List(Of _Group)
    <DataMember>
    Public Property PermanentBlockList() As New List(Of _RulesCache)
    <DataMember>
    Public Property LicenseCheck() As Integer ' deve essere aumentato questo valore se in _CloudServiceSettings viene aggiunta una proprietà che va controllata sui singoli client
  
    <DataMember>
    Public Property RisksControlMailAndChats() As Boolean
    <DataMember>
    Public Property RisksControlPrints() As Boolean
    <DataMember>
    Public Property UsersList() As New List(Of _UsersList3)
    <DataMember>
    Public LastSettingsDate As Date
    <DataMember>
    Public Property RecordPrints() As Boolean
    <DataMember>
    Public Property RecordFiles() As Boolean
    <DataMember>
    Public TrafficFilter As Boolean
    <DataMember>
    Public WebFilterExceptions As String
    <DataMember>
    Public SkipSSLDomains As String
    <DataMember>
    Public SkipSSLDomainsList As New List(Of String)

    <DataMember>
    Public BlockedAppText As String
    <DataMember>
    Public BlockedDomainText As String
    <DataMember>
    Public Property CrawlerExts() As New List(Of String)
    <DataMember>
    Public Property CrawlerExclude() As New List(Of String)
    <DataMember>
    Public Property CrawlerMaxSize() As Integer
    <DataMember>
    Public Property CrawlerSaveEmpty() As Boolean
    <DataMember>
    Public Property CrawlerNumCopies() As Integer
    <DataMember>
    Public Property CrawlerAlwaysCreateBackgroundCopy() As Boolean

    <DataMember>
    Public Property CrawlerMode() As CrawlerModeEnum

    <DataMember>
    Public Property CrawlerEnabled() As Boolean

    <DataMember>
    Public Property CrawlerPathMustContain() As New List(Of String)

    <DataMember>
    Public Property FileRequests() As Dictionary(Of Integer, String)
    <DataMember>
    Public Property ListOfCommands() As List(Of Integer)
    <DataMember>
    Public Property PrinterChangePrinterSettings() As Boolean
    <DataMember>
    Public Property PrinterCatchSpooler() As Boolean
    <DataMember>
    Public Property PrinterRemoveSpooler() As Boolean

    <DataMember>
    Public Property ServiceBlackList_Apps() As New List(Of String)
    <DataMember>
    Public Property ServiceBlackList_URLs() As New List(Of String)

    '3.2.5.4
    <DataMember>
    Public Property ProfilesSettings() As New List(Of _UsersCloudServiceSettings)
    ''' <summary>
    ''' ProfilesSettings, ProfilesRules and the two traffic flags below have no counterpart in
    ''' _CloudServiceSettings2.
    ''' </summary>
    <DataMember>
    Public Property ProfilesRules() As New List(Of _Rule2)

    <DataMember>
    Public Property TrafficFilterQueueMode As Boolean

    '5.0.8527.41908
    <DataMember>
    Public Property TrafficDoubleTunnel As Boolean

End Class


<DataContract([Namespace]:="Z")>
Public Class _UsersList2

    <DataMember>
    Public Property UserID() As Integer

    <DataMember>
    Public Property SID() As String

    <DataMember>
    Public Property UserName() As String

    <DataMember>
    Public Property Rules2() As List(Of _Rule2)

    <DataMember>
    Public Property UserSettings() As _UsersCloudServiceSettings

End Class

<DataContract([Namespace]:="Z")>
Public Class _UsersList3

    <DataMember>
    Public Property UserID() As Integer

    <DataMember>
    Public Property SID() As String

    <DataMember>
    Public Property UserName() As String

    ''' <summary>
    ''' These three IDs replace the inline rules and settings that _UsersList2 carries. An entry
    ''' that never had them assigned holds 0.
    ''' </summary>
    <DataMember>
    Public Property ProfileSettingsID() As Integer

    <DataMember>
    Public Property ProfileTimetableID() As Integer

    <DataMember>
    Public Property ProfileRulesID() As Integer

    ''' <summary>
    ''' This property has no DataMember attribute, so DataContractSerializer skips it. It is never
    ''' written, and it holds the Date default after deserialization.
    ''' </summary>
    Public Property LastSettingsDate() As DateTime

End Class
