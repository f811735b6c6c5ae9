' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerSegmentation.5.vb.

Imports Cydalio.Win.Graphics
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.DataAccess
Imports Cydalio.Common
Imports Cydalio.Analysis

Partial Public Class PowerSegmentation

    ''' <summary>
    ''' Handles a change notification from a cube-objects browser, but acts only on the PopupMenu
    ''' case and only for the cube-objects area. There it rebuilds the browser's three add-to menus
    ''' so each one offers the clicked object only where the rows, filter or measure list may take
    ''' it. Each list then accepts drops exactly when its menu is enabled.
    ''' </summary>
    Private Sub OnDimPropertyChanged(ByRef MySender As CubeObjectsSource, _
    ByVal MyProperty As Win.OLAP.CubeObjectsSourceEnum, _
    ByRef MyData As Object)
        Dim arrMyMdxParser As OlapParser.ParserBuilder
        Dim strValue As String
        Dim bolEnabled As Boolean
        Dim menu, mm As ToolStripMenuItem
        Dim olapCube As Connectors.Olap.Cube
        Select Case MyProperty
            Case CubeObjectsSourceEnum.PopupMenu
                ' All three lists refuse drops first, so if the method returns early (for example
                ' when MyData is Nothing), nothing can be dropped; they are reopened only by the
                ' enabling steps at the end.
                RowArea.AllowDrop = False
                MeasureArea.AllowDrop = False
                FilterArea.AllowDrop = False
                If MySender.DimensionArea = DimensionAreaEnum.CubeObjects Then
                    olapCube = Me.Cube
                    arrMyMdxParser = New OlapParser.ParserBuilder(olapCube)
                    ' A parser is built on the current cube on every popup and passed with the
                    ' clicked object to the browser, which prepares its context menu before this
                    ' method resets the menus below.
                    MySender.PrepareContextMenu(arrMyMdxParser, MyData)
                    ' The top menus start disabled and untagged, so entries or tags from an
                    ' earlier popup cannot stay active.
                    MySender.MenuAddToRows.Enabled = False
                    MySender.MenuAddToFilter.Enabled = False
                    MySender.MenuAddToMeasureArea.Enabled = False
                    MySender.MenuAddToRows.Tag = Nothing
                    MySender.MenuAddToFilter.Tag = Nothing
                    MySender.MenuAddToMeasureArea.Tag = Nothing
                    ' The popup ends up holding just the three add-to menus, in the order rows,
                    ' filter, measure, and their submenus are emptied before new entries are
                    ' added.
                    MySender.PopupMenu.Items.Clear()
                    MySender.PopupMenu.Items.Add(MySender.MenuAddToRows)
                    MySender.PopupMenu.Items.Add(MySender.MenuAddToFilter)
                    MySender.PopupMenu.Items.Add(MySender.MenuAddToMeasureArea)
                    MySender.MenuAddToRows.DropDownItems.Clear()
                    MySender.MenuAddToFilter.DropDownItems.Clear()
                    MySender.MenuAddToMeasureArea.DropDownItems.Clear()
                    ' With no object picked, the menus stay empty and disabled and every list
                    ' keeps refusing drops.
                    If MyData Is Nothing Then Return
                    ' Select Case True runs the first Case whose condition is true; types are
                    ' compared exactly with GetType, so an object of a derived type matches
                    ' neither case and gets no entries.
                    Select Case True
                        Case MyData.GetType Is GetType(Connectors.Olap.Member)
                            bolEnabled = False
                            ' A member that is already in the filter list by its unique name gets
                            ' no entry at all.
                            bolEnabled = FilterArea.ContainsMember(CType(MyData, Connectors.Olap.Member).UniqueName)
                            If Not bolEnabled Then
                                bolEnabled = FilterArea.ContainsDimension(CType(MyData, Connectors.Olap.Member).Dimension.UniqueName)
                                ' When the member's dimension is already filtered, the member may
                                ' only join the filter; returning here skips the enabling steps at
                                ' the end, so the top menus stay as disabled above and every list
                                ' keeps refusing drops.
                                If bolEnabled Then
                                    menu = New ToolStripMenuItem(CType(CType(MyData, Connectors.Olap.Member).Caption, String), Nothing, AddressOf OnMenuAddToFilter)
                                    menu.Tag = MyData
                                    MySender.MenuAddToFilter.DropDownItems.Add(menu)
                                    Return
                                End If
                                bolEnabled = False
                                ' A member whose own name or whose dimension is already in the
                                ' rows gets no entry.
                                bolEnabled = RowArea.ContainsMember(CType(MyData, Connectors.Olap.Member).UniqueName)
                                If Not bolEnabled Then
                                    bolEnabled = RowArea.ContainsDimension(CType(MyData, Connectors.Olap.Member).Dimension.UniqueName)
                                    If Not bolEnabled Then
                                        strValue = CType(CType(MyData, Connectors.Olap.Member).Dimension.UniqueName, String)
                                        If Not RowArea.ContainsDimension(strValue) Then
                                            If Not FilterArea.ContainsDimension(strValue) Then
                                                ' At this point the member's dimension is in neither
                                                ' list, so the member is offered to the filter.
                                                menu = New ToolStripMenuItem(CType(CType(MyData, Connectors.Olap.Member).Caption, String), Nothing, AddressOf OnMenuAddToFilter)
                                                menu.Tag = MyData
                                                MySender.MenuAddToFilter.DropDownItems.Add(menu)
                                                ' The member is also offered to the rows only while
                                                ' they are empty: with 0 row items bolEnabled is
                                                ' False and a rows entry is added; with 1 or more,
                                                ' no rows entry is added.
                                                bolEnabled = RowArea.Items.Count > 0
                                                If Not bolEnabled Then
                                                    menu = New ToolStripMenuItem(CType(CType(MyData, Connectors.Olap.Member).Caption, String), Nothing, AddressOf OnMenuAddToRow)
                                                    menu.Tag = MyData
                                                    MySender.MenuAddToRows.DropDownItems.Add(menu)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Case MyData.GetType Is GetType(Connectors.Olap.Measure)
                            ' A measure is offered only while the measure list is empty, so this
                            ' menu offers no measure once one has been chosen.
                            If MeasureArea.Items.Count = 0 Then
                                mm = New ToolStripMenuItem(CType(CType(MyData, Connectors.Olap.Measure).Caption, String), Nothing, AddressOf OnMenuAddToMeasure)
                                mm.Tag = MyData
                                MySender.MenuAddToMeasureArea.DropDownItems.Add(mm)
                            End If
                    End Select
                    ' A top menu is enabled only if it received at least one entry, and each
                    ' list's AllowDrop follows its menu, so drag and drop accepts the same targets
                    ' the menu offers.
                    MySender.MenuAddToRows.Enabled = (MySender.MenuAddToRows.DropDownItems.Count > 0)
                    MySender.MenuAddToFilter.Enabled = (MySender.MenuAddToFilter.DropDownItems.Count > 0)
                    MySender.MenuAddToMeasureArea.Enabled = (MySender.MenuAddToMeasureArea.DropDownItems.Count > 0)
                    RowArea.AllowDrop = MySender.MenuAddToRows.Enabled
                    MeasureArea.AllowDrop = MySender.MenuAddToMeasureArea.Enabled
                    FilterArea.AllowDrop = MySender.MenuAddToFilter.Enabled
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Adds the Tag of the clicked menu item to the row list; the handler ignores a sender that is
    ''' Nothing, is not exactly a ToolStripMenuItem or has no Tag.
    ''' </summary>
    Public Overridable Sub OnMenuAddToRow(ByVal MySender As Object, ByVal e As EventArgs)
        Dim bolIsNothing As Boolean
        Dim menu, mySenderMenuItem As ToolStripMenuItem
        If MySender Is Nothing Then Return
        If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Return
        menu = CType(MySender, ToolStripMenuItem)
        bolIsNothing = menu Is Nothing
        If Not bolIsNothing Then
            bolIsNothing = menu.Tag Is Nothing
        End If
        If Not bolIsNothing Then
            mySenderMenuItem = menu
            ' CType throws InvalidCastException if RowArea is not a DataRankAnalysis.
            CType(RowArea, DataRankAnalysis).AddItem(mySenderMenuItem.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Works like the row handler, but adds the tagged object to the measure list.
    ''' </summary>
    Public Overridable Sub OnMenuAddToMeasure(ByVal MySender As Object, ByVal e As EventArgs)
        Dim bolIsNothing As Boolean
        Dim menu, mySenderMenuItem As ToolStripMenuItem
        If MySender Is Nothing Then Return
        If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Return
        menu = CType(MySender, ToolStripMenuItem)

        bolIsNothing = menu Is Nothing
        If Not bolIsNothing Then
            bolIsNothing = menu.Tag Is Nothing
        End If
        If Not bolIsNothing Then
            mySenderMenuItem = menu
            CType(MeasureArea, DataRankAnalysis).AddItem(mySenderMenuItem.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Works like the row handler, but adds the tagged object to the filter list.
    ''' </summary>
    Public Overridable Sub OnMenuAddToFilter(ByVal MySender As Object, ByVal e As EventArgs)
        Dim bolIsNothing As Boolean
        Dim menu, mySenderMenuItem As ToolStripMenuItem

        If MySender Is Nothing Then Return
        If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Return
        menu = CType(MySender, ToolStripMenuItem)
        bolIsNothing = menu Is Nothing
        If Not bolIsNothing Then
            bolIsNothing = menu.Tag Is Nothing
        End If
        If Not bolIsNothing Then
            mySenderMenuItem = menu
            CType(FilterArea, DataRankAnalysis).AddItem(mySenderMenuItem.Tag)
        End If
    End Sub

End Class
