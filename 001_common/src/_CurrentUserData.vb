''' <summary>
''' Holds an alias name and SID; it has no data-contract attributes.
''' </summary>
Public Class _CurrentUserData

    Public Property AliasName As String
    Public Property SID As String

End Class
