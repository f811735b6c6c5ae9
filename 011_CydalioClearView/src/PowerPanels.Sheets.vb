Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerPanels

    ''' <summary>
    ''' The sheet and panel commands of the ribbon: each hands on to the document or the sheet
    ''' that holds the sheets, groups and panels.
    ''' </summary>
    Private Sub DeleteCurrentReportSheet(ByVal MyDocument As IBaseDocument)
        If TypeOf MyDocument Is CVMultiReport Then CType(MyDocument, CVMultiReport).DeleteActiveSheet()
    End Sub

    Private Sub DeleteNonActiveReportSheets(ByVal MyDocument As IBaseDocument)
        If TypeOf MyDocument Is CVMultiReport Then CType(MyDocument, CVMultiReport).DeleteNonActiveSheets()
    End Sub

    Private Sub DuplicateCurrentSheet(ByVal MyDocument As IBaseDocument)
        MyDocument.DuplicateSheet()
    End Sub

    Private Sub ChangePanelOrientation(ByVal MySheet As CVReportSheet)
        MySheet.ChangeOrientation()
    End Sub

    Private Sub NewGroupPanel(ByVal MySheet As CVReportSheet)
        MySheet.AddGroup()
    End Sub

    ''' <summary>
    ''' Without a group named, the panel goes into the current group.
    ''' </summary>
    Private Sub AddPanelToGroup(ByVal MySheet As CVReportSheet, ByVal MyViewer As SmartPanelViewer)
        If MyViewer Is Nothing Then MyViewer = Me.CurrentPanelViewer
        If MyViewer Is Nothing Then Exit Sub
        MySheet.AddPanel(MyViewer)
    End Sub

    ''' <summary>
    ''' Without a panel named, the current panel is removed; MyWholeGroup removes the current
    ''' group instead.
    ''' </summary>
    Private Sub RemovePanelFromGroup(ByVal MySheet As CVReportSheet, ByVal MyPanel As SmartPanel, Optional ByVal MyWholeGroup As Boolean = False)
        If MyWholeGroup Then
            If Me.CurrentPanelViewer IsNot Nothing Then MySheet.RemoveGroup(Me.CurrentPanelViewer)
            Exit Sub
        End If
        If MyPanel Is Nothing Then MyPanel = Me.CurrentPanel
        If MyPanel IsNot Nothing Then MySheet.RemovePanel(MyPanel)
    End Sub

End Class
