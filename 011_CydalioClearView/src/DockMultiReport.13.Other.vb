' Left out (README): written for another document model (PrimaryParameters/GetObject/ReportParameter, a document hosted as an MDI form with MdiChildren, sheet macros ExecuteMacro, ReportSheet.SheetSources: names no part holds); the plain version of each member is in DockMultiReport.Gaps.vb. Moved line for line from DockMultiReport.13.vb.

Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Source
Imports C1.C1Preview
Imports Cydalio.ReportingServices.ObjectModel
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Connection

Partial Public Class DockMultiReport

    Public Overrides Sub RefreshAll()
        Dim res As IAsyncResult
        Dim ReportSheet As SheetSource
        Dim aReportSheet As SheetSource
        Dim NoError As Boolean

        OnRaiseCurrentEvent(CVDocumentEvents.LoadingRequested, Nothing)

        ' With no sheets, no sheet macros run, but both document events are still raised.
        NoError = CVReportSheets.Count > 0

        If NoError = True Then

            For Each ReportSheet In CVReportSheets

                ReportSheet.ExecuteMacro(CVDocumentEvents.LoadingRequested)

                ' BeginInvoke queues the refresh on this control's UI thread, so each sheet
                ' refreshes there and not on a pool thread.
                res = BeginInvoke(New CVExecuteSheet(AddressOf RefreshObjects), ReportSheet)

                ' DoEvents lets the queued call run when this code is itself on the UI thread. The
                ' wait has no timeout, so each sheet finishes before the next one starts.
                While Not res.IsCompleted
                    Application.DoEvents()
                    res.AsyncWaitHandle.WaitOne(-1, False)
                End While

            Next

            ' LoadingDone macros run in a second pass, after every sheet has refreshed, not right
            ' after each sheet.
            For Each aReportSheet In CVReportSheets

                aReportSheet.ExecuteMacro(CVDocumentEvents.LoadingDone)
            Next
        End If

        OnRaiseCurrentEvent(CVDocumentEvents.LoadingDone, Nothing)
    End Sub

End Class
