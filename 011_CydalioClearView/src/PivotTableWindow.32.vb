' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IImageList

#Region "Controls"

#End Region

#Region "Segmentation"

    ''' <summary>
    ''' Runs a segmentation and then refreshes the grid, chart and summary views from it. The pivot
    ''' table takes priority: the segmentation control is used only when MyPivotTable is Nothing.
    ''' Acquire is always True, so each `(Not X Is Nothing) = Acquire` test is just a non-null check
    ''' on X.
    ''' </summary>
    Public Sub OnRunSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation)
        Dim Acquire As Boolean
        Acquire = True
        If (Not Me.MyPivotTable Is Nothing) = Acquire Then
            Me.MyPivotTable.RunSegmentation(Cydalio.Win.OLAP.PivotTableOperations.PivotTableRunSegmentation, MySegmentation)
        ElseIf (Not Me.SegmentationControl Is Nothing) = Acquire Then
            Me.SegmentationControl.RunSegmentation(MySegmentation)
        Else
            ' With neither a pivot table nor a control there is nothing to run, so the method
            ' leaves without touching the three views.
            Exit Sub
        End If
        ' Because MySegmentation is passed ByRef, the refreshes see whatever reference the run
        ' call left in it. If the run call replaced the reference, the views refresh from the new
        ' object rather than the one the caller passed in.
        Me.SegmentationSources.GridSource.Refresh(MySegmentation)
        Me.SegmentationSources.ChartSource.Refresh(MySegmentation)
        Me.SegmentationSources.SummarySource.Refresh(MySegmentation)
    End Sub

    ''' <summary>
    ''' The body is empty, so every notification the segmentation control raises through this
    ''' interface is accepted and ignored.
    ''' </summary>
    Public Sub OnSegmentationControlEvents(ByVal MySender As Cydalio.BIAnalysis.Segmentation.SegmentationControl, ByVal MyProperty As Cydalio.BIAnalysis.Segmentation.SegmentationEvents, ByRef MyData As Object) Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.OnSegmentationControlEvents
    End Sub

    Public ReadOnly Property SegmentationControl() As Cydalio.BIAnalysis.Segmentation.SegmentationControl Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.SegmentationControl
        Get
            ' Always returns Nothing, so code that reads this property, including
            ' OnRunSegmentation and OnSegmentationType, sees no segmentation control on this
            ' window.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Reads the measure from the Tag of the selected-measure ribbon button, and returns Nothing
    ''' whenever the button or its Tag is missing.
    ''' </summary>
    Public ReadOnly Property SegmentationMeasure() As Cydalio.Olap.Data.PivotMeasure
        Get
            If Not (Me.RSBSegSelectedMeasure Is Nothing) Then
                If Not (Me.RSBSegSelectedMeasure.Tag Is Nothing) Then
                    ' GetType Is compares exact runtime types, so a Tag that holds a subclass of
                    ' PivotMeasure is rejected here and gives Nothing, just as a Tag of an
                    ' unrelated type would.
                    If Not (Me.RSBSegSelectedMeasure.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure)) Then
                        Return Nothing
                    End If
                    Return CType(Me.RSBSegSelectedMeasure.Tag, Cydalio.Olap.Data.PivotMeasure)
                End If
                Return Nothing
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Handles clicks on the three segmentation-type toggles. It changes the stored type, reruns or
    ''' resets the segmentation, and enables the view buttons that fit the type. It then
    ''' re-initialises the loaded views and finally presses the one toggle that matches the stored
    ''' type.
    ''' </summary>
    Private Sub OnSegmentationType(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim Segmentation As Cydalio.Olap.Data.Segmentation
        Dim PivotTable As Cydalio.Win.OLAP.PivotTable

        Dim IsSender As Boolean
        Dim Acquire As Boolean
        Dim IsPressed As Boolean
        Dim MyStatus As Cydalio.Common.Analysis.SegmentationEnum

        ' This exit comes before the toggles are cleared, so a call with no sender leaves the
        ' ribbon unchanged.
        If MySender Is Nothing Then
            Exit Sub
        End If

        ' All three toggles are cleared first. If Segmentation turns out to be Nothing, the method
        ' leaves them all unpressed, because the exit below skips SyncToggles.
        Me.RTBSegTypeSimple.Pressed = False
        Me.RTBSegTypeContribution.Pressed = False
        Me.RTBSegTypeMembers.Pressed = False

        Segmentation = Me.Segmentation
        If Segmentation Is Nothing Then
            Exit Sub
        End If

        ' Starting from the current type means a sender that is none of the three toggles leaves
        ' MyStatus equal to the stored type. The If below is then false and only the toggle resync
        ' runs.
        MyStatus = Segmentation.SegmentationType

        IsSender = True
        ' The toggles are matched by reference identity, in the order Simple, Contribution,
        ' Members.
        If IsSender = (MySender Is Me.RTBSegTypeSimple) Then
            MyStatus = Cydalio.Common.Analysis.SegmentationEnum.Simple_
        ElseIf IsSender = (MySender Is Me.RTBSegTypeContribution) Then
            MyStatus = Cydalio.Common.Analysis.SegmentationEnum.Contribution_
        ElseIf IsSender = (MySender Is Me.RTBSegTypeMembers) Then
            MyStatus = Cydalio.Common.Analysis.SegmentationEnum.Member_
        End If

        ' Clicking the toggle that is already active changes nothing here. For example, with
        ' Contribution_ stored, a click on Contribution gives MyStatus = Contribution_, the block
        ' is skipped, and SyncToggles presses that toggle again.
        If Not (MyStatus = Segmentation.SegmentationType) Then
            ' The new type is stored before the pivot table checks, so it stays set even when
            ' one of those checks skips the rerun.
            Segmentation.SegmentationType = MyStatus

            Acquire = True
            If (Not Me.MyPivotTable Is Nothing) = Acquire Then
                PivotTable = Me.MyPivotTable
                ' Each GoTo SyncToggles also skips the view-button update and the refresh of the
                ' segmentation sources further down.
                If PivotTable Is Nothing Then
                    GoTo SyncToggles
                End If
                If PivotTable.Measures Is Nothing Then
                    GoTo SyncToggles
                End If
                ' A pivot table with no measures goes straight to the toggle resync without
                ' running the segmentation or refreshing the views.
                If Not (PivotTable.Measures.Count > 0) Then
                    GoTo SyncToggles
                End If

                ' This uses the type-change operation, whereas OnRunSegmentation passes the plain
                ' run operation.
                PivotTable.RunSegmentation(Cydalio.Win.OLAP.PivotTableOperations.PivotTableRunSegmentationSegmentationType, Segmentation)
            ElseIf (Not Me.SegmentationControl Is Nothing) = Acquire Then
                ' On the control path the segmentation is reset instead of rerun.
                If Not Me.SegmentationControl Is Nothing Then
                    Me.SegmentationControl.ResetSegmentation(Segmentation)
                End If
            End If

            ' The view buttons are adjusted only while their group is visible. A, B and C are
            ' always enabled. D to J start disabled and are enabled as a growing run that depends
            ' on the simulation type.
            If Me.RTSegViewSelected.Visible Then
                Me.RTBSegViewSelectedA.Enabled = True
                Me.RTBSegViewSelectedB.Enabled = True
                Me.RTBSegViewSelectedC.Enabled = True
                Me.RTBSegViewSelectedD.Enabled = False
                Me.RTBSegViewSelectedE.Enabled = False
                Me.RTBSegViewSelectedF.Enabled = False
                Me.RTBSegViewSelectedG.Enabled = False
                Me.RTBSegViewSelectedH.Enabled = False
                Me.RTBSegViewSelectedI.Enabled = False
                Me.RTBSegViewSelectedJ.Enabled = False

                ' For a Simple_ segmentation, D to J stay disabled and are also unpressed. For the
                ' other types their Pressed state is left as it was.
                If Segmentation.SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Simple_ Then
                    Me.RTBSegViewSelectedD.Pressed = False
                    Me.RTBSegViewSelectedE.Pressed = False
                    Me.RTBSegViewSelectedF.Pressed = False
                    Me.RTBSegViewSelectedG.Pressed = False
                    Me.RTBSegViewSelectedH.Pressed = False
                    Me.RTBSegViewSelectedI.Pressed = False
                    Me.RTBSegViewSelectedJ.Pressed = False
                Else
                    Select Case Segmentation.Simulation.SimulationType
                        Case Cydalio.Common.Analysis.SimulationeEnum.OneWayAnalysis
                            Me.RTBSegViewSelectedD.Enabled = True

                        Case Cydalio.Common.Analysis.SimulationeEnum.MultiWayAnalysis
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True

                        Case Cydalio.Common.Analysis.SimulationeEnum.Scenario
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True
                            Me.RTBSegViewSelectedF.Enabled = True

                        Case Cydalio.Common.Analysis.SimulationeEnum.SeriesAnalysis
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True
                            Me.RTBSegViewSelectedF.Enabled = True
                            Me.RTBSegViewSelectedG.Enabled = True

                        Case Cydalio.Common.Analysis.SimulationeEnum.LineMeasureAnalysis
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True
                            Me.RTBSegViewSelectedF.Enabled = True
                            Me.RTBSegViewSelectedG.Enabled = True
                            Me.RTBSegViewSelectedH.Enabled = True

                        Case Cydalio.Common.Analysis.SimulationeEnum.ColumnMeasureAnalysis
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True
                            Me.RTBSegViewSelectedF.Enabled = True
                            Me.RTBSegViewSelectedG.Enabled = True
                            Me.RTBSegViewSelectedH.Enabled = True
                            Me.RTBSegViewSelectedI.Enabled = True

                        Case Cydalio.Common.Analysis.SimulationeEnum.ComparisionAnalysis
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True
                            Me.RTBSegViewSelectedF.Enabled = True
                            Me.RTBSegViewSelectedG.Enabled = True
                            Me.RTBSegViewSelectedH.Enabled = True
                            Me.RTBSegViewSelectedI.Enabled = True
                            Me.RTBSegViewSelectedJ.Enabled = True
                    End Select
                End If
            End If

            ' The sources are touched only once loaded. They are reset first, then the simulation
            ' state is initialised with False, and then the grid, chart and summary refresh from
            ' the updated segmentation.
            If Me.SegmentationSources.IsLoaded Then
                Me.SegmentationSources.Reset()
                Me.SegmentationSources.SimulationSource.InitialiseControlState(Segmentation, False)
                Me.SegmentationSources.GridSource.Refresh(Segmentation)
                Me.SegmentationSources.ChartSource.Refresh(Segmentation)
                Me.SegmentationSources.SummarySource.Refresh(Segmentation)

                ' Only when the tab at index 4 is selected does the segment view need a cell kind.
                ' Each `X.Pressed AndAlso X.Pressed` is simply X.Pressed. The first pressed button
                ' in order A to J decides the kind, so with both A and D pressed, Line_ is used.
                ' With no button pressed, SegmentSource is not initialised.
                If Me.SegmentationSources.ViewTabs.SelectedIndex = 4 Then
                    IsPressed = True
                    If IsPressed = (Me.RTBSegViewSelectedA.Pressed AndAlso Me.RTBSegViewSelectedA.Pressed) Then
                        Me.SegmentationSources.SegmentSource.Initialise(Segmentation, Cydalio.Common.Analysis.SegementationCellEnum.Line_)
                    ElseIf IsPressed = (Me.RTBSegViewSelectedB.Pressed AndAlso Me.RTBSegViewSelectedB.Pressed) Then
                        Me.SegmentationSources.SegmentSource.Initialise(Segmentation, Cydalio.Common.Analysis.SegementationCellEnum.Measure_)
                    ElseIf IsPressed = (Me.RTBSegViewSelectedC.Pressed AndAlso Me.RTBSegViewSelectedC.Pressed) Then
                        Me.SegmentationSources.SegmentSource.Initialise(Segmentation, Cydalio.Common.Analysis.SegementationCellEnum.ColumnMember_)
                    ElseIf IsPressed = (Me.RTBSegViewSelectedD.Pressed AndAlso Me.RTBSegViewSelectedD.Pressed) Then
                        Me.SegmentationSources.SegmentSource.Initialise(Segmentation, Cydalio.Common.Analysis.SegementationCellEnum.Page_)
                    ElseIf IsPressed = (Me.RTBSegViewSelectedE.Pressed AndAlso Me.RTBSegViewSelectedE.Pressed) Then
                        Me.SegmentationSources.SegmentSource.Initialise(Segmentation, Cydalio.Common.Analysis.SegementationCellEnum.Filter_)
                    ElseIf IsPressed = (Me.RTBSegViewSelectedF.Pressed AndAlso Me.RTBSegViewSelectedF.Pressed) Then
                        Me.SegmentationSources.SegmentSource.Initialise(Segmentation, Cydalio.Common.Analysis.SegementationCellEnum.Footer_)
                    ElseIf IsPressed = (Me.RTBSegViewSelectedG.Pressed AndAlso Me.RTBSegViewSelectedG.Pressed) Then
                        Me.SegmentationSources.SegmentSource.Initialise(Segmentation, Cydalio.Common.Analysis.SegementationCellEnum.LineMeasure_)
                    ElseIf IsPressed = (Me.RTBSegViewSelectedH.Pressed AndAlso Me.RTBSegViewSelectedH.Pressed) Then
                        Me.SegmentationSources.SegmentSource.Initialise(Segmentation, Cydalio.Common.Analysis.SegementationCellEnum.MeasureColumn_)
                    ElseIf IsPressed = (Me.RTBSegViewSelectedI.Pressed AndAlso Me.RTBSegViewSelectedI.Pressed) Then
                        Me.SegmentationSources.SegmentSource.Initialise(Segmentation, Cydalio.Common.Analysis.SegementationCellEnum.ColumnMeasure_)
                    ElseIf IsPressed = (Me.RTBSegViewSelectedJ.Pressed AndAlso Me.RTBSegViewSelectedJ.Pressed) Then
                        Me.SegmentationSources.SegmentSource.Initialise(Segmentation, Cydalio.Common.Analysis.SegementationCellEnum.Ratio_)
                    End If
                End If
            End If
        End If

' This label is reached both by falling through and by the GoTo jumps. It presses exactly the
' toggle whose type equals the stored SegmentationType, and presses none if the stored type is
' some other enum value.
SyncToggles:
        Me.RTBSegTypeSimple.Pressed = (Segmentation.SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Simple_)
        Me.RTBSegTypeContribution.Pressed = (Segmentation.SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Contribution_)
        Me.RTBSegTypeMembers.Pressed = (Segmentation.SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Member_)

    End Sub

#End Region

End Class
