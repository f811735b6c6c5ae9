' Returns the value to show for one grid position, choosing by the kind of object stored there.
' Query cells yield their raw value or formatted text, while member properties and empty positions
' defer to GetValue. Static cells are read according to the current SnapshotView, which can stack
' captions, return raw values, or format row, column and total percentages. Without a cell set,
' static cells follow the same rules as the Standard view.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Public Overrides Function GetCellValue(ByVal MyRow As Integer, ByVal MyCol As Integer) As Object
        Dim mvarTestSingle As Object
        Dim mvarCell As Cell
        Dim mvarCaptionMVCell As StaticCell
        Dim mvarCaptionPivotMeasure As PivotMeasure
        Dim mvarMeasureValue As Object
        Dim mvarPercentOfRow As Object
        Dim mvarPercentOfTotal As Object
        Dim mvarPercentOfColumn As Object

        mvarTestSingle = Me.GetCell(MyRow, MyCol)

        ' Positions with no stored object fall back to the grid's own value.
        If mvarTestSingle Is Nothing Then
            Return Me.GetValue(MyRow, MyCol)
        End If

        If mvarTestSingle.GetType Is GetType(Cell) Then

            mvarCell = CType(mvarTestSingle, Cell)

            If mvarCell Is Nothing OrElse mvarCell.Value Is Nothing Then
                Return Nothing
            End If

            ' A cell without formatted text gives its raw value; one with formatted text is
            ' checked against the grid first.
            If mvarCell.FormattedValue Is Nothing OrElse String.IsNullOrEmpty(mvarCell.FormattedValue) Then
                Return mvarCell.Value
            End If

            ' If the grid holds something other than the cell's formatted text, the grid value is
            ' returned instead.
            If Not mvarCell.FormattedValue.Equals(Me.GetValue(MyRow, MyCol)) Then
                Return Me.GetValue(MyRow, MyCol)
            End If

            ' Percentage-formatted cells return the raw value on both branches, so a cell shown as
            ' 12.5% with value 0.125 yields 0.125.
            If mvarCell.FormattedValue.Contains("%") Then
                If IsNumeric(mvarCell.Value) Then
                    Return mvarCell.Value
                End If
                Return mvarCell.Value
            End If

            If IsNumeric(mvarCell.Value) Then
                Return mvarCell.Value
            End If

            ' Only a non-numeric cell whose formatted text matches the grid gets the formatted
            ' string back.
            Return mvarCell.FormattedValue
        End If

        If mvarTestSingle.GetType Is GetType(MemberProperty) Then
            Return Me.GetValue(MyRow, MyCol)
        End If

        If Not mvarTestSingle.GetType Is GetType(StaticCell) Then
            Return Nothing
        End If

        mvarCaptionMVCell = CType(mvarTestSingle, StaticCell)

        ' When there is no cell set, static cells are read with the same rules as the Standard
        ' view below.
        If mvarCellSet Is Nothing Then

            ' A static cell with no VA shows nothing, even when it carries formatted text.
            If mvarCaptionMVCell.VA Is Nothing Then
                Return Nothing
            End If

            If mvarCaptionMVCell.FV IsNot Nothing AndAlso Not String.IsNullOrEmpty(mvarCaptionMVCell.FV) Then

                If mvarCaptionMVCell.Parent IsNot Nothing Then
                    ' A parent stacks the captions with the cell's text first: FV "East" under a
                    ' parent FV "Sales" gives "East" & vbCrLf & "Sales".
                    Return mvarCaptionMVCell.FV & vbCrLf & CType(mvarCaptionMVCell.Parent, StaticCell).FV
                End If

                If mvarCaptionMVCell.FV.Contains("%") Then
                    If IsNumeric(mvarCaptionMVCell.VA) Then
                        Return mvarCaptionMVCell.VA
                    End If
                    Return mvarCaptionMVCell.VA
                End If

                If IsNumeric(mvarCaptionMVCell.VA) Then
                    Return mvarCaptionMVCell.VA
                End If

                Return mvarCaptionMVCell.FV
            End If

            Return mvarCaptionMVCell.VA
        End If

        ' When a cell set exists, static cells are read by the active SnapshotView.
        Select Case Me.SnapshotView

            Case SnapshotViews.Standard

                If mvarCaptionMVCell.VA Is Nothing Then
                    Return Nothing
                End If

                If mvarCaptionMVCell.FV IsNot Nothing AndAlso Not String.IsNullOrEmpty(mvarCaptionMVCell.FV) Then

                    ' Instruction to stack the caption on top of the label.
                    If mvarCaptionMVCell.Parent IsNot Nothing Then
                        Return mvarCaptionMVCell.FV & vbCrLf & CType(mvarCaptionMVCell.Parent, StaticCell).FV
                    End If

                    If mvarCaptionMVCell.FV.Contains("%") Then
                        If IsNumeric(mvarCaptionMVCell.VA) Then
                            Return mvarCaptionMVCell.VA
                        End If
                        Return mvarCaptionMVCell.VA
                    End If

                    If IsNumeric(mvarCaptionMVCell.VA) Then
                        Return mvarCaptionMVCell.VA
                    End If

                    Return mvarCaptionMVCell.FV
                End If

                Return mvarCaptionMVCell.VA

            Case SnapshotViews.Inverted

                If mvarCaptionMVCell.VA Is Nothing Then
                    Return Nothing
                End If

                If mvarCaptionMVCell.FV IsNot Nothing AndAlso Not String.IsNullOrEmpty(mvarCaptionMVCell.FV) Then

                    If mvarCaptionMVCell.Parent IsNot Nothing Then
                        ' Inverted reverses the stacking so the parent's text comes first; the
                        ' example above gives "Sales" & vbCrLf & "East".
                        Return CType(mvarCaptionMVCell.Parent, StaticCell).FV & vbCrLf & mvarCaptionMVCell.FV
                    End If

                    If mvarCaptionMVCell.FV.Contains("%") Then
                        If IsNumeric(mvarCaptionMVCell.VA) Then
                            Return mvarCaptionMVCell.VA
                        End If
                        Return mvarCaptionMVCell.VA
                    End If

                    If IsNumeric(mvarCaptionMVCell.VA) Then
                        Return mvarCaptionMVCell.VA
                    End If

                    Return mvarCaptionMVCell.FV
                End If

                Return mvarCaptionMVCell.VA

            Case SnapshotViews.Measure

                If mvarCaptionMVCell Is Nothing Then
                    Return Nothing
                End If

                ' The static pivot measure must exist, but the value returned is the cell's own
                ' MeasureValue.
                mvarCaptionPivotMeasure = GetStaticPivotMeasure(mvarCaptionMVCell)
                If mvarCaptionPivotMeasure Is Nothing Then
                    Return Nothing
                End If

                mvarMeasureValue = mvarCaptionMVCell.MeasureValue
                If mvarMeasureValue Is Nothing Then
                    Return Nothing
                End If

                Return mvarMeasureValue

            Case SnapshotViews.PercentOfRow

                If mvarCaptionMVCell Is Nothing Then
                    Return Nothing
                End If

                mvarPercentOfRow = mvarCaptionMVCell.PercentOfRow
                If mvarPercentOfRow Is Nothing Then
                    Return Nothing
                End If

                ' FormatPercent multiplies by 100 and shows two decimals, a leading zero, no
                ' parentheses for negatives and digit grouping; 0.1234 becomes "12.34%" in an
                ' en-US culture.
                Return FormatPercent(mvarPercentOfRow, 2, TriState.True, TriState.False, TriState.True)

            Case SnapshotViews.PercentOfColumn

                If mvarCaptionMVCell Is Nothing Then
                    Return Nothing
                End If

                mvarPercentOfColumn = mvarCaptionMVCell.PercentOfColumn
                If mvarPercentOfColumn Is Nothing Then
                    Return Nothing
                End If

                ' The same formatting as PercentOfRow is applied to PercentOfColumn.
                Return FormatPercent(mvarPercentOfColumn, 2, TriState.True, TriState.False, TriState.True)

            Case SnapshotViews.PercentOfTotal

                If mvarCaptionMVCell Is Nothing Then
                    Return Nothing
                End If

                mvarPercentOfTotal = mvarCaptionMVCell.PercentOfTotal
                If mvarPercentOfTotal Is Nothing Then
                    Return Nothing
                End If

                ' The same formatting is applied to PercentOfTotal.
                Return FormatPercent(mvarPercentOfTotal, 2, TriState.True, TriState.False, TriState.True)

            Case SnapshotViews.Parent

                ' The Parent view shows only the parent's formatted text, or Nothing when there is
                ' no parent or the parent has no text.
                If mvarCaptionMVCell.Parent IsNot Nothing AndAlso CType(mvarCaptionMVCell.Parent, StaticCell).FV IsNot Nothing Then
                    Return CType(mvarCaptionMVCell.Parent, StaticCell).FV
                End If

                Return Nothing

            Case SnapshotViews.RawValue

                If mvarCaptionMVCell.VA IsNot Nothing Then
                    Return mvarCaptionMVCell.VA
                End If

                Return Nothing

        End Select

        ' Any SnapshotView not listed above yields Nothing.
        Return Nothing

    End Function

End Class
