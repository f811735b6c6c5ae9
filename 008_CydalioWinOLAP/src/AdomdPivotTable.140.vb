' Builds a context menu for a right mouse release on the result grid, choosing the menu from what
' lies under the pointer. It does nothing when the control is busy, when there is no grid, or when
' the pointer is outside a cell. Otherwise it clears the shared popup menu and classifies the cell
' as column header, row header or data cell using the fixed row and column counts. It then
' dispatches on the exact runtime type of the object stored for that cell. A member cell inside a
' multi-range selection collects members from each selected range's UserData so one menu can cover
' them all, and measures and ordinary members get different menus.
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Runs on a right mouse release; e supplies the client coordinates used to place the hierarchy
    ''' menu and is passed on to each Show helper.
    ''' </summary>
    Protected Overrides Sub OnGridRightMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim isDataCell As Boolean, isColumnHeader As Boolean, isRowHeader As Boolean
        Dim fixedCols As Integer, fixedRows As Integer, col As Integer, row As Integer
        Dim p As Cydalio.Olap.Data.PivotWithMember
        Dim m As Cydalio.Olap.Data.PivotMember
        Dim inSelection As Boolean
        Dim members As AdomdMembers
        Dim pivotMember As Cydalio.Olap.Data.PivotMember
        Dim adoMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim sLevel As Cydalio.Connectors.Olap.Hierarchy
        Dim pProperty As Cydalio.OlapParser.ParserMemberProperty

        ' Clicks while busy are ignored, so no menu appears during running work.
        If Me.IsBusy Then
            Exit Sub
        End If

        If Me.fgResult Is Nothing Then
            Exit Sub
        End If

        ' MouseRow and MouseCol are negative when the pointer is not over a cell.
        If Me.fgResult.MouseRow < 0 Then
            Exit Sub
        End If

        If Me.fgResult.MouseCol < 0 Then
            Exit Sub
        End If

        row = Me.fgResult.MouseRow
        col = Me.fgResult.MouseCol

        If row < 0 Then
            Exit Sub
        End If

        If col < 0 Then
            Exit Sub
        End If

        ' The menu is cleared first so that items from an earlier popup do not carry over, and
        ' each Show helper or the hierarchy branch below fills it again.
        Me.PopupMenu.Items.Clear()

        isRowHeader = False
        isColumnHeader = False
        isDataCell = False

        fixedRows = Me.fgResult.Rows.Fixed
        fixedCols = Me.fgResult.Cols.Fixed

        ' The row test comes first, so the top-left corner counts as a column header; with 2 fixed
        ' rows and 1 fixed column, (1,0) is a column header, (3,0) a row header and (3,2) a data
        ' cell.
        If row < fixedRows Then
            '... this is a column header
            isRowHeader = False
            isColumnHeader = True
            isDataCell = False
        ElseIf col < fixedCols Then
            '... this is a row header
            isRowHeader = True
            isColumnHeader = False
            isDataCell = False
        Else
            ' A cell outside Rows.Count or Cols.Count leaves all three flags false, and the check
            ' below then exits.
            isDataCell = row >= fixedRows AndAlso row < Me.fgResult.Rows.Count AndAlso col >= Me.fgResult.Cols.Fixed AndAlso col < Me.fgResult.Cols.Count
        End If

        If isDataCell Then
            isRowHeader = False
            isColumnHeader = False
        End If

        'if not right-clicked on a real cell
        If Not (isRowHeader OrElse isColumnHeader OrElse isDataCell) Then
            Exit Sub
        End If

        ' Cells with no stored data get no menu.
        If Me.GetCellData(row, col) Is Nothing Then
            Exit Sub
        End If

        ' Only the first branch whose exact type matches runs, because GetType Is compares exact
        ' types rather than inheritance.
        Select Case True
            Case Me.GetCellData(row, col).GetType Is GetType(Cydalio.Olap.Data.PivotWithMember)
                p = CType(Me.GetCellData(row, col), Cydalio.Olap.Data.PivotWithMember)
                Me.ShowPivotWithMemberPopupMenu(p, e, row, col)

            Case Me.GetCellData(row, col).GetType Is GetType(Cydalio.Olap.Data.PivotMember)
                m = CType(Me.GetCellData(row, col), Cydalio.Olap.Data.PivotMember)
                Me.ShowPivotMemberPopupMenu(row, col, m, e)

            Case Me.GetCellData(row, col).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                '... check whether the clicked cell is part of a multiple selection
                inSelection = False
                ' A single selected range counts as no multi-selection, so the clicked member is
                ' used alone.
                If Me.SelectedRanges.Count > 1 Then
                    For Each rng As CellRange In Me.SelectedRanges
                        If rng.Contains(row, col) Then
                            inSelection = True
                        End If
                    Next
                End If

                If inSelection Then
                    members = New AdomdMembers()

                    ' Every selected range is scanned, not only the one containing the click, and
                    ' ranges whose UserData is neither a Member nor a PivotMember add nothing.
                    For Each rng As CellRange In Me.SelectedRanges
                        If Not rng.UserData Is Nothing Then
                            Select Case True
                                Case rng.UserData.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                                    members.Add(CType(rng.UserData, Microsoft.AnalysisServices.AdomdClient.Member))

                                Case rng.UserData.GetType Is GetType(Cydalio.Olap.Data.PivotMember)
                                    pivotMember = CType(rng.UserData, Cydalio.Olap.Data.PivotMember)

                                    If pivotMember.Member IsNot Nothing AndAlso pivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                                        ' A PivotMember adds its wrapped Member only when that
                                        ' Member's UniqueName equals the PivotMember's own.
                                        If String.Equals(CType(pivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member).UniqueName, pivotMember.UniqueName) Then
                                            members.Add(CType(pivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member))
                                        End If
                                    End If
                            End Select
                        End If
                    Next

                    ' If no range produced a member, the clicked cell's member is used, so the
                    ' list is never empty below.
                    If members.Count = 0 Then
                        members.Add(CType(Me.GetCellData(row, col), Microsoft.AnalysisServices.AdomdClient.Member))
                    End If

                    If members.Count = 1 Then
                        ' The menu kind depends on the first member only, so a measure in first
                        ' place gives the measures menu even if later members are not measures.
                        If String.Equals(members(0).LevelName, "[Measures].[MeasuresLevel]") Then
                            Me.ShowMeasurePopupMenu(row, col, members(0), e)
                        Else
                            Me.ShowMemberPopupMenu(row, col, members(0), e)
                        End If
                    ElseIf members.Count > 1 Then
                        If String.Equals(members(0).LevelName, "[Measures].[MeasuresLevel]") Then
                            Me.ShowMeasuresPopupMenu(row, col, members, e)
                        Else
                            Me.ShowMembersPopupMenu(row, col, members, e)
                        End If
                    End If
                Else
                    adoMember = CType(Me.GetCellData(row, col), Microsoft.AnalysisServices.AdomdClient.Member)

                    '... true if current member is a measure
                    If String.Equals(adoMember.LevelName, "[Measures].[MeasuresLevel]") Then
                        Me.ShowMeasurePopupMenu(row, col, adoMember, e)
                    Else
                        Me.ShowMemberPopupMenu(row, col, adoMember, e)
                    End If
                End If

            Case Me.GetCellData(row, col).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell)
                ' Cellset data cells go to the shared cell handler together with the popup menu.
                Me.OnShowPopupMenuForCell(row, col, e, Me.PopupMenu, True)

            Case Me.GetCellData(row, col).GetType Is GetType(Cydalio.Connectors.Olap.Dimension)

            Case Me.GetCellData(row, col).GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                sLevel = CType(Me.GetCellData(row, col), Cydalio.Connectors.Olap.Hierarchy)
                ' The drill-down submenu is added only when filling it produced items, and its Tag
                ' carries the clicked hierarchy for the item handlers.
                Me.FillMenuDrillDowntoLevel()

                If Me.MenuDrillDowntoLevel IsNot Nothing AndAlso Me.MenuDrillDowntoLevel.DropDownItems.Count > 0 Then
                    Me.MenuDrillDowntoLevel.Tag = sLevel
                    Me.PopupMenu.Items.Add(Me.MenuDrillDowntoLevel)
                End If

                ' e.X and e.Y are converted through this control's PointToScreen, not the grid's.
                Me.PopupMenu.Show(Me.PointToScreen(New Point(e.X, e.Y)))

            Case Me.GetCellData(row, col).GetType Is GetType(Cydalio.Connectors.Olap.Level)

            Case Me.GetCellData(row, col).GetType Is GetType(Cydalio.OlapParser.ParserMemberProperty)
                pProperty = CType(Me.GetCellData(row, col), Cydalio.OlapParser.ParserMemberProperty)
                ' Member property cells get their own menu helper.
                Me.ShowMemberPropertyPopupMenu(row, col, pProperty, e)
        End Select
    End Sub

End Class
