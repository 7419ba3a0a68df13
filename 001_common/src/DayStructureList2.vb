Imports System.Drawing.Imaging
Imports System.Web.Script.Serialization

Public Class DayStructureList2
    
    Public Property AliasName As String
    ''' <summary>
    ''' AliasID is a String here but an Integer in _TimeInBlocks2, so values need converting when
    ''' they are matched.
    ''' </summary>
    Public Property AliasID As String

    Public Property DateValueString As String

    Public Property Productivity As List(Of ProductivityClass.ProductivityItem)

    Public LastWidth As Integer

    Dim LastIsCurrentRow As Boolean
    Public Property Blocks As List(Of _TimeInBlocks2)


    Public Property TimeTrackerImage1 As Bitmap
    Public Property DateTime As Date


    ''' <summary>
    ''' The hour range always ends on the next hour. For example, 14:37 gives "14:00 - 15:00", and
    ''' hour 23 gives "23:00 - 24:00" because NextHour does not wrap.
    ''' </summary>
    Public ReadOnly Property DateTimeText As String
        Get
            Dim NextHour As Integer = DateTime.Hour + 1

            Return Format(DateTime.Hour, "00") & ":00" & " - " & Format(NextHour, "00") & ":00"
        End Get
    End Property

    Public Property RowTag As Integer

    ''' <summary>
    ''' This drops the time of day so that rows from different hours of the same day compare equal.
    ''' </summary>
    Public ReadOnly Property ColDate As Date
        Get
            Return DateTime.Date
        End Get
    End Property

    Public Class _TimeInBlocks2
        Public Property StartPos As Integer
        Public Property EndPos As Integer
        Public Property Value As Integer
        Public Property ActivityName As String
        Public Property ActivityID As Integer
        Public Property IsWebsite As Boolean
        Public Property DateTime As Date
        Public Property AppPathOrURL As String

        Public Property GroupID As String
        Public Property AliasID As Integer
        Public Property AliasName As String
    End Class
End Class
