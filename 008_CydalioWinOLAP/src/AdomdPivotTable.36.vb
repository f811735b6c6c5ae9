Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common.ErrorInfo

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub OnExecutionCompleted(ByVal MyCellSet As CellSet, ByVal MyLastError As ApplicationError, ByVal MyIsInternalQuery As Boolean, ByVal MyRebuild As Boolean)
        Dim MyIsAgg As Boolean
        IsProcessingResult = True
        OnPropertyChanged(Me, PivotTableEvents.ResultReceived, Nothing)
        ' Without a server the handler returns here, so listeners get ResultReceived but no
        ' ExecutionCompleted.
        If MeSERVER Is Nothing Then Exit Sub
        Try

            Dim MySource As String = String.Empty
            Dim MyError As String = ""

            Dim MyApplicationError As ApplicationError = Nothing
            ' A missing cell set ends the run with ExecutionCompleted carrying the last error,
            ' which may be Nothing.
            If MyCellSet Is Nothing Then
                OnPropertyChanged(Me, PivotTableEvents.ExecutionCompleted, If(MyLastError Is Nothing, Nothing, MyLastError))

                Exit Sub
            Else
                With MyCellSet
                    ' A cell set with no axes is reported as information-level code 65535, "No
                    ' data to display", rather than as a failure.
                    If .Axes Is Nothing OrElse .Axes.Count = 0 Then
                        MyApplicationError = New ApplicationError(ErrorTypeEnum.Logicial, ErrorSeverityEnum.Information, 65535, "No data to display", Me.GetType().ToString, "OnExecutionCompleted")
                        MyApplicationError.SourceError(ErrorSourceEnum.Core)
                        OnPropertyChanged(Me, PivotTableEvents.ExecutionCompleted, MyApplicationError)
                        Exit Sub
                    End If
                End With

                Select Case MyCellSet.Axes.Count
                    Case 0
                        MyIsAgg = True
                        MySource = ""
                        If MyCellSet(0) IsNot Nothing AndAlso MyCellSet(0).Value IsNot Nothing Then
                            MySource = DirectCast(MyCellSet(0).Value, String)
                        End If
                    Case 1
                        ' A result counts as aggregate-only when any axis has no positions,
                        ' and then neither fields nor data are rebuilt and the display flag is
                        ' left unchanged.
                        MyIsAgg = (MyCellSet.Axes(0).Positions.Count = 0)
                    Case 2
                        MyIsAgg = (MyCellSet.Axes(0).Positions.Count = 0 OrElse MyCellSet.Axes(1).Positions.Count = 0)
                    Case Else
                        MyIsAgg = ((MyCellSet.Axes(0).Positions.Count = 0 OrElse MyCellSet.Axes(1).Positions.Count = 0) OrElse MyCellSet.Axes(2).Positions.Count = 0)
                        Exit Sub
                End Select

                If Not MyIsAgg Then
                    ' Only internal queries restart the field list from the server's
                    ' calculated measures and get a new data table; other queries keep the
                    ' existing fields.
                    If MyIsInternalQuery Then
                        MyFields.Clear()
                        If MeSERVER.CalculatedMeasures.Count > 0 Then
                            For Each mymeasure In MeSERVER.CalculatedMeasures
                                MyFields.Add(mymeasure.Clone)
                            Next
                        End If
                        mvarPivotData = MeSERVER.NewDataTable(Version.Name, MyIsInternalQuery)
                    End If
                    ' The cell set is stored before ExtractingInfo is raised and extraction
                    ' runs.
                    mvarCellSet = MyCellSet
                    OnPropertyChanged(Me, PivotTableEvents.ExtractingInfo, Nothing)
                    ExtractInfoFromCellSet(MyRebuild)
                    OnPropertyChanged(Me, PivotTableEvents.InfoExtracted, Nothing)

                    ' After extraction, settings flow from fields back to the calculated
                    ' measures. Names are compared case-sensitively, and only the first field
                    ' with a matching name is used.
                    If Me.MyFields.Count > 0 AndAlso MeSERVER.CalculatedMeasures.Count > 0 Then
                        For Each MyTmpmeasure In MeSERVER.CalculatedMeasures
                            For Each MyField In Me.MyFields
                                If String.Equals(MyField.Name, MyTmpmeasure.Name) Then
                                    ' Empty formats on the field never overwrite the measure's
                                    ' formats.
                                    If Not String.IsNullOrEmpty(MyField.HtmlFormat) Then MyTmpmeasure.HtmlFormat = MyField.HtmlFormat
                                    If Not String.IsNullOrEmpty(MyField.ExcelFormat) Then MyTmpmeasure.ExcelFormat = MyField.ExcelFormat
                                    If MyField.Exceptions.Count > 0 Then
                                        ' Exceptions are appended to the measure's existing
                                        ' list, not replacing it.
                                        For Each MyException In MyField.Exceptions
                                            MyTmpmeasure.Exceptions.Add(MyException.Clone)
                                        Next
                                    End If
                                    Exit For
                                End If
                            Next
                        Next
                    End If

                    If Me.MyFields.Count > 0 AndAlso MeSERVER.CalculatedMeasures.Count > 0 Then
                        For Each MyCalculatedMeasure In MeSERVER.CalculatedMeasures
                            For Each MyField In Me.MyFields
                                If String.Equals(MyField.Name, MyCalculatedMeasure.Name) Then
                                    ' The clone receives the target measure, so the rule is
                                    ' attached to the measure rather than the field.
                                    If MyField.HasConditionalFormat Then MyCalculatedMeasure.ConditionalFormat = MyField.ConditionalFormat.Clone(MyCalculatedMeasure)
                                    Exit For
                                End If
                            Next
                        Next
                    End If

                    If Me.MyFields.Count > 0 AndAlso MeSERVER.CalculatedMeasures.Count > 0 Then
                        For Each MyCalculatedMeasure In MeSERVER.CalculatedMeasures
                            For Each MyField In Me.MyFields
                                If String.Equals(MyField.Name, MyCalculatedMeasure.Name) Then
                                    If MyField.HasDataBar Then MyCalculatedMeasure.DataBar = MyField.DataBar.Clone(MyCalculatedMeasure)
                                    Exit For
                                End If
                            Next
                        Next
                    End If

                    If Me.MyFields.Count > 0 AndAlso MeSERVER.CalculatedMeasures.Count > 0 Then
                        For Each MyCalculatedMeasure In MeSERVER.CalculatedMeasures
                            For Each MyField In Me.MyFields
                                If String.Equals(MyField.Name, MyCalculatedMeasure.Name) Then
                                    ' An icon set is copied only when its AppliesTo is not
                                    ' None.
                                    If Not (MyField.IconSet.AppliesTo = IconSetAppliesEnum.None) Then MyCalculatedMeasure.IconSet = MyField.IconSet.Clone(MyCalculatedMeasure)
                                    Exit For
                                End If
                            Next
                        Next
                    End If

                    If Me.MyFields.Count > 0 AndAlso MeSERVER.CalculatedMeasures.Count > 0 Then
                        For Each MyCalculatedMeasure In MeSERVER.CalculatedMeasures
                            For Each MyField In Me.MyFields
                                If String.Equals(MyField.Name, MyCalculatedMeasure.Name) Then
                                    If MyField.HasColorScale Then MyCalculatedMeasure.ColorScale = MyField.ColorScale.Clone(MyCalculatedMeasure)
                                    Exit For
                                End If
                            Next
                        Next
                    End If

                    ' InitializedPivotTable is raised only for internal queries, but the
                    ' display flag is set for every result with data on its axes.
                    If MyIsInternalQuery Then OnPropertyChanged(Me, PivotTableEvents.InitializedPivotTable, Nothing)
                    mvarIsDisplayAvailable = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Property AdomdMDXResult() As AdomdMDXResult
        Get
            Return MyServerResult
        End Get
        Set(ByVal value As AdomdMDXResult)
            MyServerResult = value
        End Set
    End Property
    ''' <summary>
    ''' OnExecuting is cleared before the event is raised, so handlers already see execution
    ''' stopped.
    ''' </summary>
    Private Sub OnAdomdMDXResult_ExecuteCancelled(ByRef MyIMDXResult As IMDXResult)
        OnExecuting = False
        OnPropertyChanged(Me, PivotTableEvents.ExecutionCancelled, Nothing)
    End Sub
    ''' <summary>
    ''' Cancelling also clears OnExecuting at once, before the cancellation itself is reported.
    ''' </summary>
    Private Sub OnAdomdMDXResult_ExecuteCancelling(ByRef MyIMDXResult As IMDXResult)
        OnExecuting = False
        OnPropertyChanged(Me, PivotTableEvents.ExecutionCancelling, Nothing)
    End Sub

End Class
