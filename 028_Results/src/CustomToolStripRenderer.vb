''' <summary>
''' The Office 2007 blue look for the grid's binding navigator: professional rendering without the
''' light border line that Windows 10 draws under a tool strip.
''' </summary>
Public Class CustomToolStripRenderer
    Inherits ToolStripProfessionalRenderer

    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)
    End Sub

End Class
