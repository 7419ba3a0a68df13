' System-style tool strip renderer whose empty border override draws no border.
Imports System.Windows.Forms

Public Class MySR
    Inherits ToolStripSystemRenderer

    Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
    End Sub
End Class
