' Builds the column header layout of an ADOMD-bound pivot grid for one column hierarchy by
' inserting a total column after each multi-column member and a grand "Total" column at the right
' edge. A hierarchy with a single level only gets a trailing column, labelled in header row 0. A
' hierarchy with more levels is scanned level by level, and each level's header row is read for
' PivotMember cells. A PivotRange band is recorded for every member spanning more than one column,
' and a column is inserted after that band. As columns are inserted, the grid's existing Ranges
' are shifted and new sub-ranges are added, so merged header cells stay aligned with the data.
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart

Imports System.Data
Imports System.Runtime.CompilerServices

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Cube Binding Methods"

    ''' <summary>
    ''' Creates span columns for the specified pivot hierarchy
    ''' </summary>
    ''' <param name="MyPivotHierarchy">Hierarchy that will be expanded into columns</param>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Private Sub CreateSpanColumns(ByVal MyPivotHierarchy As PivotHierarchy)
        ' spanstep stays 1, so each multi-column member gets exactly one inserted column. The flag
        ' additional is reused as scratch storage for every condition below.
        Dim spanbegin As Integer, spanstep As Integer
        Dim firstLevel As Integer, lastLevel As Integer
        Dim span As Integer
        Dim band As PivotRange
        Dim lastband As PivotRange
        Dim subBand As PivotRange
        Dim nextRanges As PivotRanges
        Dim lvl As Integer
        Dim additional As Boolean
        Dim cosr As ColumnCollection
        Dim codeobject As Object
        With Me
            additional = MyPivotHierarchy.PivotLevels.Count = 1
            If additional Then
                cosr = .Cols
                ' The new column is added before the test that follows, so additional is true
                ' whenever the grid now has columns past FirstDataColumn.
                cosr.Count = cosr.Count + 1
                .Col = .Cols.Count - 1
                additional = .Cols.Count > .FirstDataColumn
                If additional Then
                    .SetData(0, .Cols.Count - 1, "Total")
                    .SetCellStyle(0, .Cols.Count - 1, .GetCellStyle(0, .FirstDataColumn))
                End If
            Else
                additional = MyPivotHierarchy.PivotLevels.Count > 1
                If additional Then
                    ' The scan starts at the column index that GetHierarchyLevelCount returns for
                    ' the row hierarchies.
                    spanbegin = .GetHierarchyLevelCount(.RowHierarchies, True)
                    span = 0
                    spanstep = 1
                    ' PivotLevel.Index is used as a header row number throughout, so firstLevel
                    ' and lastLevel are the top and bottom header rows of this hierarchy.
                    firstLevel = MyPivotHierarchy.PivotLevels(0).Index
                    lastLevel = MyPivotHierarchy.PivotLevels(MyPivotHierarchy.PivotLevels.Count - 1).Index
                    For Each level As PivotLevel In MyPivotHierarchy.PivotLevels
                        ' Each level's bands are cleared before scanning, so they are rebuilt from
                        ' scratch on every call.
                        level.PivotRanges.Clear()
                        ' The bound is effectively open. The exit test re-reads Cols.Count on each
                        ' pass, so columns inserted during the scan are also visited, and the
                        ' grid's last column is never examined.
                        For i As Integer = spanbegin To Integer.MaxValue - 1
                            additional = i + 1 >= .Cols.Count
                            If additional Then Exit For
                            codeobject = .GetUserData(level.Index, i)
                            additional = codeobject Is Nothing
                            If additional Then
                            Else
                                ' span is reset here, so a cell that this level's bands already
                                ' cover leaves span at 0 and is skipped.
                                span = 0
                                additional = codeobject.GetType Is GetType(Cydalio.Olap.Data.PivotMember)
                                If additional Then
                                    ' In either branch, span is read only when the cell is not
                                    ' already inside one of this level's own bands.
                                    If Not .Ranges.ContainsCell(level.Index, i) Then
                                        additional = Not level.PivotRanges.ContainsCell(level.Index, i)
                                        If additional Then span = .GetMemberSpan(level.Index, i)
                                    Else
                                        additional = Not level.PivotRanges.ContainsCell(level.Index, i)
                                        If additional Then span = .GetMemberSpan(level.Index, i)
                                    End If
                                    ' A member covering one column or none gets no band and no
                                    ' inserted column.
                                    additional = span <= 1
                                    If additional Then Continue For
                                    ' For example, a member at column 5 with span 3 gives a band
                                    ' over columns 5 to 7 on its row, and one column is then
                                    ' inserted at 8.
                                    band = New PivotRange(level.Index, level.Index, i, i + span - 1)
                                    band.Text = .GetMemberCaption(level.Index, i)
                                    band.Tag = codeobject
                                    level.PivotRanges.Add(band)
                                    .Cols.InsertRange(band.ColumnEnd + 1, spanstep)

                                    additional = .Ranges.Count > 0
                                    If additional Then
                                        ' Ranges lying after the band are moved right by spanstep,
                                        ' so they still cover the same header cells after the
                                        ' insertion.
                                        nextRanges = CType(.Ranges.GetRangesAfter(band), PivotRanges)
                                        additional = nextRanges.Count > 0
                                        If additional Then
                                            For Each cband As PivotRange In nextRanges
                                                cband.ColumnStart = cband.ColumnStart + spanstep
                                                cband.ColumnEnd = cband.ColumnEnd + spanstep
                                            Next
                                        End If
                                    End If
                                    For bdcol As Integer = band.ColumnEnd + 1 To band.ColumnEnd + spanstep
                                        .UpdateColumnHeaderStyle(band, bdcol)
                                        additional = level.Index > firstLevel
                                        If additional Then
                                            ' The header rows above this level copy data, style
                                            ' and user data from the band's last column, so parent
                                            ' captions continue over the inserted column.
                                            For eqcol As Integer = firstLevel To level.Index - 1
                                                .SetData(eqcol, bdcol, .GetData(eqcol, band.ColumnEnd))
                                                .SetCellStyle(eqcol, bdcol, .GetCellStyle(eqcol, band.ColumnEnd))
                                                .SetUserData(eqcol, bdcol, .GetUserData(eqcol, band.ColumnEnd))
                                            Next
                                        End If
                                        .SetData(level.Index, bdcol, band.Text)
                                        .SetCellStyle(level.Index, bdcol, .GetCellStyle(level.Index, bdcol))
                                        additional = lastLevel > level.Index
                                        If additional Then
                                            ' The rows beneath this level repeat the member's
                                            ' caption in the inserted column.
                                            For eqcol As Integer = level.Index + 1 To lastLevel
                                                .SetData(eqcol, bdcol, CType(codeobject, PivotMember).Caption)
                                                .SetCellStyle(eqcol, bdcol, .GetCellStyle(level.Index, bdcol))
                                            Next
                                            ' When two or more rows lie beneath, they are merged
                                            ' into one sub-range, so the caption appears once.
                                            additional = lastLevel - level.Index > 1
                                            If additional Then
                                                subBand = New PivotRange(level.Index + 1, lastLevel, band.ColumnEnd + 1, band.ColumnEnd + spanstep)
                                                subBand.Text = CType(codeobject, PivotMember).Caption
                                                .Ranges.Add(subBand)
                                            End If
                                        End If
                                    Next
                                Else
                                    additional = codeobject.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                                    If additional Then
                                    End If
                                End If
                            End If
                        Next
                    Next
                    ' The grand total column is appended only when data columns exist past
                    ' FirstDataColumn. Every header row of that column gets "Total" and the style
                    ' of the first data column's top cell.
                    additional = .Cols.Count > .FirstDataColumn
                    If additional Then
                        cosr = .Cols
                        cosr.Count = cosr.Count + 1
                        .Col = .Cols.Count - 1
                        For lvl = 0 To .HeaderRowCount - 1
                            .SetData(lvl, .Cols.Count - 1, "Total")
                            .SetCellStyle(lvl, .Cols.Count - 1, .GetCellStyle(0, .FirstDataColumn))
                        Next
                        ' This range merges all header rows of the last column into a single
                        ' "Total" cell.
                        lastband = New PivotRange(0, .HeaderRowCount - 1, .Cols.Count - 1, .Cols.Count - 1)
                        lastband.Text = "Total"
                        .Ranges.Add(lastband)
                    End If
                End If
            End If
        End With
    End Sub
#End Region

End Class
