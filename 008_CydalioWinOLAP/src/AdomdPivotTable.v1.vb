' Builds hover text for a pivot cell, and fills the column header area of a new report from an
' ADOMD column axis. The hover text is made from the captions of the row and column drill-down
' members, the measure and the cell. If the grid item is a Cell, the text comes from
' GetToolStripString instead. The column-axis routine walks each position's members and writes
' caption, style, image and a backing object through the NewReport_ setters. It places each member
' by its pivot level index and by a position counter that starts at the caller's index.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "tooltip and cell events"

    ''' <summary>
    ''' Row captions come first, then column captions, then the measure line. Each caption block is
    ''' added only when its drill-down lookup returns at least one member.
    ''' </summary>
    Friend Function GetToolTipForGraph(ByVal MyRowIndex As Integer, ByVal MyColIndex As Integer) As String
        Dim MyToolTipStringColumns As String
        Dim myAdomdMembers As AdomdMembers
        Dim MyToolTipStringRows As String
        Dim MyTooltipString As String
        Dim MyMember As Member
        Dim MyColumnMember As Member
        Dim MyCurrentCell As Cell
        Dim MyCurrentPivotMeasure As PivotMeasure

        MyTooltipString = ""
        MyToolTipStringRows = ""
        MyToolTipStringColumns = ""

        myAdomdMembers = GetDrillDownElements_Row(MyRowIndex, False)
        If myAdomdMembers IsNot Nothing Then
            If myAdomdMembers.Count > 0 Then
                For Each MyMember In myAdomdMembers
                    ' Captions are joined with "|" as a marker. The trailing marker is cut, and
                    ' each remaining one becomes a line break plus 12 spaces. For captions Europe
                    ' and France the block reads "Rows  : Europe", then a new line with the
                    ' indented "France".
                    MyToolTipStringRows = MyToolTipStringRows & MyMember.Caption & "|"
                Next
                If Not String.IsNullOrEmpty(MyToolTipStringRows) Then
                    MyToolTipStringRows = Strings.Left(MyToolTipStringRows, Len(MyToolTipStringRows) - 1)
                    MyToolTipStringRows = "Rows  : " & MyToolTipStringRows
                    MyToolTipStringRows = Replace(MyToolTipStringRows, "|", vbCrLf & "            ")
                    MyTooltipString = MyTooltipString & MyToolTipStringRows & vbCrLf
                End If
            End If
        End If

        myAdomdMembers = GetDrillDownElements_Column(MyColIndex, False)
        If myAdomdMembers IsNot Nothing Then
            If myAdomdMembers.Count > 0 Then
                For Each MyColumnMember In myAdomdMembers
                    MyToolTipStringColumns = MyToolTipStringColumns & MyColumnMember.Caption & "|"
                Next
                If Not String.IsNullOrEmpty(MyToolTipStringColumns) Then
                    MyToolTipStringColumns = Strings.Left(MyToolTipStringColumns, Len(MyToolTipStringColumns) - 1)
                    MyToolTipStringColumns = "Cols  : " & MyToolTipStringColumns
                    MyToolTipStringColumns = Replace(MyToolTipStringColumns, "|", vbCrLf & "            ")
                    MyTooltipString = MyTooltipString & MyToolTipStringColumns & vbCrLf
                End If
            End If
        End If

        ' A negative index on either axis skips the measure and value part, so only the caption
        ' blocks are returned.
        If MyRowIndex > -1 Then
            If MyColIndex > -1 Then
                MyCurrentCell = Nothing
                MyCurrentPivotMeasure = CType(GetCellItemForPivotMeasure(MyRowIndex, MyColIndex), PivotMeasure)
                If MyCurrentPivotMeasure IsNot Nothing Then
                    MyTooltipString = MyTooltipString & "Measure : " & MyCurrentPivotMeasure.ToString & vbCrLf
                End If
                ' The check compares the exact runtime type, so an item whose type derives from
                ' Cell does not match. On a match the result comes from GetToolStripString, and
                ' the text built above is not returned.
                If GetCellItem(MyRowIndex, MyColIndex) IsNot Nothing Then
                    If GetCellItem(MyRowIndex, MyColIndex).GetType Is GetType(Cell) Then
                        MyCurrentCell = CType(GetCellItem(MyRowIndex, MyColIndex), Cell)
                        Return GetToolStripString(MyCurrentCell, MyRowIndex, MyColIndex)
                    End If
                End If
                If MyCurrentCell IsNot Nothing Then
                    If MyCurrentCell.FormattedValue IsNot Nothing Then
                        MyTooltipString = MyTooltipString & "Value  : " & MyCurrentCell.FormattedValue
                    End If
                End If
            End If
        End If

        Return MyTooltipString
    End Function

#End Region

    ''' <summary>
    ''' Each axis position gets one index: MyStartIndex for the first, then one more for each
    ''' following position. Every member of a position is written at its own pivot level index under
    ''' that shared position index. With myWithmembersDefined left at False, ColumnPivotWithMembers
    ''' is never consulted.
    ''' </summary>
    Private Sub DisplayColumnAxisSimple(ByVal MyColumnAxis As Microsoft.AnalysisServices.AdomdClient.Axis, ByVal MyStartIndex As Integer, Optional ByVal myWithmembersDefined As Boolean = False)
        Dim myCellStyle As C1.Win.C1FlexGrid.CellStyle
        Dim myParentCellStyle As C1.Win.C1FlexGrid.CellStyle
        Dim myRowIndex As Integer
        Dim myCurrentPivotLevel As PivotLevel
        Dim myPosition As Position
        Dim myMember As Member
        Dim myColumnPivotWithMember As PivotWithMember
        Dim myLeafPivotWithMember As PivotWithMember

        ' Both styles are shared grid styles fetched by name. Setting ImageAlign here therefore
        ' changes it for every cell that uses them, not only these headers.
        myCellStyle = MyDataGrid.Styles("FixedRowHeaderStyle")
        myParentCellStyle = MyDataGrid.Styles("FixedRowHeaderStyleParent")
        myCellStyle.ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.LeftCenter
        myParentCellStyle.ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.LeftCenter

        myRowIndex = MyStartIndex
        myCurrentPivotLevel = Nothing

        For Each myPosition In MyColumnAxis.Positions
            For Each myMember In myPosition.Members
                myCurrentPivotLevel = CType(MyPivotReport.GetPivotLevelFromColumnPivotLevels(myMember.LevelName), PivotLevel)
                ' Drilled-down members take the parent style and image 96, and register their
                ' parent level through NewReport_SetParentMember.
                ' DefaultSettingsForNewReportColumns is then applied to the same position index.
                If myMember.DrilledDown Then
                    NewReport_SetParentMember(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, PivotAxisIndex.Columns, myMember, AdomdHelper.GetParentLevel(CType(MyCube, Cube), myMember), myCellStyle)
                    NewReport_SetValue(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, myMember.Caption)
                    NewReport_SetCellStyle(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, myParentCellStyle)
                    NewReport_SetCellImage(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, MyImageList.Images(96))
                    DefaultSettingsForNewReportColumns(myRowIndex)
                ElseIf myMember.ChildCount > 0 Then
                    ' AndAlso keeps ColumnPivotWithMembers from being indexed unless with-members
                    ' were declared. On a match the axis member is bound to the with-member, which
                    ' then becomes the cell's backing object in place of the member.
                    If myWithmembersDefined AndAlso MyPivotReport.ColumnPivotWithMembers(myMember.UniqueName) IsNot Nothing Then
                        myColumnPivotWithMember = CType(MyPivotReport.ColumnPivotWithMembers(myMember.UniqueName), PivotWithMember)
                        myColumnPivotWithMember.SetMember(myMember)
                        NewReport_SetValue(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, myMember.Caption)
                        NewReport_SetCellImage(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, MyImageList.Images(82))
                        NewReport_SetCellStyle(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, myCellStyle)
                        NewReport_SetSpecialValue(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, myColumnPivotWithMember)
                        ' Continue For moves to the next member of the same position and skips
                        ' only the measures-level image check below. The position index still
                        ' advances after the inner loop ends.
                        Continue For
                    Else
                        ' Expandable members without a with-member get image 95 and keep the
                        ' member itself as the backing object.
                        NewReport_SetValue(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, myMember.Caption)
                        NewReport_SetCellImage(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, MyImageList.Images(95))
                        NewReport_SetCellStyle(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, myCellStyle)
                        NewReport_SetSpecialValue(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, myMember)
                    End If
                Else
                    ' Leaf with-members get image 76 when their unique name starts with
                    ' "[Measures]", and image 82 otherwise.
                    If myWithmembersDefined AndAlso MyPivotReport.ColumnPivotWithMembers(myMember.UniqueName) IsNot Nothing Then
                        myLeafPivotWithMember = CType(MyPivotReport.ColumnPivotWithMembers(myMember.UniqueName), PivotWithMember)
                        myLeafPivotWithMember.SetMember(myMember)
                        NewReport_SetValue(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, myMember.Caption)
                        If myMember.UniqueName.StartsWith("[Measures]") Then
                            NewReport_SetCellImage(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, MyImageList.Images(76))
                        Else
                            NewReport_SetCellImage(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, MyImageList.Images(82))
                        End If
                        NewReport_SetCellStyle(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, myCellStyle)
                        NewReport_SetSpecialValue(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, myLeafPivotWithMember)
                        Continue For
                    Else
                        ' Plain leaves get no image here and a caption indented by two spaces.
                        NewReport_SetValue(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, "  " & myMember.Caption)
                        NewReport_SetCellStyle(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, myCellStyle)
                        NewReport_SetSpecialValue(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, myMember)
                    End If
                End If

                ' Measures-level cells whose image is still empty get image 75. In this loop only
                ' plain leaves leave the image unset, so drilled and expandable measures keep the
                ' image set above.
                If myMember.LevelName.Equals("[Measures].[MeasuresLevel]") Then
                    If NewReport_GetCellImage(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex) Is Nothing Then
                        NewReport_SetCellImage(GetPivotLevelindex(myCurrentPivotLevel), myRowIndex, MyImageList.Images(75))
                    End If
                End If
            Next
            myRowIndex += 1
        Next
    End Sub

End Class
