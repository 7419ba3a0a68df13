''' <summary>
''' Holds an account result code, description and confirmation, plus token, user, limit and public
''' ID, as plain public fields.
''' </summary>
Public Class AccountResponse
    Public Result As Integer
    Public Description As String
    Public Confirmation As String

    Public Token As String
    Public UserName As String
    Public MaxUsersCount As Integer

    Public PublicID As String
End Class
