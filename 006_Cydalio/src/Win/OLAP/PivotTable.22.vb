' Fills a Windows Forms TreeView with the parts of the pivot grid that have a style, grouped under
' fixed category nodes, so that each leaf can be picked to identify one entry. PrepareTree empties
' the given tree and rebuilds it in one pass between BeginUpdate and EndUpdate, so calling it
' again replaces the list rather than extending it. Each leaf's Tag holds a PivotTableStyles
' value, except under Measures, where the Tag is the PivotMeasure object itself. Category nodes
' carry no Tag. The only instance state the method reads is PivotMeasures, which decides whether
' the Measures category is created.
Imports Cydalio.Olap.Data

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

#Region "rwPivot Style"
        ''' <summary>
        ''' Builds the tree in a fixed order: Table, then Measures only when measures exist, then
        ''' Segmentation, Sums, Average, Percent In Set, Percent In Series, Max, Min, Rank,
        ''' Difference, Standard Deviation, Occurences and SparkLines. Code that handles a selected
        ''' node should read its Tag rather than its text or position. Several categories reuse the
        ''' same leaf captions, and the top-level indices after Table move by one depending on
        ''' whether Measures is present. For example, Segmentation is root index 2 with measures and
        ''' index 1 without them.
        ''' </summary>
        Public Sub PrepareTree(ByRef MyTreeView As TreeView) Implements IPivotTableStyle.PrepareTree
            ' branchNode is reused for every leaf and segment for every category node. Each Add
            ' call overwrites the previous reference, so neither variable holds anything once its
            ' block ends.
            Dim branchNode As TreeNode
            Dim segment As TreeNode
            ' Set after each Add call and tested before that node is styled and tagged. It is
            ' overwritten each time, so it only describes the node just added.
            Dim AddToList As Boolean

            ' With no tree, the method returns before BeginUpdate, so there is no update bracket
            ' left open and nothing to clear.
            If MyTreeView Is Nothing Then Return

            ' Suspends repainting while close to ninety nodes are added. The matching EndUpdate at
            ' the end of the method redraws the tree once instead of after every Add.
            MyTreeView.BeginUpdate()
            ' Removing every existing root also discards any Tags and expansion state from an
            ' earlier call. This is what keeps repeated calls from stacking duplicate categories.
            MyTreeView.Nodes.Clear()

            ' Table is always the first root, index 0, because it is added straight after the
            ' clear and nothing comes before it.
            segment = MyTreeView.Nodes.Add("Table")
            AddToList = Not (segment Is Nothing)
            If AddToList Then
                ' Every category node in this method uses image index 9 and every leaf uses 99.
                ' Setting SelectedImageIndex to the same value keeps the icon from changing when
                ' the node is selected.
                segment.ImageIndex = 9
                segment.SelectedImageIndex = 9
                ' Table Area
                branchNode = segment.Nodes.Add("Row Axis")
                ' The seven Table leaves cover the axes, the data cells and the total areas. Each
                ' one gets a distinct PivotTableStyles value, so a selection maps to exactly one
                ' table area.
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    ' Only the leaves receive a Tag. The Table node itself keeps Tag as Nothing,
                    ' so a handler can treat a node without a Tag as a category heading.
                    branchNode.Tag = PivotTableStyles.Style_RowAxis
                End If

                branchNode = segment.Nodes.Add("Column Axis")
                ' Same pattern as the row axis leaf: text for display, Tag for identity.
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_ColumnAxis
                End If

                ' The actual data cells where aggregation is taking place
                branchNode = segment.Nodes.Add("Data Cells")
                ' The Data Cells leaf is tagged Style_DataCells. The total leaves that follow use
                ' their own separate style values, so total cells can be styled apart from
                ' ordinary cells.
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_DataCells
                End If

                ' Row Totals
                branchNode = segment.Nodes.Add("Row Axis (Totals)")
                ' The two axis-total leaves tag the header areas of the totals. The two cell-total
                ' leaves further down tag the total cells inside the data area.
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_RowAxisTotal
                End If

                ' Column Totals
                branchNode = segment.Nodes.Add("Column Axis (Totals)")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_ColumnAxisTotal
                End If

                ' Totals for the rows
                branchNode = segment.Nodes.Add("Row Cells (Totals)")
                ' Row Cells (Totals) and Column Cells (Totals) complete the seven Table leaves, in
                ' the order they appear on screen.
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_RowDataCellsTotal
                End If

                ' Totals for the columns
                branchNode = segment.Nodes.Add("Column Cells (Totals)")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_ColumnDataCellsTotal
                End If

                ' Only the Table category is expanded. Every other category node is created
                ' collapsed, so the tree opens showing the table areas and category headings only.
                segment.Expand()
            End If

            ' A PivotMeasures that is Nothing and one with zero items are both skipped, and no
            ' empty Measures heading is created. This check is the only place where the shape of
            ' the tree depends on the pivot's data.
            If Me.PivotMeasures IsNot Nothing AndAlso Me.PivotMeasures.Count > 0 Then
                segment = MyTreeView.Nodes.Add("Measures")
                AddToList = Not (segment Is Nothing)
                If AddToList Then
                    segment.ImageIndex = 9
                    segment.SelectedImageIndex = 9
                    ' Leaves follow the enumeration order of PivotMeasures, one node per measure.
                    For Each mes As PivotMeasure In Me.PivotMeasures
                        ' Names are not checked for duplicates. Two measures with the same Name
                        ' produce two leaves with identical text, told apart only by their Tags.
                        branchNode = segment.Nodes.Add(mes.Name)
                        branchNode.ImageIndex = 99
                        branchNode.SelectedImageIndex = 99
                        ' Unlike every other leaf, this Tag is a PivotMeasure and not a
                        ' PivotTableStyles value. Code that reads Tag must test its type before
                        ' casting.
                        branchNode.Tag = mes
                    Next
                End If
            End If

            ' Segmentation holds ten leaves, A Segment through J Segment. Each is tagged with the
            ' matching Style_Segmentation value from A to J.
            segment = MyTreeView.Nodes.Add("Segmentation")
            AddToList = Not (segment Is Nothing)
            If AddToList Then
                segment.ImageIndex = 9
                segment.SelectedImageIndex = 9

                ' The letter in each caption matches the suffix of the style value assigned as its
                ' Tag, for example "A Segment" with Style_SegmentationA.
                branchNode = segment.Nodes.Add("A Segment")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SegmentationA
                End If

                branchNode = segment.Nodes.Add("B Segment")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SegmentationB
                End If

                branchNode = segment.Nodes.Add("C Segment")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SegmentationC
                End If

                branchNode = segment.Nodes.Add("D Segment")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SegmentationD
                End If

                branchNode = segment.Nodes.Add("E Segment")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SegmentationE
                End If

                branchNode = segment.Nodes.Add("F Segment")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SegmentationF
                End If

                branchNode = segment.Nodes.Add("G Segment")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SegmentationG
                End If

                branchNode = segment.Nodes.Add("H Segment")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SegmentationH
                End If

                branchNode = segment.Nodes.Add("I Segment")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SegmentationI
                End If

                ' J Segment is the last of the ten. Adding another segment means adding both a
                ' leaf here and the style value it is tagged with.
                branchNode = segment.Nodes.Add("J Segment")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SegmentationJ
                End If
            End If

            ' From here on, every category has the same four leaves: Top, Bottom, Left and Right.
            ' Each leaf is tagged with the style value that combines the category's name and the
            ' position.
            segment = MyTreeView.Nodes.Add("Sums")
            AddToList = Not (segment Is Nothing)
            If AddToList Then
                segment.ImageIndex = 9
                segment.SelectedImageIndex = 9

                ' The captions Top, Bottom, Left and Right repeat in every calculation category.
                ' Only the Tag distinguishes Sums Top from Average Top.
                branchNode = segment.Nodes.Add("Top")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SumsTop
                End If

                branchNode = segment.Nodes.Add("Bottom")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SumsBottom
                End If

                branchNode = segment.Nodes.Add("Left")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SumsLeft
                End If

                branchNode = segment.Nodes.Add("Right")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SumsRight
                End If
            End If

            ' Average uses the Style_Average values in the same four-position order as Sums.
            segment = MyTreeView.Nodes.Add("Average")
            AddToList = Not (segment Is Nothing)
            If AddToList Then
                segment.ImageIndex = 9
                segment.SelectedImageIndex = 9

                branchNode = segment.Nodes.Add("Top")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_AverageTop
                End If

                branchNode = segment.Nodes.Add("Bottom")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_AverageBottom
                End If

                branchNode = segment.Nodes.Add("Left")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_AverageLeft
                End If

                branchNode = segment.Nodes.Add("Right")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_AverageRight
                End If
            End If

            ' Percent In Set follows the four-position pattern. Top and Bottom are grouped apart
            ' from Left and Right, as the inline comments mark.
            segment = MyTreeView.Nodes.Add("Percent In Set")
            AddToList = Not (segment Is Nothing)
            If AddToList Then
                segment.ImageIndex = 9
                segment.SelectedImageIndex = 9

                ' Col Group
                branchNode = segment.Nodes.Add("Top")
                ' The Tag uses the Style_PercentInSet values. A maintainer copying this block must
                ' change all four Tags, since a forgotten one would point a Percent In Set leaf at
                ' another category's style.
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_PercentInSetTop
                End If

                branchNode = segment.Nodes.Add("Bottom")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_PercentInSetBottom
                End If

                ' Row Group
                branchNode = segment.Nodes.Add("Left")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_PercentInSetLeft
                End If

                branchNode = segment.Nodes.Add("Right")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_PercentInSetRight
                End If
            End If

            ' Percent In Series has the same layout as Percent In Set but is tagged with the
            ' Style_PercentInSeries values.
            segment = MyTreeView.Nodes.Add("Percent In Series")
            AddToList = Not (segment Is Nothing)
            If AddToList Then
                segment.ImageIndex = 9
                segment.SelectedImageIndex = 9

                ' Col Group
                branchNode = segment.Nodes.Add("Top")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_PercentInSeriesTop
                End If

                branchNode = segment.Nodes.Add("Bottom")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_PercentInSeriesBottom
                End If

                ' Row Group
                branchNode = segment.Nodes.Add("Left")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_PercentInSeriesLeft
                End If

                branchNode = segment.Nodes.Add("Right")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_PercentInSeriesRight
                End If
            End If

            ' Max uses the Style_Max values for its four positions.
            segment = MyTreeView.Nodes.Add("Max")
            AddToList = Not (segment Is Nothing)
            If AddToList Then
                segment.ImageIndex = 9
                segment.SelectedImageIndex = 9

                branchNode = segment.Nodes.Add("Top")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_MaxTop
                End If

                branchNode = segment.Nodes.Add("Bottom")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_MaxBottom
                End If

                branchNode = segment.Nodes.Add("Left")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_MaxLeft
                End If

                branchNode = segment.Nodes.Add("Right")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_MaxRight
                End If
            End If

            ' Min uses the Style_Min values for its four positions.
            segment = MyTreeView.Nodes.Add("Min")
            AddToList = Not (segment Is Nothing)
            If AddToList Then
                segment.ImageIndex = 9
                segment.SelectedImageIndex = 9

                branchNode = segment.Nodes.Add("Top")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_MinTop
                End If

                branchNode = segment.Nodes.Add("Bottom")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_MinBottom
                End If

                branchNode = segment.Nodes.Add("Left")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_MinLeft
                End If

                branchNode = segment.Nodes.Add("Right")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_MinRight
                End If
            End If

            ' Rank uses the Style_Rank values for its four positions.
            segment = MyTreeView.Nodes.Add("Rank")
            AddToList = Not (segment Is Nothing)
            If AddToList Then
                segment.ImageIndex = 9
                segment.SelectedImageIndex = 9

                branchNode = segment.Nodes.Add("Top")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_RankTop
                End If

                branchNode = segment.Nodes.Add("Bottom")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_RankBottom
                End If

                branchNode = segment.Nodes.Add("Left")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_RankLeft
                End If

                branchNode = segment.Nodes.Add("Right")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_RankRight
                End If
            End If

            ' Difference groups its leaves as Top/Bottom and Left/Right, like the two percentage
            ' categories, and is tagged with the Style_Difference values.
            segment = MyTreeView.Nodes.Add("Difference")
            AddToList = Not (segment Is Nothing)
            If AddToList Then
                segment.ImageIndex = 9
                segment.SelectedImageIndex = 9

                ' Col Group
                branchNode = segment.Nodes.Add("Top")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_DifferenceTop
                End If

                branchNode = segment.Nodes.Add("Bottom")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_DifferenceBottom
                End If

                ' Row Group
                branchNode = segment.Nodes.Add("Left")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_DifferenceLeft
                End If

                branchNode = segment.Nodes.Add("Right")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_DifferenceRight
                End If
            End If

            ' The caption reads "Standard Deviation", but the Tags are the Style_STDDev values.
            segment = MyTreeView.Nodes.Add("Standard Deviation")
            AddToList = Not (segment Is Nothing)
            If AddToList Then
                segment.ImageIndex = 9
                segment.SelectedImageIndex = 9

                branchNode = segment.Nodes.Add("Top")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_STDDevTop
                End If

                branchNode = segment.Nodes.Add("Bottom")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_STDDevBottom
                End If

                branchNode = segment.Nodes.Add("Left")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_STDDevLeft
                End If

                branchNode = segment.Nodes.Add("Right")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_STDDevRight
                End If
            End If

            ' The caption and the Tags both use the spelling "Occurences". Code that matches node
            ' text has to use it exactly as written.
            segment = MyTreeView.Nodes.Add("Occurences")
            AddToList = Not (segment Is Nothing)
            If AddToList Then
                segment.ImageIndex = 9
                segment.SelectedImageIndex = 9

                branchNode = segment.Nodes.Add("Top")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_OccurencesTop
                End If

                branchNode = segment.Nodes.Add("Bottom")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_OccurencesBottom
                End If

                branchNode = segment.Nodes.Add("Left")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_OccurencesLeft
                End If

                branchNode = segment.Nodes.Add("Right")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_OccurencesRight
                End If
            End If

            ' SparkLines is always the last root. Its four position leaves are tagged with the
            ' Style_SparkLines values.
            segment = MyTreeView.Nodes.Add("SparkLines")
            AddToList = Not (segment Is Nothing)
            If AddToList Then
                segment.ImageIndex = 9
                segment.SelectedImageIndex = 9

                branchNode = segment.Nodes.Add("Top")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SparkLinesTop
                End If

                branchNode = segment.Nodes.Add("Bottom")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SparkLinesBottom
                End If

                branchNode = segment.Nodes.Add("Left")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SparkLinesLeft
                End If

                branchNode = segment.Nodes.Add("Right")
                AddToList = Not (branchNode Is Nothing)
                If AddToList Then
                    branchNode.ImageIndex = 99
                    branchNode.SelectedImageIndex = 99
                    branchNode.Tag = PivotTableStyles.Style_SparkLinesRight
                End If
            End If

            ' Closes the update bracket opened after the null check. Every path past that check
            ' reaches this line, because the method has no early return after BeginUpdate.
            MyTreeView.EndUpdate()
        End Sub
#End Region

    End Class
End Namespace
