' Left out (README): written for another document model (PrimaryParameters/GetObject/ReportParameter, a document hosted as an MDI form with MdiChildren, sheet macros ExecuteMacro, ReportSheet.SheetSources: names no part holds); the plain version of each member is in DockMultiReport.Gaps.vb. Moved line for line from DockMultiReport.4.vb.

Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class DockMultiReport

    ''' <summary>
    ''' Collects the queries that primary and linked parameters point to, links each linked
    ''' parameter record to its primary record, and then runs ExecuteParameters on every collected
    ''' query.
    ''' </summary>
    Protected Sub ExecuteParameterObjects()

        Dim objQueries As New List(Of IQuery)

        For Each PrimaryParameter As LinkedParameter In Me.PrimaryParameters

            ' When GetObject finds no query, the primary parameter and all its linked parameters
            ' are skipped.
            Dim MyQuery As IQuery = Me.GetObject(PrimaryParameter.ReportParameter)

            Dim PrimaryParameterRecord As PivotParameter = Nothing

            If MyQuery IsNot Nothing AndAlso MyQuery.PivotParameters.Count > 0 Then

                For Each RecordParameter As PivotParameter In MyQuery.PivotParameters
                    ' The first PivotParameter equal to the report parameter wins, and Exit For
                    ' stops the search.
                    If RecordParameter = PrimaryParameter.ReportParameter Then
                        PrimaryParameterRecord = RecordParameter
                        Exit For
                    End If
                Next

            End If

            If MyQuery IsNot Nothing AndAlso PrimaryParameterRecord IsNot Nothing Then
                ' The primary query is queued before its linked queries, so in the run loop it
                ' executes ahead of them.
                objQueries.Add(MyQuery)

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

                            If LinkedParameterRecord IsNot Nothing Then
                                ' Parent is set before any query runs, because ExecuteParameters
                                ' is called only after every link in every primary has been set.
                                LinkedParameterRecord.Parent = PrimaryParameterRecord
                                objQueries.Add(MyLinkedQuery)
                            End If
                        End If
                    Next

                End If

            End If

        Next

        ' The list is not de-duplicated, so a query reached through two parameters runs twice.
        If objQueries.Count > 0 Then

            For Each Query As IQuery In objQueries
                Query.ExecuteParameters()
            Next

        End If

    End Sub

    ''' <summary>
    ''' Builds a one-sheet, one-group, one-panel layout around the Container pivot table; nothing
    ''' happens when Container is Nothing.
    ''' </summary>
    Public Overrides Sub NewSnapShot(Optional ByVal IsPage As Boolean = True)

        Dim MyPivotTableStats As PivotTable

        If Me.Container Is Nothing Then
            Exit Sub
        End If

        MyPivotTableStats = CType(Me.Container, PivotTable)

        If MyPivotTableStats Is Nothing Then
            Exit Sub
        End If

        Dim CurrentReportSheetTypes As New ReportSheetTypes

        Dim NewSheetType As New ReportSheetType("Sheet 1", Me.ReportType), NewSheetSource As SheetSource
        Dim ReportGroupType As New ReportGroupType("Group 1")
        ' The panel carries the pivot's GroupName and the pivot object itself, with SingleExecute
        ' usage.
        Dim ReportPanelType As New ReportPanelType(MyPivotTableStats.GroupName, MyPivotTableStats, "Panel 1", QueryUsageMode.SingleExecute)

        ReportGroupType.ReportPanelTypes.Add(ReportPanelType)
        NewSheetType.ReportGroupTypes.Add(ReportGroupType)
        CurrentReportSheetTypes.Add(NewSheetType)

        ' With IsPage the layout becomes a live SheetSource: it is added to SheetSources, its
        ' print options are reset, it becomes the ReportSource, and it is refreshed last.
        ' Otherwise the layout is handed to LoadReportSheetTypes.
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
