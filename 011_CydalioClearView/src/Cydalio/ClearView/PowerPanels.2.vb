' Turns the events raised by a pivot table hosted in a panel into form updates: status bar
' progress, table visibility, graphs added to other panels, members pushed to cascade panels, cell
' comment dialogs, ribbon, explorer and menu refreshes. OnPivotTableEvents runs up to three Select
' Case passes in order. The first runs for every event from a table whose direct parent is a
' SmartPanel with an ID. The second and third run only while that panel's sheet reports the
' Executed document event. The later passes may overwrite the progress text set by the first. The
' small helpers at the end act on form-level state (the right docking tab, the panel actions menu,
' the current PivotTable and the cube objects explorer), not on the sender.
Imports Cydalio.ClearView
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Graph
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Namespace Global.Cydalio.ClearView
    Partial Public Class PowerPanels
        Inherits C1RibbonForm
        Implements IPivotTableEvents
        Implements IDistributionAnalysisEvents
        Implements IDAXTableEvents
        Implements IRankTrendTableEvents
        Implements IPowerPanel
        Implements ISegmentationControlEvents
        Implements ISQLTableEvents

        ''' <summary>
        ''' Entry point for every pivot table event on the form. MySender is the raising table and
        ''' MyData is an event-specific payload (a graph query, a member or members, a cell note, a
        ''' measure or an error), type-checked per branch. An Exit Sub in the first pass also skips
        ''' the sheet lookup and the second and third passes.
        ''' </summary>
        Public Sub OnPivotTableEvents(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object) Implements IPivotTableEvents.OnPivotTableEvents
            Dim PanelID As String
            Dim MyPanel As SmartPanel

            Dim MyDocument As CVReportSheet
            Dim MyBaseDocument As IBaseDocument
            Dim MyReportSheet As CVReportSheet

            Dim MyQueryPanel As SmartPanel
            Dim MyResultPanel As SmartPanel
            Dim MyErrorPanel As SmartPanel

            Dim MyGraphDocument As IBaseDocument
            Dim MyGraphPanel As SmartPanel
            Dim MyPivotGraph As PivotGraph
            Dim MyPivotGraphQuery As PivotGraphQuery
            Dim MyPivotGraphSetting As PivotGraphSetting

            Dim MyPivotMeasure As PivotMeasure
            Dim MyPivotMeasures As PivotMeasures
            Dim MyPivotMeasures2 As PivotMeasures

            Dim MyUniqueNames() As String
            Dim MyUniqueNames2() As String

            Dim MyGraph3DDocument As IBaseDocument
            Dim MyGraph3DPanel As SmartPanel
            Dim MyPivotGraph3D As PivotGraph3D
            Dim MyPivotGraph3DQuery As PivotGraph3DQuery
            Dim MyPivotGraph3DSetting As PivotGraph3DSetting

            Dim MyPivotMeasure3D As PivotMeasure
            Dim MyPivotMeasures3D As PivotMeasures
            Dim MyUniqueNames3D() As String

            If MySender Is Nothing Then
                Exit Sub
            End If

            If MySender.Parent Is Nothing Then
                Exit Sub
            End If

            ' The check compares exact types, so a table inside a class derived from SmartPanel is
            ' ignored, as is one nested deeper than the panel's direct child.
            If MySender.Parent.GetType IsNot GetType(SmartPanel) Then
                Exit Sub
            End If

            MyPanel = CType(MySender.Parent, SmartPanel)
            PanelID = MyPanel.ID

            ' The panel ID keys every later lookup (document, sheet), so a panel without one gets
            ' no status updates at all.
            If String.IsNullOrEmpty(PanelID) Then
                Exit Sub
            End If

            ' First pass: runs whatever the sheet's state, so progress text and table visibility
            ' follow the table even before the sheet reports Executed.
            Select Case MyProperty
                Case PivotTableEvents.BeginOpen
                    SetPanelProgress(My.Resources.Opening & "...", True)

                Case PivotTableEvents.ExecutingQuery
                    SetPanelProgress(My.Resources.Querying & "...", True)

                    If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                        MyQueryPanel = CType(MySender.Parent, SmartPanel)

                        ' Controls(0) of the panel is its table, shown while a query runs.
                        ' The end-of-query branch below keeps it shown with the result.
                        If MyQueryPanel.Controls.Count > 0 And Not MyQueryPanel.Controls(0).Visible Then
                            MyQueryPanel.Controls(0).Visible = True
                        End If
                    End If

                Case PivotTableEvents.BeginExecute
                    SetPanelProgress(My.Resources.Executing & "...", True)

                ' Refresh shares this branch with EndQuery, so the table stays shown and the
                ' status is set to Ready. On an executed sheet the third pass then overwrites that
                ' status with the Refreshing text.
                Case PivotTableEvents.ExecutionCompleted, PivotTableEvents.ExecutionError, PivotTableEvents.ExecutionCancelled, PivotTableEvents.Refresh
                    ' ExecutionCompleted, ExecutionError, ExecutionCancelled and Refresh all end
                    ' here with the status set to Ready and the busy flag cleared.
                    If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                        MyResultPanel = CType(MySender.Parent, SmartPanel)

                        If MyResultPanel.Controls.Count > 0 And Not MyResultPanel.Controls(0).Visible Then
                            MyResultPanel.Controls(0).Visible = True
                        End If
                    End If

                    ' Only data of exactly ApplicationError is shown in the panel. Any other error
                    ' data just resets the status.
                    If MyProperty = PivotTableEvents.ExecutionError Then
                        If MyData IsNot Nothing AndAlso MyData.GetType Is GetType(Common.ErrorInfo.ApplicationError) Then
                            If MySender.Parent IsNot Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                                MyErrorPanel = CType(MySender.Parent, SmartPanel)
                                MyErrorPanel.Controls(0).Text = MyData.ToString

                                If MyErrorPanel.Controls.Count > 0 AndAlso Not MyErrorPanel.Controls(0).Enabled Then
                                    MyErrorPanel.Controls(0).Enabled = True
                                End If
                            End If

                            ' The ribbon is rebuilt after an error only while the document has no
                            ' unsaved changes, as in the EndExecute branch of the third pass.
                            If Not IsDocumentChanged Then
                                InitialiseRibbon()
                            End If
                        End If
                    End If

                    SetPanelProgress(My.Resources.Ready, False)

                Case PivotTableEvents.ExtractingCellSet, PivotTableEvents.ExtractedCellSet
                    SetPanelProgress(My.Resources.Retrieving & " (Cellset info)...", True)

                ' AddGraph builds a 2D graph from measures of this table and places it in another
                ' panel of the same document. Every missing piece (payload, measures, unique name,
                ' target panel ID, document, target panel, matched measure) ends the handler
                ' silently.
                Case PivotTableEvents.AddGraph
                    If MyData Is Nothing Then
                        Exit Sub
                    End If

                    If MyData.GetType IsNot GetType(PivotGraphQuery) Then
                        Exit Sub
                    End If

                    If MySender.PivotData.PivotMeasures Is Nothing Then
                        Exit Sub
                    End If

                    If MySender.PivotData.PivotMeasures.Count <= 0 Then
                        Exit Sub
                    End If

                    MyPivotGraphQuery = CType(MyData, PivotGraphQuery)

                    If String.IsNullOrEmpty(MyPivotGraphQuery.UniqueName) Then
                        Exit Sub
                    End If

                    If String.IsNullOrEmpty(MyPivotGraphQuery.PanelID) Then
                        Exit Sub
                    End If

                    ' The document is found through the sender's panel ID, but the target panel is
                    ' then looked up in it by the query's own PanelID, so the graph can land in a
                    ' different panel of the same document.
                    MyGraphDocument = CType(GetDocumentByPanelID(PanelID), IBaseDocument)

                    If MyGraphDocument Is Nothing Then
                        Exit Sub
                    End If

                    MyGraphPanel = CType(MyGraphDocument.GetPanelByID(MyPivotGraphQuery.PanelID), SmartPanel)

                    If MyGraphPanel Is Nothing Then
                        Exit Sub
                    End If

                    MyPivotMeasures = New PivotMeasures
                    ' UniqueName is first tried whole. If no measure has that name, it is read as
                    ' a pipe-separated list. For example, "A||B" splits into "A", "" and "B": the
                    ' empty part is skipped, and A and B are added only if the table holds them.
                    MyPivotMeasure = CType(MySender.PivotData.PivotMeasures.Item(MyPivotGraphQuery.UniqueName), PivotMeasure)

                    If MyPivotMeasure Is Nothing Then
                        MyUniqueNames = MyPivotGraphQuery.UniqueName.Split("|"c)

                        If MyUniqueNames IsNot Nothing AndAlso MyUniqueNames.Length > 0 Then
                            For Each MyUniqueName As String In MyUniqueNames
                                If Not String.IsNullOrEmpty(MyUniqueName) Then
                                    If MySender.PivotData.PivotMeasures.Item(MyUniqueName) IsNot Nothing Then
                                        MyPivotMeasures.Add(MySender.PivotData.PivotMeasures.Item(MyUniqueName))
                                    End If
                                End If
                            Next
                        End If
                    Else
                        MyPivotMeasures.Add(MyPivotMeasure)
                    End If

                    ' The second measure set is optional. It is filled the same way from
                    ' UniqueName2 only when that name is non-empty, and is handed to GetPivotGraph
                    ' even when empty.
                    MyPivotMeasures2 = New PivotMeasures

                    If Not String.IsNullOrEmpty(MyPivotGraphQuery.UniqueName2) Then
                        MyPivotMeasure = CType(MySender.PivotData.PivotMeasures.Item(MyPivotGraphQuery.UniqueName2), PivotMeasure)

                        If MyPivotMeasure Is Nothing Then
                            MyUniqueNames2 = MyPivotGraphQuery.UniqueName2.Split("|"c)

                            If MyUniqueNames2 IsNot Nothing AndAlso MyUniqueNames2.Length > 0 Then
                                For Each MyUniqueName2 As String In MyUniqueNames2
                                    If Not String.IsNullOrEmpty(MyUniqueName2) Then
                                        If MySender.PivotData.PivotMeasures.Item(MyUniqueName2) IsNot Nothing Then
                                            MyPivotMeasures2.Add(MySender.PivotData.PivotMeasures.Item(MyUniqueName2))
                                        End If
                                    End If
                                Next
                            End If
                        Else
                            MyPivotMeasures2.Add(MyPivotMeasure)
                        End If
                    End If

                    ' The graph is skipped when the first set holds no measure.
                    If MyPivotMeasures.Count <= 0 Then
                        Exit Sub
                    End If

                    MyPivotGraphSetting = MyPivotGraphQuery.PivotGraphSetting

                    If MyPivotGraphSetting Is Nothing Then
                        ' With no setting on the query, the default comes from the form's own
                        ' IPivotGraphSettings default property for the PowerGraph graph type.
                        MyPivotGraphSetting = DirectCast(Me, IPivotGraphSettings)(CurrentMemberGraphType.PowerGraph)
                    End If

                    ' GetPivotGraph may return Nothing, in which case nothing is added to the target
                    ' panel.
                    MyPivotGraph = CType(MySender.GetPivotGraph(MyPivotGraphSetting, MyPivotMeasures, MyPivotMeasures2), PivotGraph)

                    If MyPivotGraph IsNot Nothing Then
                        ' The graph gets the form's 16-pixel image list and is initialised and
                        ' tied to its owner panel before it is added to the panel's controls. Only
                        ' then is its query executed.
                        MyPivotGraph.ImageList16 = ImageList16
                        MyPivotGraph.Initialise()
                        MyPivotGraph.SetOwnerPanel(MyGraphPanel)
                        MyGraphPanel.Controls.Add(MyPivotGraph)
                        MyPivotGraph.ExecuteQuery()
                    End If

                ' AddGraph3D follows the same lookups as AddGraph, with two differences. There is
                ' no second measure set, and the query's PivotGraph3DSetting is passed on as is,
                ' with no default when it is Nothing.
                Case PivotTableEvents.AddGraph3D
                    If MyData Is Nothing Then
                        Exit Sub
                    End If

                    If MyData.GetType IsNot GetType(PivotGraph3DQuery) Then
                        Exit Sub
                    End If

                    If MySender.PivotData.PivotMeasures Is Nothing Then
                        Exit Sub
                    End If

                    If MySender.PivotData.PivotMeasures.Count <= 0 Then
                        Exit Sub
                    End If

                    MyPivotGraph3DQuery = CType(MyData, PivotGraph3DQuery)

                    If String.IsNullOrEmpty(MyPivotGraph3DQuery.UniqueName) Then
                        Exit Sub
                    End If

                    If String.IsNullOrEmpty(MyPivotGraph3DQuery.PanelID) Then
                        Exit Sub
                    End If

                    MyGraph3DDocument = CType(GetDocumentByPanelID(PanelID), IBaseDocument)

                    If MyGraph3DDocument Is Nothing Then
                        Exit Sub
                    End If

                    MyGraph3DPanel = CType(MyGraph3DDocument.GetPanelByID(MyPivotGraph3DQuery.PanelID), SmartPanel)

                    If MyGraph3DPanel Is Nothing Then
                        Exit Sub
                    End If

                    MyPivotMeasures3D = New PivotMeasures
                    MyPivotMeasure3D = CType(MySender.PivotData.PivotMeasures.Item(MyPivotGraph3DQuery.UniqueName), PivotMeasure)

                    ' The split list is consulted only when the whole name matches no measure. So
                    ' at most one of MyPivotMeasure3D and MyPivotMeasures3D ends up in use.
                    If MyPivotMeasure3D Is Nothing Then
                        MyUniqueNames3D = MyPivotGraph3DQuery.UniqueName.Split("|"c)

                        If MyUniqueNames3D IsNot Nothing AndAlso MyUniqueNames3D.Length > 0 Then
                            For Each MyUniqueName3D As String In MyUniqueNames3D
                                If Not String.IsNullOrEmpty(MyUniqueName3D) Then
                                    If MySender.PivotData.PivotMeasures.Item(MyUniqueName3D) IsNot Nothing Then
                                        MyPivotMeasures3D.Add(MySender.PivotData.PivotMeasures.Item(MyUniqueName3D))
                                    End If
                                End If
                            Next
                        End If
                    End If

                    If MyPivotMeasure3D Is Nothing AndAlso MyPivotMeasures3D.Count <= 0 Then
                        Exit Sub
                    End If

                    MyPivotGraph3DSetting = MyPivotGraph3DQuery.PivotGraph3DSetting
                    MyPivotGraph3D = Nothing

                    ' A whole-name match goes to the single-measure GetPivotGraph3D overload. A
                    ' split match goes to the collection overload.
                    If MyPivotMeasure3D IsNot Nothing Then
                        MyPivotGraph3D = CType(MySender.GetPivotGraph3D(MyPivotGraph3DSetting, MyPivotMeasure3D), PivotGraph3D)
                    ElseIf MyPivotMeasures3D.Count > 0 Then
                        MyPivotGraph3D = CType(MySender.GetPivotGraph3D(MyPivotGraph3DSetting, MyPivotMeasures3D), PivotGraph3D)
                    End If

                    If MyPivotGraph3D IsNot Nothing Then
                        MyPivotGraph3D.ImageList16 = ImageList16
                        MyPivotGraph3D.Initialise()
                        MyPivotGraph3D.SetOwnerPanel(MyGraph3DPanel)
                        MyGraph3DPanel.Controls.Add(MyPivotGraph3D)
                        MyPivotGraph3D.ExecuteQuery()
                    End If

                ' ExtendApps pushes the member or members picked in this table into the next
                ' cascade panels. This happens only when the panel's document allows cascading.
                Case PivotTableEvents.ExtendApps
                    MyBaseDocument = CType(GetDocumentByPanelID(PanelID), IBaseDocument)

                    If MyBaseDocument Is Nothing Then
                        Exit Sub
                    End If

                    If MyBaseDocument.AllowCascading Then
                        MyReportSheet = CType(GetSheetByPanelID(PanelID), CVReportSheet)

                        If MyReportSheet Is Nothing Then
                            Exit Sub
                        End If

                        ' Any exception raised while preparing hierarchies or pasting is caught
                        ' and dropped. Exit Try falls through to the later passes, while an Exit
                        ' Sub inside the block ends the handler.
                        Try
                            If MyData Is Nothing Then
                                Exit Try
                            End If

                            If MyData.GetType Is GetType(Connectors.Olap.Member) Then
                                Dim MyMember As Connectors.Olap.Member = TryCast(MyData, Connectors.Olap.Member)

                                If MyMember Is Nothing Then
                                    Exit Try
                                End If

                                ' Cascade targets are taken from the form's CurrentPanel, not from
                                ' the sender's panel found above.
                                Dim MyCascadePanels As CascadePanels = CType(MyReportSheet.NextCascadePanels(CurrentPanel), CascadePanels)

                                If MyCascadePanels Is Nothing Then
                                    Exit Sub
                                End If

                                If MyCascadePanels.Count > 0 Then
                                    Dim MyDBHierarchies As DBHierarchies = New DBHierarchies

                                    MySender.PrepareHierarchies(MyDBHierarchies, MyMember)

                                    ' Only each cascade panel's first control is tried. Panels
                                    ' with no controls, or whose first control is not a
                                    ' PivotTable, are skipped.
                                    For Each MyCascadePanel As SmartPanel In MyCascadePanels
                                        If MyCascadePanel.Controls.Count <= 0 Then
                                            Continue For
                                        End If

                                        Dim MyCascadePivotTable As PivotTable = TryCast(MyCascadePanel.Controls(0), PivotTable)

                                        If MyCascadePivotTable IsNot Nothing Then
                                            MyCascadePivotTable.PasteMember(MyMember, MyDBHierarchies)
                                        End If
                                    Next
                                End If
                            ElseIf MyData.GetType Is GetType(Connectors.Olap.Members) Then
                                Dim MyMembers As Connectors.Olap.Members = TryCast(MyData, Connectors.Olap.Members)

                                If MyMembers Is Nothing Then
                                    Exit Sub
                                End If

                                If MyMembers.Count <= 0 Then
                                    Exit Sub
                                End If

                                ' With a Members payload, the hierarchies are prepared from the
                                ' first member only, yet every member is pasted into each cascade
                                ' table.
                                Dim MySelectedMember As Connectors.Olap.Member = MyMembers(0)

                                If MySelectedMember Is Nothing Then
                                    Exit Try
                                End If

                                Dim MyCascadePanels As CascadePanels = CType(MyReportSheet.NextCascadePanels(CurrentPanel), CascadePanels)

                                If MyCascadePanels Is Nothing Then
                                    Exit Sub
                                End If

                                If MyCascadePanels.Count > 0 Then
                                    Dim MyDBHierarchies As DBHierarchies = New DBHierarchies

                                    MySender.PrepareHierarchies(MyDBHierarchies, MySelectedMember)

                                    For Each MyCascadePanel As SmartPanel In MyCascadePanels
                                        If MyCascadePanel.Controls.Count <= 0 Then
                                            Continue For
                                        End If

                                        Dim MyCascadePivotTable As PivotTable = TryCast(MyCascadePanel.Controls(0), PivotTable)

                                        If MyCascadePivotTable IsNot Nothing Then
                                            MyCascadePivotTable.PasteMembers(MyMembers, MyDBHierarchies)
                                        End If
                                    Next
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    End If
            End Select

            ' The sheet is fetched again by panel ID. The second and third passes run only when
            ' its CurrentEvent is Executed, so before that only the first pass's status text
            ' stands.
            MyDocument = CType(GetSheetByPanelID(PanelID), CVReportSheet)

            If MyDocument Is Nothing Then
                Exit Sub
            End If

            If MyDocument.CurrentEvent <> CVDocumentEvents.Executed Then
                Exit Sub
            End If

            Select Case MyProperty
                ' EditComments and AddComments behave the same. The note's comments are copied
                ' into a modal dialog owned by the table. They are written back only when the
                ' dialog reports OK, so a cancel leaves the note untouched. Using disposes the
                ' dialog in both cases.
                Case PivotTableEvents.EditComments
                    If MyData Is Nothing Then
                        Exit Sub
                    End If

                    If MyData.GetType IsNot GetType(PivotCellNote) Then
                        Exit Sub
                    End If

                    Using MyDialogComments As New DialogComments(Me)
                        MyDialogComments.Comments = CType(MyData, PivotCellNote).Comments
                        MyDialogComments.ShowDialog(MySender)

                        If MyDialogComments.DialogOk Then
                            CType(MyData, PivotCellNote).Comments = MyDialogComments.Comments
                        End If
                    End Using

                Case PivotTableEvents.AddComments
                    If MyData Is Nothing Then
                        Exit Sub
                    End If

                    If MyData.GetType IsNot GetType(PivotCellNote) Then
                        Exit Sub
                    End If

                    Using MyDialogComments As New DialogComments(Me)
                        MyDialogComments.Comments = CType(MyData, PivotCellNote).Comments
                        MyDialogComments.ShowDialog(MySender)

                        If MyDialogComments.DialogOk Then
                            CType(MyData, PivotCellNote).Comments = MyDialogComments.Comments
                        End If
                    End Using
            End Select

            ' Third pass: finer status text plus form-wide reactions. For events also handled in
            ' the first pass, the text set here is the last one written.
            Select Case MyProperty
                Case PivotTableEvents.BeginOpen
                    SetPanelProgress(My.Resources.Opening & "...", True)

                Case PivotTableEvents.ExecutingQuery
                    SetPanelProgress(My.Resources.Querying & "...", True)

                Case PivotTableEvents.BeginExecute
                    SetPanelProgress(My.Resources.Executing & "...", True)

                ' EndExecute and DisplayedCellset both mark the table finished. The ribbon is
                ' rebuilt only for an unchanged document.
                Case PivotTableEvents.EndExecute, PivotTableEvents.DisplayedCellset
                    SetPanelProgress(My.Resources.Ready, False)

                    If Not IsDocumentChanged Then
                        InitialiseRibbon()
                    End If

                    ' A table read from a report file brings its parameters: the strip shows them, as OnPanelchanged does.
                    If MySender.PivotParameters.Count > 0 Then ShowParametersStrip(False)

                    ' The actions menu is enabled here only when the table still has a selected
                    ' cell. It is never disabled in this branch.
                    If MySender.IsCellSelected Then
                        SetCellActionsEnabled(True)
                    End If

                ' The table's run has ended: its document is told how, and sets the status bar again.
                Case PivotTableEvents.ExecutionCompleted
                    SetPanelProgress(My.Resources.Ready, False)
                    ' The sheet's owner document is told that the run completed, with no payload.
                    ' ExecutionError and ExecutionCancelled raise Failed and Cancelled the same
                    ' way.
                    MyDocument.OwnerDocument.OnRaiseCurrentEvent(CVDocumentEvents.Completed, Nothing)

                Case PivotTableEvents.ExecutionError
                    ' No progress text is set here, so the Ready status written by the first pass
                    ' remains after an error.
                    If Not IsDocumentChanged Then
                        InitialiseRibbon()
                    End If
                    MyDocument.OwnerDocument.OnRaiseCurrentEvent(CVDocumentEvents.Failed, Nothing)

                Case PivotTableEvents.ExecutionCancelled
                    SetPanelProgress(My.Resources.Ready, False)
                    MyDocument.OwnerDocument.OnRaiseCurrentEvent(CVDocumentEvents.Cancelled, Nothing)

                Case PivotTableEvents.Refresh
                    SetPanelProgress(My.Resources.Refreshing & "...", True)

                ' A single selection or a double click passes the payload to OnTableCellSelected.
                ' The exception menus are then rebuilt for the new cell.
                Case PivotTableEvents.SingleCellSelected, PivotTableEvents.CellDoubleClicked
                    OnTableCellSelected(MyData)
                    InitialiseExceptionMenus()

                Case PivotTableEvents.Exception_Added, PivotTableEvents.Exception_Edited, PivotTableEvents.Exception_Removed
                    InitialiseExceptionMenus()

                ' All three member and measure events take the same path. A PivotMeasure payload
                ' opens the cube objects explorer, and any other payload leaves the event without
                ' effect.
                Case PivotTableEvents.ShowMemberSlicer, PivotTableEvents.ShowMemberPanel, PivotTableEvents.ExploreMeasure
                    If MyData Is Nothing Then
                        Exit Select
                    End If

                    If MyData.GetType IsNot GetType(PivotMeasure) Then
                        Exit Select
                    End If

                    If MySender.PivotData.PivotMeasures IsNot Nothing Then
                        ExploreMeasure(CType(MyData, PivotMeasure))
                    End If

                Case PivotTableEvents.BeginDrillDown, PivotTableEvents.BeginDrillUp
                    ' Drill down and drill up show the Executing text with the drill-through
                    ' label. BeginDrillThrough shows the Drilling text instead.
                    SetPanelProgress(My.Resources.Executing & " (" & My.Resources.DrillThrough & ")...", True)

                Case PivotTableEvents.BeginDrillThrough
                    SetPanelProgress(My.Resources.Drilling & " (" & My.Resources.DrillThrough & ")...", True)

                Case PivotTableEvents.EndDrill, PivotTableEvents.EndDrillThrough
                    SetPanelProgress(My.Resources.Ready, False)

                ' After a sort or a filter, the explorers on the right docking tab are redrawn so
                ' they match the table's new layout.
                Case PivotTableEvents.EndSort
                    SetPanelProgress(My.Resources.Ready, False)
                    RefreshExplorers()

                Case PivotTableEvents.EndFilter
                    SetPanelProgress(My.Resources.Ready, False)
                    RefreshExplorers()

                Case PivotTableEvents.BeginCalculation
                    SetPanelProgress(My.Resources.Executing & " (" & My.Resources.Calculations & ")...", True)

                Case PivotTableEvents.EndCalculation
                    SetPanelProgress(My.Resources.Ready, False)
                    ' A calculation ends with the actions menu disabled. It becomes enabled again
                    ' on the next EndExecute or DisplayedCellset when a cell is selected.
                    SetCellActionsEnabled(False)

                Case PivotTableEvents.EndLayout
                    SetPanelProgress(My.Resources.Ready, False)

                Case PivotTableEvents.ExtendGrid, PivotTableEvents.RunAction
                    ' Both grid extension and actions hand the raw payload to RunAction,
                    ' unchecked.
                    RunAction(MyData)

                ' BeginExtendGraph shows a busy status while EndExtendGraph and ExtendGraph show
                ' Ready. All three then open the explorer for a PivotMeasure payload.
                Case PivotTableEvents.BeginExtendGraph
                    SetPanelProgress(My.Resources.Executing & " (" & My.Resources.Graph & ")...", True)

                    If MyData Is Nothing Then
                        Exit Select
                    End If

                    If MyData.GetType IsNot GetType(PivotMeasure) Then
                        Exit Select
                    End If

                    If MySender.PivotData.PivotMeasures IsNot Nothing Then
                        ExploreMeasure(CType(MyData, PivotMeasure))
                    End If

                Case PivotTableEvents.EndExtendGraph
                    SetPanelProgress(My.Resources.Ready, False)

                    If MyData Is Nothing Then
                        Exit Select
                    End If

                    If MyData.GetType IsNot GetType(PivotMeasure) Then
                        Exit Select
                    End If

                    If MySender.PivotData.PivotMeasures IsNot Nothing Then
                        ExploreMeasure(CType(MyData, PivotMeasure))
                    End If

                Case PivotTableEvents.EndExport
                    SetPanelProgress(My.Resources.Ready, False)

                Case PivotTableEvents.BeginExportExcel, PivotTableEvents.BeginExportPdf
                    SetPanelProgress(My.Resources.Executing & " (" & My.Resources.Export & ")...", True)

                Case PivotTableEvents.ExtendGraph
                    SetPanelProgress(My.Resources.Ready, False)

                    If MyData Is Nothing Then
                        Exit Select
                    End If

                    If MyData.GetType IsNot GetType(PivotMeasure) Then
                        Exit Select
                    End If

                    If MySender.PivotData.PivotMeasures IsNot Nothing Then
                        ExploreMeasure(CType(MyData, PivotMeasure))
                    End If

                Case PivotTableEvents.EndUpdate
                    SetPanelProgress(My.Resources.Ready, False)
            End Select
        End Sub

        ''' <summary>
        ''' Redraws the explorers of a dock (the right docking tab when none is named), so they
        ''' show the pivot table's new layout.
        ''' </summary>
        Friend Sub RefreshExplorers(Optional ByVal MyDock As Control = Nothing)
            ' With no dock given, the form's right docking tab is used.
            If MyDock Is Nothing Then MyDock = Me.DockingTabRight
            ' Only the dock's direct children are visited. Control.Refresh invalidates and
            ' immediately redraws each one together with its own child controls.
            For Each MyExplorer As Control In MyDock.Controls
                MyExplorer.Refresh()
            Next
        End Sub

        ''' <summary>
        ''' The panel's actions menu follows whether a cell is selected.
        ''' </summary>
        Private Sub SetCellActionsEnabled(ByVal MyEnabled As Boolean)
            ' Called with True from the EndExecute and DisplayedCellset branch when a cell is
            ' selected, and with False after EndCalculation.
            Me.MenuPanelActions.Enabled = MyEnabled
        End Sub

        ''' <summary>
        ''' Opens the cube objects explorer on the current pivot table for the measure asked for.
        ''' </summary>
        Private Sub ExploreMeasure(ByVal MyMeasure As PivotMeasure)
            ' The measure is only checked for Nothing. The explorer is built from the form's
            ' current PivotTable, which need not be the table that raised the event.
            If MyMeasure Is Nothing OrElse Me.PivotTable Is Nothing Then Exit Sub
            ' The explorer is re-initialised on the current table before being shown, so it
            ' reflects that table's data.
            Me.CubeObjectsExplorer.IntializeDataExplorer(Me.PivotTable, False)
            Me.ShowExplorer(Me.CubeObjectsExplorer)
        End Sub
    End Class
End Namespace
