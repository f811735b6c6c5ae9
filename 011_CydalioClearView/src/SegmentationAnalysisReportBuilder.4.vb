' Left out (README): an older segmentation designer (PowerSegmentation is the built one): nothing that builds creates it.
Imports Cydalio.Solutions.PowerPanels

Partial Public Class SegmentationAnalysisReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar
    Implements IDesignOlapReport
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization ' Localization
    Implements Cydalio.Common.IColorSchema ' Change Color Schema
    Implements Cydalio.Common.IImageList ' Image List


#Region "Control Events Handler"

    ''' <summary>
    ''' Builds the right-click menu for items in the cube objects tree and handles its clicks, plus
    ''' some dialog and toolbar commands. When a tree item raises the None property event, the menu
    ''' offers to put an OLAP member into the rows or filter area, or a measure into the measure
    ''' area, depending on what those areas already hold. Each offered entry carries the member or
    ''' measure in its Tag. The matching click handler passes that object to the AddItem of
    ''' DataRankAnalysis, DataRankMeasure or DataRankFilter. The clear and execute commands both end
    ''' by calling UpdateData(False).
    ''' </summary>
    Private Sub OnDimPropertyChanged(ByRef MySender As Cydalio.Win.OLAP.CubeObjectsSource, ByVal MyProperty As Cydalio.Win.OLAP.CubeObjectsSourceEnum, ByRef MyData As Object)
        Select Case MyProperty
            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.None
                ' Clearing every highlight first means that an early exit below, or a sender from
                ' another area, leaves no target area marked.
                Me.DataRankAnalysis.Highlighted = False
                Me.DataRankMeasure.Highlighted = False
                Me.DataRankFilter.Highlighted = False

                ' Only items from the cube objects tree get a menu, so items already placed in one
                ' of the report areas fall through and nothing is rebuilt.
                If MySender.DimensionArea = Cydalio.Win.OLAP.DimensionAreaEnum.CubeObjects Then
                    Dim MyCube As Cydalio.Connectors.Olap.Cube = Me.Cube
                    Dim MyParserBuilder As New Cydalio.OlapParser.ParserBuilder(MyCube)

                    MySender.PrepareContextMenu(MyParserBuilder, MyData)

                    ' The three submenus start disabled and untagged, so a leftover entry from a
                    ' previous right-click can never be offered again.
                    MySender.MenuAddToRows.Enabled = False
                    MySender.MenuAddToFilter.Enabled = False
                    MySender.MenuAddToMeasureArea.Enabled = False
                    MySender.MenuAddToRows.Tag = Nothing
                    MySender.MenuAddToFilter.Tag = Nothing
                    MySender.MenuAddToMeasureArea.Tag = Nothing

                    MySender.PopupMenu.Items.Clear()
                    MySender.PopupMenu.Items.Add(MySender.MenuAddToRows)
                    MySender.PopupMenu.Items.Add(MySender.MenuAddToFilter)
                    MySender.PopupMenu.Items.Add(MySender.MenuAddToMeasureArea)

                    MySender.MenuAddToRows.DropDownItems.Clear()
                    MySender.MenuAddToFilter.DropDownItems.Clear()
                    MySender.MenuAddToMeasureArea.DropDownItems.Clear()

                    ' With no item under the cursor, the menu keeps only the three empty, disabled
                    ' submenus.
                    If MyData Is Nothing Then
                        Exit Sub
                    End If

                    ' Each Case compares the exact runtime type, so a subclass of Member or
                    ' Measure matches neither case and gets no entries.
                    Select Case True
                        Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                            Dim NewItem As System.Windows.Forms.ToolStripMenuItem
                            Dim MyHierarchyName As String
                            Dim IsSegment As Boolean = False
                            ' A member already in the filter area produces no entries at all.
                            IsSegment = Me.DataRankFilter.ContainsMember(CType(MyData, Cydalio.Connectors.Olap.Member).UniqueName)

                            If Not IsSegment Then
                                ' Another member of a hierarchy that is already filtered may only
                                ' be added to the filter. The Exit Sub skips the enabling and
                                ' highlighting steps at the end of the method.
                                IsSegment = Me.DataRankFilter.ContainsHierarchy(CType(MyData, Cydalio.Connectors.Olap.Member).Hierarchy.UniqueName)

                                If IsSegment Then
                                    NewItem = New System.Windows.Forms.ToolStripMenuItem(CType(MyData, Cydalio.Connectors.Olap.Member).Name, Nothing, New System.EventHandler(AddressOf OnMenuAddToFilter))
                                    NewItem.Tag = MyData
                                    MySender.MenuAddToFilter.DropDownItems.Add(NewItem)
                                    Exit Sub
                                End If

                                IsSegment = False
                                ' A member, or its hierarchy, already in the rows area likewise
                                ' produces no entries.
                                IsSegment = Me.DataRankAnalysis.ContainsMember(CType(MyData, Cydalio.Connectors.Olap.Member).UniqueName)

                                If Not IsSegment Then
                                    IsSegment = Me.DataRankAnalysis.ContainsHierarchy(CType(MyData, Cydalio.Connectors.Olap.Member).Hierarchy.UniqueName)

                                    If Not IsSegment Then
                                        MyHierarchyName = CType(MyData, Cydalio.Connectors.Olap.Member).Hierarchy.UniqueName

                                        If Not Me.DataRankAnalysis.ContainsHierarchy(MyHierarchyName) Then
                                            If Not Me.DataRankFilter.ContainsHierarchy(MyHierarchyName) Then
                                                NewItem = New System.Windows.Forms.ToolStripMenuItem(CType(MyData, Cydalio.Connectors.Olap.Member).Name, Nothing, New System.EventHandler(AddressOf OnMenuAddToFilter))
                                                NewItem.Tag = MyData
                                                MySender.MenuAddToFilter.DropDownItems.Add(NewItem)

                                                ' Rows accept an entry only while the area is empty.
                                                ' For example, with one row item already present, a
                                                ' member of a fresh hierarchy is offered for the
                                                ' filter only; with zero row items it is offered for
                                                ' both rows and filter.
                                                IsSegment = (Me.DataRankAnalysis.Items.Count > 0)

                                                If Not IsSegment Then
                                                    NewItem = New System.Windows.Forms.ToolStripMenuItem(CType(MyData, Cydalio.Connectors.Olap.Member).Name, Nothing, New System.EventHandler(AddressOf OnMenuAddToRow))
                                                    NewItem.Tag = MyData
                                                    MySender.MenuAddToRows.DropDownItems.Add(NewItem)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        Case MyData.GetType Is GetType(Cydalio.Connectors.Olap.Measure)
                            ' The measure submenu gets an entry only while no measure has been
                            ' chosen, so this menu never adds a second measure.
                            If Me.DataRankMeasure.Items.Count = 0 Then
                                Dim myMeasure As Cydalio.Connectors.Olap.Measure = CType(MyData, Cydalio.Connectors.Olap.Measure)
                                Dim NewMeasureItem As New System.Windows.Forms.ToolStripMenuItem(myMeasure.Name, Nothing, New System.EventHandler(AddressOf OnMenuAddToMeasure))
                                NewMeasureItem.Tag = MyData
                                MySender.MenuAddToMeasureArea.DropDownItems.Add(NewMeasureItem)
                            End If
                    End Select

                    ' A submenu is enabled only when the steps above gave it at least one entry.
                    MySender.MenuAddToRows.Enabled = (MySender.MenuAddToRows.DropDownItems.Count > 0)
                    MySender.MenuAddToFilter.Enabled = (MySender.MenuAddToFilter.DropDownItems.Count > 0)
                    MySender.MenuAddToMeasureArea.Enabled = (MySender.MenuAddToMeasureArea.DropDownItems.Count > 0)

                    ' Each area is highlighted exactly when its submenu is usable, which shows the
                    ' user where the item can go.
                    Me.DataRankAnalysis.Highlighted = MySender.MenuAddToRows.Enabled
                    Me.DataRankMeasure.Highlighted = MySender.MenuAddToMeasureArea.Enabled
                    Me.DataRankFilter.Highlighted = MySender.MenuAddToFilter.Enabled
                End If
        End Select
    End Sub

#End Region

#Region "Button Menu Clicked"
    Public Overridable Sub OnMenuAddToRow(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender IsNot Nothing Then
            ' The exact type test means only a plain ToolStripMenuItem is accepted, like the
            ' entries built in OnDimPropertyChanged; because the type matched, the cast that
            ' follows cannot yield Nothing.
            If GetType(ToolStripMenuItem) Is MySender.GetType Then
                Dim myToolStripMenuItem As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)
                If myToolStripMenuItem Is Nothing Then
                    Return
                End If
                If myToolStripMenuItem.Tag Is Nothing Then
                    Return
                End If
                ' The Tag holds the Member that was stored when the entry was built.
                Me.DataRankAnalysis.AddItem(myToolStripMenuItem.Tag)
                Return
            End If
        End If
    End Sub

    Public Overridable Sub OnMenuAddToMeasure(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender IsNot Nothing Then
            If GetType(ToolStripMenuItem) Is MySender.GetType Then
                Dim myToolStripMenuItem As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)
                If myToolStripMenuItem Is Nothing Then
                    Return
                End If
                If myToolStripMenuItem.Tag Is Nothing Then
                    Return
                End If
                ' The Tag holds the Measure that was stored when the entry was built.
                Me.DataRankMeasure.AddItem(myToolStripMenuItem.Tag)
                Return
            End If
        End If
    End Sub

    Public Overridable Sub OnMenuAddToFilter(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender IsNot Nothing Then
            If GetType(ToolStripMenuItem) Is MySender.GetType Then
                Dim myToolStripMenuItem As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)
                If myToolStripMenuItem Is Nothing Then
                    Return
                End If
                If myToolStripMenuItem.Tag Is Nothing Then
                    Return
                End If
                ' The Tag holds the Member that was stored when the entry was built, and it is
                ' added to the filter area.
                Me.DataRankFilter.AddItem(myToolStripMenuItem.Tag)
                Return
            End If
        End If
    End Sub
#End Region

#Region "Create Segment Dialog Popup"

    ''' <summary>
    ''' Gives the create-file popup its keyboard shortcuts. Each key calls the button handler
    ''' directly with a Nothing sender, so those handlers must not depend on their sender.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Return
                ' Enter confirms only when OK is enabled, so the keyboard cannot get past whatever
                ' rule disables the button.
                If Me.PopupCreateNewFile_OK.Enabled Then
                    PopupCreateNewFile_OK_Click(Nothing, EventArgs.Empty)
                End If
            Case Keys.Escape
                PopupCreateNewFile_Cancel_Click(Nothing, EventArgs.Empty)
            Case Keys.F1
                PopupCreateNewFile_Help_Click(Nothing, EventArgs.Empty)
        End Select
    End Sub

#End Region

#Region "Configurations"
    Private Sub MenuClearAll_Click(ByVal MySender As Object, ByVal e As EventArgs)
        ' Only a Nothing sender skips the refresh; any other sender, even one that matches no
        ' case, still leads to UpdateData.
        If MySender Is Nothing Then
            Return
        End If

        ' Select Case True with Is compares object references, so the sender must be one of these
        ' exact menu item instances.
        Select Case True
            Case MySender Is Me.MenuClearAll
                Me.DataRankAnalysis.Items.Clear()
                Me.DataRankMeasure.Items.Clear()
                Me.DataRankFilter.Clear()
            Case MySender Is Me.MenuClearRows
                Me.DataRankAnalysis.Items.Clear()
            Case MySender Is Me.MenuClearMeasures
                Me.DataRankMeasure.Items.Clear()
            Case MySender Is Me.MenuClearFilter
                Me.DataRankFilter.Items.Clear()
        End Select
        ' The report is recomputed once after any clear, so the view matches the emptied areas.
        Me.UpdateData(False)
    End Sub

    Private Sub MenuExecute_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' With a connection open, the report is refreshed and the smart filter panel is hidden
        ' through the overload that takes ButtonSmartFilters; with no connection, the panel is
        ' only hidden.
        If Me.CurrentConnection IsNot Nothing Then
            Me.UpdateData(False)
            Me.PanelSmartFilters.HideWithAnimation(Me.ButtonSmartFilters)
        Else
            Me.PanelSmartFilters.HideWithAnimation()
        End If
    End Sub
#End Region


End Class
