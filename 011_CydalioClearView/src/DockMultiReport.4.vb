Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class DockMultiReport
    Inherits CVMultiReport

    Protected Sub ExecuteObjects(ByRef MyReportSheet As CVReportSheet)
        MyReportSheet.Execute()
    End Sub

    Protected Sub ExecuteParameterObjects()

        Dim objQueries As New List(Of IQuery)

        For Each PrimaryParameter As LinkedParameter In Me.PrimaryParameters

            Dim MyQuery As IQuery = Me.GetObject(PrimaryParameter.ReportParameter)

            Dim PrimaryParameterRecord As PivotParameter = Nothing

            If MyQuery IsNot Nothing AndAlso MyQuery.PivotParameters.Count > 0 Then

                For Each RecordParameter As PivotParameter In MyQuery.PivotParameters
                    ' Only the query's own record for the primary parameter is used; without
                    ' one, this primary and all its linked parameters are skipped.
                    If RecordParameter = PrimaryParameter.ReportParameter Then
                        PrimaryParameterRecord = RecordParameter
                        Exit For
                    End If
                Next

            End If

            If MyQuery IsNot Nothing AndAlso PrimaryParameterRecord IsNot Nothing Then
                objQueries.Add(MyQuery)

                ' Each linked query is collected after its primary query, so objQueries holds
                ' primaries and their dependents in that order.
                If PrimaryParameter.LinkedParameters.Count > 0 Then

                    For Each LinkedReportParameter As LinkedParameter In PrimaryParameter.LinkedParameters
                        Dim MyLinkedQuery As IQuery = Me.GetObject(LinkedReportParameter.ReportParameter)

                        Dim LinkedParameterRecord As PivotParameter = Nothing

                        If MyLinkedQuery IsNot Nothing AndAlso MyLinkedQuery.PivotParameters.Count > 0 Then

                            For Each LinkedRecordParameter As PivotParameter In MyLinkedQuery.PivotParameters
                                If LinkedRecordParameter = LinkedReportParameter.ReportParameter Then

                                    LinkedParameterRecord = LinkedRecordParameter
                                    Exit For

                                End If
                            Next

                            ' Setting Parent ties the dependent filter to the primary record
                            ' for cascading. A linked query without a matching record is
                            ' neither linked nor executed.
                            If LinkedParameterRecord IsNot Nothing Then
                                LinkedParameterRecord.Parent = PrimaryParameterRecord
                                objQueries.Add(MyLinkedQuery)
                            End If
                        End If
                    Next

                End If

            End If

        Next

        ' No query runs until every Parent link has been set. The list is not deduplicated, so
        ' a query reached through several parameters runs once per entry.
        If objQueries.Count > 0 Then

            For Each Query As IQuery In objQueries
                Query.ExecuteParameters()
            Next

        End If

    End Sub

    Public Overrides Sub ExecuteParameters()
        Dim NewThread As IAsyncResult

        ' With no primary parameters, no document events are raised.
        If Me.PrimaryParameters.Count <= 0 Then
            Exit Sub
        End If

        OnRaiseCurrentEvent(CVDocumentEvents.ExecuteDocument, Nothing)

        ' Application.DoEvents keeps the message loop running until the invoked delegate
        ' reports IsCompleted. ExecutedDocument is raised only after that.
        NewThread = Me.BeginInvoke(New CVExecuteParameters(AddressOf ExecuteParameterObjects))
        While Not NewThread.IsCompleted
            Application.DoEvents()
            NewThread.AsyncWaitHandle.WaitOne(-1, False)
        End While

        OnRaiseCurrentEvent(CVDocumentEvents.ExecutedDocument, Nothing)

    End Sub

    Public Overrides Sub Execute()
        Dim NewThread As IAsyncResult
        Dim SheetSource, DocumentSource As SheetSource

        OnRaiseCurrentEvent(CVDocumentEvents.ExecuteDocument, Nothing)

        If Me.CVReportSheets.Count > 0 Then

            ' Sheet sources run one at a time. The next BeginInvoke is issued only after the
            ' previous one completes.
            For Each SheetSource In Me.CVReportSheets

                SheetSource.CurrentEvent = CVDocumentEvents.ExecuteDocument

                NewThread = Me.BeginInvoke(New CVExecuteSheet(AddressOf ExecuteObjects), SheetSource)

                While Not NewThread.IsCompleted
                    Application.DoEvents()
                    NewThread.AsyncWaitHandle.WaitOne(-1, False)
                End While

            Next

            ' Sources are told ExecutedDocument only after every source has executed, not as
            ' each one finishes.
            For Each DocumentSource In Me.CVReportSheets
                DocumentSource.CurrentEvent = CVDocumentEvents.ExecutedDocument
            Next

        End If

        ' The document-level events are raised even when there are no sheet sources.
        OnRaiseCurrentEvent(CVDocumentEvents.ExecutedDocument, Nothing)

    End Sub

    Public Overrides Sub CloseDocument()

        ' Any exception ends the loop and is not rethrown, so CloseDocument never throws.
        ' Panels after the failing one stay open.
        Try
            If Me.CVReportSheets.Count > 0 Then
                For Each MySheetSource As SheetSource In Me.CVReportSheets
                    If MySheetSource.MainPanel.SmartPanelGroups IsNot Nothing AndAlso MySheetSource.MainPanel.SmartPanelGroups.Count > 0 Then
                        For Each panelViewer As SmartPanelViewer In MySheetSource.MainPanel.SmartPanelGroups
                            For Each mypanel As SmartPanel In panelViewer.SmartPanels

                                Dim SearchQueryType As Type

                                Dim ExecutedQuery As Boolean
                                ExecutedQuery = mypanel.Controls.Count > 0
                                ' Only the first query of each panel is closed, and only when
                                ' its runtime type implements IQuery.
                                If ExecutedQuery Then

                                    SearchQueryType = mypanel.Controls(0).GetType().GetInterface(GetType(IQuery).ToString())
                                    If SearchQueryType IsNot Nothing AndAlso SearchQueryType.IsInterface Then
                                        CType(mypanel.Controls(0), IQuery).CancelQuery()
                                    End If
                                End If

                            Next
                        Next
                    End If
                Next
            End If

        Catch Error1 As Exception
        End Try
    End Sub

    Public Overrides Property AllowCascading As Boolean
        Get
            Return Me.mvarAllowCascading
        End Get
        Set(value As Boolean)
            Me.mvarAllowCascading = value
        End Set
    End Property

    Public Overrides Sub NewSnapShot(Optional ByVal IsPage As Boolean = True)

        Dim MyPivotTableStats As PivotTable

        If Me.Container Is Nothing Then
            Exit Sub
        End If

        ' CType raises an exception when Container is not a PivotTable.
        MyPivotTableStats = CType(Me.Container, PivotTable)

        If MyPivotTableStats Is Nothing Then
            Exit Sub
        End If

        Dim CurrentReportSheetTypes As New ReportSheetTypes

        Dim NewSheetType As New ReportSheetType("Sheet 1", Me.ReportType), NewSheetSource As SheetSource
        Dim ReportGroupType As New ReportGroupType("Group 1")
        ' The snapshot is one sheet holding one group with one panel that wraps this pivot
        ' table, executed once.
        Dim ReportPanelType As New ReportPanelType(MyPivotTableStats.GroupName, MyPivotTableStats, "Panel 1", QueryUsageMode.SingleExecute)

        ReportGroupType.ReportPanelTypes.Add(ReportPanelType)
        NewSheetType.ReportGroupTypes.Add(ReportGroupType)
        CurrentReportSheetTypes.Add(NewSheetType)

        ' As a page, the new source is added to the collection and made the current
        ' ReportSource before Refresh.
        If IsPage Then
            Dim MyReportDocument As CVMultiReport = Me
            NewSheetSource = New SheetSource(MyReportDocument, NewSheetType)

            NewSheetSource.Name = NewSheetType.Text
            Me.ReportSheet.SheetSources.Add(NewSheetSource)
            NewSheetSource.ResetPrintOptions()
            Me.ReportSheet.ReportSource = NewSheetSource
            NewSheetSource.Refresh()
        ElseIf CurrentReportSheetTypes.Count > 0 Then
            Me.LoadReportSheetTypes(CurrentReportSheetTypes)
        End If
    End Sub

End Class
