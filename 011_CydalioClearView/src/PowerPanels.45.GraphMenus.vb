' Looks up the panel named by the desktop's active pane. When that pane is a string, the string is
' treated as a panel ID. The code searches the fill docking area's tab pages that implement
' IBaseDocument for that ID and stops at the first page that yields a SmartPanel. The lookup ends
' early, without error, when there is no active pane, the ID is empty, no page holds the panel, or
' the panel found has no child controls.
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls

Partial Public Class PowerPanels

' Moved out of PowerPanels.45.vb: PreparePivotGraphMenus finds the panel through Desktop.ActivePane,
' an object of another program's desktop that this form does not have, and nothing calls it; it
' stays out of the build (README).

    Friend Sub PreparePivotGraphMenus(ByVal MyToolStripMenu As System.Windows.Forms.ToolStripMenuItem)
        Dim mvarDocumentTypeName As String
        Dim mvarSmartPanel As SmartPanel
        Dim mvarDockingTabPage As C1.Win.C1Command.C1DockingTabPage
        Dim mvarType As Type
        Dim mvarBaseDocument As IBaseDocument

        If Desktop.ActivePane Is Nothing Then Exit Sub

        mvarDocumentTypeName = String.Empty
        If Desktop.ActivePane.[GetType]() Is GetType(String) Then
            mvarDocumentTypeName = CStr(Desktop.ActivePane)
            If String.IsNullOrEmpty(mvarDocumentTypeName) Then Exit Sub

            mvarSmartPanel = Nothing
            If Me.DockingTabFill.TabPages.Count > 0 Then
                For Each mvarDockingTabPage In Me.DockingTabFill.TabPages
                    ' GetInterface by full name returns Nothing for a page type that does not
                    ' implement IBaseDocument, so the DirectCast below is reached only on pages
                    ' that do.
                    mvarType = mvarDockingTabPage.[GetType]().GetInterface(GetType(IBaseDocument).FullName)

                    If mvarType IsNot Nothing AndAlso mvarType.IsInterface Then
                        mvarBaseDocument = DirectCast(mvarDockingTabPage, IBaseDocument)

                        If mvarBaseDocument.IsPanelPresent(mvarDocumentTypeName) Then
                            mvarSmartPanel = CType(mvarBaseDocument.GetPanelByID(mvarDocumentTypeName), SmartPanel)
                            If mvarSmartPanel IsNot Nothing Then Exit For
                        End If
                    End If
                Next
            End If

            If mvarSmartPanel Is Nothing Then Exit Sub

            If mvarSmartPanel.Controls.Count <= 0 Then Exit Sub
        End If

    End Sub

End Class
