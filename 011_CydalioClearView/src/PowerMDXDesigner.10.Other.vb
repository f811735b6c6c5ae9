' Left out (README): members written for another design of the form (controls, history and pivot objects its designer does not hold), moved line for line from PowerMDXDesigner.10.vb; the plain versions the built form needs are in PowerMDXDesigner.Gaps.vb.

Imports System.ComponentModel
Imports System.Xml.XPath
Imports System.Runtime.InteropServices
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Actions
Imports Cydalio.Common.Utilities
Imports Cydalio.Common.IO
Imports Cydalio.Common.WinControls
Imports Cydalio.Common.Interfaces
Imports Cydalio.Win.Common.WinControls
Imports Cydalio.Win.Controls
Imports Cydalio.Win.IO
Imports Cydalio.Excel.IO
Imports Cydalio.Excel.Objects
Imports Cydalio.Excel.Worksheet
Imports Cydalio.Win
Imports Cydalio.Win.Objects
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Actions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Utilities
Imports Cydalio.OlapServer
Imports chatAll = Cydalio.Common.Constants.All
Imports Cydalio.Solutions
Imports Cydalio.Win.SQL
Imports C1.C1Excel
Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Schema

Partial Public Class PowerMDXDesigner

    ''' <summary>
    ''' Every branch acts on the document at D(1, 1); where DocumentState is checked, a Design state
    ''' falls into an empty case, so no progress message or Excel work runs while designing.
    ''' </summary>
    Public Sub OnPivotTableEvents(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object) Implements Cydalio.Win.OLAP.IPivotTableEvents.OnPivotTableEvents

        Dim SkipOnQueryChange As Boolean


        Select Case MyProperty
            Case PivotTableEvents.QueryFinished

                SkipOnQueryChange = D(1, 1).VisualPivot Is Nothing

                ' Finished queries are analysed only outside the two design states, with the
                ' progress text set before the analysis starts.
                Select Case D(1, 1).DocumentState
                    Case DocumentStateEnum.Design, DocumentStateEnum._dsnDesignConsole
                    Case Else : SetPanelProgress("Analyzing query...", True) : ExcelAnalyseQuery(D(1, 1))
                End Select

            Case PivotTableEvents.QueryReady
                Select Case D(1, 1).DocumentState
                    Case DocumentStateEnum.Design, DocumentStateEnum._dsnDesignConsole
                    Case Else : SetPanelProgress("Executing query...", True)
                End Select

            Case PivotTableEvents.QueryProcessed
                SetPanelProgress("Displaying...", True)

            ' Only Design is skipped here, so a _dsnDesignConsole document still reruns its visual
            ' pivot's query change and the analysis.
            Case PivotTableEvents.ChartValueMeasures
                Select Case D(1, 1).DocumentState
                    Case DocumentStateEnum.Design
                    Case Else : D(1, 1).VisualPivot.OnQueryChanged(True) : ExcelAnalyseQuery(D(1, 1))
                End Select

            ' The three tick events lead to segmentation, distribution and de-segmentation runs,
            ' each announced on the status bar first and each skipped in Design.
            Case PivotTableEvents.PivotTimerTicks

                Select Case D(1, 1).DocumentState
                    Case DocumentStateEnum.Design
                    Case Else : SetPanelProgress("Running Segmentation Analysis...", True) : ExcelSegmentation(D(1, 1))
                End Select

            Case PivotTableEvents.PivotPeriodTicks

                Select Case D(1, 1).DocumentState
                    Case DocumentStateEnum.Design
                    Case Else : SetPanelProgress("Running Distribution Analysis...", True) : ExcelDistribute(D(1, 1))
                End Select

            Case PivotTableEvents.PivotValueTicks

                Select Case D(1, 1).DocumentState
                    Case DocumentStateEnum.Design
                    Case Else : SetPanelProgress("Removing Segmentation Analysis...", True) : ExcelDeSegmentation(D(1, 1))
                End Select

            Case 13

            ' MyData must hold a PivotItems array; any other non-Nothing value makes the CType
            ' throw.
            Case PivotTableEvents.GridChartPageFieldChanged
                ExcelSetLegend(D(1, 1), CType(MyData, PivotItems()))

            Case PivotTableEvents.ChartEndUpdating

            Case PivotTableEvents.GridEntriesRemoved

                ' The gridbar's dimension comes from the document at the gridbar's own
                ' DocumentIndex rather than from D(1, 1).
                QueryGridbar.Dimension = D(QueryGridbar.DocumentIndex).ExcelPivotTable.TableDimension
                ' CBool turns any non-zero column-axis count into True, and And evaluates both
                ' sides: two column entries with an empty gridbar give True, and no column entries
                ' give False.
                SkipOnQueryChange = CBool(D(1, 1).ExcelPivotTable.CountEntries(PivotAxis.ColumnAxis)) _
                    And QueryGridbar.Entries.Count = 0

            Case PivotTableEvents.PivotEntriesAdded

            Case PivotTableEvents.PivotEntriesRemoved

            Case PivotTableEvents.PivotEntriesMoved

            Case PivotTableEvents.GridChartLeft, PivotTableEvents.GridChartRight

            ' Cancelling reports first, then stops the query, hides the query's own progress bar,
            ' calls SetPanelProgress with the default text and False, and rebuilds the panel menu
            ' items.
            Case PivotTableEvents.Cancel

                SetPanelProgress("Cancelling query...", True)
                CancelQuery(D(1, 1))
                D(1, 1).Query.ProgressBar.Visible = False
                SetPanelProgress(, False)
                InitPanelMenuItems(Panel)

        End Select

    End Sub

    ''' <summary>
    ''' Each label is reset to its bracketed default with a cleared tooltip before any document is
    ''' read, so with no current document or query the defaults stay.
    ''' </summary>
    Public Sub SetStatusBarMenus() Implements IStatusBar.SetStatusBarMenus
        Dim TempBool As Boolean

        ChartTypeEditor.Text = "(" & CurrentChartType & ")"
        ModelBoxEditor.Text = "(" & CurrentSliceModel & ")"
        QueryStatusLabel.Text = "(" & CurrentOption & ")"

        ChartTypeEditor.ToolTipText = String.Empty
        ModelBoxEditor.ToolTipText = String.Empty
        QueryStatusLabel.ToolTipText = String.Empty

        ' A status image is assigned only when the label has none, so an image set elsewhere is
        ' kept.
        TempBool = QueryStatusLabel.Image Is Nothing
        If TempBool Then
            QueryStatusLabel.Image = StatusImageList.Images(34)
        End If

        ' AndAlso keeps Query from being read when there is no current document.
        TempBool = CurrentDocument IsNot Nothing AndAlso CurrentDocument.Query IsNot Nothing

        If TempBool Then
            ' The chart type, model and query text replace the defaults.
            ChartTypeEditor.Text = CStr(CurrentDocument.Query.ChartType)
            ModelBoxEditor.Text = CurrentDocument.Query.Model.ToString()
            QueryStatusLabel.Text = CurrentDocument.Query.ToString()
        End If
    End Sub

End Class
