' Reacts to the lifecycle notifications of a rank-trend table hosted in a SmartPanel. It mirrors
' load progress onto the form's panel progress and onto the panel's first viewer, shows load
' failures, passes a member selection on to the table's graphs, and builds new rank quadrant or
' pivot graphs on request. Each notification first resolves the sender's parent SmartPanel and its
' ContainerName, and it is ignored when either is missing. The loading events switch progress on,
' and the loaded, failed or cancelled events switch it off again. The graph requests use
' ContainerName to find the owning document, then place the new graph in the panel that the query
' names.
Imports C1.Win.C1Report
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

    ''' <summary>
    ''' MyData carries a payload that depends on the event: an ApplicationError for LoadingFailed,
    ''' an IRSMember for MemberSelected, and a query object for the two graph requests. All other
    ''' events ignore it.
    ''' </summary>
    Public Sub OnRankTrendTableEvents(ByRef MySender As Cydalio.Win.OLAP.RankTrendTable, ByVal MyProperty As Cydalio.Win.OLAP.RankTrendTableEvents, ByRef MyData As Object) Implements Cydalio.Win.OLAP.IRankTrendTableEvents.OnRankTrendTableEvents
        If MySender Is Nothing Then Return
        If MySender.Parent Is Nothing Then Return
        ' The check compares exact types, so a control derived from SmartPanel is rejected just
        ' like any other parent.
        If MySender.Parent.GetType() IsNot GetType(Cydalio.Win.Controls.SmartPanel) Then Return

        Dim myContainer As Cydalio.Win.Controls.SmartPanel = CType(MySender.Parent, Cydalio.Win.Controls.SmartPanel)
        Dim mySource As String = myContainer.ContainerName
        ' ContainerName is later the key passed to GetDocumentByPanelID, so a table without one
        ' cannot be tied to a document, and all of its events are dropped here.
        If String.IsNullOrEmpty(mySource) Then Return

        Select Case MyProperty
            Case RankTrendTableEvents.GraphInitializing
                ' Initializing only updates the form-level progress text; the viewer's own
                ' progress flag is left alone until a loading event arrives.
                SetPanelProgress(CurrentApplication.Interface.GetMessage("BIA_Graph_Initializing").Construct() & "...", True)

            Case RankTrendTableEvents.GraphLoading
                SetPanelProgress(CurrentApplication.Interface.GetMessage("BIA_LoadingGraphNamed").Construct() & "...", True)
                ' Only the first viewer of the panel reflects progress, and its flag is written
                ' only when it is currently off. A panel with no viewers just gets the form-level
                ' message.
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType() Is GetType(Cydalio.Win.Controls.SmartPanel) Then
                    Dim mySmartPanel As Cydalio.Win.Controls.SmartPanel = CType(MySender.Parent, Cydalio.Win.Controls.SmartPanel)
                    If mySmartPanel.Viewers.Count > 0 AndAlso Not mySmartPanel.Viewers(0).ShowProgress Then
                        mySmartPanel.Viewers(0).ShowProgress = True
                    End If
                End If

            Case RankTrendTableEvents.DataLoading
                SetPanelProgress(CurrentApplication.Interface.GetMessage("Generic_Loading").Construct() & "...", True)
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType() Is GetType(Cydalio.Win.Controls.SmartPanel) Then
                    Dim mySmartPanel As Cydalio.Win.Controls.SmartPanel = CType(MySender.Parent, Cydalio.Win.Controls.SmartPanel)
                    If mySmartPanel.Viewers.Count > 0 AndAlso Not mySmartPanel.Viewers(0).ShowProgress Then
                        mySmartPanel.Viewers(0).ShowProgress = True
                    End If
                End If

            Case RankTrendTableEvents.DataLoaded
                ' Clears the form-level progress text and indicator that the loading events set.
                SetPanelProgress("", False)
                ' The status bar menus are refreshed only while IsDocumentChanged is False.
                If Not IsDocumentChanged Then
                    SetStatusBarMenus()
                End If
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType() Is GetType(Cydalio.Win.Controls.SmartPanel) Then
                    Dim mySmartPanel As Cydalio.Win.Controls.SmartPanel = CType(MySender.Parent, Cydalio.Win.Controls.SmartPanel)
                    If mySmartPanel.Viewers.Count > 0 AndAlso mySmartPanel.Viewers(0).ShowProgress Then
                        mySmartPanel.Viewers(0).ShowProgress = False
                    End If
                End If
                ' Hides the progress form if it is showing, so a load that finishes also closes
                ' it.
                If Me.ProgressForm.Visible Then
                    Me.ProgressForm.Hide()
                End If

            ' These four events share the teardown of the viewer's progress flag. LoadingFailed
            ' additionally routes its error to the viewer, and all four end by clearing the
            ' form-level progress.
            Case RankTrendTableEvents.GraphLoaded, RankTrendTableEvents.LoadingFailed, RankTrendTableEvents.StatisticsLoaded, RankTrendTableEvents.TableLoaded
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType() Is GetType(Cydalio.Win.Controls.SmartPanel) Then
                    Dim mySmartPanel As Cydalio.Win.Controls.SmartPanel = CType(MySender.Parent, Cydalio.Win.Controls.SmartPanel)
                    If mySmartPanel.Viewers.Count > 0 AndAlso mySmartPanel.Viewers(0).ShowProgress Then
                        mySmartPanel.Viewers(0).ShowProgress = False
                    End If
                End If
                If MyProperty = RankTrendTableEvents.LoadingFailed Then
                    ' The payload must be exactly an ApplicationError. With any other payload no
                    ' error is shown, but progress is still cleared below.
                    If MyData IsNot Nothing AndAlso MyData.GetType() Is GetType(Cydalio.Common.ErrorInfo.ApplicationError) Then
                        Dim myError As Cydalio.Common.ErrorInfo.ApplicationError = CType(MyData, Cydalio.Common.ErrorInfo.ApplicationError)
                        If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType() Is GetType(Cydalio.Win.Controls.SmartPanel) Then
                            Dim myErrorPanel As Cydalio.Win.Controls.SmartPanel = CType(MySender.Parent, Cydalio.Win.Controls.SmartPanel)
                            ' The text comes from the payload's ToString and is written before the
                            ' error view is switched on, and only when a first viewer exists.
                            If myErrorPanel.Viewers.Count > 0 Then myErrorPanel.Viewers(0).ErrorMessage = MyData.ToString()
                            If myErrorPanel.Viewers.Count > 0 AndAlso Not myErrorPanel.Viewers(0).ShowError Then
                                myErrorPanel.Viewers(0).ShowError = True
                            End If
                        End If
                        If Not IsDocumentChanged Then
                            SetStatusBarMenus()
                        End If
                    End If
                End If
                SetPanelProgress("", False)

            Case RankTrendTableEvents.CellSetLoading, RankTrendTableEvents.CellSetChanged
                ' Cellset events only touch the form-level progress; the viewer's progress flag is
                ' not changed here.
                SetPanelProgress(CurrentApplication.Interface.GetMessage("BIA_LoadingGraphNamed").Construct() & " (Cellset info)", True)

            Case RankTrendTableEvents.TrendLoading
                ' The suffix is appended after the localized message, for example "<message>
                ' (Trend info...)".
                SetPanelProgress(CurrentApplication.Interface.GetMessage("BIA_LoadingGraphNamed").Construct() & " (Trend info...)", True)
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType() Is GetType(Cydalio.Win.Controls.SmartPanel) Then
                    Dim mySmartPanel As Cydalio.Win.Controls.SmartPanel = CType(MySender.Parent, Cydalio.Win.Controls.SmartPanel)
                    If mySmartPanel.Viewers.Count > 0 AndAlso Not mySmartPanel.Viewers(0).ShowProgress Then
                        mySmartPanel.Viewers(0).ShowProgress = True
                    End If
                End If

            Case RankTrendTableEvents.TrendLoaded, RankTrendTableEvents.StatisticsCancelled
                ' These two events clear only the form-level progress. A viewer progress flag
                ' switched on by TrendLoading or StatisticsLoading stays on until GraphLoaded,
                ' LoadingFailed, StatisticsLoaded, TableLoaded or DataLoaded arrives.
                SetPanelProgress("", False)

            Case RankTrendTableEvents.StatisticsLoading
                SetPanelProgress(CurrentApplication.Interface.GetMessage("BIA_LoadingGraphNamed").Construct() & " (Statistics info...)", True)
                If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType() Is GetType(Cydalio.Win.Controls.SmartPanel) Then
                    Dim mySmartPanel As Cydalio.Win.Controls.SmartPanel = CType(MySender.Parent, Cydalio.Win.Controls.SmartPanel)
                    If mySmartPanel.Viewers.Count > 0 AndAlso Not mySmartPanel.Viewers(0).ShowProgress Then
                        mySmartPanel.Viewers(0).ShowProgress = True
                    End If
                End If

            Case RankTrendTableEvents.MemberSelected
                If MyData Is Nothing Then Return
                ' GetInterface returns Nothing when the payload's type does not implement
                ' IRSMember. This accepts any implementing class, unlike the exact-type checks
                ' used for the other payloads.
                Dim TypeX As System.Type = MyData.GetType().GetInterface(GetType(Cydalio.BIAnalysis.RankStability.IRSMember).FullName)
                If TypeX IsNot Nothing AndAlso TypeX.IsInterface Then
                    Dim myMember As Cydalio.BIAnalysis.RankStability.IRSMember = CType(MyData, Cydalio.BIAnalysis.RankStability.IRSMember)
                    ' Every member of the data source is deselected before the chosen one is
                    ' marked. Among those members, therefore, at most the chosen member stays
                    ' selected.
                    If MySender.DataSource IsNot Nothing AndAlso MySender.DataSource.Members.Count > 0 Then
                        For Each myOtherMember As Cydalio.BIAnalysis.RankStability.IRSMember In MySender.DataSource.Members
                            myOtherMember.IsSelected = False
                        Next
                    End If
                    myMember.IsSelected = True
                    ' Every existing quadrant graph and pivot graph of the sender is redrawn so
                    ' that it shows the new selection.
                    If MySender.RankQuadrantGraphs.Count > 0 Then
                        For Each myGraph As Cydalio.BIAnalysis.RankStability.RankQuadrantGraph In MySender.RankQuadrantGraphs
                            myGraph.RefreshGraph()
                        Next
                    End If
                    If MySender.PivotGraphs.Count > 0 Then
                        For Each myPivotGraph As Cydalio.Win.OLAP.PivotGraph In MySender.PivotGraphs
                            myPivotGraph.RefreshGraph()
                        Next
                    End If
                    If Me.ProgressForm.Visible Then
                        Me.ProgressForm.Hide()
                    End If
                End If

            Case RankTrendTableEvents.RankQuadrantGraphRequested
                ' Each guard ends the request silently, with no graph and no message. The guards
                ' cover a null payload, a payload of another exact type, an empty data source, and
                ' a missing UniqueName or PanelID.
                If MyData Is Nothing Then Return
                If MyData.GetType() IsNot GetType(Cydalio.BIAnalysis.RankStability.RankQuadrantGraphQuery) Then Return
                If MySender.DataSource Is Nothing Then Return
                If MySender.DataSource.Members.Count <= 0 Then Return
                Dim myQuery As Cydalio.BIAnalysis.RankStability.RankQuadrantGraphQuery = CType(MyData, Cydalio.BIAnalysis.RankStability.RankQuadrantGraphQuery)
                If String.IsNullOrEmpty(myQuery.UniqueName) Then Return
                If String.IsNullOrEmpty(myQuery.PanelID) Then Return
                ' The document is found through the sender's own ContainerName, not through the
                ' query. The query's PanelID then picks the target panel from that document's
                ' Items.
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument = CType(Me.GetDocumentByPanelID(mySource), Cydalio.Win.OLAP.Source.IBaseDocument)
                If myDocument Is Nothing Then Return
                Dim mySmartPanel As Cydalio.Win.Controls.SmartPanel = CType(myDocument.Items(myQuery.PanelID), Cydalio.Win.Controls.SmartPanel)
                If mySmartPanel Is Nothing Then Return
                ' The steps run in a set order: colors are assigned before Initialize, the
                ' container is set before the graph joins the panel's Controls, and the refresh
                ' comes last.
                Dim myRSVPivotGraph As Cydalio.BIAnalysis.RankStability.RankQuadrantGraph = CType(MySender.CreateRankQuadrantGraph(), Cydalio.BIAnalysis.RankStability.RankQuadrantGraph)
                If myRSVPivotGraph IsNot Nothing Then
                    myRSVPivotGraph.QuadrantColors = myQuery.QuadrantColors
                    myRSVPivotGraph.Initialize()
                    myRSVPivotGraph.SetContainer(mySmartPanel)
                    mySmartPanel.Controls.Add(myRSVPivotGraph)
                    myRSVPivotGraph.RefreshGraph()
                End If

            Case RankTrendTableEvents.PivotGraphRequested
                If MyData Is Nothing Then Return
                ' Same silent guards as the quadrant request, but this case expects an exact
                ' PivotGraphQuery payload.
                If MyData.GetType() IsNot GetType(Cydalio.Solutions.PivotGraphQuery) Then Return
                If MySender.DataSource Is Nothing Then Return
                If MySender.DataSource.Members.Count <= 0 Then Return
                Dim myItemQuery As Cydalio.Solutions.PivotGraphQuery = CType(MyData, Cydalio.Solutions.PivotGraphQuery)
                If String.IsNullOrEmpty(myItemQuery.UniqueName) Then Return
                If String.IsNullOrEmpty(myItemQuery.PanelID) Then Return
                Dim myDocument As Cydalio.Win.OLAP.Source.IBaseDocument = CType(Me.GetDocumentByPanelID(mySource), Cydalio.Win.OLAP.Source.IBaseDocument)
                If myDocument Is Nothing Then Return
                Dim myPanel As Cydalio.Win.Controls.SmartPanel = CType(myDocument.Items(myItemQuery.PanelID), Cydalio.Win.Controls.SmartPanel)
                If myPanel Is Nothing Then Return
                Dim myPivotGraphSetting As Cydalio.Common.Graph.PivotGraphSetting = myItemQuery.PivotGraphSetting
                ' When the query carries no setting, one is taken from the form's default indexer,
                ' keyed by the query's Type.
                If myPivotGraphSetting Is Nothing Then
                    myPivotGraphSetting = CType(Me(myItemQuery.Type), Cydalio.Common.Graph.PivotGraphSetting)
                End If
                ' The query itself is passed on together with the setting, so the graph can draw
                ' on both when it is created.
                Dim myPivotGraph As Cydalio.Win.OLAP.PivotGraph = CType(MySender.CreatePivotGraph(myPivotGraphSetting, myItemQuery), Cydalio.Win.OLAP.PivotGraph)
                If myPivotGraph IsNot Nothing Then
                    myPivotGraph.Initialize()
                    myPivotGraph.SetContainer(myPanel)
                    myPanel.Controls.Add(myPivotGraph)
                    myPivotGraph.RefreshGraph()
                End If

            ' All other notifications are ignored.
            Case Else
        End Select
    End Sub
End Class
