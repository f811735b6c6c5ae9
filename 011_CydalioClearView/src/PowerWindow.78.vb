' Left out (README): the window's handler of table events written for another window design (status indicators, other event names, explorers and documents by name: names no part holds); the plain version is in PowerWindow.Gaps.vb.
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.Graph
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.SQL



Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements IPivotTableEvents, ISQLTableEvents, Segmentation.ISegmentationControlEvents, IStatusBar, IRankTrendTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IPivotGraph3DEvents, IPivotGraphEvents, ISmartPanel, IExplorers, Cydalio.Common.ILicense, IExecuteDocuments, ICurrentObjects, IImageList, ISuperToolTip, ILocalization, IColorSchema


#Region " OnRankTrendTableEvents "
    ''' <summary>
    ''' Reacts to progress, selection and graph-creation notifications from a rank trend table that
    ''' sits directly inside a SmartPanel belonging to a document. Start-type events show a busy
    ''' message through SetPanelProgress with True and reveal the panel's first indicator. Finish,
    ''' cancel, error and timeout events reset it to Ready with False and hide that indicator.
    ''' Errors and finished statistics also mark the document changed, guarded by IsDocumentChanged.
    ''' Member selection selects one member and redraws the table's quadrant and pivot graphs, while
    ''' the two Add events build a graph from the query in MyData and place it on a panel of the
    ''' same document.
    ''' </summary>
    Public Sub OnRankTrendTableEvents(ByRef MySender As Cydalio.Win.OLAP.RankTrendTable, ByVal MyProperty As Cydalio.Win.OLAP.RankTrendTableEvents, ByRef MyData As Object) Implements Cydalio.Win.OLAP.IRankTrendTableEvents.OnRankTrendTableEvents
        ' Tables hosted anywhere other than directly in a SmartPanel are ignored; GetType Is
        ' compares exact types, so a control derived from SmartPanel also returns here.
        If MySender Is Nothing Then Return
        If MySender.Parent Is Nothing Then Return
        If Not MySender.Parent.GetType Is GetType(SmartPanel) Then Return

        Dim MyParentPanel As SmartPanel = CType(MySender.Parent, SmartPanel)
        Dim MyDocumentID As String = MyParentPanel.DocumentID
        ' The document ID is needed later by the Add cases to find the target panel; a panel with
        ' no document ID ignores every event, progress ones included.
        If String.IsNullOrEmpty(MyDocumentID) Then Return

        Select Case MyProperty
            Case RankTrendTableEvents.ShowInfoStart
                SetPanelProgress(ResText.Themes & "...", True)

            Case RankTrendTableEvents.ShowStatisticsStart
                SetPanelProgress(ResText.Dimensions & "...", True)
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    Dim MyPanel As SmartPanel = CType(MySender.Parent, SmartPanel)
                    ' Only the first indicator is touched, and a panel with no indicators just
                    ' gets the progress text; Visible is written only when it differs.
                    If MyPanel.Indicators.Count > 0 AndAlso Not MyPanel.Indicators(0).Visible Then
                        MyPanel.Indicators(0).Visible = True
                    End If
                End If

            Case RankTrendTableEvents.ShowStatisticsFinish
                SetPanelProgress(ResStatus.Ready, False)
                ' The IsDocumentChanged check means SetDocumentChanged is called only while the
                ' document is not yet marked, not on every finished statistics run.
                If Not IsDocumentChanged Then
                    SetDocumentChanged()
                End If
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    Dim MyPanel As SmartPanel = CType(MySender.Parent, SmartPanel)
                    If MyPanel.Indicators.Count > 0 AndAlso MyPanel.Indicators(0).Visible Then
                        MyPanel.Indicators(0).Visible = False
                    End If
                End If
                ' The layout is refreshed only when the current viewer reports itself dirty.
                If Me.CurrentPanelViewer.IsDirty Then
                    Me.CurrentPanelViewer.RefreshLayout()
                End If

            ' All four ending outcomes hide the indicator and end at Ready; only ExecutionError
            ' gets the extra handling below.
            Case RankTrendTableEvents.ExecuteFinish, RankTrendTableEvents.ExecuteCancel, RankTrendTableEvents.ExecutionError, RankTrendTableEvents.ExecuteTimeout
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    Dim MyPanel As SmartPanel = CType(MySender.Parent, SmartPanel)
                    If MyPanel.Indicators.Count > 0 AndAlso MyPanel.Indicators(0).Visible Then
                        MyPanel.Indicators(0).Visible = False
                    End If
                End If
                If MyProperty = RankTrendTableEvents.ExecutionError Then
                    ' The error payload is kept only when its runtime type is exactly
                    ' ApplicationError; any other MyData leaves the indicator's error state and
                    ' the document mark unchanged.
                    If MyData IsNot Nothing AndAlso MyData.GetType Is GetType(ApplicationError) Then
                        If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                            Dim MyErrorPanel As SmartPanel = CType(MySender.Parent, SmartPanel)
                            If MyErrorPanel.Indicators.Count > 0 Then
                                ' The error object is stored on the first indicator and the
                                ' indicator is flagged as an error, after the hiding step above,
                                ' so Visible stays False here.
                                MyErrorPanel.Indicators(0).Data = MyData
                                If Not MyErrorPanel.Indicators(0).IsError Then MyErrorPanel.Indicators(0).IsError = True
                            End If
                        End If
                        If Not IsDocumentChanged Then
                            SetDocumentChanged()
                        End If
                    End If
                End If
                SetPanelProgress(ResStatus.Ready, False)

            Case RankTrendTableEvents.ShowCellsetInfo, RankTrendTableEvents.RefreshCellsetInfo
                SetPanelProgress(ResText.Information & " (Cellset info)", True)

            Case RankTrendTableEvents.ShowTrendCoreStart
                SetPanelProgress(ResText.Information & " (Trend info...)", True)
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    Dim MyPanel As SmartPanel = CType(MySender.Parent, SmartPanel)
                    If MyPanel.Indicators.Count > 0 AndAlso Not MyPanel.Indicators(0).Visible Then
                        MyPanel.Indicators(0).Visible = True
                    End If
                End If

            ' Core finish events clear the progress but leave the indicator as it is, unlike
            ' ShowStatisticsFinish.
            Case RankTrendTableEvents.ShowTrendCoreFinish, RankTrendTableEvents.ShowStatisticsCoreFinish
                SetPanelProgress(ResStatus.Ready, False)

            Case RankTrendTableEvents.ShowStatisticsCoreStart
                SetPanelProgress(ResText.Information & " (Statistics info...)", True)
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    Dim MyPanel As SmartPanel = CType(MySender.Parent, SmartPanel)
                    If MyPanel.Indicators.Count > 0 AndAlso Not MyPanel.Indicators(0).Visible Then
                        MyPanel.Indicators(0).Visible = True
                    End If
                End If

            Case RankTrendTableEvents.MemberSelected
                If MyData Is Nothing Then Return
                ' GetInterface looks the interface up by its full name, so MyData of any class
                ' implementing IRSMember passes; a null result means nothing happens.
                Dim MyInterface As Type = MyData.GetType.GetInterface(GetType(IRSMember).FullName)
                If MyInterface IsNot Nothing AndAlso MyInterface.IsInterface Then
                    Dim MyMember As IRSMember = CType(MyData, IRSMember)
                    ' Selection is exclusive: every member of the table's RankStability is cleared
                    ' before MyMember is set, so at most one member in that list is selected
                    ' afterwards.
                    If MySender.RankStability IsNot Nothing AndAlso MySender.RankStability.Members.Count > 0 Then
                        For Each MyItem As IRSMember In MySender.RankStability.Members
                            MyItem.IsSelected = False
                        Next
                    End If
                    MyMember.IsSelected = True
                    ' Each quadrant graph and pivot graph owned by the table is redrawn so it
                    ' reflects the new selection.
                    If MySender.RankQuadrantGraphs.Count > 0 Then
                        For Each MyQuadrantGraph As RankQuadrantGraph In MySender.RankQuadrantGraphs
                            MyQuadrantGraph.UpdateGraph()
                        Next
                    End If
                    If MySender.PivotGraphs.Count > 0 Then
                        For Each MyGraph As PivotGraph In MySender.PivotGraphs
                            MyGraph.UpdateGraph()
                        Next
                    End If
                    If Me.CurrentPanelViewer.IsDirty Then
                        Me.CurrentPanelViewer.RefreshLayout()
                    End If
                End If

            Case RankTrendTableEvents.AddPivotGraph
                If MyData Is Nothing Then Return
                ' The payload must be exactly a PivotGraphQuery, and the table must already hold
                ' rank stability members; otherwise no graph is built.
                If Not MyData.GetType Is GetType(PivotGraphQuery) Then Return
                If MySender.RankStability Is Nothing Then Return
                If MySender.RankStability.Members.Count <= 0 Then Return

                Dim MyGraphQuery As PivotGraphQuery = CType(MyData, PivotGraphQuery)
                ' PanelID names the target panel, which may differ from the panel hosting the
                ' table; a missing UniqueName or PanelID stops the case.
                If String.IsNullOrEmpty(MyGraphQuery.UniqueName) Then Return
                If String.IsNullOrEmpty(MyGraphQuery.PanelID) Then Return

                ' The target panel is looked up in the same document that hosts the table, through
                ' the document ID read at the start.
                Dim MyDocument As IBaseDocument = CType(Me.GetDocumentByID(MyDocumentID), IBaseDocument)
                If MyDocument Is Nothing Then Return

                Dim MyPanel As SmartPanel = CType(MyDocument.GetPanelByID(MyGraphQuery.PanelID), SmartPanel)
                If MyPanel Is Nothing Then Return

                Dim MyGraphSetting As PivotGraphSetting = MyGraphQuery.PivotGraphSetting
                ' A setting carried by the query wins; otherwise the window's stored setting for
                ' the query's Type is used.
                If MyGraphSetting Is Nothing Then
                    MyGraphSetting = CType(Me.PivotGraphSettings.GetSetting(MyGraphQuery.Type), PivotGraphSetting)
                End If

                Dim MyGraph As PivotGraph = CType(MySender.CreatePivotGraph(MyGraphSetting, MyGraphQuery), PivotGraph)
                If MyGraph IsNot Nothing Then
                    ' The control is created and attached to the target panel, and only then drawn
                    ' with UpdateGraph.
                    MyGraph.CreateControl()
                    MyGraph.Parent = MyPanel
                    MyPanel.Controls.Add(MyGraph)
                    MyGraph.UpdateGraph()
                End If

            Case RankTrendTableEvents.AddRankQuadrantGraph
                If MyData Is Nothing Then Return
                If Not MyData.GetType Is GetType(RankQuadrantGraphQuery) Then Return
                If MySender.RankStability Is Nothing Then Return
                If MySender.RankStability.Members.Count <= 0 Then Return

                Dim MyQuadrantQuery As RankQuadrantGraphQuery = CType(MyData, RankQuadrantGraphQuery)
                If String.IsNullOrEmpty(MyQuadrantQuery.UniqueName) Then Return
                If String.IsNullOrEmpty(MyQuadrantQuery.PanelID) Then Return

                Dim MyDocument As IBaseDocument = CType(Me.GetDocumentByID(MyDocumentID), IBaseDocument)
                If MyDocument Is Nothing Then Return

                Dim MyPanel As SmartPanel = CType(MyDocument.GetPanelByID(MyQuadrantQuery.PanelID), SmartPanel)
                If MyPanel Is Nothing Then Return

                ' The quadrant graph is created without the query; only its QuadrantColors are
                ' copied from it before the graph is attached and drawn.
                Dim MyQuadrantGraph As RankQuadrantGraph = CType(MySender.CreateRankQuadrantGraph(), RankQuadrantGraph)
                If MyQuadrantGraph IsNot Nothing Then
                    MyQuadrantGraph.QuadrantColors = MyQuadrantQuery.QuadrantColors
                    MyQuadrantGraph.CreateControl()
                    MyQuadrantGraph.Parent = MyPanel
                    MyPanel.Controls.Add(MyQuadrantGraph)
                    MyQuadrantGraph.UpdateGraph()
                End If

        End Select
    End Sub
#End Region

End Class
