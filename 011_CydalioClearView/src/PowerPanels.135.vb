' Handles the ribbon commands that copy a panel or its members, and finds documents, sheets and
' panels by panel ID across the tab pages of DockingTabFill. Each copy handler stores a
' PPCopyPanel in its own ribbon button's Tag. It then recomputes the enabled state of both paste
' buttons and the paste split button from those Tags and the presence checks. The three lookups
' share one scan: every tab page whose type implements IBaseDocument is asked whether it holds the
' panel, and the first page that gives a result answers. The interface method for GetPanelByID
' passes the call to the same lookup.
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, _
                Cydalio.Win.OLAP.IDistributionAnalysisEvents, _
                Cydalio.Win.OLAP.IDAXTableEvents, _
                Cydalio.Win.OLAP.IRankTrendTableEvents, _
                IPowerPanel, _
                Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, _
                Cydalio.Win.OLAP.ISQLTableEvents

    ''' <summary>
    ''' Records only the current panel's ID, with no parser builder; when no panel is current it
    ''' exits without changing any Tag or button state.
    ''' </summary>
    Friend Sub OnRBCopyPanel(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim myPanel As Cydalio.Win.Controls.SmartPanel = CurrentPanel
        Dim bCheck As Boolean = (myPanel Is Nothing)
        If bCheck Then
            Exit Sub
        End If
        RBCopyPanel.Tag = New PPCopyPanel(myPanel.ID, Nothing)
        ' Both paste buttons are recomputed because the other Tag may already hold an earlier
        ' copy; each is enabled only when its Tag is set and its matching presence check passes.
        RBPastePanel.Enabled = (Not RBCopyPanel.Tag Is Nothing AndAlso IsCopyPanelPresent())
        RBPastePanelMembers.Enabled = (Not RBCopyPanelMembers.Tag Is Nothing AndAlso IsCopyPanelMembersPresent())
        RSBPaste.Enabled = (RBPastePanel.Enabled OrElse RBPastePanelMembers.Enabled)
    End Sub

    ''' <summary>
    ''' Needs a current panel, a pivot table and that table's ParserBuilder; if any of them is
    ''' Nothing it exits before touching the Tags.
    ''' </summary>
    Friend Sub OnRBCopyPanelMembers(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim myPanel As Cydalio.Win.Controls.SmartPanel = CurrentPanel
        Dim bCheck As Boolean
        bCheck = (myPanel Is Nothing)
        If bCheck Then
            Exit Sub
        End If
        Dim myPivotTable As Cydalio.Win.OLAP.PivotTable = Me.PivotTable
        bCheck = (myPivotTable Is Nothing)
        If bCheck Then
            Exit Sub
        End If
        Dim p As Cydalio.OlapParser.ParserBuilder
        p = myPivotTable.ParserBuilder
        bCheck = (p Is Nothing)
        If bCheck Then
            Exit Sub
        End If
        ' Stamps the cube name from the pivot table's data source onto the builder before it goes
        ' into the copy record, so the record carries the cube it came from.
        p.CubeID = myPivotTable.QueryDataSource.CubeName
        RBCopyPanelMembers.Tag = New PPCopyPanel(myPanel.ID, p)
        RBPastePanel.Enabled = (Not RBCopyPanel.Tag Is Nothing AndAlso IsCopyPanelPresent())
        RBPastePanelMembers.Enabled = (Not RBCopyPanelMembers.Tag Is Nothing AndAlso IsCopyPanelMembersPresent())
        RSBPaste.Enabled = (RBPastePanel.Enabled OrElse RBPastePanelMembers.Enabled)
    End Sub
    ''' <summary>
    ''' Returns the first document tab that reports the panel ID as present, or Nothing when there
    ''' are no tabs or none match.
    ''' </summary>
    Friend Function GetDocumentByPanelID(ByVal MyId As String) As Cydalio.Win.OLAP.Source.IBaseDocument
        Dim b As Boolean = (Me.DockingTabFill.TabPages.Count > 0)
        If b Then
            Dim p As C1.Win.C1Command.C1DockingTabPage
            Dim myInterface As Type
            For Each p In Me.DockingTabFill.TabPages
                ' GetInterface returns Nothing when the page's type does not implement
                ' IBaseDocument, so such pages are skipped; the assignment to IBaseDocument below
                ' depends on this check.
                myInterface = p.GetType.GetInterface(GetType(Cydalio.Win.OLAP.Source.IBaseDocument).FullName)
                b = (Not myInterface Is Nothing AndAlso myInterface.IsInterface)
                If b Then
                    Dim myDoc As Cydalio.Win.OLAP.Source.IBaseDocument = p
                    b = myDoc.IsPanelPresent(MyId)
                    If b Then
                        Return myDoc
                    End If
                End If
            Next
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' A document that reports the panel as present but returns no sheet does not end the search;
    ''' the loop goes on to later tabs.
    ''' </summary>
    Friend Function GetSheetByPanelID(ByVal MyId As String) As Cydalio.Win.OLAP.Source.CVReportSheet
        Dim b As Boolean = (Me.DockingTabFill.TabPages.Count > 0)
        If b Then
            Dim p As C1.Win.C1Command.C1DockingTabPage
            Dim myInterface As Type
            For Each p In Me.DockingTabFill.TabPages
                myInterface = p.GetType.GetInterface(GetType(Cydalio.Win.OLAP.Source.IBaseDocument).FullName)
                b = (Not myInterface Is Nothing AndAlso myInterface.IsInterface)
                If b Then
                    Dim myDoc As Cydalio.Win.OLAP.Source.IBaseDocument = p
                    b = myDoc.IsPanelPresent(MyId)
                    If b Then
                        Dim mySheet As Cydalio.Win.OLAP.Source.CVReportSheet = myDoc.GetSheetByPanelID(MyId)
                        b = (Not mySheet Is Nothing)
                        If b Then
                            Return mySheet
                        End If
                    End If
                End If
            Next
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Follows the same scan; if a matching document returns no panel, the search goes on, and
    ''' Nothing is returned when nothing is found.
    ''' </summary>
    Friend Function GetPanelByID(ByVal MyId As String) As Cydalio.Win.Controls.SmartPanel
        Dim myControl As Cydalio.Win.Controls.SmartPanel = Nothing
        Dim b As Boolean = (Me.DockingTabFill.TabPages.Count > 0)
        If b Then
            Dim p As C1.Win.C1Command.C1DockingTabPage
            Dim myInterface As Type
            For Each p In Me.DockingTabFill.TabPages
                myInterface = p.GetType.GetInterface(GetType(Cydalio.Win.OLAP.Source.IBaseDocument).FullName)
                b = (Not myInterface Is Nothing AndAlso myInterface.IsInterface)
                If b Then
                    Dim myDoc As Cydalio.Win.OLAP.Source.IBaseDocument = p
                    b = myDoc.IsPanelPresent(MyId)
                    If b Then
                        myControl = myDoc.GetPanelByID(MyId)
                        b = (Not myControl Is Nothing)
                        If b Then
                            Return myControl
                        End If
                    End If
                End If
            Next
        End If
        Return myControl
    End Function
    Private Function ISmartPanel_GetPanelByID(ByVal MyId As String) As Cydalio.Win.Controls.SmartPanel Implements ISmartPanel.GetPanelByID
        Return Me.GetPanelByID(MyId)
    End Function

End Class
