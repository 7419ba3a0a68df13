''' <summary>
''' Holds IP lookup fields as strings; the lowercase property names let name-matching JSON
''' deserializers bind same-named keys.
''' </summary>
Public Class _IPJson
    Public Property ip As String
    Public Property hostname As String
    Public Property city As String
    Public Property region As String
    Public Property country As String
    Public Property loc As String
    Public Property org As String
    Public Property postal As String
    Public Property timezone As String
End Class
