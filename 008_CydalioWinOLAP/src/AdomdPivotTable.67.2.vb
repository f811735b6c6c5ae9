Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors
Imports Cydalio.Solutions

Public Class AdomdPivotTable
    Inherits PivotTable


#Region "Schema Loading"

    Protected Overrides Sub OnInsertPropertyChanged(Optional ByVal myCheck As Boolean = True)
        Dim mySQL As String

        If Me.PivotCache Is Nothing Then Exit Sub

        ' Cleared first so totals switched off since the last call drop out; only the options set
        ' to True are added back.
        Me.PivotCache.Properties.Clear()
        If Me.InsertSumTop Then
            Me.PivotCache.Properties.Add("InsertSumTop", GetType(Boolean), True)
        End If
        If Me.InsertSumBottom Then
            Me.PivotCache.Properties.Add("InsertSumBottom", GetType(Boolean), True)
        End If
        If Me.InsertSumLeft Then
            Me.PivotCache.Properties.Add("InsertSumLeft", GetType(Boolean), True)
        End If
        If Me.InsertSumRight Then
            Me.PivotCache.Properties.Add("InsertSumRight", GetType(Boolean), True)
        End If
        If Me.InsertAverageTop Then
            Me.PivotCache.Properties.Add("InsertAverageTop", GetType(Boolean), True)
        End If
        If Me.InsertAverageBottom Then
            Me.PivotCache.Properties.Add("InsertAverageBottom", GetType(Boolean), True)
        End If
        If Me.InsertAverageLeft Then
            Me.PivotCache.Properties.Add("InsertAverageLeft", GetType(Boolean), True)
        End If
        If Me.InsertAverageRight Then
            Me.PivotCache.Properties.Add("InsertAverageRight", GetType(Boolean), True)
        End If
        ' The cache is refreshed with the new totals before the query runs again. With myCheck
        ' False the cache still refreshes, but no query runs.
        Me.PivotCache.Refresh()

        If myCheck Then
            mySQL = String.Empty
            mySQL = mvarParserBuilder.ToString()
            ' An empty query builder means nothing is loaded yet, so no query is executed.
            If Not String.IsNullOrEmpty(mySQL) Then
                ExecuteQuery(mySQL, False)
            End If
        End If

    End Sub

#End Region

#Region "Drill Down"

    Public Overrides Function IsCellHighlighted(ByVal MyRow As Integer, ByVal MyCol As Integer) As Boolean
        ' While loading, no cell is highlighted, not even posted cells or cells in _SelectedCells.
        If Me.IsLoading Then
            Return False
        End If

        Dim myPosted As Boolean = CheckIfCellPosted(MyRow, MyCol)
        If myPosted Then
            Return True
        End If

        ' Inside a pivot range, an active range, or a focus rectangle with SuppressHighlight on,
        ' hides the highlight even for cells listed in _SelectedCells.
        If CheckIfCellInPivotRange(MyRow, MyCol) Then
            If Me.FocusRect <> FocusRectEnum.None Then
                If Me.SuppressHighlight Then Return False
            End If
            If Me.ActiveRange IsNot Nothing Then
                Return False
            End If
        End If

        For Each mySelectedCells As CellRange In _SelectedCells
            If mySelectedCells.Contains(MyRow, MyCol) Then
                Return True
            End If
        Next
        Return False
    End Function
   
#End Region

#Region "Key Control"

    Protected Overrides Sub OnAfterSelChange(ByVal e As RangeEventArgs)
        Dim myData As Object
        Dim myAddData As Boolean
        Dim myFound As Boolean
        Dim myPivotRange As Cydalio.Olap.Data.PivotRange
        Dim myNewRange As CellRange

        MyBase.OnAfterSelChange(e)

        ' This is an exact match, so Shift+Ctrl together match neither branch and fall through to
        ' the clear-on-select branch.
        Dim myKeys As Keys = Control.ModifierKeys

        If myKeys = Keys.Shift Then
            If _SelectedCells.Count > 0 Then
                ' The last range is dropped so the range added below replaces it instead of
                ' stacking a second one.
                _SelectedCells.RemoveAt(_SelectedCells.Count - 1)
            End If
        ElseIf myKeys = Keys.Control Then
            myData = Me.GetData(Me.Row, Me.Col)
            If myData IsNot Nothing Then
                myAddData = True
                ' Only these cube types are kept. Any other cell value is ignored. The list is
                ' cleared on every key release.
                Select Case True
                    Case myData.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                    Case myData.GetType Is GetType(PivotMember)
                    Case myData.GetType Is GetType(Hierarchy)
                    Case myData.GetType Is GetType(Level)
                    Case myData.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                    Case myData.GetType Is GetType(Measure)
                    Case Else
                        myAddData = False
                End Select
                If myAddData Then
                    _SelectedItems.Add(myData)
                End If
            End If
        ElseIf Me.AllowMultiSelect AndAlso Me.ClearOnSelect Then
            ' Ranges are invalidated before the clear so their old highlight gets repainted.
            For Each myRange As CellRange In _SelectedCells
                Me.Invalidate(myRange)
            Next
            _SelectedCells.Clear()
        End If

        If e.NewRange.IsValid Then
            myFound = False
            If Me.PivotRanges.Count > 0 Then
                myPivotRange = CType(Me.PivotRanges.GetRange(e.NewRange.r1, e.NewRange.r2, e.NewRange.c1, e.NewRange.c2), Cydalio.Olap.Data.PivotRange)
                myFound = myPivotRange IsNot Nothing
                If myFound Then
                    ' A click inside a pivot range selects its whole visible extent. If that
                    ' extent is not valid, nothing is added, and the raw range is not used either.
                    myNewRange = GetVisibleCellRange(myPivotRange.Start, myPivotRange.Ending, myPivotRange.Column, myPivotRange.FixedColumn)
                    If myNewRange.IsValid Then
                        _SelectedCells.Add(myNewRange)
                    End If
                End If
            End If
            If Not myFound Then
                _SelectedCells.Add(e.NewRange)
            End If
        End If

        ' A single range is painted by the normal selection, so only several ranges are
        ' invalidated.
        If _SelectedCells.Count > 1 Then
            For Each myRange As CellRange In _SelectedCells
                Me.Invalidate(myRange)
            Next
        End If
    End Sub

    Public Overrides ReadOnly Property Selection() As C1.Win.C1FlexGrid.CellRange
        Get
            Dim myCells As Integer
            Dim myRows As Integer
            Dim myCellRange As CellRange
            Dim r As Integer
            Dim c As Integer
            Dim myStyle As CellStyle
            Dim myStyleName As String
            Dim myEmptyRange As CellRange

            myCellRange = MyBase.Selection
            myRows = 0
            myCells = 0
            ' A single cell or an invalid selection is returned unchanged. Cells with no style are
            ' counted in neither total.
            If myCellRange.IsValid AndAlso Not myCellRange.IsSingleCell Then
                For r = myCellRange.r1 To myCellRange.r2
                    For c = myCellRange.c1 To myCellRange.c2
                        myStyle = CType(GetCellStyle(r, c), CellStyle)
                        If myStyle IsNot Nothing Then
                            If String.Equals(myStyle.Name, "SegmentStyle") Then
                                myCells = myCells + 1
                            ElseIf String.Equals(myStyle.Name, "Exception") Then
                                myCells = myCells + 1
                            ElseIf String.Equals(myStyle.Name, "Data") Then
                                myCells = myCells + 1
                            ElseIf String.Equals(myStyle.Name, "[Measures]") Then
                                myCells = myCells + 1
                            Else
                                myStyleName = myStyle.Name
                                Select Case myStyleName
                                    Case "DataStyle"
                                        myCells = myCells + 1
                                    Case "DataStyleParentRow"
                                        myCells = myCells + 1
                                    Case "DataStyleParentColumn"
                                        myCells = myCells + 1
                                    Case "DataSumStyle"
                                        myCells = myCells + 1
                                    Case Else
                                        myRows = myRows + 1
                                End Select
                            End If
                        End If
                    Next
                Next
            End If
            ' A selection that mixes data-styled cells with other cells returns myEmptyRange
            ' instead of the base selection.
            If myCells > 0 AndAlso myRows > 0 Then
                Return myEmptyRange
            End If
            Return myCellRange
        End Get
    End Property

#End Region

#Region "Input Keypad"
    ''' <summary>
    '''     Handles the key up event.
    ''' </summary>
    ''' <param name="e">
    '''     The event data.
    ''' </param>
    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        ' Any key release ends Ctrl-collection and drops the gathered items.
        mvarKeyControl = False
        _SelectedItems.Clear()
    End Sub
#End Region

End Class
