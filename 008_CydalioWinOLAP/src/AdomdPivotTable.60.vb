' Finds the measure that applies to one cell of this ADOMD-backed pivot grid. With no measures it
' returns Nothing, and with exactly one it returns that one. Otherwise it scans the cell's column
' from the first pivot row downward, then the cell's row from the first pivot column rightward,
' for a header on the measures level. Header cells can be plain members, wrapper members whose
' FullItem holds a member, or static members, and each kind is checked differently. The first
' match wins, and the row scan runs before the column scan.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Takes the grid row and column of a cell and returns Nothing when no measure header is found
    ''' on either of its axes.
    ''' </summary>
    Friend Function GetPivotMeasure(ByVal MyRow As Integer, _
                                    ByVal MyColumn As Integer) As PivotMeasure
        Dim PivotMeasure As PivotMeasure
        Dim ColCount As Integer
        Dim RowCount As Integer
        Dim RowItem As Member
        Dim MyRowMember As PivotWithMember
        Dim RowFullItem As Member
        Dim RowStaticMember As StaticMember
        Dim ColItem As Member
        Dim MyColMember As PivotWithMember
        Dim ColFullItem As Member
        Dim ColStaticMember As StaticMember

        PivotMeasure = Nothing
        If PivotMeasures Is Nothing Then
            Return PivotMeasure
        End If
        If PivotMeasures.Count <= 0 Then
            Return PivotMeasure
        End If
        ' With a single measure every cell shows that measure, so the header scan is skipped, e.g.
        ' one measure gives PivotMeasures(0) for any cell.
        If PivotMeasures.Count = 1 Then
            Return PivotMeasures(0)
        End If

        ' These counts serve as exclusive upper bounds of the two scans, starting at PivotFirstRow
        ' and PivotFirstColumn.
        RowCount = PivotRows
        ColCount = PivotColumns

        If RowCount > 0 Then
            ' Walks down the target column only, ignoring MyRow, so a measures header anywhere in
            ' that column qualifies. Type checks use exact GetType equality, so a subclass of
            ' Member would not match.
            For RowIndex As Integer = PivotFirstRow To RowCount - 1
                If Me(RowIndex, MyColumn) IsNot Nothing AndAlso Me(RowIndex, MyColumn).GetType() Is GetType(Member) Then
                    RowItem = Me(RowIndex, MyColumn)
                    If RowItem.LevelName = "[Measures].[MeasuresLevel]" Then
                        ' Looks the header up in PivotQuery.AllMeasures by unique name; if that
                        ' lookup returns Nothing, the scan carries on to the next row.
                        PivotMeasure = GetMeasure(PivotQuery.AllMeasures, RowItem.UniqueName)
                        If PivotMeasure IsNot Nothing Then
                            Return PivotMeasure
                        End If
                    End If
                ElseIf Me(RowIndex, MyColumn) IsNot Nothing AndAlso Me(RowIndex, MyColumn).GetType() Is GetType(PivotWithMember) Then
                    ' For a wrapper, only its FullItem is inspected, and only when that item is
                    ' exactly a Member.
                    MyRowMember = Me(RowIndex, MyColumn)
                    If MyRowMember.FullItem IsNot Nothing AndAlso MyRowMember.FullItem.GetType() Is GetType(Member) Then
                        RowFullItem = MyRowMember.FullItem
                        If RowFullItem.LevelName = "[Measures].[MeasuresLevel]" Then
                            PivotMeasure = GetMeasure(PivotQuery.AllMeasures, RowFullItem.UniqueName)
                            If PivotMeasure IsNot Nothing Then
                                Return PivotMeasure
                            End If
                        End If
                    End If
                ElseIf Me(RowIndex, MyColumn) IsNot Nothing AndAlso Me(RowIndex, MyColumn).GetType() Is GetType(StaticMember) Then
                    RowStaticMember = Me(RowIndex, MyColumn)
                    If Not String.IsNullOrEmpty(RowStaticMember.UN) Then
                        If RowStaticMember.UN = "[Measures]" Then
                            ' Unlike the other two branches, this one searches PivotMeasures
                            ' rather than AllMeasures, using the literal name "[Measures]" instead
                            ' of a member's unique name.
                            PivotMeasure = GetMeasure(PivotMeasures, RowStaticMember.UN)
                            If PivotMeasure IsNot Nothing Then
                                Return PivotMeasure
                            End If
                        End If
                    End If
                End If
            Next
        End If

        If ColCount > 0 Then
            ' Mirrors the row scan along MyRow, so it is reached only when no header in the column
            ' yielded a measure.
            For ColIndex As Integer = PivotFirstColumn To ColCount - 1
                If Me(MyRow, ColIndex) IsNot Nothing AndAlso Me(MyRow, ColIndex).GetType() Is GetType(Member) Then
                    ColItem = Me(MyRow, ColIndex)
                    If ColItem.LevelName = "[Measures].[MeasuresLevel]" Then
                        PivotMeasure = GetMeasure(PivotQuery.AllMeasures, ColItem.UniqueName)
                        If PivotMeasure IsNot Nothing Then
                            Return PivotMeasure
                        End If
                    End If
                ElseIf Me(MyRow, ColIndex) IsNot Nothing AndAlso Me(MyRow, ColIndex).GetType() Is GetType(PivotWithMember) Then
                    MyColMember = Me(MyRow, ColIndex)
                    If MyColMember.FullItem IsNot Nothing AndAlso MyColMember.FullItem.GetType() Is GetType(Member) Then
                        ColFullItem = MyColMember.FullItem
                        If ColFullItem.LevelName = "[Measures].[MeasuresLevel]" Then
                            PivotMeasure = GetMeasure(PivotQuery.AllMeasures, ColFullItem.UniqueName)
                            If PivotMeasure IsNot Nothing Then
                                Return PivotMeasure
                            End If
                        End If
                    End If
                ElseIf Me(MyRow, ColIndex) IsNot Nothing AndAlso Me(MyRow, ColIndex).GetType() Is GetType(StaticMember) Then
                    ColStaticMember = Me(MyRow, ColIndex)
                    If Not String.IsNullOrEmpty(ColStaticMember.UN) Then
                        If ColStaticMember.UN = "[Measures]" Then
                            PivotMeasure = GetMeasure(PivotMeasures, ColStaticMember.UN)
                            If PivotMeasure IsNot Nothing Then
                                Return PivotMeasure
                            End If
                        End If
                    End If
                End If
            Next
        End If

        ' Still Nothing here when neither scan produced a measure.
        Return PivotMeasure
    End Function

End Class
