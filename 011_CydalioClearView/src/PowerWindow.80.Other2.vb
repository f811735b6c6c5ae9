' Left out (README): the window's handler of table events written for another window design (status indicators, other event names, explorers and documents by name: names no part holds); the plain version is in PowerWindow.Gaps.vb. Moved line for line from PowerWindow.80.vb.

Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Imports C1.Win.C1SuperTooltip
Imports System.Drawing
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.C1Excel.XLTokenConsts
Imports C1.C1Excel.XLCFTokens
Imports System.Data.OleDb
Imports Cydalio.Solutions.SQLEngine
Imports PowerPanels.Repositories
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Win.Common.Reporting
Imports Cydalio.Win.Core
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Connection.BIAnalysis
Imports Cydalio.Win.Connection.TableUtilities
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.TableUtilities
Imports Cydalio.ReportingServices
Imports Cydalio.Solutions
Imports Cydalio.Solutions.BIAnalysis
Imports Cydalio.Solutions.BIAnalysis.Segmentation
Imports Cydalio.Solutions.BIAnalysis.RCBAnalysis
Imports Cydalio.Solutions.BIAnalysis.Favorites
Imports Cydalio.Solutions.BIAnalysis.Models
Imports Cydalio.Solutions.BIAnalysis.Clustering
Imports Cydalio.Solutions.DistributionAnalysis
Imports Cydalio.Solutions.AdvancedGraphs
Imports Cydalio.Solutions.DiscoveryAnalysis
Imports Cydalio.Win.Common.ImageLists
Imports Cydalio.Win.Common.Images
Imports Cydalio.Win.OlapServer
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class PowerWindow

    ''' <summary>
    ''' Maps each stage of a SQL table's work onto the shared panel progress indicator. Starting
    ''' stages show a message with the busy flag True. Completion, cancellation and error stages
    ''' clear it with empty text and False.
    ''' </summary>
    Public Sub OnSQLTableEvents(ByRef MySender As Cydalio.Win.OLAP.SQLTable, _
                    ByVal MyProperty As Cydalio.Win.OLAP.SQLTableEvents, _
                    ByRef MyData As Object) Implements Cydalio.Win.OLAP.ISQLTableEvents.OnSQLTableEvents

        Dim MySmartPanel As SmartPanel
        Dim MyPanelID As String

        Dim MyError As ApplicationError

        ' The handler continues only when the table's SmartPanel is exactly of type SmartPanel; a
        ' subclass fails the exact GetType test.
        If MySender Is Nothing Then
            Exit Sub
        ElseIf MySender.SmartPanel Is Nothing Then
            Exit Sub
        ElseIf MySender.SmartPanel.GetType IsNot GetType(SmartPanel) Then
            Exit Sub
        End If

        MySmartPanel = CType(MySender.SmartPanel, SmartPanel)

        MyPanelID = MySmartPanel.ID

        ' A panel without an ID is ignored; the ID is used for nothing else here.
        If String.IsNullOrEmpty(MyPanelID) Then Exit Sub

        ' For example, AnalyzingSQL, ExecutingQuery, Display and DisplayCompleted in turn show
        ' three messages and then clear the indicator.
        Select Case MyProperty
            Case SQLTableEvents.AnalyzingSQL
                SetPanelProgress("Analyzing query...", True)
            ' AnalyzingCompleted changes nothing, so "Analyzing query..." stays until the next
            ' stage replaces it.
            Case SQLTableEvents.AnalyzingCompleted
            Case SQLTableEvents.ExecutingQuery
                SetPanelProgress("Executing query...", True)
            Case SQLTableEvents.Display
                SetPanelProgress("Displaying...", True)
            Case SQLTableEvents.ExecutingCompleted
                SetPanelProgress(String.Empty, False)
            Case SQLTableEvents.DisplayCompleted
                SetPanelProgress(String.Empty, False)
            ' For a display error, MyData carries the ApplicationError. Its description is shown
            ' in a modal box before the indicator is cleared, so progress stays visible until the
            ' box is closed.
            Case SQLTableEvents.DisplayError
                If MyData IsNot Nothing Then
                    MyError = TryCast(MyData, Cydalio.Common.ErrorInfo.ApplicationError)
                    If Not String.IsNullOrEmpty(MyError.Description) Then
                        MessageBox.Show(MyError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    End If
                End If
                SetPanelProgress(String.Empty, False)
            Case SQLTableEvents.QueryCancelled
                SetPanelProgress(String.Empty, False)
            Case SQLTableEvents.CancellingQuery
                SetPanelProgress("Cancelling query...", True)
            Case Else
        End Select
    End Sub

End Class
