''' <summary>
''' Three enums give integer codes to views, view modes and search engines. Some member names appear
''' in more than one enum with different numbers. For example, Chrono is 113 in _TypeView but 3 in
''' _ViewMode, and _ViewMode.Dashboard is 0, which is Keystroke in _TypeView. So converting between
''' these enums by number pairs unrelated members.
''' </summary>
Public Enum _TypeView
    CustomReport = -1

    Keystroke = 0
    Websites = 1
    Applications = 2
    Screenshots = 3
    Social = 4
    Activity = 5
    Clipboard = 6
    Webcam = 7
    Queries = 8
    ComputerOverall = 9
    UserOverall = 10
    Group = 11
    ''' <summary>
    ''' RemoteComputer uses -666666, far outside every other code here, so it cannot collide with
    ''' any listed value.
    ''' </summary>
    RemoteComputer = -666666


    Overall = 12

    Users = 100
    Productivity = 101
    Alerts = 102
    TimeSheet = 103
    Risks = 104
    Live = 105
    Dashboard = 106
    ''' <summary>
    ''' Files and Prints take 13 and 14, continuing the low sequence after Overall rather than the
    ''' 100-range around them.
    ''' </summary>
    Files = 13
    Prints = 14

    GlobalSearch = 110
    AccountSettings = 111
    AllReports = 112
    Chrono = 113
End Enum
Public Enum _ViewMode
    CustomReport = -1

    Dashboard = 0
    Productivity = 1
    Activity = 2
    Chrono = 3
    DayStructure = 4
    Keystrokes = 5
    Screens = 6
    Clipboard = 7
    Webcam = 8
    Files = 9
    Prints = 10
    Queries = 11
    Live = 13
    Alerts = 14
    Risks = 15
    Users = 16
    Categorization = 17
    ProfilesAndAccess = 18
    Mail = 20
    Messengers = 21
    Rasp = 22
    Search = 23
    AccountSettings = 24
    Reports = 25
    Geo = 26
    Passwords = 27
    Analytics = 28
    InstallUtility = 29
    SitesApps = 30
End Enum
''' <summary>
''' Search engine codes run from 0 to 8 without gaps.
''' </summary>
Public Enum _TypeSearchEngine
    Google = 0
    Yahoo = 1
    Bing = 2
    Aol = 3
    Ask = 4
    Baidu = 5
    Yandex = 6
    MailRu = 7
    Rambler = 8
End Enum
