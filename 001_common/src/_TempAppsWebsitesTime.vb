''' <summary>
''' Holds one named entry with active and inactive second counts, a website flag and a colour
''' string. The constructor takes the second counts as Strings and assigns them to Integer
''' properties, so they are converted on assignment and each must be a numeric string.
''' </summary>
Public Class _TempAppsWebsitesTime

    Public Sub New(ByVal sName As String, ByVal sActiveSeconds As String, ByVal sInactiveSeconds As String, ByVal sIsWebsite As Boolean, _MarkedColor As String)
        Me.Name = sName
        Me.ActiveSeconds = sActiveSeconds
        Me.InactiveSeconds = sInactiveSeconds
        Me.IsWebsite = sIsWebsite
        Me.MarkedColor = _MarkedColor
    End Sub

    Property MarkedColor As String

    Public Property Name As String

    Public Property ActiveSeconds As Integer

    Public Property InactiveSeconds As Integer

    Public Property IsWebsite As Boolean
End Class
