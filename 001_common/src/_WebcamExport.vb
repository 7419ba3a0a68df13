''' <summary>
''' Pairs a Bitmap with its capture time, an ID, an Index and three marking strings, all set through
''' the constructor. The constructor takes the time first and the Bitmap third, an order that
''' differs from the property declarations, so positional calls must follow the parameter list. The
''' Bitmap is stored by reference, so disposing it elsewhere also invalidates Shot.
''' </summary>
Public Class _WebcamExport
    Public Property ID As Integer
    Public Property Index As Integer 'ID DENOTING MULTIPLE SCREENSHOTS SAME MINUTES DURING AN  IDLE PERIOD
    Public Property Shot As Bitmap
    Public Property DateTime As DateTime
    Public Property MarkedColor As String
    Public Property MarkedBold As String
    Public Property MarkedItalic As String


    Public Sub New(_DateTime As DateTime, _ID As Integer, _Shot As Bitmap, _Index As Integer, _MarkedColor As String, _MarkedBold As String, _MarkedItalic As String)
        Me.DateTime = _DateTime
        Me.ID = _ID
        Me.Shot = _Shot
        Me.Index = _Index
        Me.MarkedColor = _MarkedColor
        Me.MarkedBold = _MarkedBold
        Me.MarkedItalic = _MarkedItalic
    End Sub
End Class
