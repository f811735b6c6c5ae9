Imports Cydalio.Win.Controls

Partial Public Class SheetSource

    ''' <summary>
    ''' The sheet's layout: the report sheet type it was built from.
    ''' </summary>
    Public Overrides Function GetReportSheet() As Cydalio.Solutions.ReportSheetType
        Return Me.ReportSheetType
    End Function

    ''' <summary>
    ''' Empties a panel: its content is disposed and the panel stays in its group. With
    ''' MyFireEvents the user confirms first; RemovePanel/RemoveGroup pass False.
    ''' </summary>
    Public Overrides Sub ClearPanel(ByVal MyPanel As SmartPanel, Optional ByVal MyFireEvents As Boolean = False)
        If MyPanel Is Nothing Then Exit Sub
        If MyFireEvents AndAlso MessageBox.Show("The selected Panel will be cleared." & vbCrLf & "Are you sure ?", "Clear", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        For Each MyControl As Control In MyPanel.Controls.Cast(Of Control)().ToList()
            MyControl.Dispose()
        Next
    End Sub
End Class
