' Left out (README): the window's handler of table events written for another window design (status indicators, other event names, explorers and documents by name: names no part holds); the plain version is in PowerWindow.Gaps.vb.
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.Graph
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Handles every event raised by a pivot table whose Tag holds its SmartPanel. Three Select
    ''' Case blocks run in turn on the same event: the first sets progress text and status
    ''' indicators, builds graphs and syncs members; the second opens note dialogs; the third sets
    ''' progress again, change state, the apply button and explorer refresh. One event can pass
    ''' through more than one block, so BeforeRefresh sets its progress text twice. An Exit Sub in
    ''' an early block skips every later block.
    ''' </summary>
    Public Sub OnPivotTableEvents(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object) Implements IPivotTableEvents.OnPivotTableEvents
        Dim sReportName As String
        Dim objActivePanel As SmartPanel
        Dim objSheet As CVReportSheet
        Dim objDocument As IBaseDocument
        Dim objActiveSheet As CVReportSheet
        Dim objMember As Cydalio.Connectors.Olap.Member
        Dim aCVDocumentSheetPanels As CascadePanels
        Dim objHierarchies As DBHierarchies
        Dim objSmartPanel As SmartPanel
        Dim objPivotTable As PivotTable
        Dim objActiveDocument As IBaseDocument
        Dim objPivotGraphPanel As SmartPanel
        Dim objPivotGraph As PivotGraph
        Dim objPivotGraphQuery As PivotGraphQuery
        Dim objPivotGraphSetting As PivotGraphSetting
        Dim objPivotMeasure As PivotMeasure
        Dim objPivotMeasures1 As PivotMeasures
        Dim objPivotMeasures2 As PivotMeasures
        Dim aryUniqueNames() As String
        Dim szUniqueName As String
        Dim szUniqueNames2() As String
        Dim szUniqueName2 As String
        Dim objActiveDocument2 As IBaseDocument
        Dim objPivotGraph3DPanel As SmartPanel
        Dim objPivotGraph3D As PivotGraph3D
        Dim objPivotGraph3DQuery As PivotGraph3DQuery
        Dim objPivotGraph3DSetting As PivotGraph3DSetting
        Dim objCurrentMeasure As PivotMeasure
        Dim objPivotMeasures3 As PivotMeasures
        Dim ary3DUniqueNames() As String
        Dim szSelectedUniqueName As String
        Dim objSmartPanelA As SmartPanel
        Dim objSmartPanelB As SmartPanel
        Dim oExcelError As ApplicationError
        Dim objSmartPanelC As SmartPanel
        Dim objPowerPanel As IPowerPanel

        ' Comparing GetType with Is needs an exact type match, so a Tag holding a subclass of
        ' SmartPanel is ignored just like a missing Tag.
        If MySender Is Nothing Then Exit Sub
        If MySender.Tag Is Nothing Then Exit Sub
        If MySender.Tag.GetType IsNot GetType(SmartPanel) Then Exit Sub

        objActivePanel = CType(MySender.Tag, SmartPanel)
        ' The panel's DocumentName is the key for every later lookup of the document and report
        ' sheet; with no name there is nothing to look up, so the event is dropped.
        sReportName = objActivePanel.DocumentName
        If String.IsNullOrEmpty(sReportName) Then Exit Sub

        Select Case MyProperty
            Case PivotTableEvents.BeforeRefresh
                ' In this handler a True second argument goes with an in-progress text and False
                ' goes with Ready.
                SetPanelProgress(My.Resources.Refreshing & "...", True)

            Case PivotTableEvents.BeforeDrill
                SetPanelProgress(My.Resources.Drilling & "...", True)
                ' Repeats the entry check on Tag, so the indicator code only runs for
                ' SmartPanel-hosted tables.
                If MySender.Tag IsNot Nothing AndAlso MySender.Tag.GetType Is GetType(SmartPanel) Then
                    objSmartPanelA = CType(MySender.Tag, SmartPanel)
                    ' Only the first status indicator is used, and it is switched to busy only if
                    ' it is not busy already; panels with no indicators are skipped.
                    If objSmartPanelA.StatusIndicators.Count > 0 AndAlso Not objSmartPanelA.StatusIndicators(0).ShowBusy Then
                        objSmartPanelA.StatusIndicators(0).ShowBusy = True
                    End If
                End If

            Case PivotTableEvents.BeforeDataSourceUpdate
                SetPanelProgress(My.Resources.Updating & "...", True)

            ' These four events clear the busy flag that BeforeDrill set on the first indicator,
            ' and OlapApplicationError also records the error.
            Case PivotTableEvents.AfterDrill, PivotTableEvents.OlapApplicationError, PivotTableEvents.AfterCellEdit, PivotTableEvents.BeforeCellEdit
                If MySender.Tag IsNot Nothing AndAlso MySender.Tag.GetType Is GetType(SmartPanel) Then
                    objSmartPanelB = CType(MySender.Tag, SmartPanel)
                    If objSmartPanelB.StatusIndicators.Count > 0 AndAlso objSmartPanelB.StatusIndicators(0).ShowBusy Then
                        objSmartPanelB.StatusIndicators(0).ShowBusy = False
                    End If
                End If

                If MyProperty = PivotTableEvents.OlapApplicationError Then
                    ' The error path needs MyData to be exactly an ApplicationError; any other
                    ' payload only clears busy and sets Ready.
                    If MyData IsNot Nothing AndAlso MyData.GetType Is GetType(ApplicationError) Then
                        oExcelError = CType(MyData, ApplicationError)
                        If MySender.Tag IsNot Nothing AndAlso MySender.Tag.GetType Is GetType(SmartPanel) Then
                            objSmartPanelC = CType(MySender.Tag, SmartPanel)
                            If objSmartPanelC.StatusIndicators.Count > 0 Then
                                ' The whole MyData object is stored as the indicator's ErrorInfo
                                ' before the error display is switched on.
                                objSmartPanelC.StatusIndicators(0).ErrorInfo = MyData
                                If Not objSmartPanelC.StatusIndicators(0).ShowError Then objSmartPanelC.StatusIndicators(0).ShowError = True
                            End If
                        End If

                        Select Case oExcelError.ErrorSource
                            Case ErrorSourceEnum.GENERATE_SCORECARD
                            Case ErrorSourceEnum.PIVOTDATA_CELLQUERY
                            Case Else
                        End Select

                        ' The document is flagged as changed only once. OlapApplicationError
                        ' reaches the same check again in the third block.
                        If Not IsDocumentChanged Then
                            Me.SetDocumentChanged()
                        End If
                    End If
                End If

                ' All four events end here with Ready. If the sheet is loaded, the third block
                ' then sets AfterDrill and AfterCellEdit to Ready again. BeforeCellEdit is then
                ' changed to Editing..., so that text is what stays shown.
                SetPanelProgress(My.Resources.Ready, False)

            Case PivotTableEvents.BeforeGetCellInfo, PivotTableEvents.BeforeGetCellsetInfo
                ' Nothing in this handler sets Ready after cell info retrieval.
                SetPanelProgress(My.Resources.Retrieving & " (Cellset info)...", True)

            Case PivotTableEvents.AfterCopyQuery
                'This code block here just collect the measures that has been
                'checked on the Pivot table in order to re-draw the pivot Graph.
                If MyData Is Nothing Then Exit Sub
                ' Only an exact PivotGraphQuery is handled; the sender must also have at least one
                ' measure to chart.
                If MyData.GetType IsNot GetType(PivotGraphQuery) Then Exit Sub
                If MySender.PivotData.PivotMeasures Is Nothing Then Exit Sub
                If MySender.PivotData.PivotMeasures.Count <= 0 Then Exit Sub

                objPivotGraphQuery = CType(MyData, PivotGraphQuery)
                ' The query needs both a measure key and the ID of the panel that will host the
                ' graph.
                If String.IsNullOrEmpty(objPivotGraphQuery.UniqueName) Then Exit Sub
                If String.IsNullOrEmpty(objPivotGraphQuery.PanelID) Then Exit Sub

                ' The target panel is looked up in the sender's own document, so PanelID must name
                ' a panel of that document.
                objActiveDocument = Me.GetDocumentByName(sReportName)
                If objActiveDocument Is Nothing Then Exit Sub

                objPivotGraphPanel = objActiveDocument.GetPanelByID(objPivotGraphQuery.PanelID)
                If objPivotGraphPanel Is Nothing Then Exit Sub

                objPivotMeasures1 = New PivotMeasures
                ' UniqueName is first tried as one measure key. If nothing is found, it is split
                ' on "|" and each part is looked up. For example, "A||B|X" yields A, an empty part
                ' that is skipped, B, and X, which is dropped if Item returns Nothing for it.
                ' Found measures are added in that order.
                objPivotMeasure = CType(MySender.PivotData.PivotMeasures.Item(objPivotGraphQuery.UniqueName), PivotMeasure)
                If objPivotMeasure Is Nothing Then
                    aryUniqueNames = objPivotGraphQuery.UniqueName.Split("|"c)
                    If aryUniqueNames IsNot Nothing AndAlso aryUniqueNames.Length > 0 Then
                        For Each szUniqueName In aryUniqueNames
                            If Not String.IsNullOrEmpty(szUniqueName) Then
                                If MySender.PivotData.PivotMeasures.Item(szUniqueName) IsNot Nothing Then
                                    objPivotMeasures1.Add(MySender.PivotData.PivotMeasures.Item(szUniqueName))
                                End If
                            End If
                        Next
                    End If
                Else
                    objPivotMeasures1.Add(objPivotMeasure)
                End If

                objPivotMeasures2 = New PivotMeasures
                ' The second measure set is optional and uses the same single-key-then-split rule.
                ' It stays empty when UniqueName2 is empty.
                If Not String.IsNullOrEmpty(objPivotGraphQuery.UniqueName2) Then
                    objPivotMeasure = CType(MySender.PivotData.PivotMeasures.Item(objPivotGraphQuery.UniqueName2), PivotMeasure)
                    If objPivotMeasure Is Nothing Then
                        szUniqueNames2 = objPivotGraphQuery.UniqueName2.Split("|"c)
                        If szUniqueNames2 IsNot Nothing AndAlso szUniqueNames2.Length > 0 Then
                            For Each szUniqueName2 In szUniqueNames2
                                If Not String.IsNullOrEmpty(szUniqueName2) Then
                                    If MySender.PivotData.PivotMeasures.Item(szUniqueName2) IsNot Nothing Then
                                        objPivotMeasures2.Add(MySender.PivotData.PivotMeasures.Item(szUniqueName2))
                                    End If
                                End If
                            Next
                        End If
                    Else
                        objPivotMeasures2.Add(objPivotMeasure)
                    End If
                End If

                ' At this point objPivotMeasure holds the result of the latest single-key lookup.
                ' That is the UniqueName2 lookup when UniqueName2 is set. The handler stops only
                ' if that result is Nothing and the first set is also empty.
                If objPivotMeasure Is Nothing AndAlso objPivotMeasures1.Count <= 0 Then Exit Sub

                objPivotGraphSetting = objPivotGraphQuery.PivotGraphSetting
                ' With no setting in the query, the Caller's column graph setting is used instead.
                If objPivotGraphSetting Is Nothing Then
                    objPivotGraphSetting = CType(Me.Caller.GetGraphSetting(CurrentMemberGraphType.Column), PivotGraphSetting)
                End If

                objPivotGraph = CType(MySender.CreatePivotGraph(objPivotGraphSetting, objPivotMeasures1, objPivotMeasures2), PivotGraph)
                If objPivotGraph IsNot Nothing Then
                    ' The image list is given before InitialiseGraph. Tag points the graph at its
                    ' panel, as a pivot table's Tag does here. DrawGraph runs last, after the
                    ' graph is added to the panel's controls.
                    objPivotGraph.ImageList16 = Me.ImageList16
                    objPivotGraph.InitialiseGraph()
                    objPivotGraph.Tag = objPivotGraphPanel
                    objPivotGraphPanel.Controls.Add(objPivotGraph)
                    objPivotGraph.DrawGraph()
                End If

            ' The 3D path only differs in taking one measure set and passing the query's setting
            ' as it is, with no fallback.
            Case PivotTableEvents.AfterCopyGraph3DQuery
                If MyData Is Nothing Then Exit Sub
                If MyData.GetType IsNot GetType(PivotGraph3DQuery) Then Exit Sub
                If MySender.PivotData.PivotMeasures Is Nothing Then Exit Sub
                If MySender.PivotData.PivotMeasures.Count <= 0 Then Exit Sub

                objPivotGraph3DQuery = CType(MyData, PivotGraph3DQuery)
                If String.IsNullOrEmpty(objPivotGraph3DQuery.UniqueName) Then Exit Sub
                If String.IsNullOrEmpty(objPivotGraph3DQuery.PanelID) Then Exit Sub

                objActiveDocument2 = Me.GetDocumentByName(sReportName)
                If objActiveDocument2 Is Nothing Then Exit Sub

                objPivotGraph3DPanel = objActiveDocument2.GetPanelByID(objPivotGraph3DQuery.PanelID)
                If objPivotGraph3DPanel Is Nothing Then Exit Sub

                objPivotMeasures3 = New PivotMeasures
                ' The same lookup rule as the 2D path: a single key first, then the "|"-separated
                ' parts, with empty and unknown parts skipped.
                objCurrentMeasure = CType(MySender.PivotData.PivotMeasures.Item(objPivotGraph3DQuery.UniqueName), PivotMeasure)
                If objCurrentMeasure Is Nothing Then
                    ary3DUniqueNames = objPivotGraph3DQuery.UniqueName.Split("|"c)
                    If ary3DUniqueNames IsNot Nothing AndAlso ary3DUniqueNames.Length > 0 Then
                        For Each szSelectedUniqueName In ary3DUniqueNames
                            If Not String.IsNullOrEmpty(szSelectedUniqueName) Then
                                If MySender.PivotData.PivotMeasures.Item(szSelectedUniqueName) IsNot Nothing Then
                                    objPivotMeasures3.Add(MySender.PivotData.PivotMeasures.Item(szSelectedUniqueName))
                                End If
                            End If
                        Next
                    End If
                End If

                ' No graph is made when neither the single key nor any part resolved to a measure.
                If objCurrentMeasure Is Nothing AndAlso objPivotMeasures3.Count <= 0 Then Exit Sub

                objPivotGraph3DSetting = objPivotGraph3DQuery.PivotGraph3DSetting
                objPivotGraph3D = Nothing
                ' A single resolved measure takes the one-measure overload; otherwise the
                ' collected set is passed.
                If objCurrentMeasure IsNot Nothing Then
                    objPivotGraph3D = CType(MySender.CreatePivotGraph3D(objPivotGraph3DSetting, objCurrentMeasure), PivotGraph3D)
                ElseIf objPivotMeasures3.Count > 0 Then
                    objPivotGraph3D = CType(MySender.CreatePivotGraph3D(objPivotGraph3DSetting, objPivotMeasures3), PivotGraph3D)
                End If

                If objPivotGraph3D IsNot Nothing Then
                    objPivotGraph3D.ImageList16 = Me.ImageList16
                    objPivotGraph3D.InitialiseGraph()
                    ' As in the 2D path, the 3D graph is tied to its panel through Tag, added to
                    ' the panel, and only then drawn.
                    objPivotGraph3D.Tag = objPivotGraph3DPanel
                    objPivotGraph3DPanel.Controls.Add(objPivotGraph3D)
                    objPivotGraph3D.DrawGraph()
                End If

            Case PivotTableEvents.AfterMemberChanged
                objDocument = Me.GetDocumentByName(sReportName)
                If objDocument Is Nothing Then Exit Sub

                ' A member change is passed on only when the document's SynchronizeMembers is set.
                If objDocument.SynchronizeMembers Then
                    objActiveSheet = Me.GetReportSheetByName(sReportName)
                    If objActiveSheet Is Nothing Then Exit Sub

                    Try
                        ' Exit Try only leaves this block. The handler then goes on to the sheet
                        ' check and later blocks, while the Exit Sub further down ends the whole
                        ' handler.
                        If MyData Is Nothing Then Exit Try
                        If MyData.GetType Is GetType(Cydalio.Connectors.Olap.Member) Then
                            objMember = TryCast(MyData, Cydalio.Connectors.Olap.Member)
                            If objMember Is Nothing Then Exit Try

                            ' The cascade panels are the ones after Me.CurrentPanel on the active
                            ' sheet, not after the panel that raised the event.
                            aCVDocumentSheetPanels = objActiveSheet.NextCascadePanels(Me.CurrentPanel)
                            If aCVDocumentSheetPanels Is Nothing Then Exit Sub

                            If aCVDocumentSheetPanels.Count > 0 Then
                                ' One DBHierarchies is filled from the sender and the member, then
                                ' reused for every target table.
                                objHierarchies = New DBHierarchies
                                MySender.PrepareHierarchies(objHierarchies, objMember)
                                For Each objSmartPanel In aCVDocumentSheetPanels
                                    ' Only the first control of each cascade panel is tried. Empty
                                    ' panels and panels whose first control is not a PivotTable
                                    ' are skipped.
                                    If objSmartPanel.Controls.Count <= 0 Then Continue For
                                    objPivotTable = TryCast(objSmartPanel.Controls(0), PivotTable)
                                    If objPivotTable IsNot Nothing Then
                                        objPivotTable.SynchronizeMember(objMember, objHierarchies)
                                    End If
                                Next
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If

        End Select

        ' From here on the report sheet must exist and be Loaded. For example, an AfterApply
        ' raised while the sheet is in another status leaves the apply button as it was.
        objSheet = Me.GetReportSheetByName(sReportName)
        If objSheet Is Nothing Then Exit Sub
        If objSheet.DocumentStatus <> CVDocumentEvents.Loaded Then Exit Sub

        Select Case MyProperty
            ' The cell note is edited in a modal DialogComments owned by the sender. The new text
            ' is written back only when DialogOk is set, so cancelling keeps the old note. Using
            ' disposes the dialog either way.
            Case PivotTableEvents.AfterCellNoteValue
                If MyData Is Nothing Then Exit Sub
                If MyData.GetType IsNot GetType(PivotCellNote) Then Exit Sub
                ' Caller must be an IPowerPanel, since CType throws when it is not.
                objPowerPanel = CType(Me.Caller, IPowerPanel)
                Using objDialogComments1 As New DialogComments(objPowerPanel)
                    objDialogComments1.Comments = CType(MyData, PivotCellNote).Note
                    objDialogComments1.ShowDialog(MySender)
                    If objDialogComments1.DialogOk Then
                        CType(MyData, PivotCellNote).Note = objDialogComments1.Comments
                    End If
                End Using

            ' AfterCellNoteEdit runs the same dialog steps as AfterCellNoteValue.
            Case PivotTableEvents.AfterCellNoteEdit
                If MyData Is Nothing Then Exit Sub
                If MyData.GetType IsNot GetType(PivotCellNote) Then Exit Sub
                objPowerPanel = CType(Me.Caller, IPowerPanel)
                Using objDialogComments2 As New DialogComments(objPowerPanel)
                    objDialogComments2.Comments = CType(MyData, PivotCellNote).Note
                    objDialogComments2.ShowDialog(MySender)
                    If objDialogComments2.DialogOk Then
                        CType(MyData, PivotCellNote).Note = objDialogComments2.Comments
                    End If
                End Using

        End Select

        ' Progress events already handled in the first block reach this block too, and they set
        ' the same text again.
        Select Case MyProperty
            Case PivotTableEvents.BeforeRefresh
                SetPanelProgress(My.Resources.Refreshing & "...", True)

            Case PivotTableEvents.BeforeDrill
                SetPanelProgress(My.Resources.Drilling & "...", True)

            Case PivotTableEvents.BeforeDataSourceUpdate
                SetPanelProgress(My.Resources.Updating & "...", True)

            ' The changed flag is set and the apply button is turned on only while the sender
            ' reports pending updates. AfterApply turns the button off again.
            Case PivotTableEvents.AfterDataSourceUpdate
                SetPanelProgress(My.Resources.Ready, False)
                If Not IsDocumentChanged Then
                    Me.SetDocumentChanged()
                End If
                If MySender.HasPendingUpdates Then
                    Me.EnableApplyButton(True)
                End If

            Case PivotTableEvents.AfterDrill
                SetPanelProgress(My.Resources.Ready, False)

            Case PivotTableEvents.OlapApplicationError
                If Not IsDocumentChanged Then
                    Me.SetDocumentChanged()
                End If

            Case PivotTableEvents.AfterCellEdit
                SetPanelProgress(My.Resources.Ready, False)

            Case PivotTableEvents.BeforeCellEdit
                SetPanelProgress(My.Resources.Editing & "...", True)

            ' A cell selection and a double click are passed on the same way, with the raw MyData.
            Case PivotTableEvents.AfterCellSelected, PivotTableEvents.AfterCellDoubleClick
                OnTableCellSelected(MyData)

            Case PivotTableEvents.AfterMeasureCheck, PivotTableEvents.AfterMeasureUncheck, PivotTableEvents.AfterMeasureChanged
                ' Exit Select ends only this case, and nothing runs after the block, so a payload
                ' that is not exactly a PivotMeasure does nothing.
                If MyData Is Nothing Then Exit Select
                If MyData.GetType IsNot GetType(PivotMeasure) Then Exit Select
                If MySender.PivotData.PivotMeasures IsNot Nothing Then
                    ' The active tab's column names are refreshed from the one measure that
                    ' changed.
                    Me.RefreshActiveTabColumnsName(CType(MyData, PivotMeasure))
                End If

            Case PivotTableEvents.BeforeSort, PivotTableEvents.BeforeMeasureSort
                SetPanelProgress(My.Resources.Updating & " (" & My.Resources.Sorting & ")...", True)

            Case PivotTableEvents.BeforeClearSort
                SetPanelProgress(My.Resources.Clearing & " (" & My.Resources.Sorting & ")...", True)

            Case PivotTableEvents.AfterSort, PivotTableEvents.AfterMeasureSort
                SetPanelProgress(My.Resources.Ready, False)

            ' Swapping axes and updating filters both end with Ready and a refresh of the active
            ' document's explorer nodes.
            Case PivotTableEvents.AfterSwapAxis
                SetPanelProgress(My.Resources.Ready, False)
                Me.RefreshExplorerActiveDocumentNodes()

            Case PivotTableEvents.AfterFilterUpdate
                SetPanelProgress(My.Resources.Ready, False)
                Me.RefreshExplorerActiveDocumentNodes()

            Case PivotTableEvents.BeforeFilterUpdate
                SetPanelProgress(My.Resources.Updating & " (" & My.Resources.Filters & ")...", True)

            ' Applying ends with Ready and turns off the apply button that AfterDataSourceUpdate
            ' may have turned on.
            Case PivotTableEvents.AfterApply
                SetPanelProgress(My.Resources.Ready, False)
                Me.EnableApplyButton(False)

            Case PivotTableEvents.AfterNonEmpty
                SetPanelProgress(My.Resources.Ready, False)

            Case PivotTableEvents.AfterActionMenu
                ' MyData is passed to RunAction without any type check here.
                RunAction(MyData)

            Case PivotTableEvents.AfterCalculatedMeasureAdd
                ' Adding a calculated measure shows an in-progress text. No Ready follows in this
                ' handler for this event, though the column names are refreshed as for other
                ' measure changes.
                SetPanelProgress(My.Resources.Updating & " (" & My.Resources.CalculatedMeasures & ")...", True)
                If MyData Is Nothing Then Exit Select
                If MyData.GetType IsNot GetType(PivotMeasure) Then Exit Select
                If MySender.PivotData.PivotMeasures IsNot Nothing Then
                    Me.RefreshActiveTabColumnsName(CType(MyData, PivotMeasure))
                End If

            Case PivotTableEvents.AfterCalculatedMeasureUpdate
                ' Updating a calculated measure shows Ready, then refreshes the column names when
                ' the payload is a PivotMeasure.
                SetPanelProgress(My.Resources.Ready, False)
                If MyData Is Nothing Then Exit Select
                If MyData.GetType IsNot GetType(PivotMeasure) Then Exit Select
                If MySender.PivotData.PivotMeasures IsNot Nothing Then
                    Me.RefreshActiveTabColumnsName(CType(MyData, PivotMeasure))
                End If

            Case PivotTableEvents.AfterCalculatedMeasureRemove
                SetPanelProgress(My.Resources.Ready, False)

            Case PivotTableEvents.BeforeNonEmpty, PivotTableEvents.BeforeShowNA
                ' Non-empty and show-NA option changes share one progress text. AfterNonEmpty sets
                ' Ready, but nothing shown here does so for ShowNA.
                SetPanelProgress(My.Resources.Updating & " (" & My.Resources.Options & ")...", True)

            Case PivotTableEvents.AfterMeasureDimensionChanged
                ' A change of measure dimension shows Ready and then refreshes the column names
                ' from the measure.
                SetPanelProgress(My.Resources.Ready, False)
                If MyData Is Nothing Then Exit Select
                If MyData.GetType IsNot GetType(PivotMeasure) Then Exit Select
                If MySender.PivotData.PivotMeasures IsNot Nothing Then
                    Me.RefreshActiveTabColumnsName(CType(MyData, PivotMeasure))
                End If

            ' Adding a hybrid dimension only resets the progress text to Ready.
            Case PivotTableEvents.AfterHybridDimensionAdd
                SetPanelProgress(My.Resources.Ready, False)

        End Select
    End Sub

End Class
