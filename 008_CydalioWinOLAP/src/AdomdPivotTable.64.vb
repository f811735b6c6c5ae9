' Renders the row axis of an ADOMD cell set into the fixed columns of a C1FlexGrid-based pivot
' grid. Each axis position becomes one grid row, counting up from a row index the caller supplies.
' Each member of a position goes into the column given by the Index of the PivotLevel that
' PivotData resolves from the member's level name. For each member the code writes its caption, an
' ImageList16 image picked by drill state and child count, an expansion state through
' SetExpandedMember or SetCollapsedMember, and one of two shared header styles. IndentRowMembers
' chooses between two parallel passes, and only the first pads parent-child and ragged captions by
' depth.
Imports C1.Win.C1FlexGrid
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' MyStartIndex is the grid row that receives the first position. When myWithmembersDefined is
    ''' True, each member with children is also looked up by unique name in
    ''' PivotData.ExpandedMembers, and a hit swaps its image for index 84, or 78 for measures.
    ''' </summary>
    Private Sub DisplayRowAxisSimple(ByVal MyRowAxis As Microsoft.AnalysisServices.AdomdClient.Axis, ByVal MyStartIndex As Integer, Optional ByVal myWithmembersDefined As Boolean = False)
        '----------------------------------------------------------------------------------------------------
        'Purpose : to paste row axis on target file 
        '----------------------------------------------------------------------------------------------------
        '
        If Me.IndentRowMembers Then
            Dim R1stLevel As PivotLevel = Nothing
            ' Styles returns the grid's named CellStyle objects, so setting ImageAlign here
            ' changes those styles themselves, and every cell that uses them shows its image
            ' right-centred, not only the cells written below.
            Dim TempCS As CellStyle = CType(Me.Styles("FixedColumnHeaderStyle"), CellStyle)
            Dim TempCSParent As CellStyle = CType(Me.Styles("FixedColumnHeaderStyleParent"), CellStyle)
            TempCS.ImageAlign = ImageAlignEnum.RightCenter
            TempCSParent.ImageAlign = ImageAlignEnum.RightCenter
            ' R is the grid row being filled and advances once per position, not once per member.
            Dim R As Integer = MyStartIndex

            '----------------------------------------------------------------------------------------------------
            'PROCESS EACH ROW (Hierarchy in a row position)
            '----------------------------------------------------------------------------------------------------
            For Each MyPosition As Position In MyRowAxis.Positions
                ' A position holds one member per hierarchy on the row axis, so all of them land
                ' in row R and are separated only by the column their level Index selects.
                For Each MyMember As Microsoft.AnalysisServices.AdomdClient.Member In MyPosition.Members
                    ' A member whose level name PivotData cannot resolve is skipped entirely:
                    ' nothing is written for it, but its position still uses up a row.
                    R1stLevel = CType(Me.PivotData.GetLevel(MyMember.LevelName), PivotLevel)
                    If Not R1stLevel Is Nothing Then
                        ' A PivotLevel without an underlying Level has no parent-child or ragged
                        ' flags to test, so its captions are always written without padding.
                        If R1stLevel.Level Is Nothing Then
                            ' A drilled-down member is finished here, and Continue For moves on to
                            ' the next member of the same position, skipping the collapse and
                            ' measures handling further down.
                            If MyMember.DrilledDown Then
                                SetExpandedMember(R, R1stLevel.Index, PivotAxisIndex.Rows, MyMember, R1stLevel.Depth, TempCS)
                                SetData(R, R1stLevel.Index, MyMember.Caption)
                                SetCellStyle(R, R1stLevel.Index, TempCSParent)
                                SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(98))
                                AutoSizeRow(R)
                                Continue For
                            ElseIf MyMember.ChildCount > 0 Then
                                SetData(R, R1stLevel.Index, MyMember.Caption)
                                SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(97))
                                ' A member already recorded in ExpandedMembers has its caption
                                ' rewritten and image 97 replaced by 84.
                                If myWithmembersDefined Then
                                    If Not Me.PivotData.ExpandedMembers(MyMember.UniqueName) Is Nothing Then
                                        SetData(R, R1stLevel.Index, MyMember.Caption)
                                        SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(84))
                                    End If
                                End If
                            Else
                                SetData(R, R1stLevel.Index, MyMember.Caption)
                            End If
                        Else
                            ' In this pass, a drilled-down parent-child member gets its caption
                            ' padded by depth, while a member of a regular level relies on its own
                            ' column to show depth.
                            If MyMember.DrilledDown Then
                                SetExpandedMember(R, R1stLevel.Index, PivotAxisIndex.Rows, MyMember, R1stLevel.Depth, TempCS)
                                SetCellStyle(R, R1stLevel.Index, TempCSParent)
                                If Not R1stLevel.Level.IsParentChild Then
                                    SetData(R, R1stLevel.Index, MyMember.Caption)
                                    SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(98))
                                Else
                                    ' With String as its second argument, StrDup repeats only the
                                    ' first character, so "  " yields Depth single spaces: Depth 2
                                    ' and caption "Q1" give "  Q1".
                                    SetData(R, R1stLevel.Index, StrDup(R1stLevel.Depth, "  ") & MyMember.Caption)
                                    SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(98))
                                End If
                                AutoSizeRow(R)
                                Continue For
                            ElseIf MyMember.ChildCount > 0 Then
                                ' A collapsed member that has children gets image 97, padded only
                                ' for parent-child levels.
                                If R1stLevel.Level.IsParentChild Then
                                    SetData(R, R1stLevel.Index, StrDup(R1stLevel.Depth, "  ") & MyMember.Caption)
                                    SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(97))
                                Else
                                    SetData(R, R1stLevel.Index, MyMember.Caption)
                                    SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(97))
                                End If
                                If myWithmembersDefined Then
                                    If Not Me.PivotData.ExpandedMembers(MyMember.UniqueName) Is Nothing Then
                                        ' This rewrite uses the bare caption, so a parent-child
                                        ' member found in ExpandedMembers loses the padding
                                        ' written just above.
                                        SetData(R, R1stLevel.Index, MyMember.Caption)
                                        SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(84))
                                    End If
                                End If
                            Else
                                If Not R1stLevel.Level.IsParentChild Then
                                    ' A childless member is padded when its level is parent-child
                                    ' or ragged. Members of regular levels keep the bare caption.
                                    If R1stLevel.Level.IsRagged Then
                                        SetData(R, R1stLevel.Index, StrDup(R1stLevel.Depth, "  ") & MyMember.Caption)
                                    Else
                                        SetData(R, R1stLevel.Index, MyMember.Caption)
                                    End If
                                Else
                                    SetData(R, R1stLevel.Index, StrDup(R1stLevel.Depth, "  ") & MyMember.Caption)
                                End If
                            End If
                        End If

                        ' Members that were not drilled down reach this block. SetCollapsedMember
                        ' records them, and they take the plain style TempCS, while parents use
                        ' TempCSParent.
                        If MyMember.DrilledDown Then
                            SetExpandedMember(R, R1stLevel.Index, PivotAxisIndex.Rows, MyMember, R1stLevel.Depth, TempCS)
                            SetCellStyle(R, R1stLevel.Index, TempCSParent)
                            AutoSizeRow(R)
                        Else
                            SetCollapsedMember(R, R1stLevel.Index, MyMember)
                            SetCellStyle(R, R1stLevel.Index, TempCS)
                        End If

                        ' A measure gets image 77 only when GetData finds its cell empty after the
                        ' caption writes above. It gets 78 instead when it is found in
                        ' ExpandedMembers.
                        If MyMember.LevelName.Equals("[Measures].[MeasuresLevel]") AndAlso GetData(R, R1stLevel.Index) Is Nothing Then
                            SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(77))
                            If myWithmembersDefined Then
                                If Not Me.PivotData.ExpandedMembers(MyMember.UniqueName) Is Nothing Then
                                    SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(78))
                                End If
                            End If
                        End If
                    End If
                Next
                ' Every position takes exactly one row, even when its members were skipped, so
                ' rows stay aligned with the positions of the axis.
                R += 1
                'next position
            Next
        Else
            ' Without IndentRowMembers the pass repeats the steps and image choices above, but no
            ' caption is ever padded by depth.
            Dim R1stLevel As PivotLevel = Nothing
            Dim TempCS As CellStyle = CType(Me.Styles("FixedColumnHeaderStyle"), CellStyle)
            Dim TempCSParent As CellStyle = CType(Me.Styles("FixedColumnHeaderStyleParent"), CellStyle)
            TempCS.ImageAlign = ImageAlignEnum.RightCenter
            TempCSParent.ImageAlign = ImageAlignEnum.RightCenter
            Dim R As Integer = MyStartIndex

            '----------------------------------------------------------------------------------------------------
            'PROCESS EACH ROW (Hierarchy in a row position)
            '----------------------------------------------------------------------------------------------------
            For Each MyPosition As Position In MyRowAxis.Positions
                For Each MyMember As Microsoft.AnalysisServices.AdomdClient.Member In MyPosition.Members
                    R1stLevel = CType(Me.PivotData.GetLevel(MyMember.LevelName), PivotLevel)
                    If Not R1stLevel Is Nothing Then
                        If R1stLevel.Level Is Nothing Then
                            If MyMember.DrilledDown Then
                                SetExpandedMember(R, R1stLevel.Index, PivotAxisIndex.Rows, MyMember, R1stLevel.Depth, TempCS)
                                SetData(R, R1stLevel.Index, MyMember.Caption)
                                SetCellStyle(R, R1stLevel.Index, TempCSParent)
                                SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(98))
                                AutoSizeRow(R)
                                Continue For
                            ElseIf MyMember.ChildCount > 0 Then
                                SetData(R, R1stLevel.Index, MyMember.Caption)
                                SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(97))
                                If myWithmembersDefined Then
                                    If Not Me.PivotData.ExpandedMembers(MyMember.UniqueName) Is Nothing Then
                                        SetData(R, R1stLevel.Index, MyMember.Caption)
                                        SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(84))
                                    End If
                                End If
                            Else
                                SetData(R, R1stLevel.Index, MyMember.Caption)
                            End If
                        Else
                            If MyMember.DrilledDown Then
                                SetExpandedMember(R, R1stLevel.Index, PivotAxisIndex.Rows, MyMember, R1stLevel.Depth, TempCS)
                                SetCellStyle(R, R1stLevel.Index, TempCSParent)
                                ' Both arms write the bare caption and image 98, so in this pass
                                ' being parent-child changes nothing for a drilled-down member.
                                If Not R1stLevel.Level.IsParentChild Then
                                    SetData(R, R1stLevel.Index, MyMember.Caption)
                                    SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(98))
                                Else
                                    SetData(R, R1stLevel.Index, MyMember.Caption)
                                    SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(98))
                                End If
                                AutoSizeRow(R)
                                Continue For
                            ElseIf MyMember.ChildCount > 0 Then
                                ' Both arms give the same result here, the bare caption with image
                                ' 97, whatever kind of level the member belongs to.
                                If R1stLevel.Level.IsParentChild Then
                                    SetData(R, R1stLevel.Index, MyMember.Caption)
                                    SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(97))
                                Else
                                    SetData(R, R1stLevel.Index, MyMember.Caption)
                                    SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(97))
                                End If
                                ' As above, a hit in ExpandedMembers rewrites the caption and
                                ' replaces image 97 with 84.
                                If myWithmembersDefined Then
                                    If Not Me.PivotData.ExpandedMembers(MyMember.UniqueName) Is Nothing Then
                                        SetData(R, R1stLevel.Index, MyMember.Caption)
                                        SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(84))
                                    End If
                                End If
                            Else
                                ' Parent-child, ragged and regular leaf members all show their
                                ' bare caption in this pass, so depth shows only through the
                                ' level's column.
                                If Not R1stLevel.Level.IsParentChild Then
                                    If R1stLevel.Level.IsRagged Then
                                        SetData(R, R1stLevel.Index, MyMember.Caption)
                                    Else
                                        SetData(R, R1stLevel.Index, MyMember.Caption)
                                    End If
                                Else
                                    SetData(R, R1stLevel.Index, MyMember.Caption)
                                End If
                            End If
                        End If

                        ' Expansion state and style are handled as in the indented pass: collapsed
                        ' members get SetCollapsedMember and TempCS.
                        If MyMember.DrilledDown Then
                            SetExpandedMember(R, R1stLevel.Index, PivotAxisIndex.Rows, MyMember, R1stLevel.Depth, TempCS)
                            SetCellStyle(R, R1stLevel.Index, TempCSParent)
                            AutoSizeRow(R)
                        Else
                            SetCollapsedMember(R, R1stLevel.Index, MyMember)
                            SetCellStyle(R, R1stLevel.Index, TempCS)
                        End If

                        ' The same measures rule applies: image 77 goes on an empty measures cell,
                        ' changed to 78 when the member is in ExpandedMembers.
                        If MyMember.LevelName.Equals("[Measures].[MeasuresLevel]") AndAlso GetData(R, R1stLevel.Index) Is Nothing Then
                            SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(77))
                            If myWithmembersDefined Then
                                If Not Me.PivotData.ExpandedMembers(MyMember.UniqueName) Is Nothing Then
                                    SetCellImage(R, R1stLevel.Index, Me.ImageList16.Images(78))
                                End If
                            End If
                        End If
                    End If
                Next
                ' The row counter advances per position in this pass too, so the caller can
                ' predict the last row as MyStartIndex plus the position count minus one.
                R += 1
                'next position
            Next
        End If
    End Sub
End Class
