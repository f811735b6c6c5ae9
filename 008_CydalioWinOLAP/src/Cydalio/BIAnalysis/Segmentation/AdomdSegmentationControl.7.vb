' Turns an ADOMD cell set, whose axis 0 holds the segment members, into segmentation data for the
' base control. MaxNodesChanged rebuilds the selected node's children. It keeps up to mvarMaxNodes
' positions and folds the rest into one remaining node. RunSegmentation fills a Segmentation's
' cells from the same positions. It then runs the sorting, exclusion, filter and time filter steps
' before refreshing pivot graphs or calling AssignData. ResetSegmentation reapplies those steps
' only for complex calculated measures. All three read mvarCellSet and pair each axis-0 position
' with the cell at the same ordinal.
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Mgt
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1Chart

Namespace Global.Cydalio.BIAnalysis.Segmentation

    Partial Public Class AdomdSegmentationControl
        Inherits SegmentationControl

#Region "Private Variables"
#End Region

        ''' <summary>
        ''' Rebuilds the selected node's children from axis 0 in result order. The first
        ''' mvarMaxNodes positions become nodes, and the next one becomes a "remaining" node. Errors
        ''' are passed on to the caller once the cursor is restored.
        ''' </summary>
        Public Overrides Sub MaxNodesChanged()
            ' There is nothing to segment without at least one axis-0 position, and this exit
            ' comes before the cursor changes, so there is nothing to restore.
            If mvarCellSet Is Nothing OrElse mvarCellSet.Axes Is Nothing OrElse mvarCellSet.Axes(0) Is Nothing OrElse mvarCellSet.Axes(0).Positions Is Nothing OrElse mvarCellSet.Axes(0).Positions.Count <= 0 Then Return
            If mvarSelectedNode Is Nothing OrElse mvarSelectedNode.SegmentationLevel Is Nothing Then Exit Sub
            Cursor = Cursors.WaitCursor
            Dim myMySAMember As SAMember = Nothing
            Try
                Dim myLevel As SegmentationLevel = CType(mvarSelectedNode.SegmentationLevel, SegmentationLevel)
                ' Exit Try still runs the Finally block, so the cursor is restored on this early
                ' exit too.
                If myLevel Is Nothing OrElse myLevel.SegmentationNodes Is Nothing OrElse myLevel.SegmentationNodes.Count <= 0 Then Exit Try
                myLevel.Nodes.Clear()
                ' The selected node's value is the denominator for every percentage below and the
                ' total from which the remaining node's value is derived.
                Dim myNodeValue As Double = mvarSelectedNode.Value
                Dim mySegmentedValues As Double = 0

                ' i counts positions and is also used as the cell ordinal, so mvarCellSet(i) is
                ' this position's cell when axis 0 is the only axis.
                Dim i As Integer = 0
                ' One list collects the members of every position kept as a node, and it becomes
                ' the level's SAMembers after the loop.
                Dim myMySAMembers As SAMembers = New SAMembers
                ' Set once the remaining node is created, so that later positions can be added
                ' under it as children.
                Dim mySegmentationNode As SegmentationNode = Nothing
                For Each myPosition As Position In mvarCellSet.Axes(0).Positions
                    ' Select Case True takes the first matching branch, which splits positions
                    ' into three bands: below mvarMaxNodes, exactly at it, and above it.
                    Select Case True
                        Case i < mvarMaxNodes
                            Dim myNode As SegmentationNode = CType(Me.CreateNode(), SegmentationNode)
                            myNode.ParentNode = mvarSelectedNode
                            For Each mymember As Member In myPosition.Members
                                myMySAMember = New SAMember
                                myMySAMember.Level = myLevel.Level
                                myMySAMember.Name = mymember.Name
                                myMySAMember.OlapUniqueName = mymember.UniqueName
                                myMySAMember.Caption = mymember.Caption
                                myMySAMembers.Add(myMySAMember)
                            Next
                            myNode.DisplayText = myPosition.Members(0).Caption

                            ' The list spans earlier positions too, so the ID is the first
                            ' collected member whose unique name matches this position's first
                            ' member, and a clone is stored rather than the list's instance.
                            If myNode.ID Is Nothing AndAlso myMySAMembers.Count > 0 Then
                                For Each myMySAMember In myMySAMembers
                                    Select Case clsCommonTools.blnItemsAreEqual(myMySAMember.OlapUniqueName, myPosition.Members(0).UniqueName)
                                        Case True
                                            myNode.ID = myMySAMember.Clone()
                                            Exit For
                                    End Select
                                Next
                            End If
                            ' The running total of the kept nodes' values is what the remaining
                            ' node's value is later subtracted from.
                            mySegmentedValues = mySegmentedValues + CDbl(mvarCellSet(i).Value)
                            myNode.Value = FormatNumber(mvarCellSet(i).Value, 2, TriState.True, TriState.False, TriState.True)
                            ' A percentage is computed only for positive values, e.g. 250 under a
                            ' node value of 1000 gives 0.25 and "25.00%". Zero or negative cells
                            ' leave both percentage fields unset.
                            Select Case CDbl(mvarCellSet(i).Value) > 0
                                Case True
                                    myNode.Percentage = CDbl(mvarCellSet(i).Value) / myNodeValue
                                    myNode.FormattedPercentage = FormatNumber(myNode.Percentage * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
                            End Select
                            myNode.FormattedProperty = FormatNumber(mvarCellSet(i).Value, 2, TriState.True, TriState.False, TriState.True)
                            myLevel.Nodes.Add(myNode)
                        Case i = mvarMaxNodes
                            Dim myNode As SegmentationNode = CType(Me.AddRemainingNode(), SegmentationNode)
                            ' The count covers this position and every later one, e.g. 15
                            ' positions with mvarMaxNodes at 10 gives "Remaining 5 node(s)".
                            myNode.DisplayText = "Remaining " & FormatNumber(mvarCellSet.Axes(0).Positions.Count - i, 0, TriState.True, TriState.False, TriState.True) & " node(s)"
                            ' Taken by subtraction rather than by summing the rest, so it includes
                            ' positions never listed as children, e.g. a node value of 1000 less
                            ' 800 for the first ten nodes gives 200.
                            myNode.Value = myNodeValue - mySegmentedValues
                            myNode.FormattedProperty = FormatNumber(myNode.Value, 2, TriState.True, TriState.False, TriState.True)
                            Select Case CType(myNode.Value, System.Double) > 0
                                Case True
                                    myNode.Percentage = CType(myNode.Value, System.Double) / myNodeValue
                                    myNode.FormattedPercentage = FormatNumber(myNode.Percentage * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
                            End Select
                            Select Case myLevel.Nodes.Count > 0
                                Case True
                                    If myLevel.Nodes(0) IsNot Nothing AndAlso myLevel.Nodes(0) IsNot Nothing Then
                                        ' The remaining node's level is copied from the first kept
                                        ' node's ID, and only then is this position added as its
                                        ' first child, and only if its cell is positive.
                                        If myLevel.Nodes(0).ID.GetType() Is GetType(SAMember) Then
                                            myMySAMember = CType(myLevel.Nodes(0).ID, SAMember)
                                            myNode.Level = myMySAMember.Level

                                            If mvarCellSet(i).Value IsNot Nothing AndAlso CDbl(mvarCellSet(i).Value) > 0 Then
                                                Dim myAdomdSegmentationCell As String = CType(Me.FormatCellValue(mvarCellSet(i)), String)
                                                ' This runs after the remaining node's value has
                                                ' been set, so it changes only the running total and
                                                ' not any node's value.
                                                mySegmentedValues = mySegmentedValues + CDbl(mvarCellSet(i).Value)
                                                Dim myAdomdSegmentationCellPercentage As String = CType(FormatNumber(CDbl(mvarCellSet(i).Value) / myNodeValue * 100, 2, TriState.True, TriState.False, TriState.True) & "%", String)
                                                myNode.AddChild(myPosition.Members(0).Caption, myAdomdSegmentationCell, myAdomdSegmentationCellPercentage)
                                            End If
                                        End If
                                    End If
                            End Select
                            myLevel.Nodes.Add(myNode)
                            mySegmentationNode = myNode
                        ' Later positions become children of the remaining node only while i is
                        ' below mvarMaxNodes + 10, e.g. indexes 11 through 19 when mvarMaxNodes is
                        ' 10. Positions past that still count in the remaining value but get no
                        ' child entry.
                        Case i > mvarMaxNodes
                            Select Case mySegmentationNode Is Nothing
                                Case False
                                    Select Case i < mvarMaxNodes + 10
                                        Case True
                                            Dim myAdomdSegmentationCell As String = CType(Me.FormatCellValue(mvarCellSet(i)), String)
                                            mySegmentedValues = mySegmentedValues + CDbl(mvarCellSet(i).Value)
                                            Dim myAdomdSegmentationCellPercentage As String = CType(FormatNumber(CDbl(mvarCellSet(i).Value) / myNodeValue * 100, 2, TriState.True, TriState.False, TriState.True) & "%", String)
                                            mySegmentationNode.AddChild(myPosition.Members(0).Caption, myAdomdSegmentationCell, myAdomdSegmentationCellPercentage)
                                    End Select
                            End Select
                    End Select
                    ' Incremented for every position, including those that add nothing, so that i
                    ' stays aligned with the cell ordinal.
                    i = i + 1
                Next
                ' Each collected member gets the level through AddSALevels before the list
                ' replaces the level's SAMembers.
                Select Case myMySAMembers.Count > 0
                    Case True
                        For Each myMySAMember In myMySAMembers
                            myMySAMember.AddSALevels(myLevel)
                        Next
                End Select
                myLevel.SAMembers = myMySAMembers
            Finally
                ' Restores the cursor on normal completion, on Exit Try, and when an exception
                ' propagates to the caller.
                Cursor = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Rebuilds MySegmentation.Cells as one cell per axis-0 position and then runs the
        ''' segmentation's post-processing on them.
        ''' </summary>
        Public Overrides Sub RunSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation)
            If mvarCellSet Is Nothing Then Exit Sub
            If MySegmentation Is Nothing Then Exit Sub
            If mvarCellSet.Axes Is Nothing OrElse mvarCellSet.Axes(0) Is Nothing OrElse mvarCellSet.Axes(0).Positions Is Nothing OrElse mvarCellSet.Axes(0).Positions.Count <= 0 Then Exit Sub
            ' Raised before the Try block, so listeners see it even when the run fails.
            OnPropertyChanged(Me, SegmentationEvents.SegmentPerformed, Nothing)
            Try
                ' Existing cells are discarded, and the segmentation is rebuilt entirely from the
                ' current cell set.
                MySegmentation.Cells.Clear()
                ' Change notification is off while cells are added and filters applied. It is
                ' turned back on after all of that completes or fails.
                MySegmentation.NotifyPropertyChanged = False
                Dim i As Integer = 0
                For Each myPosition As Position In mvarCellSet.Axes(0).Positions
                    ' Each cell carries row 0 and the position index i. Its value is the cell at
                    ' the same ordinal, formatted to two decimals with digit grouping.
                    Dim myAdomdSegmentationCell As AdomdSegmentationCell = New AdomdSegmentationCell(MySegmentation, 0, i)
                    myAdomdSegmentationCell.Value = FormatNumber(mvarCellSet(i).Value, 2, TriState.True, TriState.False, TriState.True)
                    myAdomdSegmentationCell.CaptionName = myPosition.Members(0).Caption
                    myAdomdSegmentationCell.Member = myPosition.Members(0)
                    MySegmentation.Cells.Add(myAdomdSegmentationCell)
                    i = i + 1
                Next
                Select Case MySegmentation.Cells.Count > 0
                    Case True
                        ' Sorting, exclusion, the segmentation filter and time filters run in this
                        ' order on the fresh cells, and ResetSegmentation repeats the same order.
                        MySegmentation.ApplySegmentationSorting()
                        MySegmentation.ApplySegmentationExclusion()
                        MySegmentation.ApplySegmentationFilter()
                        MySegmentation.ApplyTimeFilters()
                        ' When pivot graphs are attached, each one refreshes from the data.
                        ' Otherwise AssignData is called instead, so only one of the two happens.
                        Select Case mvarWorkBookPivotGraph.Count > 0
                            Case True
                                Select Case mvarWorkBookPivotGraph.Count > 0
                                    Case True
                                        For Each myPivotGraph As PivotGraph In mvarWorkBookPivotGraph
                                            myPivotGraph.RefreshData()
                                        Next
                                End Select
                            Case Else
                                Me.AssignData()
                        End Select
                End Select

            Catch ex As System.Exception
            Finally
                MySegmentation.NotifyPropertyChanged = True
            End Try
            ' Raised after the Finally block with the segmentation as its argument, whether or not
            ' the run completed.
            OnPropertyChanged(Me, SegmentationEvents.SegmentComputed, CObj(MySegmentation))
        End Sub

        ''' <summary>
        ''' Leaves the cells as they are and raises SegmentPerformed and SegmentReset around an
        ''' optional reapply of the post-processing steps.
        ''' </summary>
        Public Overrides Sub ResetSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation)
            OnPropertyChanged(Me, SegmentationEvents.SegmentPerformed, Nothing)
            Dim myPivotMeasure As Cydalio.Olap.Data.PivotMeasure = CType(Me.PivotMeasure, Cydalio.Olap.Data.PivotMeasure)
            ' True only when a pivot measure is set and clsCommonTools classifies it as a complex
            ' calculation. In every other case nothing happens between the two events.
            Dim IsComplexCalc As Boolean = If(myPivotMeasure IsNot Nothing AndAlso clsCommonTools.IsComplexCalculation(myPivotMeasure), True, False)
            Select Case IsComplexCalc
                Case True
                    ' For complex calculations the existing cells are re-sorted, re-excluded and
                    ' re-filtered in the same order as RunSegmentation, without reading the cell
                    ' set again.
                    Select Case MySegmentation.Cells.Count > 0
                        Case True
                            MySegmentation.ApplySegmentationSorting()
                            MySegmentation.ApplySegmentationExclusion()
                            MySegmentation.ApplySegmentationFilter()
                            MySegmentation.ApplyTimeFilters()
                    End Select
            End Select
            ' Passes the segmentation so listeners can read the cells as they stand after the
            ' reset.
            OnPropertyChanged(Me, SegmentationEvents.SegmentReset, CObj(MySegmentation))
        End Sub

    End Class

End Namespace
