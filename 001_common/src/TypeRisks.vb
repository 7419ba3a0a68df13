Imports System.Drawing
Imports System.Runtime.Serialization

''' <summary>
''' Only members marked DataMember are serialized. The read-only display properties are rebuilt from
''' those fields on each read.
''' </summary>
<DataContract(Namespace:="Z")>
Public Class ListviewRisks
    Private _RecordType As _RecordType
    <DataMember()>
    Public Property RecordType() As _RecordType
        Get
            Return Me._RecordType
        End Get
        Set(ByVal value As _RecordType)
            Me._RecordType = value
        End Set
    End Property

    Private _ActionType As Integer
    <DataMember()>
    Public Property ActionType() As Integer
        Get
            Return _ActionType
        End Get
        Set(ByVal value As Integer)
            _ActionType = value
        End Set
    End Property

    Private _RiskName As String
    <DataMember()>
    Public Property RiskName() As String
        Get
            Return _RiskName
        End Get
        Set(ByVal value As String)
            _RiskName = value
        End Set
    End Property

    Private _DateTime As DateTime
    <DataMember()>
    Public Property DateTime() As DateTime
        Get
            Return _DateTime
        End Get
        Set(ByVal value As DateTime)
            _DateTime = value
        End Set
    End Property

    ReadOnly Property DayViewer() As String
        Get
            Return "Просмотр дня"
        End Get
    End Property

    ReadOnly Property ColTag() As Integer
        Get
            ' The column tag carries the risk identifier, so the row can be tied back to its
            ' record.
            Return RiskID
        End Get
    End Property

    ReadOnly Property DateTimeText() As String
        Get
            Return TimeAgo(DateTime)

        End Get
    End Property

    ReadOnly Property ColDetails() As String
        Get
            ' A record linked to a monitoring object returns a fixed pointer text only for the
            ' Files and Social types. Other types fall through to the excerpt below.
            If Not MonitoringObjectID = 0 Then
                Select Case RecordType
                    Case _RecordType.TypeFiles
                        Return "Просмотр объекта на вкладке Файлы"
                    Case _RecordType.TypeSocial
                        Return "Просмотр объекта на вкладке Чаты и почта"
                End Select
            End If

            ' Both Nothing and an empty object give an empty string, not Nothing.
            If ActivityObject Is Nothing OrElse ActivityObject = "" Then
                Return ""
            Else
                Dim FullString As String = ActivityObject

                If RecordType = _RecordType.TypeAlertMail Then
                    ' Tags are stripped only for alert mail, and before escaping. Once escaped
                    ' they are no longer in angle-bracket form.
                    FullString = StripHTML(FullString)
                End If

                ' Escaping keeps raw text from being read as markup once it is prefixed with
                ' "<html>".
                FullString = FullString.Replace("<", "&lt;")
                FullString = FullString.Replace(">", "&gt;")
                ' A link, when one is built below, points at the whole text, not at the excerpt.
                Dim Address As String = FullString

                ' The excerpt keeps up to 50 characters on each side of the keyword. Text with no
                ' usable keyword is capped at 100 characters.
                Dim TextBorder As Integer = 50

                If Keyword IsNot Nothing AndAlso Not Keyword = "" Then
                    ' The search is 1-based and case-insensitive. 0 means no match.
                    Dim p As Integer = InStr(1, FullString, Keyword, vbTextCompare)

                    If Not p = 0 Then
                        Dim Start As Integer
                        Dim Fin As Integer
                        Dim Prefix As String = ""
                        Dim Suffix As String = ""

                        ' Worked example: 300 characters, 5-character keyword at p=120. Start=70
                        ' with a "... " prefix, and 125+50=175<300 gives Fin=175 with a " ..."
                        ' suffix. The excerpt is Mid(text, 70, 106), characters 70 to 175.
                        If p > TextBorder Then
                            Start = p - TextBorder
                            Prefix = "... "
                        Else
                            Start = 1
                        End If

                        ' When the right border would reach the end of the text, the excerpt runs
                        ' to the last character and no suffix is added.
                        If Not p + Len(Keyword) + TextBorder >= Len(FullString) Then
                            Fin = p + Len(Keyword) + TextBorder
                            Suffix = " ..."
                        Else
                            Fin = Len(FullString)
                        End If


                        ' A non-positive span falls back to the first 100 characters, and short
                        ' text is left whole.
                        If Not Fin - Start <= 0 Then
                            FullString = Prefix & Mid(FullString, Start, Fin - Start + 1) & Suffix
                        ElseIf Not Len(FullString) <= TextBorder * 2 Then
                            FullString = Mid(FullString, 1, TextBorder * 2) & " ..."
                        End If

                    ElseIf Not Len(FullString) <= TextBorder * 2 Then
                        FullString = Mid(FullString, 1, TextBorder * 2) & " ..."
                    End If

                Else
                    If Not Len(FullString) <= TextBorder * 2 Then
                        FullString = Mid(FullString, 1, TextBorder * 2) & " ..."
                    End If

                End If
                ' The URL alert types have an empty branch and go on to link building. Every other
                ' type returns the plain text unless it is a file upload outside the domain.
                Select Case RecordType
                    Case _RecordType.TypeAlertURL,
                    _RecordType.TypeAlertURLKeywords,
                    _RecordType.TypeBlockedURLOpened
                    Case Else

                        If Not IsFileUploadOutsideDomain(RecordType, ObjectType) Then
                            If Not FullString = "" Then
                                ' An empty excerpt gives Nothing here rather than a bare "<html>".
                                Return "<html>" + FullString
                            End If
                            Return Nothing
                        End If

                End Select

                If FullString IsNot Nothing Then
                    If Not Address.ToLower.StartsWith("http") Then Address = "http://" + Address
                    If Not FullString.ToLower.StartsWith("http") Then
                        Dim url = "http://" + FullString
                        Return "<html>" + "<a href=" + Address + ">" + url + "</a>"
                    End If

                    If Not FullString = "" Then
                        Return "<html>" + "<a href=" + Address + ">" + FullString + "</a>"
                    End If
                End If
            End If

            Return Nothing
        End Get
    End Property

    Private _RiskDetails As String
    <DataMember()>
    Public Property RiskDetails() As String
        Get
            Return _RiskDetails
        End Get
        Set(ByVal value As String)
            _RiskDetails = value
        End Set
    End Property

    ReadOnly Property RuleName2() As String
        Get
            Select Case RecordType
                Case _RecordType.TypeAlertHardwareLost,
                    _RecordType.TypeAlertHardwareChanged
                    ' Hardware alerts build their rule name from the keyword, not from the stored
                    ' rule name.
                    Return ProcessHardwareName(Keyword)
                Case _RecordType.TypeAlertRemovable
                    Return "Внешние носители"
                Case _RecordType.TypeAlertUninstall
                    Return "Удаление граббера"
                Case _RecordType.TypeMissedUser
                    Return "Неактивный пользователь"
                Case Else
                    ' All other types show the stored rule name, which may be Nothing.
                    Return RuleName
            End Select
        End Get
    End Property

    ReadOnly Property RiskDescription() As String
        Get
            Select Case RecordType
                Case _RecordType.TypeAlertUninstall
                    Return "Удаление граббера"
                Case _RecordType.TypeAlertHardwareChanged
                    Return "Замена комплектующих"
                Case _RecordType.TypeAlertHardwareLost
                    Return "Исчезновение комплектующих"
                Case _RecordType.TypeMissedUser
                    ' ActivityObject carries the day count for this type. String + treats Nothing
                    ' as empty, so a missing count leaves a gap in the sentence.
                    Return "Пользователь неактивен более " + ActivityObject + " дней"
                Case Else
                    Return RiskDefaultDescription
            End Select
        End Get
    End Property

    Private _RiskDefaultDescription As String
    <DataMember()>
    Public Property RiskDefaultDescription() As String
        Get
            Return _RiskDefaultDescription
        End Get
        Set(ByVal value As String)
            _RiskDefaultDescription = value
        End Set
    End Property

    Private _RuleName As String
    <DataMember()>
    Public Property RuleName() As String
        Get
            Return _RuleName
        End Get
        Set(ByVal value As String)
            _RuleName = value
        End Set
    End Property

    Private _AliasID As Integer
    <DataMember()>
    Public Property AliasID() As Integer
        Get
            Return _AliasID
        End Get
        Set(ByVal value As Integer)
            _AliasID = value
        End Set
    End Property

    Private _AliasName As String
    <DataMember()>
    Public Property AliasName() As String
        Get
            Return _AliasName
        End Get
        Set(ByVal value As String)
            _AliasName = value
        End Set
    End Property

    Private _AliasType As _AliasTYpe
    <DataMember()>
    Public Property AliasType() As _AliasTYpe
        Get
            Return _AliasType
        End Get
        Set(ByVal value As _AliasTYpe)
            _AliasType = value
        End Set
    End Property

    Private _RiskID As Integer
    <DataMember()>
    Public Property RiskID() As Integer
        Get
            Return _RiskID
        End Get
        Set(ByVal value As Integer)
            _RiskID = value
        End Set
    End Property

    Private _Hidden As Boolean
    <DataMember()>
    Public Property Hidden() As Boolean
        Get
            Return _Hidden
        End Get
        Set(ByVal value As Boolean)
            _Hidden = value
        End Set
    End Property

    Private _Marker As String
    <DataMember()>
    Public Property Marker() As String
        Get
            Return _Marker
        End Get
        Set(ByVal value As String)
            _Marker = value
        End Set
    End Property


    Private _Keyword As String
    <DataMember()>
    Public Property Keyword() As String
        Get
            Return _Keyword
        End Get
        Set(ByVal value As String)
            _Keyword = value
        End Set
    End Property


    Private _ActivityObject As String
    <DataMember()>
    Public Property ActivityObject() As String
        Get
            Return _ActivityObject
        End Get
        Set(ByVal value As String)
            _ActivityObject = value
        End Set
    End Property

    Private _ObjectType As Integer
    <DataMember()>
    Public Property ObjectType() As Integer
        Get
            Return _ObjectType
        End Get
        Set(ByVal value As Integer)
            _ObjectType = value
        End Set
    End Property

    Private _RuleID As Integer
    <DataMember()>
    Public Property RuleID() As Integer
        Get
            Return _RuleID
        End Get
        Set(ByVal value As Integer)
            _RuleID = value
        End Set
    End Property

    Private _MonitoringObjectID As Integer
    <DataMember()>
    Public Property MonitoringObjectID() As Integer
        Get
            Return _MonitoringObjectID
        End Get
        Set(ByVal value As Integer)
            _MonitoringObjectID = value
        End Set
    End Property

    ''' <summary>
    ''' Not a data member, so the icon is never serialized and must be set again on the receiving
    ''' side.
    ''' </summary>
    Private _AppIcon As Bitmap = Nothing
    Public Property AppIcon As Bitmap
        Get
            Return _AppIcon
        End Get
        Set(value As Bitmap)
            _AppIcon = value
        End Set
    End Property
End Class

''' <summary>
''' These three summary classes are not data contracts. They are filled and read only in process.
''' </summary>
Public Class ListViewRisksTop10
    Private _RiskName As String
    Public Property RiskName() As String
        Get
            Return _RiskName
        End Get
        Set(ByVal value As String)
            _RiskName = value
        End Set
    End Property

    Private _RiskCount As Integer
    Public Property RiskCount() As Integer
        Get
            Return _RiskCount
        End Get
        Set(ByVal value As Integer)
            _RiskCount = value
        End Set
    End Property
End Class

Public Class ListViewAliasesTop10
    Private _AliasName As String
    Public Property AliasName() As String
        Get
            Return _AliasName
        End Get
        Set(ByVal value As String)
            _AliasName = value
        End Set
    End Property

    Private _RiskCount As Integer
    Public Property RiskCount() As Integer
        Get
            Return _RiskCount
        End Get
        Set(ByVal value As Integer)
            _RiskCount = value
        End Set
    End Property
End Class

Public Class ListviewRisksByDay

    Private _DateTime As Date
    Public Property [DateTime]() As Date
        Get
            Return _DateTime
        End Get
        Set(ByVal value As Date)
            _DateTime = value
        End Set
    End Property

    Private _RiskCount As Integer
    Public Property RiskCount() As Integer
        Get
            Return _RiskCount
        End Get
        Set(ByVal value As Integer)
            _RiskCount = value
        End Set
    End Property
End Class

<DataContract(Namespace:="Z")>
Public Class TypeRisks
    Private _Listview As New List(Of ListviewRisks)

    <DataMember()>
    Public Property Listview() As List(Of ListviewRisks)
        Get
            Return _Listview
        End Get
        Set(ByVal value As List(Of ListviewRisks))
            _Listview = value
        End Set
    End Property

    Private _TotalRecords As Integer
    <DataMember()>
    Public Property TotalRecords() As Integer
        Get
            Return _TotalRecords
        End Get
        Set(ByVal value As Integer)
            _TotalRecords = value
        End Set
    End Property

    Private _StartFrom As Integer
    <DataMember()>
    Public Property StartFrom() As Integer
        Get
            Return _StartFrom
        End Get
        Set(ByVal value As Integer)
            _StartFrom = value
        End Set
    End Property

    Private _NumRecords As Integer
    <DataMember()>
    Public Property NumRecords() As Integer
        Get
            Return _NumRecords
        End Get
        Set(ByVal value As Integer)
            _NumRecords = value
        End Set
    End Property

    Private _HiddenNum As Integer
    <DataMember()>
    Public Property HiddenNum() As Integer
        Get
            Return _HiddenNum
        End Get
        Set(ByVal value As Integer)
            _HiddenNum = value
        End Set
    End Property

    ''' <summary>
    ''' This list and the two below are not data members. They are not sent, and on a deserialized
    ''' instance they are Nothing because initializers do not run.
    ''' </summary>
    Private _Top10Risks As New List(Of ListViewRisksTop10)
    Public Property Top10Risks() As List(Of ListViewRisksTop10)
        Get
            Return _Top10Risks
        End Get
        Set(ByVal value As List(Of ListViewRisksTop10))
            _Top10Risks = value
        End Set
    End Property

    Private _Top10Aliases As New List(Of ListViewAliasesTop10)
    Public Property Top10Aliases() As List(Of ListViewAliasesTop10)
        Get
            Return _Top10Aliases
        End Get
        Set(ByVal value As List(Of ListViewAliasesTop10))
            _Top10Aliases = value
        End Set
    End Property

    Private _RisksByDay As New List(Of ListviewRisksByDay)
    Public Property RisksByDay() As List(Of ListviewRisksByDay)
        Get
            Return _RisksByDay
        End Get
        Set(ByVal value As List(Of ListviewRisksByDay))
            _RisksByDay = value
        End Set
    End Property
End Class
