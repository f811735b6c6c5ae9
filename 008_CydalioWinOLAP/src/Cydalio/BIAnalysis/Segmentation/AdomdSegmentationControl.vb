' Turns the result of a finished ADOMD.NET query into segmentation nodes and levels, and tells
' listeners through OnPropertyChanged as each stage passes. With no selected node, the first axis
' is searched for the analysis target to build a root node. Panel filters are then rebuilt from
' the slicer axis, and a drill-down into a descendant level may start at once. With a selected
' node, each position on the first axis becomes a contributor node in a new level, up to
' MaxSegments, and the rest fold into one remaining node. State is shared through
' mvarSelectedNode, mvarSAData, the panel and the control's level collections, so each result
' applies to whatever node mvarSelectedNode holds when the call arrives.
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient

Namespace Global.Cydalio.BIAnalysis.Segmentation
Partial Public Class AdomdSegmentationControl
    Inherits SegmentationControl

#Region "Methods"

    ''' <summary>
    ''' This method is called when the execution of the query is completed
    ''' and the resultset is transfered. This updates the segmentation grid
    ''' with the resultset.
    ''' </summary>
    ''' <param name="MyCellSet">CellSet</param>
    ''' <param name="MyLastError">ApplicationError</param>
    ''' <param name="MyIsInternalQuery">Boolean</param>
    ''' <param name="MyRebuild">Boolean</param>
    Private Sub OnExecutionCompleted(ByVal MyCellSet As Microsoft.AnalysisServices.AdomdClient.CellSet, _
                                     ByVal MyLastError As Cydalio.Common.ErrorInfo.ApplicationError, _
                                     ByVal MyIsInternalQuery As Boolean, ByVal MyRebuild As Boolean)

        ' The flag is set before any early return, so the query counts as completed even when no
        ' measure is selected or the result is empty.
        Me.IsQueryCompleted = True

        ' Without a selected measure nothing is shown and no event is raised, not even
        ' ReportQueryCompleted.
        If Me.SelectedMeasure Is Nothing Then
            Return
        End If

        ' Raised before the result is checked, so listeners get it for failed and empty queries as
        ' well.
        OnPropertyChanged(Me, SegmentationEvents.ReportQueryCompleted, Nothing)

        ' Any exception thrown below is caught and reported as a query error; the remaining
        ' events for this query are not raised.
        Try

            ' A missing cell set means the query failed; the stored error, which may be Nothing,
            ' goes out with ReportQueryError.
            If MyCellSet Is Nothing Then
                OnPropertyChanged(Me, SegmentationEvents.ReportQueryError, IIf(MyLastError Is Nothing, Nothing, MyLastError))
                Return
            End If

            ' An empty result returns quietly: no member data, completion or selected-node events
            ' are raised.
            If MyCellSet.Cells Is Nothing OrElse MyCellSet.Cells.Count = 0 Then
                Return
            End If

            ' The first cell stands for the whole result when the measure's data type is set from
            ' its cell properties.
            Dim _measureCell As Microsoft.AnalysisServices.AdomdClient.Cell = MyCellSet.Cells(0)
            ' SelectedMeasure must be a PivotMeasure; any other type throws here and goes to the
            ' catch block as a query error.
            Dim _measure As Cydalio.Olap.Data.PivotMeasure = DirectCast(Me.SelectedMeasure, Cydalio.Olap.Data.PivotMeasure)
            Cydalio.Win.OLAP.CellPropertyRoutines.PrepareMeasureDataType(_measureCell, _measure)

            OnPropertyChanged(Me, SegmentationEvents.ReportMemberData, Nothing)

            Dim _segmentationNode As SegmentationNode = Nothing

            Dim _SASubCategories As SAMembers = Nothing

            Dim _member As Microsoft.AnalysisServices.AdomdClient.Member, _tuple As Microsoft.AnalysisServices.AdomdClient.Position
            Dim _level As Cydalio.Connectors.Olap.Level, _levelName As String, _dimUniqueName As String
            Dim _filter As Cydalio.Olap.Data.PivotFilter
            Dim _enabledmember As SAMember

            ' No selected node means the first, top-level report; otherwise the result holds the
            ' children of mvarSelectedNode.
            If mvarSelectedNode Is Nothing Then

                If ((Not MyCellSet Is Nothing AndAlso MyCellSet.Axes(0).Positions.Count > 0) AndAlso MyCellSet.Axes(0).Positions(0).Members.Count > 0) Then
                    'Analyze contributors segmentation - top level report
                    If mvarSAData.Target Is Nothing Then
                        ' Without a target, or a final target to build the root from, there is
                        ' nothing to anchor the tree, so the remaining events are skipped.
                        Return
                    ElseIf mvarSAData.Target.FinalTarget Is Nothing Then
                        Return
                    End If

                    _segmentationNode = Nothing

                    ' Every member of the first position is compared with the target; if several
                    ' match, the last match wins, since each builds a fresh child node.
                    For Each _member In MyCellSet.Axes(0).Positions(0).Members
                        If _member.UniqueName = mvarSAData.Target.UniqueName Then
                            _segmentationNode = DirectCast(Me.NewChildNode(mvarSAData.Target.FinalTarget), SegmentationNode)
                            _segmentationNode.Text = _member.Caption
                            ' The value goes through FormatNumber with two decimals and back
                            ' through CDbl, so the node keeps a rounded value, for example
                            ' 1234.567 becomes 1234.57.
                            _segmentationNode.Value = CDbl(FormatNumber(MyCellSet(0).Value, 2, TriState.True, TriState.False, TriState.True))
                            ' The root node is the whole of the measure, so it is always 100
                            ' percent; children are measured against its value later.
                            _segmentationNode.Percentage = 100
                            _segmentationNode.ValueText = FormatNumber(MyCellSet(0).Value, 2, TriState.True, TriState.False, TriState.True)
                            _segmentationNode.PercentageText = "100%"
                            _segmentationNode.Data = mvarSAData.Target
                        End If
                    Next

                    ' Returns when no member matched the target or the new node has no child level
                    ' to hold subcategories.
                    If _segmentationNode Is Nothing Then Return
                    If _segmentationNode.ChildLevel Is Nothing Then Return

                    _segmentationNode.ChildLevel.IsFinalLevel = Me.Settings.IsFinalLevel

                    _SASubCategories = Nothing

                    ' Filters are rebuilt from scratch from the result's slicer axis, so filters
                    ' from an earlier report do not carry over.
                    Me.Panel.Filters.Clear()

                    If Not MyCellSet.FilterAxis Is Nothing Then
                        'prepare the filters from the members of the filter axis
                        For Each _tuple In MyCellSet.FilterAxis.Positions

                            For Each _member In _tuple.Members
                                ' Only members whose level name is found in GroupingLevels become
                                ' filters; other slicer members are passed over.
                                _level = DirectCast(Me.GroupingLevels(_member.LevelName), Cydalio.Connectors.Olap.Level)
                                If Not _level Is Nothing Then

                                    _filter = New Cydalio.Olap.Data.PivotFilter(_member.UniqueName,
                                                                               _member.Caption, _level)
                                    _dimUniqueName = String.Empty

                                    ' The dimension's default member is compared with each slicer
                                    ' member to decide whether that member narrows the query.
                                    _dimUniqueName = CStr(_level.Dimension.DefaultMember)

                                    'check if the member differs from the default member of its dimension.
                                    'if it does then enable its filter
                                    If Not String.IsNullOrEmpty(_dimUniqueName) AndAlso _member.UniqueName <> _dimUniqueName Then
                                        _filter.Enabled = True
                                    End If

                                    'check if the member is the top level of the panel
                                    'if it is then enable its filter
                                    If (Not String.IsNullOrEmpty(_dimUniqueName) AndAlso _member.UniqueName <> _dimUniqueName) OrElse
                                            (Not String.IsNullOrEmpty(Me.Panel.TopLevel) AndAlso Me.Panel.TopLevel = _member.UniqueName) Then
                                        _filter.Enabled = True
                                    Else
                                        _filter.Enabled = False
                                    End If
                                    Me.Panel.Filters.Add(_filter)

                                    ' Disabled slicer members are offered as segmentation
                                    ' subcategories, but only when neither subcategory list
                                    ' already holds that unique name, so no duplicates are added.
                                    If Not _filter.Enabled AndAlso
                                            Me.Panel.SegmentationSubCategories(_member.UniqueName) Is Nothing AndAlso
                                            Me.Panel.TargetSubCategories(_member.UniqueName) Is Nothing Then

                                        _enabledmember = New SAMember
                                        _enabledmember.Filter = _level
                                        _enabledmember.Caption = _member.Caption
                                        _enabledmember.UniqueName = _member.UniqueName
                                        _enabledmember.DisplayName = _member.Caption
                                        Me.Panel.SegmentationSubCategories.Add(_enabledmember)

                                    End If

                                End If
                            Next


                        Next

                    End If

                    ' Each subcategory in the analysis data is tied to the root's child level
                    ' through AddSALevels and then cloned, so the level owns copies, not the
                    ' shared objects.
                    For Each _enabledmember In mvarSAData.SegmentationSubCategories

                        If _SASubCategories Is Nothing Then _SASubCategories = New SAMembers()
                        _enabledmember.AddSALevels(_segmentationNode.ChildLevel)
                        _SASubCategories.Add(_enabledmember.Clone())

                    Next

                    ' The list stays Nothing when there are no subcategories; then nothing is
                    ' attached and no automatic drill-down happens.
                    If Not _SASubCategories Is Nothing Then
                        'put the members in the level's subcategories property.
                        _segmentationNode.ChildLevel.SASubCategories = _SASubCategories

                        ' Automatic drill-down needs at least two account levels; index 1 is the
                        ' level below the account's first.
                        If Not Me.Panel.SelectedAccount Is Nothing AndAlso Me.Panel.SelectedAccount.Levels.Count > 1 Then
                            Dim _accountLevel As Cydalio.Connectors.Olap.Level = DirectCast(Me.Panel.SelectedAccount.Levels(1).Level, Cydalio.Connectors.Olap.Level)
                            _levelName = CStr(_accountLevel.Dimension.UniqueName)

                            'drill down at once into the descendant level of the selected account
                            For Each _descendantlevel As SADescendantLevel In _segmentationNode.ChildLevel.DescendantLevels

                                ' A descendant level matches when both its dimension and its level
                                ' unique name equal those of the account's second level.
                                If _descendantlevel.DimensionUniqueName = _levelName AndAlso _descendantlevel.UniqueName = _accountLevel.UniqueName Then
                                    Dim _menuItem As New ToolStripMenuItem(CStr(_descendantlevel.Caption))
                                    _menuItem.Tag = _descendantlevel
                                    mvarSelectedNode = _segmentationNode
                                    ' The drill-down goes through the same handler as a menu
                                    ' click, using a made-up menu item whose Tag carries the
                                    ' level. The root is made the selected node first so the
                                    ' handler drills from it.
                                    DescendantLevelMenuItem_Click(_menuItem, EventArgs.Empty)
                                    ' Returns at once after the drill-down, so
                                    ' ReportSelectedNodeCompleted and the other closing events are
                                    ' not raised for this result.
                                    Return
                                End If

                            Next
                        End If

                    End If

                End If

            Else

                If Not MyCellSet Is Nothing Then
                    'Analyze contributors segmentation - from 2nd level report to the last report
                    Dim i As Integer = 0
                    ' Child percentages are taken against the parent node's value, not against the
                    ' sum of the returned cells.
                    Dim _totalvalue As Double = mvarSelectedNode.Value
                    Dim _value As Double = 0


                    If MyCellSet.Axes(0).Positions.Count > 0 Then

                        Dim _sacategory As SAMember = Nothing
                        Dim _segmentationNode2 As SegmentationNode = Nothing
                        Dim _remainingNode As SegmentationNode = Nothing
                        ' A new contributor level is added to SegmentationLevels before it is
                        ' filled, so it exists even if filling stops partway.
                        Dim _segmentationLevel2 As New SegmentationLevel
                        Dim _valueText As String, _percentText As String
                        _level = Nothing
                        _segmentationLevel2.LevelType = SALevelTypeEnum.ContributorLevel

                        'create the next level containing the segmentation and then
                        'start populating the values.
                        Me.SegmentationLevels.Add(_segmentationLevel2)

                        _SASubCategories = New SAMembers()


                        ' The counter i walks positions and cells together: cell i is read as the
                        ' value of position i.
                        For Each _position As Microsoft.AnalysisServices.AdomdClient.Position In MyCellSet.Axes(0).Positions

                            ' Positions 0 to MaxSegments-1 become their own nodes, position
                            ' MaxSegments becomes the remaining node, and later positions feed its
                            ' item list. With 25 positions and MaxSegments 10, that gives ten
                            ' nodes plus "Remaining 15 node(s)".
                            Select Case True
                                Case i < Me.MaxSegments
                                    _segmentationNode2 = DirectCast(Me.NewNode(), SegmentationNode)
                                    _segmentationNode2.ParentNode = mvarSelectedNode

                                    For Each _member In _position.Members

                                        _level = Nothing
                                        _level = DirectCast(Me.GroupingLevels(_member.LevelName), Cydalio.Connectors.Olap.Level)

                                        ' Members with no known grouping level, or on an All
                                        ' level, do not become subcategories.
                                        If _level Is Nothing OrElse _level.IsAll Then Continue For

                                        ' The new level takes the first usable member's level as
                                        ' its own; later members do not change it.
                                        If _segmentationLevel2.Level Is Nothing Then

                                            _segmentationLevel2.Level = _level

                                        End If

                                        _sacategory = New SAMember
                                        _sacategory.Filter = _level
                                        _sacategory.Caption = _member.Name
                                        _sacategory.UniqueName = _member.UniqueName
                                        _sacategory.DisplayName = _member.Caption
                                        _SASubCategories.Add(_sacategory)

                                    Next

                                    _segmentationNode2.Text = _position.Members(0).Caption

                                    ' The node's data is a clone of the first subcategory,
                                    ' collected so far across all positions, whose unique name
                                    ' equals the position's first member.
                                    If _segmentationNode2.Data Is Nothing AndAlso _SASubCategories.Count > 0 Then
                                        For Each _sacategory In _SASubCategories
                                            If _sacategory.UniqueName = _position.Members(0).UniqueName Then
                                                _segmentationNode2.Data = _sacategory.Clone()
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    ' The running total of shown values is kept so the remaining
                                    ' node can take what is left of the parent's value.
                                    _value += CDbl(MyCellSet(i).Value)
                                    _segmentationNode2.Value = CDbl(FormatNumber(MyCellSet(i).Value, 2, TriState.True, TriState.False, TriState.True))
                                    ' Zero or negative values get no percentage or percentage
                                    ' text; they keep whatever NewNode set.
                                    If CDbl(MyCellSet(i).Value) > 0 Then
                                        _segmentationNode2.Percentage = CDbl(MyCellSet(i).Value) / _totalvalue
                                        _segmentationNode2.PercentageText = FormatNumber(_segmentationNode2.Percentage * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
                                    End If
                                    _segmentationNode2.ValueText = FormatNumber(MyCellSet(i).Value, 2, TriState.True, TriState.False, TriState.True)

                                    _segmentationLevel2.Segments.Add(_segmentationNode2)

                                Case i = Me.MaxSegments
                                    'the remaining node sums up all members that are not shown
                                    _segmentationNode2 = DirectCast(Me.NewRemainingNode(), SegmentationNode)
                                    ' The count in the text covers this position and all later
                                    ' ones: positions count minus i.
                                    _segmentationNode2.Text = "Remaining " & FormatNumber(MyCellSet.Axes(0).Positions.Count - i, 0, TriState.True, TriState.False, TriState.True) & " node(s)"
                                    ' The remaining node's value is the parent total less the sum
                                    ' of the shown nodes, for example 1000 - 850 = 150, and not
                                    ' the sum of the cells it lists.
                                    _segmentationNode2.Value = _totalvalue - _value
                                    _segmentationNode2.ValueText = FormatNumber(_segmentationNode2.Value, 2, TriState.True, TriState.False, TriState.True)
                                    If _segmentationNode2.Value > 0 Then
                                        _segmentationNode2.Percentage = _segmentationNode2.Value / _totalvalue
                                        _segmentationNode2.PercentageText = FormatNumber(_segmentationNode2.Percentage * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
                                    End If

                                    If _segmentationLevel2.Segments.Count > 0 Then
                                        If _segmentationLevel2.Segments(0) IsNot Nothing AndAlso _segmentationLevel2.Segments(0).Data IsNot Nothing Then
                                            ' The remaining node takes its filter from the first
                                            ' segment's data only when that data is exactly an
                                            ' SAMember. This position is then listed as its first
                                            ' item when its value is positive.
                                            If _segmentationLevel2.Segments(0).Data.GetType() Is GetType(SAMember) Then
                                                _sacategory = DirectCast(_segmentationLevel2.Segments(0).Data, SAMember)
                                                _segmentationNode2.Filter = _sacategory.Filter
                                                If MyCellSet(i).Value IsNot Nothing AndAlso CDbl(MyCellSet(i).Value) > 0 Then
                                                    _valueText = CStr(MyCellSet(i).FormattedValue)
                                                    ' The total grows after the remaining node's value
                                                    ' is already fixed, so this addition does not change
                                                    ' that value.
                                                    _value += CDbl(MyCellSet(i).Value)
                                                    _percentText = FormatNumber(CDbl(MyCellSet(i).Value) / _totalvalue * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
                                                    _segmentationNode2.AddRemainingItem(_position.Members(0).Caption, _valueText, _percentText)
                                                End If
                                            End If
                                        End If
                                    End If

                                    _segmentationLevel2.Segments.Add(_segmentationNode2)
                                    _remainingNode = _segmentationNode2

                                Case i > Me.MaxSegments
                                    If Not _remainingNode Is Nothing Then
                                        ' Only positions MaxSegments+1 to MaxSegments+9 are listed
                                        ' as items; later positions are counted in the text but
                                        ' not listed.
                                        If i < Me.MaxSegments + 10 Then
                                            _valueText = CStr(MyCellSet(i).FormattedValue)
                                            _value += CDbl(MyCellSet(i).Value)
                                            _percentText = FormatNumber(CDbl(MyCellSet(i).Value) / _totalvalue * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
                                            _remainingNode.AddRemainingItem(_position.Members(0).Caption, _valueText, _percentText)
                                        End If
                                    End If
                            End Select

                            i += 1
                        Next

                        ' The item list is finalised once, after every position has been read.
                        If Not _remainingNode Is Nothing Then _remainingNode.UpdateRemainingItems()

                        If Not _segmentationLevel2 Is Nothing Then
                            _segmentationLevel2.IsFinalLevel = Me.Settings.IsFinalLevel

                            If _segmentationLevel2.Segments.Count > 0 Then

                                'reset the highlighting of the other nodes of the selected node's level
                                If mvarSelectedNode.ChildLevel IsNot Nothing AndAlso mvarSelectedNode.ChildLevel.Segments.Count > 0 Then
                                    ' Nodes of the selected node's level that were highlighted as
                                    ' selected go back to normal colours and tooltip, so only the
                                    ' drilled path stays marked.
                                    For Each _segment As SegmentationNode In mvarSelectedNode.ChildLevel.Segments
                                        If _segment.NodeType = SANodeTypeEnum.Selected Then
                                            _segment.NodeType = SANodeTypeEnum.Normal
                                            _segment.BackColor1 = Me.NodeBackColor
                                            _segment.ForeColor = Me.NodeForeColor
                                            If Not String.IsNullOrEmpty(Me.Panel.NodeToolTip) Then
                                                _segment.ToolTipText = Me.Panel.NodeToolTip
                                            End If
                                        End If
                                    Next
                                End If

                                ' A remaining node that is drilled into keeps its remaining type
                                ' and look; any other node is marked as drilled down.
                                If mvarSelectedNode.NodeType <> SANodeTypeEnum.Remaining Then
                                    mvarSelectedNode.NodeType = SANodeTypeEnum.DrilledDown
                                    mvarSelectedNode.BackColor1 = Me.DrilledNodeBackColor
                                    mvarSelectedNode.ForeColor = Me.DrilledNodeForeColor
                                    If Not String.IsNullOrEmpty(Me.Panel.DrilledNodeToolTip) Then
                                        mvarSelectedNode.ToolTipText = Me.Panel.DrilledNodeToolTip
                                    End If
                                End If

                                If _SASubCategories.Count > 0 Then
                                    For Each _sacategory In _SASubCategories
                                        ' Each new subcategory is tied to the new level through
                                        ' AddSALevels so it can be drilled from there.
                                        _sacategory.AddSALevels(_segmentationLevel2)
                                    Next
                                End If

                                'check if DescendantLevels exists
                                If Not mvarSelectedNode.ChildLevel.DescendantLevels Is Nothing AndAlso mvarSelectedNode.ChildLevel.DescendantLevels.Count > 0 Then

                                    'add to the new level the descendant levels of the
                                    'selected node that belong to other dimensions
                                    For Each _descendantlevel As SADescendantLevel In mvarSelectedNode.ChildLevel.DescendantLevels

                                        ' Descendant levels of the selected node's dimension are
                                        ' left out, so the new level only offers drilling into
                                        ' other dimensions; selected node data must be an SAMember
                                        ' here.
                                        If _descendantlevel.DimensionUniqueName <> DirectCast(mvarSelectedNode.Data, SAMember).Dimension.UniqueName Then

                                            ' Each kept descendant level is cloned against the new
                                            ' level rather than shared with the parent level.
                                            _segmentationLevel2.DescendantLevels.Add(_descendantlevel.Clone(_segmentationLevel2))

                                        End If

                                    Next
                                End If

                                If Not mvarSelectedNode.ChildLevel.TempMembers Is Nothing Then
                                    If mvarSelectedNode.ChildLevel.TempMembers.Count > 0 Then
                                        For Each _enabledmember3 As SAMember In mvarSelectedNode.ChildLevel.TempMembers
                                            ' Temporary members on the level just drilled are
                                            ' carried over as subcategories, except those on the
                                            ' selected node's own level.
                                            If _enabledmember3.LevelName <> DirectCast(mvarSelectedNode.Data, SAMember).LevelName Then
                                                _SASubCategories.Add(_enabledmember3.Clone())
                                            End If
                                        Next
                                    End If
                                End If

                            End If

                            _segmentationLevel2.SASubCategories = _SASubCategories
                        End If

                        ' When a temporary member and member list were stored before the query,
                        ' they are put back on the selected node and its level after the new level
                        ' is built.
                        If Not mvarTempMember Is Nothing AndAlso Not mvarTempMembers Is Nothing Then
                            mvarSelectedNode.ChildLevel.SASubCategories = mvarTempMembers
                            mvarSelectedNode.Data = mvarTempMember
                        End If

                        ' The data array is built from the whole cell set against the parent
                        ' total, so it covers every position, including those folded into the
                        ' remaining node.
                        PrepareDataArray(MyCellSet, _totalvalue)
                        If mvarCheckSnapshot Then
                            Me.SaveSnapshot()
                        End If
                    End If
                End If

            End If

            ' Only internal queries raise the calculation-completed event.
            If MyIsInternalQuery Then
                OnPropertyChanged(Me, SegmentationEvents.ReportEventCalculationCompleted, Nothing)
            End If

            ' Reached by both report paths unless they returned early; listeners learn the
            ' selected node's result is in place.
            OnPropertyChanged(Me, SegmentationEvents.ReportSelectedNodeCompleted, Nothing)

            If Me.IsDataExpanded Then
                ' When data is expanded, the measure's parent must be a Segmentation, and the
                ' segmentation runs again from it.
                Dim _segmentation As Cydalio.Olap.Data.Segmentation = DirectCast(Me.SelectedMeasure.Parent, Cydalio.Olap.Data.Segmentation)
                Me.RunSegmentation(_segmentation)
            End If


        Catch ex As Exception
            ' The caught exception is not passed on; listeners get the query's stored error, which
            ' may be Nothing.
            OnPropertyChanged(Me, SegmentationEvents.ReportQueryError, MyLastError)
        End Try
    End Sub

#End Region

End Class
End Namespace
