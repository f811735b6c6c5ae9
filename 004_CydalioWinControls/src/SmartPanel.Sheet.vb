''' <summary>
''' What a report sheet sets on the panels and the grouper it builds: the panel's description and
''' the sheet that owns the grouper.
''' </summary>
Partial Public Class SmartPanel
    Public Property Description() As String
End Class

Partial Public Class SmartPanelGrouper
    Public Property Owner() As System.Windows.Forms.Control
End Class
