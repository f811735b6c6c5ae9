' Handles a finished query for a pivot snapshot and gathers header members for a table cell. The
' handler checks the returned cell set and rejects null, empty, single-column or
' more-than-two-axis results. Otherwise it stores the cell set, extracts display info and raises
' property-changed events in a fixed order. The helper collects the static members lying above and
' to the left of a cell in a smart table.
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Event Handlers"
#Region "ExecutionCompleted"
    Private Sub OnExecutionCompletedForSnapShot(ByVal MyCellSet As CellSet, ByVal MyLastError As ApplicationError, ByVal MyIsInternalQuery As Boolean, ByVal MyRebuild As Boolean)
        Dim MyIsSingleColumn As Boolean
        Dim MyNoDataError As ApplicationError
        Dim i As Integer
        ' Kept so the catch block can put the earlier cell set back if processing fails after the
        ' new one was stored.
        Dim MyPreviousCellSet As CellSet = mvarCellSet

        ' Raised first on every call, even when the result is rejected below.
        OnPropertyChanged(Me, PivotTableEvents.OnRebuildCompletedZzzSnapshot)

        Try
            Dim MyMessage As String = String.Empty
            Dim MyCaption As String = ""
            Dim MyError As ApplicationError = Nothing

            If MyCellSet Is Nothing Then
                'Display error message
                OnPropertyChanged(Me, PivotTableEvents.OnError, IIf(MyLastError Is Nothing, Nothing, MyLastError))
                Exit Sub
            End If

            'Check if there is any cell to display
            If MyCellSet.Cells Is Nothing OrElse MyCellSet.Cells.Count = 0 Then
                MyNoDataError = New ApplicationError(ErrorTypeEnum.InformationError, ErrorSeverityEnum.Warning, 65535, "No data to display", Me.GetType.Name, "OnExecutionCompleted")
                MyNoDataError.ErrorSource = ErrorSourceEnum.Application
                OnPropertyChanged(Me, PivotTableEvents.OnError, MyNoDataError)
                Exit Sub
            End If

            ' The axis count decides the result's shape. For example, two axes with zero column
            ' positions count as single-column, so the handler exits.
            i = MyCellSet.Axes.Count

            Select Case i
                Case 0
                    MyIsSingleColumn = True
                    MyMessage = ""
                    If MyCellSet.Cells(0) Is Nothing Then
                    ElseIf MyCellSet.Cells(0).Value Is Nothing Then
                    Else
                        MyMessage = DirectCast(MyCellSet.Cells(0).Value, String)
                    End If
                Case 1
                    MyIsSingleColumn = (MyCellSet.Axes(0).Positions.Count = 0)
                Case 2
                    MyIsSingleColumn = (MyCellSet.Axes(0).Positions.Count = 0 OrElse MyCellSet.Axes(1).Positions.Count = 0)
                ' More than two axes exits silently: no event is raised and nothing is stored.
                Case Is > 2
                    Exit Sub
            End Select

            ' Single-column and scalar results end here, so mvarCellSet keeps its earlier value.
            If MyIsSingleColumn Then
                Exit Sub
            End If
            ' Stored before extraction, so any exception from here on is detected by the reference
            ' comparison in the catch block.
            mvarCellSet = MyCellSet

            'Let's the AnalysisContainer know the original Pivot has been modified
            'so we could inform the user to save the original Pivot before switching to a snapshot of the data
            OnPropertyChanged(Me, PivotTableEvents.OnRebuildCompletedZzz)

            ExtractInfoFromCellSet(MyRebuild)

            OnPropertyChanged(Me, PivotTableEvents.OnRebuildCompletedZzzFlexGrid)
            ' Set only after extraction and the grid event have both completed.
            mvarIsDisplayAvailable = True

            Exit Sub
        Catch ex As Exception
            ' A failure before the new cell set was stored leaves state unchanged and reports
            ' nothing. A later failure restores the previous cell set and reports the exception
            ' message as a warning.
            If mvarCellSet IsNot MyPreviousCellSet Then
                mvarCellSet = MyPreviousCellSet
                MyNoDataError = New ApplicationError(ErrorTypeEnum.InformationError, ErrorSeverityEnum.Warning, 65535, ex.Message, Me.GetType.Name, "OnExecutionCompleted")
                MyNoDataError.ErrorSource = ErrorSourceEnum.Application
                OnPropertyChanged(Me, PivotTableEvents.OnError, MyNoDataError)
            End If
        End Try
    End Sub
#End Region
#End Region

#Region "Private Method"
#End Region

#Region "Get Functions"
    ''' <summary>
    ''' Collects rows 0 to MyStartRow-1 in column MyColumn first, then columns 0 to MyStartColumn-1
    ''' in row MyRow. For example, with MyStartRow=2 and MyStartColumn=1 it checks (0,MyColumn),
    ''' (1,MyColumn) and (MyRow,0). Empty cells are skipped, and so is any item whose type is not
    ''' exactly StaticMember, which excludes subclasses. Zero for both starts returns an empty
    ''' collection.
    ''' </summary>
    Private Function GetStaticMembersFromStaticCell(ByVal MyRow As Integer, ByVal MyColumn As Integer, ByVal MyStartRow As Integer, ByVal MyStartColumn As Integer, ByVal MySmartTable As SmartTable) As StaticMembers
        Dim MyStaticMembers As New StaticMembers
        Dim MyStaticMember As StaticMember
        Dim i As Integer
        Dim k As Integer

        'Get to the top
        If MyStartRow > 0 Then
            For i = 0 To MyStartRow - 1
                If MySmartTable.SmartRows(i).Item(MyColumn) Is Nothing Then
                    Continue For
                ElseIf MySmartTable.SmartRows(i).Item(MyColumn).GetType IsNot GetType(StaticMember) Then
                    Continue For
                End If

                MyStaticMember = MySmartTable.SmartRows(i).Item(MyColumn)

                MyStaticMembers.Add(MyStaticMember)
            Next
        End If

        'Get To one side
        If MyStartColumn > 0 Then
            For k = 0 To MyStartColumn - 1
                If MySmartTable.SmartRows(MyRow).Item(k) Is Nothing Then
                    Continue For
                ElseIf MySmartTable.SmartRows(MyRow).Item(k).GetType IsNot GetType(StaticMember) Then
                    Continue For
                End If

                MyStaticMember = MySmartTable.SmartRows(MyRow).Item(k)

                MyStaticMembers.Add(MyStaticMember)
            Next
        End If

        Return MyStaticMembers
    End Function

#End Region

End Class
