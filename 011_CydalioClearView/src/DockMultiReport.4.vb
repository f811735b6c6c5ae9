' Runs and closes a report document made of several sheets. Execute and ExecuteParameters each
' raise ExecuteDocument before their work and ExecutedDocument after it. They hand the work to
' BeginInvoke, then call Application.DoEvents and wait on the result handle until it completes, so
' sheets run one at a time in collection order. CloseDocument walks every sheet's panel groups and
' cancels their queries.
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class DockMultiReport
    Inherits CVMultiReport

    Protected Sub ExecuteObjects(ByRef MyReportSheet As CVReportSheet)
        MyReportSheet.Execute()
    End Sub


    Public Overrides Sub ExecuteParameters()
        Dim NewThread As IAsyncResult

        ' With no linked parameters it returns before raising either document event.
        If Me.LinkedParameters.Count <= 0 Then
            Exit Sub
        End If

        OnRaiseCurrentEvent(CVDocumentEvents.ExecuteDocument, Nothing)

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

            For Each SheetSource In Me.CVReportSheets

                ' Each sheet is flagged ExecuteDocument just before it runs, but ExecutedDocument
                ' is set on all of them only after the last one finishes.
                SheetSource.CurrentEvent = CVDocumentEvents.ExecuteDocument

                ' The sheet is passed as the argument to ExecuteObjects, which calls its Execute.
                NewThread = Me.BeginInvoke(New CVExecuteSheet(AddressOf ExecuteObjects), SheetSource)

                While Not NewThread.IsCompleted
                    Application.DoEvents()
                    NewThread.AsyncWaitHandle.WaitOne(-1, False)
                End While

            Next

            For Each DocumentSource In Me.CVReportSheets
                DocumentSource.CurrentEvent = CVDocumentEvents.ExecutedDocument
            Next

        End If

        OnRaiseCurrentEvent(CVDocumentEvents.ExecutedDocument, Nothing)

    End Sub

    Public Overrides Sub CloseDocument()

        ' Any exception here is caught and dropped, so closing does not stop on a failed cancel.
        Try
            If Me.CVReportSheets.Count > 0 Then
                For Each MySheetSource As SheetSource In Me.CVReportSheets
                    If MySheetSource.MainPanel.SmartPanelGroups IsNot Nothing AndAlso MySheetSource.MainPanel.SmartPanelGroups.Count > 0 Then
                        For Each panelViewer As SmartPanelViewer In MySheetSource.MainPanel.SmartPanelGroups
                            For Each mypanel As SmartPanel In panelViewer.SmartPanels

                                Dim SearchQueryType As Type

                                Dim ExecutedQuery As Boolean
                                ' An empty panel has nothing to cancel, and only its first control
                                ' is checked for IQuery.
                                ExecutedQuery = mypanel.Controls.Count > 0
                                If ExecutedQuery Then

                                    ' GetInterface yields Nothing when the control does not
                                    ' implement IQuery, which skips the cast below.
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

    ''' <summary>
    ''' The value is stored in mvarAllowCascading with no extra logic.
    ''' </summary>
    Public Overrides Property AllowCascading As Boolean
        Get
            Return Me.mvarAllowCascading
        End Get
        Set(value As Boolean)
            Me.mvarAllowCascading = value
        End Set
    End Property


End Class
