''' <summary>
''' Every member here is a DataMember, so renaming a property or the "Z" namespace changes the wire
''' format shared with the other side.
''' </summary>
<Runtime.Serialization.DataContract([Namespace]:="Z")>
Public Class _ProfileComputerSettings
    <Runtime.Serialization.DataMember> Public Property TrafficFilter As Boolean
    <Runtime.Serialization.DataMember> Public Property FileFilter As Boolean
    <Runtime.Serialization.DataMember> Public Property PrinterFilter As Boolean

    <Runtime.Serialization.DataMember> Public Property SSLSkipApps As String
    <Runtime.Serialization.DataMember> Public Property SSLSkipDomains As String

    '   Crawler
    <Runtime.Serialization.DataMember> Public Property CrawlerExts As New List(Of String)
    ''' <summary>
    ''' These New initializers don't run during DataContract deserialization; a list missing from
    ''' incoming data arrives as Nothing, not empty, so check before iterating.
    ''' </summary>
    <Runtime.Serialization.DataMember> Public Property CrawlerExclude As New List(Of String)
    <Runtime.Serialization.DataMember> Public Property CrawlerMaxSize As Integer
    <Runtime.Serialization.DataMember> Public Property CrawlerSaveEmpty As Boolean
    <Runtime.Serialization.DataMember> Public Property CrawlerNumCopies As Integer
    <Runtime.Serialization.DataMember> Public Property CrawlerAlwaysCreateBackgroundCopy As Boolean
   
    <Runtime.Serialization.DataMember> Public Property CrawlerMode As CrawlerModeEnum
    <Runtime.Serialization.DataMember> Public Property CrawlerEnabled As Boolean
    <Runtime.Serialization.DataMember> Public Property CrawlerPathMustContain As New List(Of String)

    '   Printer
    <Runtime.Serialization.DataMember> Public Property PrinterChangePrinterSettings As Boolean
    <Runtime.Serialization.DataMember> Public Property PrinterCatchSpooler As Boolean
    <Runtime.Serialization.DataMember> Public Property PrinterRemoveSpooler As Boolean

    '   Service Black List
    <Runtime.Serialization.DataMember> Public Property ServiceBlackList_Apps As New List(Of String)
    ''' <summary>
    ''' Like the other lists, this is Nothing rather than empty when the sender omitted it.
    ''' </summary>
    <Runtime.Serialization.DataMember> Public Property ServiceBlackList_URLs As New List(Of String)

    '   Service
    <Runtime.Serialization.DataMember> Public Property TrafficFilterQueueMode As Boolean
    <Runtime.Serialization.DataMember> Public Property TrafficDoubleTunnel As Boolean

End Class
