Imports Cydalio.Common.Graph
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient
Imports System.Xml

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Clears the executing state before any early exit, so a cancelled, empty or failed query
    ''' never leaves the view marked as running.
    ''' </summary>
    Private Sub OnAdomdMDXResult_ExecuteComplete(ByRef MyCPAsynQuery As IMDXResult)
        SetExecutingState(False)

        If MyCPAsynQuery Is Nothing Then Exit Sub
        If MyCPAsynQuery.IsCancelled Then Exit Sub

        If MyCPAsynQuery.HasError Then
            OnPropertyChanged(Me, PivotTableEvents.PivotTableErrorEvent, Nothing)
            Exit Sub
        End If

        ' Reset before the marshalled call, so a Display step runs only if the invoked handler
        ' sets this back to True. A null or non-CellSet result leaves it False.
        mvarIsDisplayAvailable = False

        If MyCPAsynQuery.Result Is Nothing Then Exit Sub

        ' Exact type match. A type derived from CellSet, or any other result type, is ignored
        ' here.
        If MyCPAsynQuery.Result.GetType() Is GetType(CellSet) Then

            Dim MyCellSet As CellSet = CType(MyCPAsynQuery.Result, CellSet)


            Select Case QueryUsageMode
                Case QueryUsageMode.Execute
                    ' If this handler runs on the UI thread, DoEvents lets the queued delegate
                    ' run. Otherwise WaitOne blocks this thread until the UI thread has
                    ' executed it. Either way, the Display calls below see the handler's final
                    ' state.
                    Dim MyMXResult As System.IAsyncResult = Me.BeginInvoke(New GUICellSet(AddressOf Me.OnExecutionCompleted), MyCellSet, MyCPAsynQuery.Query, MyCPAsynQuery.IsCubeQuery, MyCPAsynQuery.IsTopPart)
                    Do While Not MyMXResult.IsCompleted
                        Application.DoEvents()
                        MyMXResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop
                    If mvarIsDisplayAvailable Then
                        DisplayPivotTable(MyCPAsynQuery.IsCubeQuery)
                        DisplayPivotGraph()
                    End If
                Case QueryUsageMode.SnapShot
                    Dim MySymbolMDXResult As System.IAsyncResult = Me.BeginInvoke(New GUICellSet(AddressOf Me.OnExecutionCompletedForSnapShot), MyCellSet, MyCPAsynQuery.Query, MyCPAsynQuery.IsCubeQuery, MyCPAsynQuery.IsTopPart)
                    Do While Not MySymbolMDXResult.IsCompleted
                        Application.DoEvents()
                        MySymbolMDXResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop
                    If mvarIsDisplayAvailable Then
                        DisplaySnapShot()
                    End If
                ' KPI results get no marshalled call and no display here.
                Case QueryUsageMode.KPI
                    ' Do nothing because we are going to update kpi directly
                Case QueryUsageMode.RankStatistics
                    Dim MyPostMDXResult As System.IAsyncResult = Me.BeginInvoke(New GUICellSet(AddressOf Me.OnExecutionCompletedForRankStatistics), MyCellSet, MyCPAsynQuery.Query, MyCPAsynQuery.IsCubeQuery, MyCPAsynQuery.IsTopPart)
                    Do While Not MyPostMDXResult.IsCompleted
                        Application.DoEvents()
                        MyPostMDXResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop
                    If mvarIsDisplayAvailable Then
                        DisplayRankStatistics()
                    End If
                Case QueryUsageMode.RankTrend
                    Dim MyPostMDXResult As System.IAsyncResult = Me.BeginInvoke(New GUICellSet(AddressOf Me.OnExecutionCompletedForRankTrend), MyCellSet, MyCPAsynQuery.Query, MyCPAsynQuery.IsCubeQuery, MyCPAsynQuery.IsTopPart)
                    Do While Not MyPostMDXResult.IsCompleted
                        Application.DoEvents()
                        MyPostMDXResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop
                    If mvarIsDisplayAvailable Then
                        DisplayRankTrend()
                    End If
                Case QueryUsageMode.RankDistribution
                    Dim MyPostMDXResult As System.IAsyncResult = Me.BeginInvoke(New GUICellSet(AddressOf Me.OnExecutionCompletedForRankDistribution), MyCellSet, MyCPAsynQuery.Query, MyCPAsynQuery.IsCubeQuery, MyCPAsynQuery.IsTopPart)
                    Do While Not MyPostMDXResult.IsCompleted
                        Application.DoEvents()
                        MyPostMDXResult.AsyncWaitHandle.WaitOne(-1, False)
                    Loop
                    If mvarIsDisplayAvailable Then
                        DisplayRankDistribution()
                    End If
                ' Any other mode leaves the result undrawn.
                Case Else

            End Select
        End If

    End Sub
    ''' <summary>
    ''' A non-error completion that arrives here is raised as an MDX result event carrying the
    ''' query text.
    ''' </summary>
    Private Sub OnAdomdMDXResult_ExecuteError(ByRef MyCPAsynQuery As IMDXResult)
        SetExecutingState(False)

        If MyCPAsynQuery.HasError Then
            OnPropertyChanged(Me, PivotTableEvents.PivotTableErrorEvent, Nothing)
        Else
            OnPropertyChanged(Me, PivotTableEvents.PivotTableMDXResultEvent, MyCPAsynQuery.Query)
        End If
    End Sub

    Private Sub OnAdomdMDXResult_ExecuteStart(ByRef MyCPAsynQuery As IMDXResult)

        SetExecutingState(True)

        OnPropertyChanged(Me, PivotTableEvents.PivotTableStartEvent, Nothing)
    End Sub
    Private Sub DisplayPivotGraph()
        ' Nothing to plot when no graph is registered.
        If PivotGraphQueries.Count <= 0 Then Exit Sub

        ' An exception from any graph ends the loop, so later graphs are not plotted, and it
        ' is not reported.
        Try
            For Each MyPivotGraphQuery As PivotGraph In PivotGraphQueries
                ' Initialize comes before SetSeries and Plot on every pass, so each graph is
                ' redrawn from a fresh state.
                MyPivotGraphQuery.Initialize()

                Dim SelectedMeasureNames As CVStrings = MyPivotGraphQuery.PivotMeasureNames
                If SelectedMeasureNames IsNot Nothing AndAlso SelectedMeasureNames.Count > 0 Then
                    ' With one name, a name that is not found falls back to the first query
                    ' measure. With several names, unknown names are skipped with no fallback.
                    ' For example, names {"A","X"} with only A present plot A alone, and a
                    ' graph whose names all miss is not plotted.
                    Select Case SelectedMeasureNames.Count
                        Case 1
                            Dim MyPivotMeasure As PivotMeasure
                            MyPivotMeasure = PivotQuery.Measures.Item(SelectedMeasureNames(0))
                            If MyPivotMeasure Is Nothing AndAlso PivotQuery.Measures.Count > 0 Then
                                MyPivotMeasure = PivotQuery.Measures(0)
                            End If
                            If MyPivotMeasure IsNot Nothing Then
                                Dim MyPivotGraphData As PivotGraphData = GetMeasureData(MyPivotMeasure)
                                MyPivotGraphQuery.SetSeries(MyPivotGraphData)

                                MyPivotGraphQuery.Plot()
                            End If
                        Case Is > 1

                            Dim MyPivotMeasures As New PivotMeasures
                            For Each SelectedMeasureName As String In SelectedMeasureNames
                                Dim MyPivotMeasure As PivotMeasure
                                MyPivotMeasure = PivotQuery.Measures.Item(SelectedMeasureName)
                                If MyPivotMeasure IsNot Nothing Then
                                    MyPivotMeasures.Add(MyPivotMeasure)
                                End If
                            Next
                            If MyPivotMeasures.Count > 0 Then
                                Dim MyPivotGraphData As PivotGraphData = GetMeasuresData(MyPivotMeasures)
                                MyPivotGraphQuery.SetSeries(MyPivotGraphData)

                                MyPivotGraphQuery.Plot()
                            End If


                    End Select
                End If
            Next
        Catch ex As System.Exception
        End Try

    End Sub
    ''' <summary>
    ''' Each parsed definition is raised once, then the list is cleared, so a second call raises
    ''' nothing until ParsePivotGraphs runs again.
    ''' </summary>
    Protected Overrides Sub AddPivotGraphQueries()
        If PivotGraphs.Count > 0 Then
            For Each MyPivotGraphQuery As PivotGraphQuery In PivotGraphs
                OnPropertyChanged(Me, PivotTableEvents.PivotTableAddPivotGraphEvent, MyPivotGraphQuery)
            Next

            PivotGraphs.Clear()
        End If
    End Sub

    Protected Overrides Sub ParsePivotGraphs(ByVal MyPivotQuery As PivotQuery)
        ' Cleared first, so a missing node or an empty node leaves no graphs. Entries added
        ' before an exception are kept.
        PivotGraphs.Clear()
        Try
            Dim xmlPivotGraphs As XmlNode = MyPivotQuery.GetXMLNode
            If xmlPivotGraphs Is Nothing Then Exit Sub

            If xmlPivotGraphs.ChildNodes Is Nothing Then Exit Sub
            If xmlPivotGraphs.ChildNodes.Count = 0 Then Exit Sub

            For Each xmlGraphGroup As XmlNode In xmlPivotGraphs.ChildNodes
                ' Only child nodes named after the PivotGraph type are read as graph
                ' definitions. Other nodes are skipped.
                If Not xmlGraphGroup.Name.Equals(GetType(PivotGraph).Name) Then Continue For
                If xmlGraphGroup.ChildNodes Is Nothing Then Continue For
                If xmlGraphGroup.ChildNodes.Count <= 0 Then Continue For

                Dim xmlGraphGroupCaption As XmlElement
                Dim xmlGraphGroupUniqueName As XmlElement
                Dim xmlGraphGroupPanelID As XmlElement
                Dim xmlGraphGroupPivotGraphSetting As XmlElement

                Dim GraphGroupCaption As String = String.Empty
                Dim GraphGroupUniqueName As String = String.Empty
                Dim GraphGroupPanelID As String = String.Empty

                Dim GraphGroupPivotGraphSetting As PivotGraphSetting

                xmlGraphGroupCaption = xmlGraphGroup.SelectSingleNode("Caption")
                If xmlGraphGroupCaption IsNot Nothing AndAlso Not String.IsNullOrEmpty(xmlGraphGroupCaption.InnerText) Then
                    GraphGroupCaption = xmlGraphGroupCaption.InnerText
                End If

                xmlGraphGroupUniqueName = xmlGraphGroup.SelectSingleNode("UniqueName")
                If xmlGraphGroupUniqueName IsNot Nothing AndAlso Not String.IsNullOrEmpty(xmlGraphGroupUniqueName.InnerText) Then
                    GraphGroupUniqueName = xmlGraphGroupUniqueName.InnerText
                End If

                xmlGraphGroupPanelID = xmlGraphGroup.SelectSingleNode("PanelID")
                If xmlGraphGroupPanelID IsNot Nothing AndAlso Not String.IsNullOrEmpty(xmlGraphGroupPanelID.InnerText) Then
                    GraphGroupPanelID = xmlGraphGroupPanelID.InnerText
                End If

                ' Caption, UniqueName and PanelID are all required. A definition missing any
                ' of them is dropped without notice.
                If String.IsNullOrEmpty(GraphGroupCaption) Then Continue For
                If String.IsNullOrEmpty(GraphGroupUniqueName) Then Continue For
                If String.IsNullOrEmpty(GraphGroupPanelID) Then Continue For

                Dim MyPivotGraphQuery As New PivotGraphQuery

                MyPivotGraphQuery.Caption = GraphGroupCaption
                MyPivotGraphQuery.UniqueName = GraphGroupUniqueName
                MyPivotGraphQuery.PanelID = GraphGroupPanelID

                ' The setting is optional. When it is absent or LoadFromXML returns False, the
                ' query keeps whatever setting PivotGraphQuery starts with.
                xmlGraphGroupPivotGraphSetting = xmlGraphGroup.SelectSingleNode(GetType(PivotGraphSetting).Name)
                If xmlGraphGroupPivotGraphSetting IsNot Nothing Then
                    GraphGroupPivotGraphSetting = New PivotGraphSetting
                    If GraphGroupPivotGraphSetting.LoadFromXML(xmlGraphGroupPivotGraphSetting) Then
                        MyPivotGraphQuery.PivotGraphSetting = GraphGroupPivotGraphSetting
                    End If
                End If

                ' No check on UniqueName, so duplicate definitions are each added and each
                ' raised later.
                PivotGraphs.Add(MyPivotGraphQuery)
            Next
        Catch ex As System.Exception
        End Try


    End Sub

End Class
