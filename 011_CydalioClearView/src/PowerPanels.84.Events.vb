Imports Cydalio.Win.OLAP
Imports Cydalio.Common.ErrorInfo

Partial Public Class PowerPanels

    ''' <summary>
    ''' Shows a rank and trend table's progress in the status bar and its query errors in a
    ''' message box, and refreshes the ribbon when a run ends. (PowerPanels.84 handles the events
    ''' of another rank trend design, with other event names, and stays out of the build.)
    ''' </summary>
    Public Sub OnRankTrendTableEvents(ByRef MySender As RankTrendTable, ByVal MyProperty As RankTrendTableEvents, ByRef MyData As Object) Implements IRankTrendTableEvents.OnRankTrendTableEvents
        Select Case MyProperty
            Case RankTrendTableEvents.AnalysingQuery
                SetPanelProgress("Analyzing query...", True)
            Case RankTrendTableEvents.ExecutingQuery
                SetPanelProgress("Executing query...", True)
            Case RankTrendTableEvents.DisplayingCellset, RankTrendTableEvents.ExtractingCellSet
                SetPanelProgress("Displaying...", True)
            Case RankTrendTableEvents.ExtractingTrendInfo
                SetPanelProgress("Extracting trend info...", True)
            Case RankTrendTableEvents.ExtractingStatistics
                SetPanelProgress("Extracting statistics...", True)
            Case RankTrendTableEvents.ExecutionCancelling
                SetPanelProgress("Cancelling query...", True)
            Case RankTrendTableEvents.ExecutionError
                Dim MyError As ApplicationError = TryCast(MyData, ApplicationError)
                If MyError IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyError.Description) Then
                    MessageBox.Show(MyError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                SetPanelProgress("", False)
            Case RankTrendTableEvents.ExecutionCompleted, RankTrendTableEvents.ExecutionCancelled
                SetPanelProgress("", False)
                Me.InitialiseRibbon()
            Case RankTrendTableEvents.DisplayedCellset, RankTrendTableEvents.ExtractedCellSet,
                 RankTrendTableEvents.ExtractedTrendInfo, RankTrendTableEvents.ExtractedStatistics
                SetPanelProgress("", False)
        End Select
    End Sub

End Class
