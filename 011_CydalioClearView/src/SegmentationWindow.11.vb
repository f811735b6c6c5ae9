' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Imports Cydalio.Entities
Imports Cydalio.Entities.BIAnalysis
Imports Cydalio.Entities.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Entities.BIAnalysis.Behavioral
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Behavioral
Imports Cydalio.Common
Imports Cydalio.Common.Utility
Imports Cydalio.Solutions
Imports Cydalio.Connectors
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Parsers
Imports Cydalio.OlapParser
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1Chart

Partial Public Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISegmentationControlEvents
    Implements IStatusBar
    Implements IDesignOlapReport
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization
    Implements IImageList
    Implements IColorSchema

#Region "Dialog Buttons"
#Region "Default buttons"

    ' Dialog ok check

    ' Cancel button, close and abort
    Protected Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        ' Cancel
        OnCancel()

        ' Reset dialog ok
        mvarDialogOk = False
    End Sub

    ' Help
    Protected Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' Handles a property change raised by a cube object source, but only acts on PopupMenu
    ''' requests from the Source area. It rebuilds that source's context menu with three fixed
    ''' entries (add to rows, filter or measure area). Each entry gets child items only when the
    ''' clicked Member or Measure may go to that area. Each target area is then enabled only when
    ''' its entry offers something, so the enabled areas show where the item can go.
    ''' </summary>
    Private Sub OnDimPropertyChanged(ByRef MySender As CubeObjectsSource, ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyData As Object)
        ' Parse nodes
        Dim objParser As ParserBuilder

        ' Hierarchy of the member
        Dim strHierarchy As String

        ' Member already placed
        Dim booFound As Boolean

        ' Menus for rows and filter
        Dim objMenu As ToolStripMenuItem

        ' Menu for measure area
        Dim objMenuMeasure As ToolStripMenuItem

        ' Property changed
        Dim objProperty As CubeObjectsSourceEnum

        ' Cube
        Dim objCube As Connectors.Olap.Cube

        ' Property changed
        objProperty = MyProperty

        ' Context menu
        If objProperty = CubeObjectsSourceEnum.PopupMenu Then
            ' Disable areas
            objRowsPresenter.Enabled = False
            ' Stays disabled unless the filter menu below ends up offering an item.
            filterMeasureAreaSource.Enabled = False
            ' All three areas start disabled, so they stay disabled when the sender is not the
            ' Source area, when MyData is Nothing, or when no entry gets an item.
            filterSource.Enabled = False

            ' Only for the cube objects
            If MySender.DimensionArea = DimensionAreaEnum.Source Then
                ' Report cube
                objCube = CType(CurrentCube, Connectors.Olap.Cube)

                ' Parser
                objParser = New ParserBuilder(objCube)

                ' Show
                MySender.PrepareContextMenu(objParser, MyData)

                ' Disable menus
                MySender.MenuAddToRows.Enabled = False
                ' Entries are disabled before the rebuild and enabled again at the end only if
                ' they received child items.
                MySender.MenuAddToFilter.Enabled = False
                MySender.MenuAddToMeasureArea.Enabled = False

                ' Clear method
                MySender.MenuAddToRows.Tag = Nothing
                ' Tags are cleared so nothing from the previous popup carries over.
                MySender.MenuAddToFilter.Tag = Nothing
                MySender.MenuAddToMeasureArea.Tag = Nothing

                ' Clear menu
                MySender.PopupMenu.Items.Clear()

                ' Build menus
                MySender.PopupMenu.Items.Add(MySender.MenuAddToRows)
                ' The popup is emptied and refilled with the same three entries each time, so
                ' their order is always rows, filter, measure area.
                MySender.PopupMenu.Items.Add(MySender.MenuAddToFilter)
                MySender.PopupMenu.Items.Add(MySender.MenuAddToMeasureArea)

                ' Clear sub menus
                MySender.MenuAddToRows.DropDownItems.Clear()
                ' Child items are cleared so entries from earlier right-clicks do not pile up.
                MySender.MenuAddToFilter.DropDownItems.Clear()
                MySender.MenuAddToMeasureArea.DropDownItems.Clear()

                ' Data empty
                If MyData Is Nothing Then
                    ' With no data, the popup shows the three entries disabled and every area
                    ' stays disabled.
                    Return
                End If

                ' The type test uses exact type identity, so a subclass of Member or Measure
                ' matches neither case and leaves all entries empty.
                Select Case True
                    Case MyData.GetType Is GetType(Connectors.Olap.Member)
                        ' Member already in filter
                        booFound = False
                        ' If the member's unique name is already in the filter, nothing is offered
                        ' for it.
                        booFound = filterSource.ContainsMember(CType(MyData, Connectors.Olap.Member).UniqueName)

                        If Not booFound Then
                            ' Hierarchy already in filter
                            booFound = filterSource.ContainsHierarchy(CType(MyData, Connectors.Olap.Member).Hierarchy.UniqueName)

                            ' The member's hierarchy is in the filter but the member is not, so
                            ' only "add to filter" is offered. The early Return skips the final
                            ' enable block, which leaves rows and the measure area disabled and
                            ' enables only the filter.
                            If booFound Then
                                ' Add to filter
                                objMenu = New ToolStripMenuItem(CType(MyData, Connectors.Olap.Member).Caption, Nothing, AddressOf OnMenuAddToFilter)
                                objMenu.Tag = MyData
                                MySender.MenuAddToFilter.DropDownItems.Add(objMenu)
                                MySender.MenuAddToFilter.Enabled = True
                                filterSource.Enabled = True
                                Return
                            End If

                            ' Member already in rows
                            booFound = False
                            ' A member already placed in rows gets no entries at all.
                            booFound = objRowsPresenter.ContainsMember(CType(MyData, Connectors.Olap.Member).UniqueName)

                            If Not booFound Then
                                ' Hierarchy already in rows
                                booFound = objRowsPresenter.ContainsHierarchy(CType(MyData, Connectors.Olap.Member).Hierarchy.UniqueName)

                                ' New entries are offered only when the member's hierarchy is in
                                ' neither rows nor filter.
                                If Not booFound Then
                                    ' Hierarchy
                                    strHierarchy = CType(MyData, Connectors.Olap.Member).Hierarchy.UniqueName

                                    If Not objRowsPresenter.ContainsHierarchy(strHierarchy) Then
                                        If Not filterSource.ContainsHierarchy(strHierarchy) Then
                                            ' Add to filter
                                            objMenu = New ToolStripMenuItem(CType(MyData, Connectors.Olap.Member).Caption, Nothing, AddressOf OnMenuAddToFilter)
                                            objMenu.Tag = MyData
                                            MySender.MenuAddToFilter.DropDownItems.Add(objMenu)

                                            ' Rows has values
                                            booFound = objRowsPresenter.Items.Count > 0

                                            ' "Add to rows" is offered only while rows are empty,
                                            ' so rows take one member through this menu. For
                                            ' example, with one item already in rows, only the
                                            ' filter entry appears.
                                            If Not booFound Then
                                                ' Add to rows
                                                objMenu = New ToolStripMenuItem(CType(MyData, Connectors.Olap.Member).Caption, Nothing, AddressOf OnMenuAddToRow)
                                                objMenu.Tag = MyData
                                                MySender.MenuAddToRows.DropDownItems.Add(objMenu)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    ' A measure is offered only while the measure area is empty, so it holds at
                    ' most one measure added this way.
                    Case MyData.GetType Is GetType(Connectors.Olap.Measure)
                        ' Only one measure
                        If filterMeasureAreaSource.Items.Count = 0 Then
                            ' Add to measure area
                            objMenuMeasure = New ToolStripMenuItem(CType(MyData, Connectors.Olap.Measure).Caption, Nothing, AddressOf OnMenuAddToMeasure)
                            objMenuMeasure.Tag = MyData
                            MySender.MenuAddToMeasureArea.DropDownItems.Add(objMenuMeasure)
                        End If
                End Select

                ' Menus enabled
                MySender.MenuAddToRows.Enabled = (MySender.MenuAddToRows.DropDownItems.Count > 0)
                ' Each entry is enabled exactly when it has at least one child item.
                MySender.MenuAddToFilter.Enabled = (MySender.MenuAddToFilter.DropDownItems.Count > 0)
                MySender.MenuAddToMeasureArea.Enabled = (MySender.MenuAddToMeasureArea.DropDownItems.Count > 0)

                ' Areas enabled
                objRowsPresenter.Enabled = MySender.MenuAddToRows.Enabled
                ' Each area mirrors its entry, so a drop target is enabled only when the popup
                ' offers something for it.
                filterMeasureAreaSource.Enabled = MySender.MenuAddToMeasureArea.Enabled
                filterSource.Enabled = MySender.MenuAddToFilter.Enabled
            End If
        End If
    End Sub


    ''' <summary>
    ''' Click handler attached to the child items built above. The clicked item's Tag carries the
    ''' Member, which is passed to the rows presenter.
    ''' </summary>
    Public Overridable Sub OnMenuAddToRow(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        ' First row/column to move
        Dim objFirst As ToolStripMenuItem

        ' The sender must be exactly a ToolStripMenuItem; anything else, including Nothing, is
        ' ignored.
        If MySender IsNot Nothing AndAlso MySender.GetType Is GetType(ToolStripMenuItem) Then
            ' Cast
            objFirst = CType(MySender, ToolStripMenuItem)
        Else
            ' Return
            Return
        End If

        ' Verification
        If objFirst IsNot Nothing AndAlso objFirst.Tag IsNot Nothing Then
            ' Add to rows list
            objRowsPresenter.AddItem(objFirst.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Click handler for measure child items; the Tag carries the Measure, which is added to the
    ''' measure area.
    ''' </summary>
    Public Overridable Sub OnMenuAddToMeasure(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        ' First row/column to move
        Dim objFirst As ToolStripMenuItem

        If MySender IsNot Nothing AndAlso MySender.GetType Is GetType(ToolStripMenuItem) Then
            ' Cast
            objFirst = CType(MySender, ToolStripMenuItem)
        Else
            ' Return
            Return
        End If

        ' Verification
        If objFirst IsNot Nothing AndAlso objFirst.Tag IsNot Nothing Then
            ' Add to measure list
            filterMeasureAreaSource.AddItem(objFirst.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Click handler for filter child items; the Tag carries the Member, which is added to the
    ''' filter area.
    ''' </summary>
    Public Overridable Sub OnMenuAddToFilter(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        ' First row/column to move
        Dim objFirst As ToolStripMenuItem

        If MySender IsNot Nothing AndAlso MySender.GetType Is GetType(ToolStripMenuItem) Then
            ' Cast
            objFirst = CType(MySender, ToolStripMenuItem)
        Else
            ' Nothing
            Return
        End If

        ' Verifications
        If objFirst IsNot Nothing AndAlso objFirst.Tag IsNot Nothing Then
            ' Add to filter list
            filterSource.AddItem(objFirst.Tag)
        End If
    End Sub


    ''' <summary>
    ''' Gives the keyboard the same shortcuts as the dialog buttons: Return acts as OK, Escape as
    ''' Cancel and F1 as Help.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Key
        Dim objKey As Keys

        ' Key
        objKey = e.KeyData

        ' Key analysis
        If objKey = Keys.Return Then
            ' Ok
            If ButtonOk.Enabled Then
                ' OK runs only while its button is enabled, so Return cannot get past whatever
                ' disables the button.
                OnButtonOkClick(Nothing, EventArgs.Empty)
            End If
        ElseIf objKey = Keys.Escape Then
            ' Discard
            OnButtonCancelClick(Nothing, EventArgs.Empty)
        ElseIf objKey = Keys.F1 Then
            ' Help
            OnButtonHelpClick(Nothing, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' One handler is shared by the four clear entries; the sender is compared by reference to find
    ''' out which one was clicked.
    ''' </summary>
    Private Sub MenuClearAll_Click(ByVal MySender As Object, ByVal e As EventArgs)
        ' No sender
        If MySender Is Nothing Then
            ' A Nothing sender matches none of the cases, so it returns before UpdateData runs.
            Return
        End If

        Select Case True
            Case MySender Is MenuClearAll
                ' Clear all areas
                objRowsPresenter.Items.Clear()
                filterMeasureAreaSource.Items.Clear()
                ' Clear All resets the filter through Reset, while the filter-only entry below
                ' empties its Items list instead.
                filterSource.Reset()
            Case MySender Is MenuClearRows
                ' Clear rows
                objRowsPresenter.Items.Clear()
            Case MySender Is MenuClearMeasures
                ' Measures
                filterMeasureAreaSource.Items.Clear()
            ' Every case, and also a sender that matches no case, ends in UpdateData(False).
            Case MySender Is MenuClearFilter
                ' Clear filter
                filterSource.Items.Clear()
        End Select

        ' Update data
        UpdateData(False)
    End Sub

    ''' <summary>
    ''' If there is no result row set yet, the segmentation is executed for the first time.
    ''' Otherwise the data is updated first and then refreshed with the current
    ''' SegmentationParameters.
    ''' </summary>
    Private Sub MenuExecute_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        ' Query
        If ResultRowSet IsNot Nothing Then
            ' Update data
            UpdateData(False)
            ' Refresh data
            objSegmentation.Refresh(SegmentationParameters)
        Else
            ' Execute data
            objSegmentation.Execute()
        End If
    End Sub

End Class
