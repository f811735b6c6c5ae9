Imports Cydalio.Olap.Data
Imports Cydalio.Common.ErrorInfo
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Public Methods"

    ''' <summary>
    ''' Column axis: scans the header rows left to right, starting after the row-header columns.
    ''' Row axis: scans the header columns top to bottom, starting below the column-header rows.
    ''' The result is empty when the axis has no header block.
    ''' </summary>
    Public Function GetPivotMembers(ByVal MyPivotAxisIndex As PivotAxisIndex) As PivotMembers
        Dim _AxisPivotMembersToDisplay As New PivotMembers
        ' These two counts mark the corner where the header blocks meet. Either axis scan
        ' skips the other axis's header cells.
        Dim _AxisRowsNumber As Integer = Me.ColumnAxisRowMembersNumber
        Dim _AxisColumnsNumber As Integer = Me.RowAxisColumnMembersNumber
        Dim _PivotMember As PivotMember

        Select Case MyPivotAxisIndex
            Case PivotAxisIndex.Column
                If _AxisRowsNumber > 0 Then
                    For _RowIndex As Integer = 0 To _AxisRowsNumber - 1
                        For _ColumnIndex As Integer = _AxisColumnsNumber To Me.Cols.Count - 1
                            ' GetType Is matches the exact type only, so a cell holding a type
                            ' derived from PivotMember is not collected. Cells with a null or
                            ' empty caption are skipped too.
                            If Me.GetData(_RowIndex, _ColumnIndex) IsNot Nothing AndAlso Me.GetData(_RowIndex, _ColumnIndex).GetType Is GetType(PivotMember) Then
                                _PivotMember = CType(Me.GetData(_RowIndex, _ColumnIndex), PivotMember)
                                If Not String.IsNullOrEmpty(_PivotMember.Caption) Then
                                    _AxisPivotMembersToDisplay.Add(_PivotMember)
                                End If
                            End If
                        Next _ColumnIndex
                    Next _RowIndex
                End If
            Case PivotAxisIndex.Row
                If _AxisColumnsNumber > 0 Then
                    For _ColumnIndex As Integer = 0 To _AxisColumnsNumber - 1
                        For _RowIndex As Integer = _AxisRowsNumber To Me.Rows.Count - 1
                            If Me.GetData(_RowIndex, _ColumnIndex) IsNot Nothing AndAlso Me.GetData(_RowIndex, _ColumnIndex).GetType Is GetType(PivotMember) Then
                                _PivotMember = CType(Me.GetData(_RowIndex, _ColumnIndex), PivotMember)
                                If Not String.IsNullOrEmpty(_PivotMember.Caption) Then
                                    _AxisPivotMembersToDisplay.Add(_PivotMember)
                                End If
                            End If
                        Next _RowIndex
                    Next _ColumnIndex
                End If
        End Select

        Return _AxisPivotMembersToDisplay
    End Function

#End Region

#Region "Snap Shot"

    ''' <summary>
    ''' mvarCellSet is stored only after a completed query returns a cell set that has data.
    ''' </summary>
    Public Overrides ReadOnly Property IsSnapshotConnected() As Boolean
        Get
            Return Me.PivotMdxQuery IsNot Nothing AndAlso Me.mvarCellSet IsNot Nothing
        End Get
    End Property

#End Region

#Region "Snap Shot"

    Protected Overridable Sub ExecuteAsPivotAndSnapShot()
        Dim _HasData As Boolean
        Dim _PivotData As PivotData

        If Me.PivotMdxQuery Is Nothing OrElse String.IsNullOrEmpty(Me.PivotMdxQuery.Mdx) Then
            Return
        End If
        Try
            If Me.OlapServer Is Nothing Then
                Return
            End If
            If Me.ServerCube Is Nothing Then
                Return
            End If
            If Me.ServerCube.Dimensions Is Nothing Then
                Return
            End If
            If Me.ServerCube.Dimensions.Count <= 0 Then
                Return
            End If
            _PivotData = New PivotData(Me.ServerCube, Me.PivotMdxQuery.Mdx, False)
            _HasData = False
            ' Data counts only when there are cells and both axis MDX strings are non-empty.
            ' Otherwise mvarPivotData keeps its previous value and the table is not adjusted.
            _HasData = _PivotData.Cells.Count > 0 AndAlso Not String.IsNullOrEmpty(_PivotData.ColumnAxisMdx)
            _HasData = _HasData AndAlso Not String.IsNullOrEmpty(_PivotData.RowAxisMdx)
            If _HasData Then
                Me.mvarPivotData = _PivotData
                Me.AdjustSmartTableDimensionsFromCellSet()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ExecutionCompleted is raised before any check, so listeners get it even when nothing is
    ''' displayed.
    ''' </summary>
    Private Sub OnExecutionCompletedForSnapShot(ByVal MyCellSet As CellSet, ByVal MyLastError As ApplicationError, ByVal MyIsInternalQuery As Boolean, ByVal MyRebuild As Boolean)
        Dim NoData As Boolean
        Dim NoDataError As ApplicationError
        Dim AxesCount As Integer
        Me.OnPropertyChanged(Me, PivotTableEvents.PivotExecutionCompleted, Nothing)
        Try
            Dim CellValue As String = String.Empty
            Dim AxisCaption As String = ""
            Dim LocalError As ApplicationError = Nothing
            If MyCellSet Is Nothing Then
                Me.OnPropertyChanged(Me, PivotTableEvents.ErrorOccured, IIf(MyLastError Is Nothing, Nothing, MyLastError))
            End If
            ' An empty cell set raises a critical, server-sourced error and stops before any
            ' axis is read.
            If MyCellSet.Cells Is Nothing OrElse MyCellSet.Cells.Count = 0 Then
                NoDataError = New ApplicationError(ErrorTypeEnum.Data, ErrorSeverityEnum.ApplicationCriticalError, 65535, "No data to display", Me.GetType().Name, "OnExecutionCompleted")
                NoDataError.ErrorSource = ErrorSourceEnum.Server
                Me.OnPropertyChanged(Me, PivotTableEvents.ErrorOccured, NoDataError)
                Return
            End If

            AxesCount = MyCellSet.Axes.Count
            ' A zero-axis result always counts as no data, so it is never displayed.
            If AxesCount = 0 Then
                NoData = True
                CellValue = ""
                If MyCellSet.Item(0) IsNot Nothing AndAlso MyCellSet.Item(0).Value IsNot Nothing Then
                    CellValue = CStr(MyCellSet.Item(0).Value)
                End If
            ElseIf AxesCount = 1 Then
                NoData = MyCellSet.Axes.Item(0).Positions.Count = 0
            ElseIf AxesCount = 2 Then
                NoData = MyCellSet.Axes.Item(0).Positions.Count = 0 OrElse MyCellSet.Axes.Item(1).Positions.Count = 0
            ElseIf AxesCount > 2 Then
                Return
            End If

            If Not NoData Then
                ' The cell set is stored before ExtractInfoFromCellSet runs. The display flag
                ' is set only after DisplayCompleted has been raised.
                Me.mvarCellSet = MyCellSet
                Me.OnPropertyChanged(Me, PivotTableEvents.PivotDisplayStarting, Nothing)
                Me.ExtractInfoFromCellSet(MyRebuild)
                Me.OnPropertyChanged(Me, PivotTableEvents.PivotDisplayCompleted, Nothing)
                Me.mvarIsDisplayAvailable = True
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Copies the source into the first unmatched StaticCell whose caption is equal to the
    ''' source caption. The search goes row by row from the start position up to the exclusive
    ''' MyRows and MyCols bounds. A source with a null or empty caption changes nothing.
    ''' </summary>
    Private Sub SetStaticCellFromStaticCell(ByVal MyRows As Integer, ByVal MyCols As Integer, ByVal MyStartRow As Integer, ByVal MyStartCol As Integer, ByRef MySourceCell As StaticCell, ByVal MySmartTable As SmartTable)
        If MySourceCell Is Nothing Then
            Return
        End If
        If MySourceCell.Caption Is Nothing Then
            Return
        End If
        If MySourceCell.Caption.Length <= 0 Then
            Return
        End If
        For _RowIndex As Integer = MyStartRow To MyRows - 1
            For _ColIndex As Integer = MyStartCol To MyCols - 1
                Dim NewData As Object = MySmartTable.Rows(_RowIndex).GetData(_ColIndex)
                If NewData IsNot Nothing AndAlso NewData.GetType Is GetType(StaticCell) Then
                    Dim DestinationCell As StaticCell = CType(NewData, StaticCell)
                    If Not DestinationCell.Matched Then
                        If DestinationCell.Caption IsNot Nothing Then
                            If DestinationCell.Caption.Length > 0 Then
                                ' The length comparison is a cheap pre-check. Equals then does
                                ' the ordinal, case-sensitive comparison.
                                If DestinationCell.Caption.Length = MySourceCell.Caption.Length Then
                                    If MySourceCell.Caption.Equals(DestinationCell.Caption) Then
                                        MySourceCell.CopyTo(DestinationCell)
                                        ' Marking the cell as matched keeps a second source
                                        ' with the same caption from overwriting it. That
                                        ' source goes to the next equal caption instead.
                                        DestinationCell.Matched = True
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Next

    End Sub

#End Region

End Class
