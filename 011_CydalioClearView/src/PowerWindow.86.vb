' Left out (README): the window's handler of table events written for another window design (status indicators, other event names, explorers and documents by name: names no part holds); the plain version is in PowerWindow.Gaps.vb.
Imports C1.Win.C1Ribbon
Imports PowerPanels.Repositories

Imports System.Runtime.InteropServices

Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Segmentation

Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls.Editors

Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements ISegmentationControlEvents

#Region " Declarations "

    ''' <summary>
    ''' Routes events from a segmentation control to window-level actions, but only when the control
    ''' sits directly in a SmartPanel whose Text is non-empty; that Text serves as the document
    ''' name. Three Select Case blocks run one after another on the same event, so one event can act
    ''' in more than one block. For example, ExecutingQuery shows the panel's first sub-control in
    ''' the second block and then sets a progress message in the third. The first block builds a
    ''' pivot graph into a document panel. The second toggles and tags the panel's first
    ''' sub-control. The third sets progress text, refreshes explorers and status menus, and marks
    ''' the document changed. Any Exit Sub skips all later blocks.
    ''' </summary>
    Public Sub OnSegmentationControlEvents(ByVal MySender As SegmentationControl, _
      ByVal MyProperty As SegmentationEvents, ByRef MyData As Object) _
    Implements ISegmentationControlEvents.OnSegmentationControlEvents

        Dim DocumentName As String
        Dim ParentPanel As SmartPanel
        Dim MyDoc As IBaseDocument
        Dim NewPanel As SmartPanel
        Dim PivotGraph As PivotGraph
        Dim MyQuery As PivotGraphQuery
        Dim PivotGraphSetting As PivotGraphSetting
        Dim SegmentationPanel As SmartPanel
        Dim ResultSegmentationPanel As SmartPanel
        Dim ErrorPanel As SmartPanel
        Dim DisplayPanel As SmartPanel
        Dim SegmentationPanelTitle As SmartPanel
        Dim PivotMeasure As PivotMeasure

        If MySender Is Nothing Then Exit Sub
        If MySender.Parent Is Nothing Then Exit Sub
        ' GetType Is compares exact types, so a parent of a class derived from SmartPanel is
        ' rejected as well.
        If Not MySender.Parent.GetType Is GetType(SmartPanel) Then Exit Sub

        ParentPanel = CType(MySender.Parent, SmartPanel)
        DocumentName = ParentPanel.Text
        ' An empty panel Text ends handling for every event, including the progress updates
        ' further down.
        If String.IsNullOrEmpty(DocumentName) Then Exit Sub

        Select Case MyProperty
            'PivotGraph
            Case SegmentationEvents.ShowPivotGraph
                If MyData Is Nothing Then Exit Sub
                ' The data must be exactly a PivotGraphQuery, and the graph is built only when the
                ' sender reports IsAllSuccess.
                If Not MyData.GetType Is GetType(PivotGraphQuery) Then Exit Sub
                If Not MySender.IsAllSuccess Then Exit Sub

                MyQuery = CType(MyData, PivotGraphQuery)
                If String.IsNullOrEmpty(MyQuery.UniqueName) Then Exit Sub
                If String.IsNullOrEmpty(MyQuery.PanelID) Then Exit Sub

                ' NewDocument is called with the panel's name, and FindPanel then looks up the
                ' target panel inside that document by the query's PanelID. A missing document or
                ' panel drops the graph silently.
                MyDoc = CType(NewDocument(DocumentName), IBaseDocument)
                If MyDoc Is Nothing Then Exit Sub

                NewPanel = CType(FindPanel(MyDoc, MyQuery.PanelID), SmartPanel)
                If NewPanel Is Nothing Then Exit Sub

                PivotGraphSetting = MyQuery.PivotGraphSetting

                ' A query without its own setting falls back to the workspace setting for the
                ' query's Type.
                If PivotGraphSetting Is Nothing Then
                    PivotGraphSetting = CType(GetPivotGraphSetting(Workspace, MyQuery.Type), PivotGraphSetting)
                End If

                PivotGraph = New PivotGraph(MySender, PivotGraphSetting, MyQuery)

                If Not PivotGraph Is Nothing Then
                    ' The graph is initialised, given its parent panel and added to the panel's
                    ' controls before ExecuteQuery runs, so the query runs on a graph that is
                    ' already placed.
                    PivotGraph.InitialiseGraph()
                    PivotGraph.ParentPanel = NewPanel
                    NewPanel.Controls.Add(PivotGraph)
                    PivotGraph.ExecuteQuery()
                End If
        End Select

        ' This block runs after the first one for every event that got past the checks, because
        ' ShowPivotGraph does not appear in the blocks below.
        Select Case MyProperty
            'Execute Query
            Case SegmentationEvents.ExecutingQuery
                If Not MySender.Parent Is Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    SegmentationPanel = CType(MySender.Parent, SmartPanel)

                    ' The first sub-control is made visible when a query starts executing and
                    ' hidden again when the query is analysed, cancelled or fails.
                    If SegmentationPanel.SubControls.Count > 0 AndAlso Not SegmentationPanel.SubControls(0).Visible Then
                        SegmentationPanel.SubControls(0).Visible = True
                    End If
                End If

            Case SegmentationEvents.QueryAnalyzed, SegmentationEvents.CancelQuery, _
                SegmentationEvents.QueryCancelled, SegmentationEvents.QueryError
                If Not MySender.Parent Is Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    ResultSegmentationPanel = CType(MySender.Parent, SmartPanel)

                    If ResultSegmentationPanel.SubControls.Count > 0 AndAlso ResultSegmentationPanel.SubControls(0).Visible Then
                        ResultSegmentationPanel.SubControls(0).Visible = False
                    End If
                End If

                ' For QueryError, the error object is stored in the Tag of the first sub-control
                ' and that control is enabled. Data of any other exact type leaves the panel and
                ' the document flag untouched.
                If MyProperty = SegmentationEvents.QueryError Then
                    If Not MyData Is Nothing AndAlso MyData.GetType Is GetType(Cydalio.Common.ErrorInfo.ApplicationError) Then
                        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = CType(MyData, Cydalio.Common.ErrorInfo.ApplicationError)

                        If Not MySender.Parent Is Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                            ErrorPanel = CType(MySender.Parent, SmartPanel)
                            If ErrorPanel.SubControls.Count > 0 Then
                                ErrorPanel.SubControls(0).Tag = MyData
                                If Not ErrorPanel.SubControls(0).Enabled Then ErrorPanel.SubControls(0).Enabled = True
                            End If
                        End If

                        ' SetDocumentChanged is called only while the document is not already
                        ' flagged as changed.
                        If Not IsDocumentChanged Then
                            SetDocumentChanged()
                        End If
                    End If
                End If

                ' Progress is cleared for all four events. The third block runs next and can
                ' overwrite this, so CancelQuery ends up showing "Cancelling query..." while
                ' QueryAnalyzed clears the progress twice.
                SetPanelProgress("", False)
        End Select

        Select Case MyProperty
            'Segmentation
            Case SegmentationEvents.ExecuteSegmentation
                SetPanelProgress("Running Segmentation Analysis...")

            Case SegmentationEvents.RemoveSegmentation
                SetPanelProgress("Removing Segmentation Analysis...")

            Case SegmentationEvents.QueryAnalyzed
                SetPanelProgress("", False)

            Case SegmentationEvents.DisplayData
                SetPanelProgress("Displaying data...")

                ' DisplayData shows the first sub-control, just as ExecutingQuery does in the
                ' block above.
                If Not MySender.Parent Is Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    DisplayPanel = CType(MySender.Parent, SmartPanel)

                    If DisplayPanel.SubControls.Count > 0 AndAlso Not DisplayPanel.SubControls(0).Visible Then
                        DisplayPanel.SubControls(0).Visible = True
                    End If
                End If

            Case SegmentationEvents.ExecutingQuery
                SetPanelProgress("Executing query...")

            ' After a query runs, the document is marked changed. The status bar menus are
            ' refreshed only when the sender reports that not everything succeeded. The first
            ' sub-control is then hidden.
            Case SegmentationEvents.QueryExecuted
                If Not IsDocumentChanged Then
                    SetDocumentChanged()
                End If

                If Not MySender.IsAllSuccess Then
                    SetStatusBarMenus()
                End If

                If Not MySender.Parent Is Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    SegmentationPanelTitle = CType(MySender.Parent, SmartPanel)

                    If SegmentationPanelTitle.SubControls.Count > 0 AndAlso SegmentationPanelTitle.SubControls(0).Visible Then
                        SegmentationPanelTitle.SubControls(0).Visible = False
                    End If
                End If

            Case SegmentationEvents.AnalyzeQuery
                SetPanelProgress("Analyzing query...")

            ' Removing or cancelling a segmentation clears progress, then rebuilds the explorers
            ' before refreshing the status bar menus.
            Case SegmentationEvents.SegmentationRemoved
                SetPanelProgress("", False)
                InitialiseExplorers()
                SetStatusBarMenus()

            Case SegmentationEvents.DataPrepared
                SetPanelProgress("", False)

            Case SegmentationEvents.CancelQuery
                SetPanelProgress("Cancelling query...")

            Case SegmentationEvents.QueryCancelled
                SetPanelProgress("", False)

            Case SegmentationEvents.SegmentationCancelled
                SetPanelProgress("", False)
                InitialiseExplorers()
                SetStatusBarMenus()

            Case SegmentationEvents.PrepareData
                SetPanelProgress("Preparing data...")

            Case SegmentationEvents.ExtractCellset, SegmentationEvents.ExtractCellsetInfo
                SetPanelProgress("Extracting Cellset info...")

            Case SegmentationEvents.SegmentationExecuted
                ' Progress is cleared before the data checks, so it stays cleared even when the
                ' data is missing or is not exactly a Segmentation.
                SetPanelProgress("", False)

                If MyData Is Nothing Then Exit Sub
                If Not MyData.GetType Is GetType(Cydalio.Olap.Data.Segmentation) Then Exit Sub

                ' A Segmentation whose PivotMeasure is Nothing ends handling without refreshing
                ' explorers or menus.
                PivotMeasure = CType(CType(MyData, Cydalio.Olap.Data.Segmentation).PivotMeasure, PivotMeasure)
                If PivotMeasure Is Nothing Then Exit Sub

                ' Explorers and menus are refreshed only when the sender's own Segmentation is
                ' set.
                If Not MySender.Segmentation Is Nothing Then
                    InitialiseExplorers()
                    SetStatusBarMenus()
                End If
        End Select

    End Sub

#End Region


End Class
