' Copies what a source SmartPanel shows into the sheet's current panel, choosing a path by the
' type of the source panel's first control. Pivot tables, SQL tables, segmentation, rank trend,
' web, report and KPI views are cloned into an empty target and, for query-backed types, run at
' once. Graphs are rebuilt against the pivot or rank table in the panel named by their SourceName
' in the owner document. Query runs are always bracketed by Executing and Executed document events
' and wait by pumping the message loop until the queued execute call completes.
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions
Imports System.Windows.Forms
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Adomd
Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Reporting

Partial Public MustInherit Class CVReportSheet
    Inherits C1DockingTabPage

    Implements IColorSchema, ILocalization

    ''' <summary>
    ''' Only the first control of each panel is considered, both in MySource and in
    ''' mvarCurrentPanel. Most branches act only when the target panel is empty, so a drop onto an
    ''' occupied panel does nothing. The one exception is an online pivot table dropped onto a pivot
    ''' table, which merges into it.
    ''' </summary>
    Private Sub DropItemOnCurrentPanel(ByVal MySource As SmartPanel)

        ' A source panel with no controls has nothing to copy, and the Controls(0) lookups below
        ' would fail on it.
        If MySource.Controls.Count = 0 Then
            Return
        End If

        ' BaseType compares against the direct parent only. A control whose type is PivotTable
        ' itself, or a grandchild of it, does not match here and falls through to the later
        ' branches. The same holds for the graph checks below, while the SQL, segmentation, rank,
        ' web, report and KPI checks compare the exact runtime type.
        If MySource.Controls(0).GetType().BaseType Is GetType(PivotTable) Then
            Dim mPivotSource As PivotTable
            mPivotSource = CType(MySource.Controls(0), PivotTable)

            ' Online pivots are cloned whole and re-query their source. Offline pivots are rebuilt
            ' from a clone of their in-memory SourceTable. The mode decides which copy path keeps
            ' the data available.
            Select Case mPivotSource.QueryUsageMode

                Case QueryUsageMode.Online
                    ' An empty target receives a new copy. An occupied target is handled by the
                    ' merge branch below.
                    If mvarCurrentPanel.Controls.Count = 0 Then
                        Dim mPivotTable As PivotTable
                        Dim mResult As IAsyncResult

                        ' A clone is added so the dragged panel keeps its own control; moving the
                        ' same instance would take it out of its original parent.
                        mPivotTable = CType(mPivotSource.Clone(), PivotTable)
                        If mPivotTable IsNot Nothing Then
                            mPivotTable.InitializeView()
                            mPivotTable.SetOwnerPanel(mvarCurrentPanel)
                            mvarCurrentPanel.Controls.Add(mPivotTable)
                        End If

                        ' Execution is started only when the clone's exact type is
                        ' AdomdPivotTable. Other pivot subclasses are added without a query run.
                        If mvarCurrentPanel.Controls(0).GetType() Is GetType(AdomdPivotTable) Then
                            ' Executing is raised before the run and Executed after it, so
                            ' listeners see the whole query bracketed by the pair.
                            Me.OnDocumentEvent(CVDocumentEvents.Executing, Nothing)
                            ' BeginInvoke queues ExecuteSmartPanel onto this control's UI thread
                            ' with the target panel as its argument. The loop below lets the
                            ' message loop run it while the method waits for its result.
                            mResult = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), mvarCurrentPanel)

                            ' Application.DoEvents pumps pending messages, which gives the queued
                            ' call a chance to run. The loop ends once the IAsyncResult reports
                            ' completion, so Executed is raised only after ExecuteSmartPanel has
                            ' returned.
                            Do While Not mResult.IsCompleted
                                Application.DoEvents()
                                mResult.AsyncWaitHandle.WaitOne(-1, False)
                            Loop

                            Me.OnDocumentEvent(CVDocumentEvents.Executed, Nothing)
                        End If

                    ElseIf mvarCurrentPanel.Controls.Count > 0 Then
                        ' Merging requires the existing control to be a direct subclass of
                        ' PivotTable. Any other control in the target leaves it unchanged.
                        Select Case True
                            Case mvarCurrentPanel.Controls(0).GetType().BaseType Is GetType(PivotTable)
                                ' The dropped pivot's definition is folded into the pivot already
                                ' in the target instead of replacing it.
                                CType(mvarCurrentPanel.Controls(0), PivotTable).Merge(mPivotSource)
                        End Select
                    End If

                Case QueryUsageMode.Offline
                    If mvarCurrentPanel.Controls.Count = 0 Then
                        Dim mSmartTable As Cydalio.Olap.Data.SmartTable
                        Dim mPivotTable As PivotTable
                        Dim mResult As IAsyncResult

                        ' Only the data table is cloned; the pivot is then built around that copy.
                        ' The source pivot's data and the new view therefore do not share one
                        ' table instance.
                        mSmartTable = CType(mPivotSource.SourceTable.Clone(), Cydalio.Olap.Data.SmartTable)
                        If mSmartTable IsNot Nothing Then
                            ' The layout is copied onto the cloned table before CreatePivotTable,
                            ' so the new pivot starts with the same arrangement as the dragged
                            ' one.
                            mSmartTable.Layout = mPivotSource.Layout
                            mPivotTable = CType(mSmartTable.CreatePivotTable(mPivotSource), PivotTable)

                            If mPivotTable IsNot Nothing Then
                                ' The color schema is set before InitializeView, so the view is
                                ' built with this sheet's colors rather than the source's.
                                mPivotTable.ColorSchema = Me.ColorSchema
                                mPivotTable.SetOwnerPanel(mvarCurrentPanel)
                                mPivotTable.InitializeView()
                                mvarCurrentPanel.Controls.Add(mPivotTable)
                            End If

                            ' Even an offline copy is executed when the created pivot's exact type
                            ' is AdomdPivotTable. The wait loop mirrors the online path.
                            If mvarCurrentPanel.Controls(0).GetType() Is GetType(AdomdPivotTable) Then
                                Me.OnDocumentEvent(CVDocumentEvents.Executing, Nothing)
                                mResult = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), mvarCurrentPanel)

                                Do While Not mResult.IsCompleted
                                    Application.DoEvents()
                                    mResult.AsyncWaitHandle.WaitOne(-1, False)
                                Loop

                                Me.OnDocumentEvent(CVDocumentEvents.Executed, Nothing)
                            End If
                        End If
                    End If

            End Select

            'Pivot Graph
        ElseIf MySource.Controls(0).GetType().BaseType Is GetType(PivotGraph) Then
            ' A graph is only placed into an empty panel; dropping one onto occupied content is
            ' ignored.
            If mvarCurrentPanel.Controls.Count > 0 Then
                Return
            End If

            Dim mGraphSource As PivotGraph
            Dim mSourceName As String
            Dim mSourcePanel As SmartPanel

            mGraphSource = CType(MySource.Controls(0), PivotGraph)
            ' The graph does not carry its own data. SourceName names the panel whose pivot table
            ' feeds it, and that panel is looked up below.
            mSourceName = CType(MySource.Controls(0), PivotGraph).SourceName

            ' Without an owner document there is no way to resolve the source panel by name.
            If mvarOwnerDocument Is Nothing Then
                Return
            End If

            If String.IsNullOrEmpty(mSourceName) Then
                Return
            End If

            ' The new graph binds to the live pivot table in the named panel, not to the dragged
            ' graph. Both graphs therefore draw from the same pivot data.
            mSourcePanel = CType(mvarOwnerDocument.FindPanel(mSourceName), SmartPanel)
            If mSourcePanel IsNot Nothing Then
                If mSourcePanel.Controls.Count <= 0 Then
                    Return
                End If

                Select Case True
                    Case mSourcePanel.Controls(0).GetType().BaseType Is GetType(PivotTable)
                        Dim mPivotTarget As PivotTable
                        Dim mPivotMeasure As PivotMeasure
                        Dim mSeries As PivotMeasures
                        Dim mSecondarySeries As PivotMeasures
                        Dim mSeriesNames() As String
                        Dim mSecondaryNames() As String
                        Dim mVisualSetting As PivotGraphSetting
                        Dim mVisualGraph As PivotGraph

                        mPivotTarget = CType(mSourcePanel.Controls(0), PivotTable)
                        ' SeriesName is first tried as one measure name. Only when no measure
                        ' matches the whole string is it treated as a '|'-separated list.
                        mPivotMeasure = mPivotTarget.Measures(mGraphSource.SeriesName)
                        mSeries = New PivotMeasures

                        If mPivotMeasure Is Nothing Then
                            ' Example: a SeriesName of "Sales||Cost" with no measure of that exact
                            ' name splits into "Sales", "", "Cost". The empty segment is skipped,
                            ' and each remaining name is added only if the pivot has that measure.
                            ' If only "Sales" exists, the series holds one measure.
                            mSeriesNames = mGraphSource.SeriesName.Split("|"c)
                            If mSeriesNames IsNot Nothing AndAlso mSeriesNames.Length > 0 Then
                                For Each mSeriesName As String In mSeriesNames
                                    If Not String.IsNullOrEmpty(mSeriesName) Then
                                        If mPivotTarget.Measures(mSeriesName) IsNot Nothing Then
                                            mSeries.Add(mPivotTarget.Measures(mSeriesName))
                                        End If
                                    End If
                                Next
                            End If
                        Else
                            mSeries.Add(mPivotMeasure)
                        End If

                        ' The secondary series list is always created, even empty, so the
                        ' PivotGraph constructor below never receives Nothing for it.
                        mSecondarySeries = New PivotMeasures

                        ' The secondary series is optional. It is resolved by the same
                        ' whole-name-then-split rule as the primary series.
                        If Not String.IsNullOrEmpty(mGraphSource.SecondarySeriesName) Then
                            mPivotMeasure = mPivotTarget.Measures(mGraphSource.SecondarySeriesName)
                            If mPivotMeasure Is Nothing Then
                                mSecondaryNames = mGraphSource.SecondarySeriesName.Split("|"c)
                                If mSecondaryNames IsNot Nothing AndAlso mSecondaryNames.Length > 0 Then
                                    For Each mSecondaryName As String In mSecondaryNames
                                        If Not String.IsNullOrEmpty(mSecondaryName) Then
                                            If mPivotTarget.Measures(mSecondaryName) IsNot Nothing Then
                                                mSecondarySeries.Add(mPivotTarget.Measures(mSecondaryName))
                                            End If
                                        End If
                                    Next
                                End If
                            Else
                                mSecondarySeries.Add(mPivotMeasure)
                            End If
                        End If

                        ' A graph needs at least one primary measure. When no name resolved, the
                        ' drop ends with the target panel still empty.
                        If mSeries.Count <= 0 Then
                            Return
                        End If

                        ' The sheet's "DEFAULT" setting is the fallback. It is replaced when the
                        ' dragged graph has a setting of its own.
                        mVisualSetting = CType(Me.PivotGraphSettings.Item("DEFAULT"), PivotGraphSetting)
                        If mGraphSource.Setting IsNot Nothing Then
                            ' UpdateSetting runs before cloning, so the copy reflects the dragged
                            ' graph's current on-screen state. The clone keeps later edits on
                            ' either graph from affecting the other.
                            mGraphSource.UpdateSetting()
                            mVisualSetting = CType(mGraphSource.Setting.Clone(), PivotGraphSetting)
                        End If

                        mVisualGraph = New PivotGraph(mPivotTarget, mVisualSetting, mSeries, mSecondarySeries)
                        If mVisualGraph IsNot Nothing Then
                            ' The image list is assigned before InitializeView, so the view can
                            ' use it while building.
                            mVisualGraph.ImageList16 = Me.ImageList16
                            mVisualGraph.InitializeView()
                            mVisualGraph.SetOwnerPanel(mvarCurrentPanel)
                            mvarCurrentPanel.Controls.Add(mVisualGraph)
                            ' DrawGraph is called only after the graph is added to the panel, once
                            ' it has a parent to render into.
                            mVisualGraph.DrawGraph()
                        End If
                End Select
            End If

            'Graph3D
        ElseIf MySource.Controls(0).GetType().BaseType Is GetType(PivotGraph3D) Then
            If mvarCurrentPanel.Controls.Count > 0 Then
                Return
            End If

            Dim mGraph3DSource As PivotGraph3D
            Dim mSourceName As String
            Dim mSourcePanel As SmartPanel

            mGraph3DSource = CType(MySource.Controls(0), PivotGraph3D)
            mSourceName = CType(MySource.Controls(0), PivotGraph3D).SourceName

            If mvarOwnerDocument Is Nothing Then
                Return
            End If

            If String.IsNullOrEmpty(mSourceName) Then
                Return
            End If

            mSourcePanel = CType(mvarOwnerDocument.FindPanel(mSourceName), SmartPanel)
            If mSourcePanel IsNot Nothing Then
                If mSourcePanel.Controls.Count <= 0 Then
                    Return
                End If

                Select Case True
                    Case mSourcePanel.Controls(0).GetType().BaseType Is GetType(PivotTable)
                        Dim mPivotTarget As PivotTable
                        Dim mPivotMeasure As PivotMeasure
                        Dim mSeries As PivotMeasures
                        Dim mSeriesNames() As String
                        Dim mVisualSetting As PivotGraph3DSetting

                        mPivotTarget = CType(mSourcePanel.Controls(0), PivotTable)
                        ' As for 2D graphs, the whole SeriesName is tried as one measure before it
                        ' is split on '|'.
                        mPivotMeasure = mPivotTarget.Measures(mGraph3DSource.SeriesName)
                        mSeries = New PivotMeasures

                        If mPivotMeasure Is Nothing Then
                            mSeriesNames = mGraph3DSource.SeriesName.Split("|"c)
                            If mSeriesNames IsNot Nothing AndAlso mSeriesNames.Length > 0 Then
                                For Each mSeriesName As String In mSeriesNames
                                    If Not String.IsNullOrEmpty(mSeriesName) Then
                                        If mPivotTarget.Measures(mSeriesName) IsNot Nothing Then
                                            mSeries.Add(mPivotTarget.Measures(mSeriesName))
                                        End If
                                    End If
                                Next
                            End If
                        End If

                        ' Either the whole name matched a measure or at least one split name did;
                        ' with neither there is nothing to plot.
                        If mPivotMeasure Is Nothing AndAlso mSeries.Count <= 0 Then
                            Return
                        End If

                        ' A fresh default setting is used unless the dragged 3D graph has its own.
                        ' If it does, that setting is updated and cloned as for 2D graphs.
                        mVisualSetting = New PivotGraph3DSetting()
                        If mGraph3DSource.Setting IsNot Nothing Then
                            mGraph3DSource.UpdateSetting()
                            mVisualSetting = CType(mGraph3DSource.Setting.Clone(), PivotGraph3DSetting)
                        End If

                        Dim mVisualGraph3D As PivotGraph3D = Nothing
                        ' A whole-name match uses the single-measure constructor. Otherwise the
                        ' resolved list is passed, so a name like "A|B" becomes a two-measure
                        ' graph only when no measure is literally called "A|B".
                        If mPivotMeasure IsNot Nothing Then
                            mVisualGraph3D = New PivotGraph3D(mPivotTarget, mVisualSetting, mPivotMeasure)
                        ElseIf mSeries.Count > 0 Then
                            mVisualGraph3D = New PivotGraph3D(mPivotTarget, mVisualSetting, mSeries)
                        End If

                        If mVisualGraph3D IsNot Nothing Then
                            mVisualGraph3D.ImageList16 = Me.ImageList16
                            mVisualGraph3D.InitializeView()
                            mVisualGraph3D.SetOwnerPanel(mvarCurrentPanel)
                            mvarCurrentPanel.Controls.Add(mVisualGraph3D)
                            mVisualGraph3D.DrawGraph()
                        End If
                End Select
            End If

            'Rank quadrant
        ElseIf MySource.Controls(0).GetType().BaseType Is GetType(RankQuadrantGraph) Then
            ' Quadrant graphs, like other graphs, are placed only into an empty panel.
            If mvarCurrentPanel.Controls.Count > 0 Then
                Return
            End If

            Dim mQuadrantSource As RankQuadrantGraph
            Dim mSourceName As String
            Dim mSourcePanel As SmartPanel

            mQuadrantSource = CType(MySource.Controls(0), RankQuadrantGraph)
            mSourceName = CType(MySource.Controls(0), RankQuadrantGraph).SourceName

            If mvarOwnerDocument Is Nothing Then
                Return
            End If

            If String.IsNullOrEmpty(mSourceName) Then
                Return
            End If

            mSourcePanel = CType(mvarOwnerDocument.FindPanel(mSourceName), SmartPanel)
            If mSourcePanel IsNot Nothing Then
                If mSourcePanel.Controls.Count <= 0 Then
                    Return
                End If

                Select Case True
                    ' The source panel must hold a direct subclass of RankTrendTable. The new
                    ' quadrant graph is produced by that table, so it reflects the table's current
                    ' data.
                    Case mSourcePanel.Controls(0).GetType().BaseType Is GetType(RankTrendTable)
                        Dim mRankTrendTable As RankTrendTable
                        mRankTrendTable = CType(mSourcePanel.Controls(0), RankTrendTable)

                        Dim mQuadrantGraph As RankQuadrantGraph = Nothing
                        mQuadrantGraph = CType(mRankTrendTable.CreateQuadrantGraph(), RankQuadrantGraph)

                        If mQuadrantGraph IsNot Nothing Then
                            mQuadrantGraph.InitializeView()
                            mQuadrantGraph.SetOwnerPanel(mvarCurrentPanel)
                            mvarCurrentPanel.Controls.Add(mQuadrantGraph)
                            mQuadrantGraph.DrawGraph()
                        End If
                End Select
            End If

            'SQL table
        ElseIf MySource.Controls(0).GetType() Is GetType(SQLTable) Then
            Dim mSQLSource As SQLTable
            Dim mSQLTable As SQLTable
            Dim mResult As IAsyncResult

            mSQLSource = CType(MySource.Controls(0), SQLTable)

            If mvarCurrentPanel.Controls.Count = 0 Then
                mSQLTable = CType(mSQLSource.Clone(), SQLTable)
                If mSQLTable IsNot Nothing Then
                    mSQLTable.InitializeView()
                    mSQLTable.SetOwnerPanel(mvarCurrentPanel)
                    mvarCurrentPanel.Controls.Add(mSQLTable)
                    ' The panel caption is copied from the cloned SQL table so the target is
                    ' labelled the same as the source.
                    mvarCurrentPanel.Caption = mSQLTable.Caption
                End If

                ' The count check guards Controls(0) for the case where the clone came back as
                ' Nothing and nothing was added.
                If mvarCurrentPanel.Controls.Count > 0 AndAlso mvarCurrentPanel.Controls(0).GetType() Is GetType(SQLTable) Then
                    Me.OnDocumentEvent(CVDocumentEvents.Executing, Nothing)
                    ' The cloned SQL table is run through the same ExecuteSmartPanel path, inside
                    ' the Executing/Executed pair.
                    mResult = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), mvarCurrentPanel)

                    Do While Not mResult.IsCompleted
                        Application.DoEvents()
                        mResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop

                    Me.OnDocumentEvent(CVDocumentEvents.Executed, Nothing)
                End If
            End If

            'Segmentation
        ElseIf MySource.Controls(0).GetType() Is GetType(AdomdSegmentationControl) Then
            Dim mSegmentationSource As AdomdSegmentationControl
            Dim mSegmentation As SegmentationControl
            Dim mResult As IAsyncResult

            mSegmentationSource = CType(MySource.Controls(0), AdomdSegmentationControl)

            If mvarCurrentPanel.Controls.Count = 0 Then
                ' The clone is cast to the base SegmentationControl. Execution below still
                ' requires its exact type to be AdomdSegmentationControl.
                mSegmentation = CType(mSegmentationSource.Clone(), SegmentationControl)
                If mSegmentation IsNot Nothing Then
                    ' The color schema is applied before InitializeView, matching the pivot and
                    ' rank paths.
                    mSegmentation.ColorSchema = Me.ColorSchema
                    mSegmentation.InitializeView()
                    mSegmentation.SetOwnerPanel(mvarCurrentPanel)
                    mvarCurrentPanel.Controls.Add(mSegmentation)
                End If

                If mvarCurrentPanel.Controls.Count > 0 AndAlso mvarCurrentPanel.Controls(0).GetType() Is GetType(AdomdSegmentationControl) Then
                    Me.OnDocumentEvent(CVDocumentEvents.Executing, Nothing)
                    mResult = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), mvarCurrentPanel)

                    Do While Not mResult.IsCompleted
                        Application.DoEvents()
                        mResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop

                    Me.OnDocumentEvent(CVDocumentEvents.Executed, Nothing)
                End If
            End If

            'Rank trend
        ElseIf MySource.Controls(0).GetType() Is GetType(AdomdRankTrendTable) Then
            Dim mRankSource As AdomdRankTrendTable
            Dim mRankTable As RankTrendTable
            Dim mResult As IAsyncResult

            mRankSource = CType(MySource.Controls(0), AdomdRankTrendTable)

            If mvarCurrentPanel.Controls.Count = 0 Then
                ' The clone is typed as RankTrendTable. Only an exact AdomdRankTrendTable result
                ' is executed.
                mRankTable = CType(mRankSource.Clone(), RankTrendTable)
                If mRankTable IsNot Nothing Then
                    mRankTable.ColorSchema = Me.ColorSchema
                    mRankTable.InitializeView()
                    mRankTable.SetOwnerPanel(mvarCurrentPanel)
                    mvarCurrentPanel.Controls.Add(mRankTable)
                End If

                If mvarCurrentPanel.Controls.Count > 0 AndAlso mvarCurrentPanel.Controls(0).GetType() Is GetType(AdomdRankTrendTable) Then
                    Me.OnDocumentEvent(CVDocumentEvents.Executing, Nothing)
                    mResult = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), mvarCurrentPanel)

                    Do While Not mResult.IsCompleted
                        Application.DoEvents()
                        mResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop

                    Me.OnDocumentEvent(CVDocumentEvents.Executed, Nothing)
                End If
            End If

            'Web browser
        ElseIf MySource.Controls(0).GetType() Is GetType(WebBrowserSource) Then
            Dim mWebSource As WebBrowserSource
            Dim mWebBrowser As WebBrowserSource
            Dim mResult As IAsyncResult

            mWebSource = CType(MySource.Controls(0), WebBrowserSource)

            If mvarCurrentPanel.Controls.Count = 0 Then
                ' Web browser copies skip InitializeView. They are only attached to the panel and
                ' then executed.
                mWebBrowser = CType(mWebSource.Clone(), WebBrowserSource)
                If mWebBrowser IsNot Nothing Then
                    mWebBrowser.SetOwnerPanel(mvarCurrentPanel)
                    mvarCurrentPanel.Controls.Add(mWebBrowser)
                End If

                If mvarCurrentPanel.Controls.Count > 0 AndAlso mvarCurrentPanel.Controls(0).GetType() Is GetType(WebBrowserSource) Then
                    Me.OnDocumentEvent(CVDocumentEvents.Executing, Nothing)
                    mResult = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), mvarCurrentPanel)

                    Do While Not mResult.IsCompleted
                        Application.DoEvents()
                        mResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop

                    Me.OnDocumentEvent(CVDocumentEvents.Executed, Nothing)
                End If
            End If

            'Report viewer
        ElseIf MySource.Controls(0).GetType() Is GetType(ReportViewerSource) Then
            Dim mReportSource As ReportViewerSource
            Dim mReportViewer As ReportViewerSource
            Dim mResult As IAsyncResult

            mReportSource = CType(MySource.Controls(0), ReportViewerSource)

            If mvarCurrentPanel.Controls.Count = 0 Then
                mReportViewer = CType(mReportSource.Clone(), ReportViewerSource)
                If mReportViewer IsNot Nothing Then
                    ' Report viewer copies are also added without InitializeView before execution.
                    mReportViewer.SetOwnerPanel(mvarCurrentPanel)
                    mvarCurrentPanel.Controls.Add(mReportViewer)
                End If

                If mvarCurrentPanel.Controls.Count > 0 AndAlso mvarCurrentPanel.Controls(0).GetType() Is GetType(ReportViewerSource) Then
                    Me.OnDocumentEvent(CVDocumentEvents.Executing, Nothing)
                    mResult = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), mvarCurrentPanel)

                    Do While Not mResult.IsCompleted
                        Application.DoEvents()
                        ' Unlike the other branches, this wait uses a zero timeout. The loop
                        ' therefore returns to DoEvents immediately each pass instead of blocking
                        ' on the handle.
                        mResult.AsyncWaitHandle.WaitOne(0, False)
                    Loop

                    Me.OnDocumentEvent(CVDocumentEvents.Executed, Nothing)
                End If
            End If

            'KPI viewer
        ElseIf MySource.Controls(0).GetType() Is GetType(KPIViewerSource) Then
            Dim mKPISource As KPIViewerSource
            Dim mKPIViewer As KPIViewerSource
            Dim mResult As IAsyncResult

            mKPISource = CType(MySource.Controls(0), KPIViewerSource)

            If mvarCurrentPanel.Controls.Count = 0 Then
                ' KPI viewers are cloned like web and report views, with no InitializeView call.
                mKPIViewer = CType(mKPISource.Clone(), KPIViewerSource)
                If mKPIViewer IsNot Nothing Then
                    mKPIViewer.SetOwnerPanel(mvarCurrentPanel)
                    mvarCurrentPanel.Controls.Add(mKPIViewer)
                End If

                If mvarCurrentPanel.Controls.Count > 0 AndAlso mvarCurrentPanel.Controls(0).GetType() Is GetType(KPIViewerSource) Then
                    Me.OnDocumentEvent(CVDocumentEvents.Executing, Nothing)
                    ' KPI views are executed through ExecuteDropToCurrentKPIViewer instead of
                    ' ExecuteSmartPanel. They still use the same delegate type, target panel
                    ' argument and event bracket.
                    mResult = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf ExecuteDropToCurrentKPIViewer), mvarCurrentPanel)

                    Do While Not mResult.IsCompleted
                        Application.DoEvents()
                        mResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop

                    Me.OnDocumentEvent(CVDocumentEvents.Executed, Nothing)
                End If
            End If

        End If

    End Sub

End Class
