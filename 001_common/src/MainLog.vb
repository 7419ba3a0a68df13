''' <summary>
''' Appends timestamped lines to one log file, as the updater's UpdateLog does.
''' </summary>
Public Class MainLog
    Private LogFile As String

    Public Sub New(FileName As String)
        LogFile = FileName
    End Sub

    Public Sub Write(Text As String)
        IO.File.AppendAllText(LogFile, "[" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "]" & vbTab & Text & vbNewLine)
    End Sub

    Public Sub Write(ex As Exception)
        Write(ex.Message & " - " & ex.StackTrace)
    End Sub
End Class
