''' <summary>
''' The namespace "Z" is part of the contract name, so changing it means peers no longer match this
''' type. DataContractSerializer writes members by name, so renaming one breaks the exchange just as
''' renumbering does.
''' </summary>
<Runtime.Serialization.DataContractAttribute([Namespace]:="Z")>
Public Enum _ChatType
    <Runtime.Serialization.EnumMember()> FacebookOutput = 0
    <Runtime.Serialization.EnumMember()> FacebookHistory = 1
    <Runtime.Serialization.EnumMember()> VkontakteOutput = 2
    <Runtime.Serialization.EnumMember()> VkontakteHistory = 3
    <Runtime.Serialization.EnumMember()> HangoutsHistory1 = 4
    <Runtime.Serialization.EnumMember()> HangoutsHistory2 = 5
    <Runtime.Serialization.EnumMember()> HangoutsOutput = 6
    <Runtime.Serialization.EnumMember()> OKOutput = 7
    <Runtime.Serialization.EnumMember()> OKHistory = 8
    <Runtime.Serialization.EnumMember()> SMTP = 9
    <Runtime.Serialization.EnumMember()> POP3 = 10
    <Runtime.Serialization.EnumMember()> Outlook = 11
    ''' <summary>
    ''' Every value is explicit, so declaration order does not matter. 13 to 15 are declared before
    ''' 12, and each number must stay unique.
    ''' </summary>
    <Runtime.Serialization.EnumMember()> MailRuOutdoing = 13
    <Runtime.Serialization.EnumMember()> YandexOutdoing = 14
    <Runtime.Serialization.EnumMember()> GoogleOutdoing = 15
    <Runtime.Serialization.EnumMember()> AlertType = 12
    <Runtime.Serialization.EnumMember()> _NotChat_FileType = 16

    ''' <summary>
    ''' New_Unknown is -1, so a field left unset holds 0, which is FacebookOutput, not New_Unknown.
    ''' </summary>
    <Runtime.Serialization.EnumMember()> New_Unknown = -1
    <Runtime.Serialization.EnumMember()> New_Skype_Thread = 100
    <Runtime.Serialization.EnumMember()> New_Zoom_Thread = 101
    <Runtime.Serialization.EnumMember()> New_ICQ_Thread = 102
    <Runtime.Serialization.EnumMember()> New_VK_Thread = 103
    <Runtime.Serialization.EnumMember()> New_Hangouts_Thread = 104
    <Runtime.Serialization.EnumMember()> New_Facebook_Thread = 105
    <Runtime.Serialization.EnumMember()> New_WhatsApp_Thread = 106
    <Runtime.Serialization.EnumMember()> New_Telegram_Thread = 107

    <Runtime.Serialization.EnumMember()> New_YandexMail_IN = 108
    <Runtime.Serialization.EnumMember()> New_YandexMail_OUT = 109
    <Runtime.Serialization.EnumMember()> New_MailRu_IN = 110
    <Runtime.Serialization.EnumMember()> New_MailRu_OUT = 111
    <Runtime.Serialization.EnumMember()> New_Gmail_IN = 112
    <Runtime.Serialization.EnumMember()> New_Gmail_OUT = 113
    <Runtime.Serialization.EnumMember()> New_POP3_2 = 114
    <Runtime.Serialization.EnumMember()> New_SMTP_2 = 115
    <Runtime.Serialization.EnumMember()> New_RoundCubeOut = 116
    <Runtime.Serialization.EnumMember()> New_Imap_In = 117

End Enum

''' <summary>
''' This is not a data contract. As a structure it is copied on assignment, and both strings start
''' as Nothing.
''' </summary>
Public Structure _BrowserResultType
    Dim URL As String
    Dim WindowTitle As String
End Structure
