' Builds the context-menu tree for creating calculated measures from a pivot cell member, and
' handles the simple-aggregation choices from that tree. PrepareCalculatedMeasureMenus stores
' either the cell's ADOMD member or the last query hierarchy in each item's Tag and wires the
' items to handlers. OnMenuCreateSimpleMeasure reads that Tag back, maps the clicked item's Text
' to a connector kind and runs a modal dialog. An accepted calculated member is added to the row
' or column members on the axis of its hierarchy, the grid is refreshed, and the parser builder's
' query text is executed. Item Text and Tag are therefore the contract between the builder and its
' handlers.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports System.Windows.Forms

Partial Public Class AdomdPivotTable
    Inherits PivotTable
    ''' <summary>
    ''' Returns Nothing only for a null member. On any exception it still returns the top item, but
    ''' with an empty drop-down, so callers get Nothing, an empty item or a full tree. Which options
    ''' appear depends on the member's axis, on whether the parent has more than one hierarchy set,
    ''' and on whether a non-null query hierarchy was passed.
    ''' </summary>
    Private Function PrepareCalculatedMeasureMenus(ByVal MyCellMember As Microsoft.AnalysisServices.AdomdClient.Member, ByVal MyCPQueryHierarchies As Hierarchies) As ToolStripMenuItem
        If MyCellMember Is Nothing Then Return Nothing
        Dim newMenu As ToolStripMenuItem = New ToolStripMenuItem(My.Resources.FormOLAPPivot.adodcpmenuNewCalcMeasure)
        Dim mi As ToolStripMenuItem = Nothing
        ' MeasureName is appended in parentheses to the detail-summary captions in the difference
        ' submenus below.
        Dim MeasureName As String = ""
        Try
            ' The axis is computed up front and used only by the percent block: Row and Column
            ' each add one option, and any other value adds none.
            Dim MyXIndex As PivotAxisIndex = Me.GetTableAxisIndex(MyCellMember)
            MeasureName = MyCellMember.UniqueName
            newMenu.DropDownItems.Clear()
            Dim MyM As ToolStripMenuItem
            ' All six items under this submenu carry the cell member in Tag and share one handler,
            ' which tells them apart only by their Text, so their captions must stay identical to
            ' the resource strings matched in OnMenuCreateSimpleMeasure.
            MyM = New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuCalcSimpleAggregation)
            newMenu.DropDownItems.Add(MyM)
            mi = New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuLkFMNoOfTimes, Nothing, AddressOf OnMenuCreateSimpleMeasure)
            mi.Tag = MyCellMember
            MyM.DropDownItems.Add(mi)
            mi = New ToolStripMenuItem(My.Resources.FormOLAPPivot.adodcpmenuMeasureGrandTotal, Nothing, AddressOf OnMenuCreateSimpleMeasure)
            mi.Tag = MyCellMember
            MyM.DropDownItems.Add(mi)
            mi = New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuLkFMDistinctCount, Nothing, AddressOf OnMenuCreateSimpleMeasure)
            mi.Tag = MyCellMember
            MyM.DropDownItems.Add(mi)
            mi = New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuLkFMAverage, Nothing, AddressOf OnMenuCreateSimpleMeasure)
            mi.Tag = MyCellMember
            MyM.DropDownItems.Add(mi)
            mi = New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuLkFMMax, Nothing, AddressOf OnMenuCreateSimpleMeasure)
            mi.Tag = MyCellMember
            MyM.DropDownItems.Add(mi)
            mi = New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnulkFMMin, Nothing, AddressOf OnMenuCreateSimpleMeasure)
            mi.Tag = MyCellMember
            MyM.DropDownItems.Add(mi)
            newMenu.DropDownItems.Add(New ToolStripSeparator)
            ' The custom-measure item also carries the cell member but goes to its own handler,
            ' OnMenuCreateCustomMeasure.
            mi = New ToolStripMenuItem(My.Resources.FormOLAPPivot.adodcpmenuMeasureCustom, Nothing, AddressOf OnMenuCreateCustomMeasure)
            mi.Tag = MyCellMember
            newMenu.DropDownItems.Add(mi)
            Dim Has2Hierarchies As Boolean = False
            ' Parent is cast straight to AdomdOlap, so a parent of another type throws here and
            ' the Catch leaves an empty menu. This test counts the parent's hierarchy sets, while
            ' the difference block further down counts this table's own.
            If Me.Parent IsNot Nothing AndAlso CType(Me.Parent, AdomdOlap).GetHierarchySets().Count > 1 Then Has2Hierarchies = True
            If Has2Hierarchies Then
                ' Both axes hook the same OnPercentToParent handler and differ only in caption:
                ' Row gets percent-to-parent, Column gets percent of column total.
                Select Case MyXIndex
                    Case PivotAxisIndex.Row
                        newMenu.DropDownItems.Add(New ToolStripSeparator)
                        Dim newParent As New ToolStripMenuItem(My.Resources.FormOLAPPivot.adodcpmenuMeasure)
                        newMenu.DropDownItems.Add(newParent)
                        mi = New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuCalcPercentToParent, Nothing, AddressOf OnPercentToParent)
                        mi.Tag = MyCellMember
                        newParent.DropDownItems.Add(mi)
                    Case PivotAxisIndex.Column
                        newMenu.DropDownItems.Add(New ToolStripSeparator)
                        Dim newParent As New ToolStripMenuItem(My.Resources.FormOLAPPivot.adodcpmenuMeasure)
                        newMenu.DropDownItems.Add(newParent)
                        mi = New ToolStripMenuItem(My.Resources.FormOLAPPivot.adodcpmenuMeasurePercentColumnTotal, Nothing, AddressOf OnPercentToParent)
                        mi.Tag = MyCellMember
                        newParent.DropDownItems.Add(mi)
                End Select
            End If
            If MyCPQueryHierarchies IsNot Nothing AndAlso MyCPQueryHierarchies.Count > 0 Then
                Dim lastHierarcy As Hierarchy = Nothing
                ' Keeps the last non-null entry; for hierarchies (A, Nothing, C, Nothing) it ends
                ' with C. If every entry is null, no difference menu is added.
                For Each h1 As Hierarchy In MyCPQueryHierarchies
                    If Not IsNothing(h1) Then lastHierarcy = h1
                Next
                If lastHierarcy IsNot Nothing Then
                    ' With more than one hierarchy set, each difference kind becomes a submenu
                    ' holding a detail-summary item tagged with the last hierarchy and a
                    ' difference-only item with no Tag of its own, while the submenu itself holds
                    ' the cell member. Otherwise each kind is a single clickable item tagged with
                    ' the hierarchy.
                    If Me.GetHierarchySets().Count > 1 Then
                        newMenu.DropDownItems.Add(New ToolStripSeparator)
                        Dim newDifference As New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuLkFMVariance)
                        newMenu.DropDownItems.Add(newDifference)
                        newDifference.Tag = MyCellMember
                        'Difference between measures
                        Dim newSubmenu1 As New ToolStripMenuItem(My.Resources.FormOLAPPivot.adodcpmenuMeasureGrandTotal)
                        ' The caption is the resource text plus the measure's unique name, e.g.
                        ' "... ([Measures].[Sales])". DropDownItems(0) is this item because the
                        ' submenu was empty before the Add.
                        newSubmenu1.DropDownItems.Add(New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuLkFMCalcDetailSummary & " (" & MeasureName & ")", Nothing, AddressOf OnMeasureDifferenceSimple))
                        newSubmenu1.DropDownItems(0).Tag = lastHierarcy
                        newSubmenu1.DropDownItems.Add(New ToolStripSeparator)
                        newSubmenu1.DropDownItems.Add(New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuCalcOnlyDifference, Nothing, AddressOf OnDifferenceOnly))
                        newSubmenu1.Tag = MyCellMember
                        newDifference.DropDownItems.Add(newSubmenu1)


                        Dim newSubmenu2 As New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuLkFMDistinctCount)
                        newSubmenu2.DropDownItems.Add(New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuLkFMCalcDetailSummary & " (" & MeasureName & ")", Nothing, AddressOf OnMeasureDifferencePercent))
                        newSubmenu2.DropDownItems(0).Tag = lastHierarcy
                        newSubmenu2.DropDownItems.Add(New ToolStripSeparator)
                        newSubmenu2.DropDownItems.Add(New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuCalcOnlyDifference, Nothing, AddressOf OnDifferencePercent))
                        newSubmenu2.Tag = MyCellMember
                        newDifference.DropDownItems.Add(newSubmenu2)

                        Dim newSubmenu3 As New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuLkFMAverageAdv)
                        newSubmenu3.DropDownItems.Add(New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuLkFMCalcDetailSummary & " (" & MeasureName & ")", Nothing, AddressOf OnMeasureDifferenceIndex))
                        newSubmenu3.DropDownItems(0).Tag = lastHierarcy
                        newSubmenu3.DropDownItems.Add(New ToolStripSeparator)
                        newSubmenu3.DropDownItems.Add(New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuCalcOnlyDifference, Nothing, AddressOf OnDifferenceIndex))
                        newSubmenu3.Tag = MyCellMember
                        newDifference.DropDownItems.Add(newSubmenu3)
                        newDifference.DropDownItems.Add(New ToolStripSeparator)

                        Dim newSubmenu4 As New ToolStripMenuItem(My.Resources.CMCalculatedMemberForm.mnuCalcVsPrevPeriod)
                        newSubmenu4.DropDownItems.Add(New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuLkFMCalcDetailSummary & " (" & MeasureName & ")", Nothing, AddressOf OnMeasureDifference))
                        newSubmenu4.DropDownItems(0).Tag = lastHierarcy
                        newSubmenu4.DropDownItems.Add(New ToolStripSeparator)
                        newSubmenu4.DropDownItems.Add(New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuCalcOnlyDifference, Nothing, AddressOf OnDifference))
                        newSubmenu4.Tag = MyCellMember
                        newDifference.DropDownItems.Add(newSubmenu4)
                    Else
                        ' In the flat layout no item carries the cell member, so the handlers
                        ' receive only the hierarchy through Tag.
                        newMenu.DropDownItems.Add(New ToolStripSeparator)
                        Dim newDifference As New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuLkFMVariance)
                        newMenu.DropDownItems.Add(newDifference)
                        newDifference.Tag = MyCellMember
                        'Difference between measures
                        Dim newSubmenu1 As New ToolStripMenuItem(My.Resources.FormOLAPPivot.adodcpmenuMeasureGrandTotal, Nothing, AddressOf OnMeasureDifferenceSimple)
                        newSubmenu1.Tag = lastHierarcy
                        newDifference.DropDownItems.Add(newSubmenu1)

                        Dim newSubmenu2 As New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuLkFMDistinctCount, Nothing, AddressOf OnMeasureDifferencePercent)
                        newSubmenu2.Tag = lastHierarcy
                        newDifference.DropDownItems.Add(newSubmenu2)

                        Dim newSubmenu3 As New ToolStripMenuItem(My.Resources.FormOLAPPivot.mnuLkFMAverageAdv, Nothing, AddressOf OnMeasureDifferenceIndex)
                        newSubmenu3.Tag = lastHierarcy
                        newDifference.DropDownItems.Add(newSubmenu3)
                        newDifference.DropDownItems.Add(New ToolStripSeparator)
                        Dim newSubmenu4 As New ToolStripMenuItem(My.Resources.CMCalculatedMemberForm.mnuCalcVsPrevPeriod, Nothing, AddressOf OnMeasureDifference)
                        newSubmenu4.Tag = lastHierarcy
                        newDifference.DropDownItems.Add(newSubmenu4)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Partial items are removed, but the top item is still returned rather than Nothing.
            newMenu.DropDownItems.Clear()
        End Try
        Return newMenu
    End Function
    ''' <summary>
    ''' Handles the six simple-aggregation items. Every failed precondition exits silently, with no
    ''' message and no query.
    ''' </summary>
    Private Sub OnMenuCreateSimpleMeasure(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Exit Sub
        ' The check compares exact runtime types, so a subclass of ToolStripMenuItem is rejected.
        ' The Tag check below likewise requires exactly an AdomdClient Member.
        If MySender.GetType() IsNot GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub
        Dim MyMenu As System.Windows.Forms.ToolStripMenuItem = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        If MyMenu Is Nothing Then Exit Sub
        If MyMenu.Tag Is Nothing Then Exit Sub
        If MyMenu.Tag.GetType() IsNot GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then Exit Sub
        Dim MySelectedCellMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(MyMenu.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
        Dim MySelectedCellHierarchy As Hierarchy
        Dim MyCube As Cube
        MyCube = CType(Me.DefaultCube, Cube)
        ' Maps the member from the source table to its hierarchy in the default cube. Without a
        ' hierarchy, there is nothing to build a measure from.
        MySelectedCellHierarchy = AdomdHelper.GetParentHeirarchy(MyCube, MySelectedCellMember)
        If MySelectedCellHierarchy Is Nothing Then Exit Sub
        Dim TargetNewMeasure As CalculatedMember = Nothing
        Dim MyCaption As String
        Dim MyDlgP As Source.DialogCalculatedMemberSimple = Nothing
        ' The dialog is created before the Try, so the Finally disposes it on every path after
        ' construction, including exceptions thrown while the dialog is shown.
        MyDlgP = New Source.DialogCalculatedMemberSimple(MySelectedCellHierarchy, CType(Me.MyImageList, ImageList), Me.aLanguageTank)
        Try
            MyCaption = MyMenu.Text

            'MySelectedCellHierarchy - hierarchy in target table
            'MySelectedCellMember - member in source table
            Select Case MyCaption
                ' Each Case compares the clicked item's Text with the resource string used when
                ' the menu was built. For example, clicking the Max item selects MDFMemberMaximum.
                Case My.Resources.FormOLAPPivot.mnuLkFMNoOfTimes
                    MyDlgP.InitializeConnector(Source.DialogCalculatedMemberSimple.ConnectorEnum.MDFMemberTimes)
                Case My.Resources.FormOLAPPivot.adodcpmenuMeasureGrandTotal
                    MyDlgP.InitializeConnector(Source.DialogCalculatedMemberSimple.ConnectorEnum.MDFMemberGrandTotal)
                Case My.Resources.FormOLAPPivot.mnuLkFMDistinctCount
                    MyDlgP.InitializeConnector(Source.DialogCalculatedMemberSimple.ConnectorEnum.MDFMemberDistinctCount)
                Case My.Resources.FormOLAPPivot.mnuLkFMAverage
                    MyDlgP.InitializeConnector(Source.DialogCalculatedMemberSimple.ConnectorEnum.MDFMemberAverage)
                Case My.Resources.FormOLAPPivot.mnuLkFMMax
                    MyDlgP.InitializeConnector(Source.DialogCalculatedMemberSimple.ConnectorEnum.MDFMemberMaximum)
                Case My.Resources.FormOLAPPivot.mnulkFMMin
                    MyDlgP.InitializeConnector(Source.DialogCalculatedMemberSimple.ConnectorEnum.MDFMemberMinimum)
                ' A caption that matches no Case falls back to the count-of-times connector, so a
                ' changed caption yields a different aggregation instead of an error.
                Case Else
                    MyDlgP.InitializeConnector(Source.DialogCalculatedMemberSimple.ConnectorEnum.MDFMemberTimes)
            End Select
            MyDlgP.InitializeDialog(Me)
            MyDlgP.ShowDialog(Me)
            ' On cancel, TargetNewMeasure stays Nothing and the method ends right after the dialog
            ' is disposed.
            If MyDlgP.IsAccepted Then
                TargetNewMeasure = CType(MyDlgP.CalculatedMember, CalculatedMember)
            End If
        Finally
            If MyDlgP IsNot Nothing Then MyDlgP.Dispose()
        End Try
        If TargetNewMeasure Is Nothing Then Exit Sub

        ' The axis is looked up for the member's hierarchy, not the member. With None, the
        ' accepted measure is neither placed on an axis nor queried.
        Dim MyXIndex As PivotAxisIndex = Me.GetTableAxisIndex(MySelectedCellHierarchy)
        If MyXIndex = PivotAxisIndex.None Then Exit Sub

        Dim MyCommand As String
        MyCommand = String.Empty
        ' For a hierarchy on the row axis, the new unique name is added to RowMembers with True,
        ' the grid is rebuilt for rows, and the command text is read afterwards. Columns follow
        ' the same order.
        Select Case MyXIndex
            Case PivotAxisIndex.Row
                Me.FlexPivotMembers.RowMembers.Add(TargetNewMeasure.UniqueName, True)
                FlexGridMeasures.SetFlexGrid(Me.FlexPivotMembers.RowMembers, MyXIndex, False)
                ' The command is read from mvarParserBuilder only after the member is added and
                ' the grid is refreshed for that axis.
                MyCommand = mvarParserBuilder.ToString()
            Case PivotAxisIndex.Column
                Me.FlexPivotMembers.ColumnMembers.Add(TargetNewMeasure.UniqueName, True)
                FlexGridMeasures.SetFlexGrid(Me.FlexPivotMembers.ColumnMembers, MyXIndex, False)
                MyCommand = mvarParserBuilder.ToString()
        End Select
        ' An empty command skips execution. Otherwise the query runs through ExecuteQuery with
        ' False as its second argument.
        If Not String.IsNullOrEmpty(MyCommand) Then
            Me.ExecuteQuery(MyCommand, False)
        End If

    End Sub

End Class
