''' <summary>
''' One user-day's figures, as RecalcStats gathers them for a Stats2 row.
''' </summary>
Public Class DayResultsClass
    Public Property DayStart As Date
    Public Property DayEnd As Date
    Public Property NumKeys As Integer
    Public Property NumEmails As Integer
    Public Property NumPrints As Integer
    Public Property NumFiles As Integer
    Public Property NumRisks As Integer
    Public Property NumAlerts As Integer
    Public Property ActiveTime As Integer
    Public Property InactiveTime As Integer
    Public Property ProductiveTime As Integer
    Public Property NeutralTime As Integer
    Public Property UnproductiveTime As Integer
    Public Property GroupID As String
    Public Property IsWebsite As Boolean
End Class
