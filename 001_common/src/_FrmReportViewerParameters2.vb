''' <summary>
''' Carries the same settings as _FrmReportViewerParameters, but with a ViewMode of type _ViewMode
''' in place of ViewType, plus HideShort, an output Format and two integer filters that start at 0.
''' Users and Computers are created as empty lists with each instance. TypeGroup remains a public
''' field rather than a property.
''' </summary>
Public Class _FrmReportViewerParameters2

    Public Property dateto As String

    Public Property datefrom As String

    Public Property ViewMode As _ViewMode

    Public Property PeriodText As String

    Public Property Users() As New List(Of TreeviewUsers)

    Public Property CustomReports As _TypeCustomReports

    Public Property OnlyMarked As Boolean

    Public Property CloudLogin As String

    Public Property CloudPassword As String

    Public Property CLOUDURL As String

    Public Property CorrectBackSpace As Boolean 'SafeMode

    Public Property HideSpecialKeys As Boolean

    Public Property HideShort As Boolean

    Public Property LicenseCheck As Integer
    Public Property Computers As New List(Of TypeComponents)

    Public Property AppDataPath As String

    Public TypeGroup As Integer

    Public Property DateFromLocal As DateTime
    Public Property DateToLocal As DateTime
    Public Property Format As ReportSettingsClass.FormatEnum
    Public Property DayStructureProductivityFilter As Integer = 0
    Public Property DayStructureActivityTypeFilter As Integer = 0


End Class
