''' <summary>
''' Holds a set of settings passed as one object: a date range both as strings and as local DateTime
''' values, a view type, user and computer lists, cloud credentials and display options. Users and
''' Computers start as new empty lists, so callers can add to them without creating them; TypeGroup
''' is a public field, not a property.
''' </summary>
Public Class _FrmReportViewerParameters

    Public Property dateto As String

    Public Property datefrom As String

    Public Property ViewType As _TypeView

    Public Property PeriodText As String

    Public Property Users() As New List(Of TreeviewUsers)

    Public Property CustomReports As _TypeCustomReports

    Public Property OnlyMarked As Boolean

    Public Property CloudLogin As String

    Public Property CloudPassword As String

    Public Property CLOUDURL As String

    Public Property CorrectBackSpace As Boolean 'SafeMode

    Public Property HideSpecialKeys As Boolean

    Public Property LicenseCheck As Integer
    Public Property Computers As New List(Of TypeComponents)

    Public Property AppDataPath As String

    Public TypeGroup As Integer

    Public Property DateFromLocal As DateTime
    Public Property DateToLocal As DateTime


End Class
