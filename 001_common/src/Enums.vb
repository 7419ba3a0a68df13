''' <summary>
''' 0 to 3 pair each event with its removable-drive variant at the next number. FileRemoved and
''' FileUpload have no such variant.
''' </summary>
Public Enum FileInfoAlertType
    NewFile = 0
    NewFileOnRemovable = 1
    FileModified = 2
    FileModifiedOnRemovable = 3
    FileRemoved = 4
    FileUpload = 5
End Enum

Public Enum _AliasTYpe
    User = 0
    Group = 1
    PC = 2
End Enum

''' <summary>
''' Every flag starts False, so a new instance selects no report. Being a structure, it is copied on
''' assignment, so set the flags on the copy that is actually passed on.
''' </summary>
Public Structure _TypeCustomReports

    Dim Comparsion As Boolean
    Dim Activity As Boolean
    Dim Keystrokes As Boolean
    Dim Websites As Boolean
    Dim SearchEngines As Boolean
    Dim Applications As Boolean
    Dim Screenshots As Boolean
    Dim Clipboard As Boolean
    Dim Webcam As Boolean
    Dim Risks As Boolean
    Dim Alerts As Boolean
    Dim Productivity As Boolean
    Dim TimeSheet As Boolean
    Dim Files As Boolean
    Dim Prints As Boolean
    Dim UsersAndComputers As Boolean
    Dim TimeByDay As Boolean
    Dim Chrono As Boolean
    Dim ActivityPercentByDay As Boolean
    Dim Mail As Boolean
    Dim Messengers As Boolean
    Dim AnalyticsComplexHTML As Boolean
    Dim AnalyticsOverall As Boolean
    Dim AnalyticsLEO As Boolean
    Dim AnalyticsProductivity As Boolean
    Dim AnalyticsActivity As Boolean
    Dim Installs As Boolean
    Dim DayStructure As Boolean

End Structure

''' <summary>
''' An unset field reads as TypeAllUsersOrGroup, because that member is 0.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _PriceObjectType
    <Runtime.Serialization.EnumMember()> TypeAllUsersOrGroup = 0
    <Runtime.Serialization.EnumMember()> TypeUser = 1
    <Runtime.Serialization.EnumMember()> TypeGroup = 2
    <Runtime.Serialization.EnumMember()> TypeAllPrinters = 3
    <Runtime.Serialization.EnumMember()> TypePrinter = 4
End Enum

<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _PriceUserOrGroupPriceType

    <Runtime.Serialization.EnumMember()> WorkingTimePerHour = 0
    <Runtime.Serialization.EnumMember()> ProductiveHours = 1

End Enum

#Region "Enums"

''' <summary>
''' These three enums use the namespace "GROUPSV1", not "Z". Moving one between namespaces changes
''' its contract name.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="GROUPSV1")> _
Public Enum _GroupItemType
    ''' <summary>
    ''' Null is -1, so an unset value is Website.
    ''' </summary>
    <Runtime.Serialization.EnumMember()>Null = -1
    <Runtime.Serialization.EnumMember()>Website = 0
    <Runtime.Serialization.EnumMember()>Application = 1
End Enum

''' <summary>
''' Unknown is -1, so an unset value reads as IsProductive (0), not Unknown.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="GROUPSV1")> _
Public Enum _Productivity
    <Runtime.Serialization.EnumMember()>IsProductive = 0
    <Runtime.Serialization.EnumMember()>IsNeutral = 1
    <Runtime.Serialization.EnumMember()>IsUnProductive = 2
    <Runtime.Serialization.EnumMember()>IsInactive = 3
    <Runtime.Serialization.EnumMember()>Unknown = -1
End Enum

''' <summary>
''' Values are positions, not minutes: a2HourPerDay is 5, not 120. The steps widen from 15 minutes
''' to half hours to whole hours, so take the duration from the member, never from arithmetic on the
''' number. An unset value is a15minPerDay.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="GROUPSV1")> _
Public Enum _TimeLimits
    <Runtime.Serialization.EnumMember()>a15minPerDay = 0
    <Runtime.Serialization.EnumMember()>a30minPerDay = 1
    <Runtime.Serialization.EnumMember()>a45minPerDay = 2
    <Runtime.Serialization.EnumMember()>a1HourPerDay = 3
    <Runtime.Serialization.EnumMember()>a1_5HourPerDay = 4
    <Runtime.Serialization.EnumMember()>a2HourPerDay = 5
    <Runtime.Serialization.EnumMember()>a2_5HourPerDay = 6
    <Runtime.Serialization.EnumMember()>a3HourPerDay = 7
    <Runtime.Serialization.EnumMember()>a4HourPerDay = 8
    <Runtime.Serialization.EnumMember()>a5HourPerDay = 9
    <Runtime.Serialization.EnumMember()>a6HourPerDay = 10
    <Runtime.Serialization.EnumMember()>a7HourPerDay = 11
    <Runtime.Serialization.EnumMember()>a8HourPerDay = 12
End Enum

''' <summary>
''' This is not a data contract, and the values are not contiguous. RemoteComputer is a large
''' negative value far from the rest, so keep new values clear of all four.
''' </summary>
Public Enum _TypeNodeID
    ComputerNode = 0
    UserNode = 1
    RemoteComputer = -666666
    Group = 14
End Enum

#End Region

#Region "Structures"

''' <summary>
''' This is not a data contract. 15 to 21 are unassigned, and since Blank is -1, an unset value is
''' TypeKeys.
''' </summary>
Public Enum _RecordType
    Blank = -1
    TypeKeys = 0
    TypeURLs = 1
    TypeAppsStarted = 2
    TypeAppsClosed = 3
    TypeScreenbyTimer = 4
    TypeClipboardText = 5
    TypeClipboardBitmap = 6
    TypeClipboardFiles = 7
    TypeTimeApplication = 8
    TypeTimeURL = 9
    TypeWebcamShot = 10
    TypeUserLogIn = 11
    typeFavicon = 12
    TypeUserLogout = 13
    TypeAppIcon = 14


    TypeAlertAppStarted = 22
    TypeAlertURL = 23
    TypeAlertAppKeywords = 24
    TypeAlertURLKeywords = 25
    TypeAlertClipboardKeywords = 26
    TypeAlertKeysKeywords = 27
    TypeAlertMail = 28
    TypeAlertChats = 29
    TypeOCR = 30
    TypeHardware = 31

    TypeFiles = 32
    TypeAlertUninstall = 33
    TypeAlertFilesKeywords = 34

    TypePrints = 35
    TypeAlertPrintsKeywords = 36
    TypeAlertOCRKeywords = 37
    TypeAlertHardwareLost = 38

    TypeAlertHardwareChanged = 39
    TypeAlertRemovable = 40

    TypeSocial = 41
    TypeSearchQueries = 42
    TypeAlert = 43
    TypeRisks = 44


    TypeNewRule = 45

    TypeBlockedAppStarted = 46
    TypeBlockedURLOpened = 47
    TypeAlertSearchQueries = 48
    TypeVideo = 49
    TypePasswords = 50
    TypeMissedUser = 51
End Enum

''' <summary>
''' From 32 upward each Contains value is even and its negation is one more, e.g. EmailContains 46
''' and EmailNotContains 47. Below 32 there is no such pairing (AppKeywordInList 28,
''' AppKeywordNOTInList 30). Members are declared out of numeric order, and 9, 11, 13 to 19, 40 to
''' 43, 56 to 57 and 64 to 65 are free, so a new member must take an unused number. An unset value
''' is InCategory.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _NewRuleObjectType
    <Runtime.Serialization.EnumMember()> KeywordInList = 3
    <Runtime.Serialization.EnumMember()> GrabberRemoving = 7
    <Runtime.Serialization.EnumMember()> HardwareLost = 8
    <Runtime.Serialization.EnumMember()> AnomalyActivity = 10
    <Runtime.Serialization.EnumMember()> CopyingToFileHosting = 12
    <Runtime.Serialization.EnumMember()> InCategory = 0
    <Runtime.Serialization.EnumMember()> CategoryProductive = 4
    <Runtime.Serialization.EnumMember()> CategoryNeutral = 5
    <Runtime.Serialization.EnumMember()> CategoryUnproductive = 6
    <Runtime.Serialization.EnumMember()> SiteInList = 1
    <Runtime.Serialization.EnumMember()> AppInList = 2
    <Runtime.Serialization.EnumMember()> SiteInProductive = 20
    <Runtime.Serialization.EnumMember()> SiteInNeutral = 21
    <Runtime.Serialization.EnumMember()> SiteInUnproductive = 22
    <Runtime.Serialization.EnumMember()> AppInProductive = 23
    <Runtime.Serialization.EnumMember()> AppInNeutral = 24
    <Runtime.Serialization.EnumMember()> AppInUnproductive = 25
    <Runtime.Serialization.EnumMember()> SiteInCategory = 26
    <Runtime.Serialization.EnumMember()> AppInCategory = 27
    <Runtime.Serialization.EnumMember()> AppKeywordInList = 28
    <Runtime.Serialization.EnumMember()> SiteKeywordInList = 29
    <Runtime.Serialization.EnumMember()> AppKeywordNOTInList = 30
    <Runtime.Serialization.EnumMember()> SiteKeywordNOTInList = 31
    <Runtime.Serialization.EnumMember()> KeystrokesContains = 32
    <Runtime.Serialization.EnumMember()> KeystrokesNOTContains = 33
    <Runtime.Serialization.EnumMember()> FilesWriteContains = 34
    <Runtime.Serialization.EnumMember()> FilesWriteNOTContains = 35
    <Runtime.Serialization.EnumMember()> FilesWriteToRemovableContains = 36
    <Runtime.Serialization.EnumMember()> FilesWriteToRemovableNOTContains = 37
    <Runtime.Serialization.EnumMember()> FilesUploadURLContains = 38
    <Runtime.Serialization.EnumMember()> FilesUploadURLNOTContains = 39
    <Runtime.Serialization.EnumMember()> FilesUploadFileNameContains = 44
    <Runtime.Serialization.EnumMember()> FilesUploadFileNameNOTContains = 45

    <Runtime.Serialization.EnumMember()> EmailContains = 46
    <Runtime.Serialization.EnumMember()> EmailNotContains = 47
    <Runtime.Serialization.EnumMember()> EmailTitleContains = 48
    <Runtime.Serialization.EnumMember()> EmailTitleNotContains = 49
    <Runtime.Serialization.EnumMember()> EmailBodyContains = 50
    <Runtime.Serialization.EnumMember()> EmailBodyNotContains = 51
    <Runtime.Serialization.EnumMember()> EmailRecipientContains = 52
    <Runtime.Serialization.EnumMember()> EmailRecipientNotContains = 53
    <Runtime.Serialization.EnumMember()> EmailSenderContains = 54
    <Runtime.Serialization.EnumMember()> EmailSenderNotContains = 55
    <Runtime.Serialization.EnumMember()> ChatContains = 58
    <Runtime.Serialization.EnumMember()> ChatNotContains = 59

    <Runtime.Serialization.EnumMember()> PrintsDocumentNameContains = 60
    <Runtime.Serialization.EnumMember()> PrintsDocumentNameNotContains = 61
    <Runtime.Serialization.EnumMember()> PrintsPrinterNameContains = 62
    <Runtime.Serialization.EnumMember()> PrintsPrinterNameNotContains = 63
    <Runtime.Serialization.EnumMember()> ClipboardContains = 66
    <Runtime.Serialization.EnumMember()> ClipboardNotContains = 67
    <Runtime.Serialization.EnumMember()> OCRContains = 68
    <Runtime.Serialization.EnumMember()> OCRNotContains = 69
    <Runtime.Serialization.EnumMember()> SearchQueriesContains = 70
    <Runtime.Serialization.EnumMember()> SearchQueriesNotContains = 71
End Enum

''' <summary>
''' 5 to 13 are unassigned. Each number comes from its explicit value, not its position.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _NewRuleConditionType
    <Runtime.Serialization.EnumMember()> MaxAppSingleWorkTime = 0
    <Runtime.Serialization.EnumMember()> MaxAppTotalWorkTime = 1
    <Runtime.Serialization.EnumMember()> ByRasp = 2

    <Runtime.Serialization.EnumMember()> MaxSiteSingleWorkTime = 3
    <Runtime.Serialization.EnumMember()> MaxSiteTotalWorkTime = 4
    <Runtime.Serialization.EnumMember()> EmailWithEnclosures = 14
    <Runtime.Serialization.EnumMember()> EmailWithNoEnclosures = 15

    <Runtime.Serialization.EnumMember()> FileWriteSizeMore = 16
    <Runtime.Serialization.EnumMember()> FileWriteSizeLess = 17

    <Runtime.Serialization.EnumMember()> FileWriteRemovableSizeMore = 18
    <Runtime.Serialization.EnumMember()> FileWriteRemovableSizeLess = 19

    <Runtime.Serialization.EnumMember()> PrintsPagesNumMore = 20
    <Runtime.Serialization.EnumMember()> PrintsPagesNumLess = 21
End Enum

<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _NewRuleActionType
    <Runtime.Serialization.EnumMember()> Inform = 0
    <Runtime.Serialization.EnumMember()> BlockObject = 1
    <Runtime.Serialization.EnumMember()> Logout = 2
    <Runtime.Serialization.EnumMember()> Shutdown = 3
    <Runtime.Serialization.EnumMember()> ShowMessage = 4
End Enum

''' <summary>
''' _Notify, _Logout, _Shutdown and _ShowMessage keep the numbers 0, 2, 3 and 4 of the matching
''' _NewRuleActionType members. 1 (BlockObject) has no counterpart here.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _Rule2ActionType
    <Runtime.Serialization.EnumMember()> _Notify = 0
    <Runtime.Serialization.EnumMember()> _Logout = 2
    <Runtime.Serialization.EnumMember()> _Shutdown = 3
    <Runtime.Serialization.EnumMember()> _ShowMessage = 4
    <Runtime.Serialization.EnumMember()> FilesBlockRead = 10
    <Runtime.Serialization.EnumMember()> FilesBlockWrite = 11
    <Runtime.Serialization.EnumMember()> FilesBlockDelete = 12
    <Runtime.Serialization.EnumMember()> FilesBlockCreate = 13
    <Runtime.Serialization.EnumMember()> FilesBlockMove = 14
    <Runtime.Serialization.EnumMember()> FilesBlockSettingsChange = 15
    <Runtime.Serialization.EnumMember()> RemovableBlockRead = 16
    <Runtime.Serialization.EnumMember()> RemovableBlockWrite = 17
    <Runtime.Serialization.EnumMember()> TrafficFilterBlock = 18
    <Runtime.Serialization.EnumMember()> KillApp = 19
    <Runtime.Serialization.EnumMember()> ClearClipboard = 20
End Enum

''' <summary>
''' No member is 0, yet an unset field holds 0. DataContractSerializer refuses to write a value that
''' names no member, so set one before sending. The same applies to every contract enum here that
''' starts above 0.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _Rule2Condition
    <Runtime.Serialization.EnumMember()> Contain = 1
    <Runtime.Serialization.EnumMember()> [NOTContain] = 2
    <Runtime.Serialization.EnumMember()> SizeMore = 3
    <Runtime.Serialization.EnumMember()> SizeLess = 4
    <Runtime.Serialization.EnumMember()> _True = 5
    <Runtime.Serialization.EnumMember()> _False = 6
    <Runtime.Serialization.EnumMember()> FileCreate = 7
    <Runtime.Serialization.EnumMember()> FileRead = 8
    <Runtime.Serialization.EnumMember()> FileWrite = 9
    <Runtime.Serialization.EnumMember()> FileMove = 10
    <Runtime.Serialization.EnumMember()> FileDelete = 11
    <Runtime.Serialization.EnumMember()> FileAll = 12

End Enum

''' <summary>
''' 2 is unassigned. An unset value is FileName.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _Rule2ConditionObjectType
    <Runtime.Serialization.EnumMember()> FileName = 0
    <Runtime.Serialization.EnumMember()> FileSize = 1
    <Runtime.Serialization.EnumMember()> EmailBody = 3
    <Runtime.Serialization.EnumMember()> EmailTitle = 4
    <Runtime.Serialization.EnumMember()> Recipient = 5
    <Runtime.Serialization.EnumMember()> Sender = 6
    <Runtime.Serialization.EnumMember()> Text = 7
    <Runtime.Serialization.EnumMember()> ContainEnclosure = 8
    <Runtime.Serialization.EnumMember()> URL = 9
    <Runtime.Serialization.EnumMember()> WebsiteInCategory = 10
    <Runtime.Serialization.EnumMember()> PrinterName = 11
    <Runtime.Serialization.EnumMember()> PagesCount = 12
    <Runtime.Serialization.EnumMember()> AppInCategory = 13
    <Runtime.Serialization.EnumMember()> Time = 14
    <Runtime.Serialization.EnumMember()> AppName = 15
    <Runtime.Serialization.EnumMember()> WindowTitle = 16
    <Runtime.Serialization.EnumMember()> SearchQuery = 17
    <Runtime.Serialization.EnumMember()> FileOperation = 18
    <Runtime.Serialization.EnumMember()> IsRemovable = 19
    <Runtime.Serialization.EnumMember()> IsShared = 20
    <Runtime.Serialization.EnumMember()> DeviceID = 21

End Enum

''' <summary>
''' There is no 0 member and 12 is unassigned. OutdoingFileShare = 3 is declared after 7 but keeps
''' its explicit number.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _Rule2ObjectType
    <Runtime.Serialization.EnumMember()> Files = 1
    <Runtime.Serialization.EnumMember()> RemovableDevice = 2
    <Runtime.Serialization.EnumMember()> OutdoingEmail = 4
    <Runtime.Serialization.EnumMember()> OutdoingChat = 5
    <Runtime.Serialization.EnumMember()> IncomingChat = 6
    <Runtime.Serialization.EnumMember()> OutdoingFileShare = 3
    <Runtime.Serialization.EnumMember()> IncomingEmail = 7
    <Runtime.Serialization.EnumMember()> Website_URL = 8
    <Runtime.Serialization.EnumMember()> Prints = 9
    <Runtime.Serialization.EnumMember()> Applications = 10
    <Runtime.Serialization.EnumMember()> Keystrokes = 11
    <Runtime.Serialization.EnumMember()> Clipboard = 13
    <Runtime.Serialization.EnumMember()> OCR = 14

End Enum

''' <summary>
''' _OR is 0, so an unset mode means OR.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _Rule2ConditionMode
    <Runtime.Serialization.EnumMember()> _OR = 0
    <Runtime.Serialization.EnumMember()> _AND = 1
End Enum

''' <summary>
''' _NULL is -1, so an unset value means _Removable.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _FileFilterNotifyAdditionalParam
    <Runtime.Serialization.EnumMember()> _NULL = -1
    <Runtime.Serialization.EnumMember()> _Removable = 0
    <Runtime.Serialization.EnumMember()> _Shared = 1
    <Runtime.Serialization.EnumMember()> _UserFolder = 2
    <Runtime.Serialization.EnumMember()> _Custom = 3
    <Runtime.Serialization.EnumMember()> _OutdoingFileShare = 4
End Enum

''' <summary>
''' FileRead through FileSettingsChange (10 to 15) match _Rule2ActionType FilesBlockRead through
''' FilesBlockSettingsChange number for number. _Rule2Condition numbers the same operations
''' differently (FileCreate 7, FileRead 8), so a number cannot be carried across to it. Unknown = 0
''' keeps an unset field serializable.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _FileFilterResultType
    <Runtime.Serialization.EnumMember()> Unknown = 0
    <Runtime.Serialization.EnumMember()> FileRead = 10
    <Runtime.Serialization.EnumMember()> FileWrite = 11
    <Runtime.Serialization.EnumMember()> FileDelete = 12
    <Runtime.Serialization.EnumMember()> FileCreate = 13

    <Runtime.Serialization.EnumMember()> FileMove = 14
    <Runtime.Serialization.EnumMember()> FileSettingsChange = 15

    <Runtime.Serialization.EnumMember()> RemovableInsert = 116
    <Runtime.Serialization.EnumMember()> RemovableExtract = 117
End Enum

<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _EmailTemplateType
    <Runtime.Serialization.EnumMember()> ActivityReport = 1
    <Runtime.Serialization.EnumMember()> LicenseExpiring = 2
    <Runtime.Serialization.EnumMember()> LicenseExpired = 3
    <Runtime.Serialization.EnumMember()> NotEnoughLicenses = 4
    <Runtime.Serialization.EnumMember()> NotificationTemplate = 5
    <Runtime.Serialization.EnumMember()> DailyReport = 6
    <Runtime.Serialization.EnumMember()> WeeklyReport = 7
    <Runtime.Serialization.EnumMember()> UniversalPeriodicReport = 8
End Enum

#End Region

''' <summary>
''' The position of In and Out varies: SkypeIn 1 comes before SkypeOut 2, ICQOut 9 before ICQIn 10,
''' and ZoomEnclosureOut 7 before ZoomEnclosureIn 8. Neither parity nor order gives the direction,
''' so test named members.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _Social2ResultType
    <Runtime.Serialization.EnumMember()> Unknown = 0

    <Runtime.Serialization.EnumMember()> SkypeIn = 1
    <Runtime.Serialization.EnumMember()> SkypeOut = 2
    <Runtime.Serialization.EnumMember()> SkypeEnclosureIn = 3
    <Runtime.Serialization.EnumMember()> SkypeEnclosureOut = 4
    <Runtime.Serialization.EnumMember()> ZoomIn = 5
    <Runtime.Serialization.EnumMember()> ZoomOut = 6
    <Runtime.Serialization.EnumMember()> ZoomEnclosureOut = 7
    <Runtime.Serialization.EnumMember()> ZoomEnclosureIn = 8
    <Runtime.Serialization.EnumMember()> ICQOut = 9
    <Runtime.Serialization.EnumMember()> ICQIn = 10
    <Runtime.Serialization.EnumMember()> ICQEnclosureOut = 11
    <Runtime.Serialization.EnumMember()> ICQEnclosureIn = 12
    <Runtime.Serialization.EnumMember()> VKOut = 13
    <Runtime.Serialization.EnumMember()> VKIn = 14
    <Runtime.Serialization.EnumMember()> VKEnclosureOut = 15
    <Runtime.Serialization.EnumMember()> HangoutsOut = 16
    <Runtime.Serialization.EnumMember()> HangoutsIn = 17
    <Runtime.Serialization.EnumMember()> FacebookOut = 18
    <Runtime.Serialization.EnumMember()> FacebookIn = 19
    <Runtime.Serialization.EnumMember()> FacebookEnclosureOut = 20
    <Runtime.Serialization.EnumMember()> YandexMailEnclosureOut = 21
    <Runtime.Serialization.EnumMember()> YandexMailOut = 22
    <Runtime.Serialization.EnumMember()> MailRuOut = 23
    <Runtime.Serialization.EnumMember()> MailRuEnclosureOut = 24
    <Runtime.Serialization.EnumMember()> GoogleMailEnclosureOut = 25
    <Runtime.Serialization.EnumMember()> GoogleMailOut = 26
    <Runtime.Serialization.EnumMember()> YandexDiskOut = 27
    <Runtime.Serialization.EnumMember()> DropMeFilesOut = 28
    <Runtime.Serialization.EnumMember()> GoFileIOOut = 29
    <Runtime.Serialization.EnumMember()> GoogleDriveOut = 30
    <Runtime.Serialization.EnumMember()> WhatsAppOut = 31
    <Runtime.Serialization.EnumMember()> WhatsAppIn = 32
    <Runtime.Serialization.EnumMember()> TelegramOut = 33
    <Runtime.Serialization.EnumMember()> TelegramIn = 34
    <Runtime.Serialization.EnumMember()> POP3 = 35
    <Runtime.Serialization.EnumMember()> SMTP = 36
    <Runtime.Serialization.EnumMember()> RoundCubeEnclosureOut = 37
    <Runtime.Serialization.EnumMember()> RoundCubeOut = 38
    <Runtime.Serialization.EnumMember()> ImapIn = 39
End Enum

''' <summary>
''' Members travel by name under DataContractSerializer, so renaming Pocessed changes what is
''' written. No member is 0.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _TaskStatus
    <Runtime.Serialization.EnumMember()> Queued = 1
    <Runtime.Serialization.EnumMember()> Pocessed = 2
    <Runtime.Serialization.EnumMember()> Failed = 3
End Enum

<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _TaskMode
    <Runtime.Serialization.EnumMember()> RecalcProductivity = 1
    <Runtime.Serialization.EnumMember()> RemoveUser = 2
    <Runtime.Serialization.EnumMember()> RemoveUserData = 3
    <Runtime.Serialization.EnumMember()> ExportVideo = 4
End Enum

<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _ExceptionObjectType
    <Runtime.Serialization.EnumMember()> Websites = 1
    <Runtime.Serialization.EnumMember()> Applications = 2
    <Runtime.Serialization.EnumMember()> Keystrokes = 3
    <Runtime.Serialization.EnumMember()> Clipboard = 4
    <Runtime.Serialization.EnumMember()> Files = 5
    <Runtime.Serialization.EnumMember()> Prints = 6
    <Runtime.Serialization.EnumMember()> OCR = 7
    <Runtime.Serialization.EnumMember()> GrabberRemoving = 8
    <Runtime.Serialization.EnumMember()> BlockedObjectStart = 9
    <Runtime.Serialization.EnumMember()> UnproductiveObjectStart = 10
    <Runtime.Serialization.EnumMember()> Lateness = 11
    <Runtime.Serialization.EnumMember()> Progul = 12
    <Runtime.Serialization.EnumMember()> HardwareLoss = 13
    <Runtime.Serialization.EnumMember()> KeyboardHand = 14
    <Runtime.Serialization.EnumMember()> AfterHoursActivity = 15
    <Runtime.Serialization.EnumMember()> RemovableDevices = 16
    <Runtime.Serialization.EnumMember()> FileUploading = 17
    <Runtime.Serialization.EnumMember()> ChatsAndMail = 18

End Enum

''' <summary>
''' Lateness and Progul are 2 and 5 here but 11 and 12 in _ExceptionObjectType, so map between the
''' two by name. No member is 0.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _AlertType
    <Runtime.Serialization.EnumMember()> WebsiteOrAppAnomaly = 1
    <Runtime.Serialization.EnumMember()> Lateness = 2
    <Runtime.Serialization.EnumMember()> UnproductiveWebsiteOrApp = 3
    <Runtime.Serialization.EnumMember()> EarlyCare = 4
    <Runtime.Serialization.EnumMember()> Progul = 5
    <Runtime.Serialization.EnumMember()> NewLocation = 6
    <Runtime.Serialization.EnumMember()> OverTime = 7
End Enum

<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _FileIndexRequesterType
    <Runtime.Serialization.EnumMember()> SPMGrabber = 1
    <Runtime.Serialization.EnumMember()> SPMViewer = 2

End Enum

<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum CrawlerModeEnum
    <Runtime.Serialization.EnumMember()> UserFolders = 0
    <Runtime.Serialization.EnumMember()> AllFiles = 1
    <Runtime.Serialization.EnumMember()> PathContain = 2
End Enum
