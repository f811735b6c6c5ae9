
' OnRBPastePanelMembers takes the PPCopyPanel held in RBCopyPanelMembers' Tag and requires it to
' carry a panel ID and a ParserBuilder in its own Tag. It then searches those DockingTabFill pages
' that implement IBaseDocument for the panel with that ID. If that panel has measures and a
' current sheet exists, a Clone(False) of the builder goes to the sheet's OnPasteMembers. Any
' failed check returns silently.
Partial Public Class PowerPanels

' The paste handlers of another design: they hand the copied members to
' CVReportSheet.OnPasteMembers, whose work rests on the sheet's drop pieces 005 left out (SmartPanel.Measures
' exists nowhere); OnMenuPaste only reaches OnRBPastePanel, which stands in PowerPanels.136.vb.

    Friend Sub OnRBPastePanelMembers(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim bCheck As Boolean
        bCheck = (RBCopyPanelMembers.Tag Is Nothing)
        If bCheck Then
            Exit Sub
        End If
        ' GetType is compared for exact equality, so an instance of a type derived from
        ' PPCopyPanel is rejected. The ParserBuilder check below works the same way.
        bCheck = (Not RBCopyPanelMembers.Tag.GetType Is GetType(PPCopyPanel))
        If bCheck Then
            Exit Sub
        End If
        Dim cl As PPCopyPanel = Nothing
        cl = CType(RBCopyPanelMembers.Tag, PPCopyPanel)
        bCheck = (cl Is Nothing)
        If bCheck Then
            Exit Sub
        End If
        bCheck = String.IsNullOrEmpty(cl.PanelID)
        If bCheck Then
            Exit Sub
        End If
        bCheck = (cl.Tag Is Nothing)
        If bCheck Then
            Exit Sub
        End If
        bCheck = (Not cl.Tag.GetType Is GetType(Cydalio.OlapParser.ParserBuilder))
        If bCheck Then
            Exit Sub
        End If
        Dim myPanel As Cydalio.Win.Controls.SmartPanel = Nothing
        bCheck = (Me.DockingTabFill.TabPages.Count > 0)
        If bCheck Then
            Dim p As C1.Win.C1Command.C1DockingTabPage
            Dim myInterface As Type
            For Each p In Me.DockingTabFill.TabPages
                ' The interface is looked up by its full name, and pages that do not implement
                ' IBaseDocument are skipped.
                myInterface = p.GetType.GetInterface(GetType(Cydalio.Win.OLAP.Source.IBaseDocument).FullName)
                bCheck = (Not myInterface Is Nothing AndAlso myInterface.IsInterface)
                If bCheck Then
                    Dim myDoc As Cydalio.Win.OLAP.Source.IBaseDocument = p
                    bCheck = myDoc.IsPanelPresent(cl.PanelID)
                    ' The search ends at the first document that holds the panel ID and returns a
                    ' panel for it.
                    If bCheck Then
                        myPanel = myDoc.GetPanelByID(cl.PanelID)
                        bCheck = (Not myPanel Is Nothing)
                        If bCheck Then
                            Exit For
                        End If
                    End If
                End If
            Next
        End If
        bCheck = (myPanel Is Nothing)
        If bCheck Then
            Exit Sub
        End If
        bCheck = (myPanel.Measures.Count <= 0)
        If bCheck Then
            Exit Sub
        End If
        Dim mySheet As Cydalio.Win.OLAP.Source.CVReportSheet = CurrentSheet
        bCheck = (mySheet Is Nothing)
        If bCheck Then
            Exit Sub
        End If
        ' The sheet receives the result of Clone(False), not the builder stored in the Tag.
        mySheet.OnPasteMembers(CType(cl.Tag, Cydalio.OlapParser.ParserBuilder).Clone(False))
    End Sub


	Private Sub OnMenuPaste(ByVal MySender As System.Object, ByVal e As System.EventArgs)
		OnRBPastePanel(Nothing, System.EventArgs.Empty)
	End Sub
End Class
