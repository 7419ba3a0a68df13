Imports System.Windows.Forms

Public Class MySRTests
    Private Shared Function DrawBorder(renderer As ToolStripRenderer) As Bitmap
        Using strip As New ToolStrip With {.Size = New Size(60, 25), .Renderer = renderer}
            Dim image As New Bitmap(60, 25)
            Using g = Graphics.FromImage(image)
                g.Clear(Color.White)
                strip.Renderer.DrawToolStripBorder(New ToolStripRenderEventArgs(g, strip))
            End Using
            Return image
        End Using
    End Function

    Private Shared Function PaintedPixels(image As Bitmap) As Integer
        Dim count = 0
        For x = 0 To image.Width - 1
            For y = 0 To image.Height - 1
                If image.GetPixel(x, y).ToArgb() <> Color.White.ToArgb() Then count += 1
            Next
        Next
        Return count
    End Function

    <Fact>
    Public Sub MySRDrawsNoBorder()
        Assert.True(PaintedPixels(DrawBorder(New ToolStripSystemRenderer())) > 0)
        Assert.Equal(0, PaintedPixels(DrawBorder(New MySR())))
    End Sub
End Class
