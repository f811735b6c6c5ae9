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
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Private Sub OnQuadrantMenuClick(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyColorButton As RibbonButton
        Dim MyColor2Button As RibbonButton
        Dim MyButton As RibbonButton
        Dim MyGraph As Cydalio.BIAnalysis.RankStability.RankQuadrantGraph
        Dim Index As Integer

        ' While this flag is set, picks are neither applied to the chart nor loaded from it.
        If mvarStyleFieldChanged Then Exit Sub

        If MySender Is Nothing Then Exit Sub

        MyGraph = RankQuadrantGraph

        If MyGraph Is Nothing Then Exit Sub

        ' Three senders are handled. The first picker sets the main colour of the area selected in
        ' the combo. The second picker sets that area's second colour. An area button loads both
        ' of that area's colours back into the pickers.
        Select Case True
            Case MySender Is RCBQuadrantColor
                MyColorButton = CType(RCBQuadrantColors.SelectedItem, RibbonButton)

                If MyColorButton Is Nothing Then
                    Exit Sub
                ElseIf MyColorButton.Tag Is Nothing Then
                    Exit Sub
                ElseIf MyColorButton.Tag.GetType IsNot GetType(QuadrantColors) Then
                    Exit Sub
                End If

                Index = CInt(MyColorButton.Tag)

                ' Tag numbers 0 to 3 are the four quadrants and 4 is the centre. Any other value
                ' changes nothing.
                Select Case Index
                    Case 0
                        MyGraph.FirstQuadrantColor = RCBQuadrantColor.Color
                    Case 1
                        MyGraph.SecondQuadrantColor = RCBQuadrantColor.Color
                    Case 2
                        MyGraph.ThirdQuadrantColor = RCBQuadrantColor.Color
                    Case 3
                        MyGraph.FourthQuadrantColor = RCBQuadrantColor.Color
                    Case 4
                        MyGraph.CenterColor = RCBQuadrantColor.Color
                    Case Else
                End Select

            Case MySender Is RCBQuadrantColor2
                ' The second picker uses the same combo selection as the first, so both pickers
                ' always edit the same area.
                MyColor2Button = CType(RCBQuadrantColors.SelectedItem, RibbonButton)

                If MyColor2Button Is Nothing Then
                    Exit Sub
                ElseIf MyColor2Button.Tag Is Nothing Then
                    Exit Sub
                ElseIf MyColor2Button.Tag.GetType IsNot GetType(QuadrantColors) Then
                    Exit Sub
                End If

                Index = CInt(MyColor2Button.Tag)

                Select Case Index
                    Case 0
                        MyGraph.FirstQuadrantColor2 = RCBQuadrantColor2.Color
                    Case 1
                        MyGraph.SecondQuadrantColor2 = RCBQuadrantColor2.Color
                    Case 2
                        MyGraph.ThirdQuadrantColor2 = RCBQuadrantColor2.Color
                    Case 3
                        MyGraph.FourthQuadrantColor2 = RCBQuadrantColor2.Color
                    Case 4
                        MyGraph.CenterColor2 = RCBQuadrantColor2.Color
                    Case Else
                End Select

            Case Else
                ' Senders that are not area buttons carrying a QuadrantColors tag fall through the
                ' checks below and do nothing.
                MyButton = TryCast(MySender, RibbonButton)

                If MyButton Is Nothing Then
                    Exit Sub
                ElseIf MyButton.Tag Is Nothing Then
                    Exit Sub
                ElseIf MyButton.Tag.GetType IsNot GetType(QuadrantColors) Then
                    Exit Sub
                End If

                Index = CInt(MyButton.Tag)

                Select Case Index
                    Case 0
                        RCBQuadrantColor.Color = MyGraph.FirstQuadrantColor
                        RCBQuadrantColor2.Color = MyGraph.FirstQuadrantColor2
                    Case 1
                        RCBQuadrantColor.Color = MyGraph.SecondQuadrantColor
                        RCBQuadrantColor2.Color = MyGraph.SecondQuadrantColor2
                    Case 2
                        RCBQuadrantColor.Color = MyGraph.ThirdQuadrantColor
                        RCBQuadrantColor2.Color = MyGraph.ThirdQuadrantColor2
                    Case 3
                        RCBQuadrantColor.Color = MyGraph.FourthQuadrantColor
                        RCBQuadrantColor2.Color = MyGraph.FourthQuadrantColor2
                    Case 4
                        RCBQuadrantColor.Color = MyGraph.CenterColor
                        RCBQuadrantColor2.Color = MyGraph.CenterColor2
                    Case Else
                End Select
        End Select
    End Sub

#Region " ISQLTableEvents "

    ''' <summary>
    ''' Turns query stage events into status bar progress text. Events are ignored unless the sender
    ''' has a panel of exactly type SmartPanel with a non-empty ID.
    ''' </summary>
    Public Sub OnSQLTableEvents(ByRef MySender As Cydalio.Win.OLAP.SQLTable, _
                    ByVal MyProperty As Cydalio.Win.OLAP.SQLTableEvents, _
                    ByRef MyData As Object) Implements Cydalio.Win.OLAP.ISQLTableEvents.OnSQLTableEvents

        Dim MySmartPanel As SmartPanel
        Dim MyPanelID As String

        Dim MyError As ApplicationError

        If MySender Is Nothing Then
            Exit Sub
        ElseIf MySender.SmartPanel Is Nothing Then
            Exit Sub
        ElseIf MySender.SmartPanel.GetType IsNot GetType(SmartPanel) Then
            Exit Sub
        End If

        MySmartPanel = CType(MySender.SmartPanel, SmartPanel)

        MyPanelID = MySmartPanel.ID

        If String.IsNullOrEmpty(MyPanelID) Then Exit Sub

        Select Case MyProperty
            Case SQLTableEvents.AnalyzingSQL
                SetPanelProgress("Analyzing query...", True)
            ' No progress change here, so the analyzing text stays up until the next stage
            ' replaces it.
            Case SQLTableEvents.AnalyzingCompleted
            Case SQLTableEvents.ExecutingQuery
                SetPanelProgress("Executing query...", True)
            Case SQLTableEvents.Display
                SetPanelProgress("Displaying...", True)
            Case SQLTableEvents.ExecutingCompleted
                ' Execution end, display end, errors and cancellation all clear the text and turn
                ' progress off.
                SetPanelProgress(String.Empty, False)
            Case SQLTableEvents.DisplayCompleted
                SetPanelProgress(String.Empty, False)
            Case SQLTableEvents.DisplayError
                ' A dialog is shown only when the error has a message.
                If MyData IsNot Nothing Then
                    MyError = TryCast(MyData, Cydalio.Common.ErrorInfo.ApplicationError)
                    If Not String.IsNullOrEmpty(MyError.Message) Then
                        MessageBox.Show(MyError.Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    End If
                End If
                ' MessageBox.Show is modal, so the progress indicator stays on until the user
                ' closes the error dialog.
                SetPanelProgress(String.Empty, False)
            Case SQLTableEvents.QueryCancelled
                SetPanelProgress(String.Empty, False)
            Case SQLTableEvents.CancellingQuery
                SetPanelProgress("Cancelling query...", True)
            Case Else
        End Select
    End Sub

#End Region

#Region " SQLForm "

    ''' <summary>
    ''' Returns Nothing when there is no current sheet or the sheet has no query table.
    ''' </summary>
    Public ReadOnly Property SQLTable() As Cydalio.Win.OLAP.SQLTable Implements Cydalio.Win.OLAP.ISQLTableEvents.SQLTable
        Get
            Dim sheet As Cydalio.Win.OLAP.Source.CVReportSheet

            ' Reads the current sheet once, so the checks and the returned table all come from the
            ' same sheet.
            sheet = CurrentSheet

            If sheet Is Nothing Then
                Return Nothing
            ElseIf sheet.SQLTable Is Nothing Then
                Return Nothing
            Else
                Return sheet.SQLTable
            End If
        End Get
    End Property

#End Region

End Class
