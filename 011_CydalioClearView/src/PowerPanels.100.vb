' Builds and opens a multi-panel report for a segmentation simulation, with one drill-down panel
' per segment and one panel for all segments together. The method first checks that the
' simulation, the form's segmentation control, its selected data source and that source's cube all
' exist. For each segment it asks the simulation for a query string, wraps the string in a
' PivotData bound to the selected data source, and turns it into a panel. It then spreads the
' panels over up to four report groups according to the simulation's segment count. Non-empty
' groups go onto a single sheet, which is shown in a new DockMultiReport tab and executed.
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Analysis

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Runs only for a segmentation that has a simulation; every query built here comes from
    ''' MySegmentation.Simulation and the settings held by the form's SegmentationControl.
    ''' </summary>
    Private Sub OnConnectToDashboardFound(ByVal MySegmentation As Segmentation)

        ' Names in this block do not match display titles: ReportGroupE is shown as "Group 1", F
        ' as "Group 2", D as "Group 3" and G as "Group 4".
        Dim g_DataSource As DataSource
        Dim ReportGroupE As ReportGroupType
        Dim ReportGroupF As ReportGroupType
        Dim ReportGroupD As ReportGroupType
        Dim ReportGroupG As ReportGroupType


        Dim PanelA As ReportPanelType
        Dim PanelB As ReportPanelType
        Dim PanelC As ReportPanelType
        Dim PanelD As ReportPanelType
        Dim PanelE As ReportPanelType
        Dim PanelF As ReportPanelType
        Dim PanelG As ReportPanelType
        Dim PanelH As ReportPanelType
        Dim PanelI As ReportPanelType
        Dim PanelJ As ReportPanelType
        Dim PanelS As ReportPanelType
        Dim ReportSheet As ReportSheetType
        Dim mDockMultiReport As DockMultiReport
        Dim myForm As Form
        Dim mReportSheets As ReportSheetTypes
        Dim mSegmentationControl As SegmentationControl

        ' Each guard here and below leaves the sub silently, so no tab is added and no message is
        ' shown when any prerequisite is missing.
        If MySegmentation Is Nothing Then Exit Sub
        If MySegmentation.Simulation Is Nothing Then Exit Sub

#Region "Connect"
        '-- Connect to Segmentation --'
        mSegmentationControl = Me.SegmentationControl
        ' The control is needed before anything else because it supplies the data source, the
        ' cube's data model name and every IND_ argument passed to the query builders.
        If mSegmentationControl Is Nothing Then Exit Sub
#End Region

#Region "Set Data Source"
        g_DataSource = mSegmentationControl.SelectedDataSource
        If g_DataSource Is Nothing Then Exit Sub
        ' Every PivotData below is built against this cube, so a source without a cube cannot
        ' produce any panel.
        If g_DataSource.Cube Is Nothing Then Exit Sub
#End Region

        ' One variable is reused by every panel region; each region assigns it before testing it,
        ' so a value from an earlier segment never reaches a later panel.
        Dim DaxQueryString As String = String.Empty

#Region "Sheet Segmentation"
        mReportSheets = New ReportSheetTypes
        ' The sheet takes its connection type from the selected data source, the same source later
        ' assigned to each PivotData.
        ReportSheet = New ReportSheetType("Segmentation", g_DataSource.Connection.ConnectionType)

        ' Groups start empty and are attached to the sheet later only if the Select Case puts at
        ' least one panel into them.
        ReportGroupE = New ReportGroupType("Group 1")
        ReportGroupF = New ReportGroupType("Group 2")
        ReportGroupD = New ReportGroupType("Group 3")
        ReportGroupG = New ReportGroupType("Group 4")

        '-- empty panels for segments without results --'
        PanelA = New ReportPanelType(QueryTypeEnum.Empty, Nothing, "Segment A", QueryUsageMode.DrillDown)
        ' These placeholders use QueryTypeEnum.Empty with no data and the title "Segment X"; a
        ' segment keeps its placeholder when its query is skipped or comes back empty, and the
        ' real panel replaces it with the title "X Segment".
        PanelB = New ReportPanelType(QueryTypeEnum.Empty, Nothing, "Segment B", QueryUsageMode.DrillDown)
        PanelC = New ReportPanelType(QueryTypeEnum.Empty, Nothing, "Segment C", QueryUsageMode.DrillDown)
        PanelD = New ReportPanelType(QueryTypeEnum.Empty, Nothing, "Segment D", QueryUsageMode.DrillDown)
        PanelE = New ReportPanelType(QueryTypeEnum.Empty, Nothing, "Segment E", QueryUsageMode.DrillDown)
        PanelF = New ReportPanelType(QueryTypeEnum.Empty, Nothing, "Segment F", QueryUsageMode.DrillDown)
        PanelG = New ReportPanelType(QueryTypeEnum.Empty, Nothing, "Segment G", QueryUsageMode.DrillDown)
        PanelH = New ReportPanelType(QueryTypeEnum.Empty, Nothing, "Segment H", QueryUsageMode.DrillDown)
        PanelI = New ReportPanelType(QueryTypeEnum.Empty, Nothing, "Segment I", QueryUsageMode.DrillDown)
        PanelJ = New ReportPanelType(QueryTypeEnum.Empty, Nothing, "Segment J", QueryUsageMode.DrillDown)
        PanelS = New ReportPanelType(QueryTypeEnum.Empty, Nothing, "Segment ALL", QueryUsageMode.DrillDown)
#End Region

#Region "Panel  - A"
        Dim PivotDataA As PivotData
        ' All per-segment builders get the same seven arguments in the same order: the IND_
        ' settings, the selected cube's data model name and the segmentation model's data model.
        DaxQueryString = MySegmentation.Simulation.GetMdxSegement_A_Found(mSegmentationControl.IND_NumItems, mSegmentationControl.IND_Name, mSegmentationControl.IND_Criteria, mSegmentationControl.IND_LookOut, mSegmentationControl.IND_Loockout_Weeks, mSegmentationControl.SelectedCube.DataModelName, mSegmentationControl.SegmentationModel.GetDataModel)

        ' A Nothing or empty string counts as no result, so panel A stays the empty placeholder
        ' rather than a CellSet panel with no query.
        If Not String.IsNullOrEmpty(DaxQueryString) Then
            ' The query runs against the selected source's cube; the DataSource property is set
            ' right after so the pivot carries the same source that the guards checked.
            PivotDataA = New PivotData(g_DataSource.Cube, DaxQueryString, False)
            PivotDataA.DataSource = g_DataSource
            ' Segments A, B and C are queried for every simulation type, with no segment-count
            ' check, because every Case below uses at least three segments.
            PanelA = New ReportPanelType(QueryTypeEnum.CellSet, PivotDataA, "A Segment", QueryUsageMode.DrillDown)
        End If
#End Region


#Region "Panel  - B"
        Dim PivotDataB As PivotData
        DaxQueryString = MySegmentation.Simulation.GetMdxSegement_B_Found(mSegmentationControl.IND_NumItems, mSegmentationControl.IND_Name, mSegmentationControl.IND_Criteria, mSegmentationControl.IND_LookOut, mSegmentationControl.IND_Loockout_Weeks, mSegmentationControl.SelectedCube.DataModelName, mSegmentationControl.SegmentationModel.GetDataModel)

        If Not String.IsNullOrEmpty(DaxQueryString) Then
            PivotDataB = New PivotData(g_DataSource.Cube, DaxQueryString, False)
            PivotDataB.DataSource = g_DataSource
            PanelB = New ReportPanelType(QueryTypeEnum.CellSet, PivotDataB, "B Segment", QueryUsageMode.DrillDown)
        End If
#End Region


#Region "Panel  - C"
        Dim PivotDataC As PivotData
        DaxQueryString = MySegmentation.Simulation.GetMdxSegement_C_Found(mSegmentationControl.IND_NumItems, mSegmentationControl.IND_Name, mSegmentationControl.IND_Criteria, mSegmentationControl.IND_LookOut, mSegmentationControl.IND_Loockout_Weeks, mSegmentationControl.SelectedCube.DataModelName, mSegmentationControl.SegmentationModel.GetDataModel)

        If Not String.IsNullOrEmpty(DaxQueryString) Then
            PivotDataC = New PivotData(g_DataSource.Cube, DaxQueryString, False)
            PivotDataC.DataSource = g_DataSource
            PanelC = New ReportPanelType(QueryTypeEnum.CellSet, PivotDataC, "C Segment", QueryUsageMode.DrillDown)
        End If
#End Region


#Region "Panel  - D"
        ' From D onward a segment is queried only when the simulation type comes after the
        ' previous count in the enum's order; for Segments3, D through J are never requested and
        ' keep their placeholders.
        If MySegmentation.Simulation.SimulationType > SimulationeEnum.Segments3 Then
            Dim PivotDataD As PivotData
            DaxQueryString = MySegmentation.Simulation.GetMdxSegement_D_Found(mSegmentationControl.IND_NumItems, mSegmentationControl.IND_Name, mSegmentationControl.IND_Criteria, mSegmentationControl.IND_LookOut, mSegmentationControl.IND_Loockout_Weeks, mSegmentationControl.SelectedCube.DataModelName, mSegmentationControl.SegmentationModel.GetDataModel)

            If Not String.IsNullOrEmpty(DaxQueryString) Then
                PivotDataD = New PivotData(g_DataSource.Cube, DaxQueryString, False)
                PivotDataD.DataSource = g_DataSource
                PanelD = New ReportPanelType(QueryTypeEnum.CellSet, PivotDataD, "D Segment", QueryUsageMode.DrillDown)
            End If
        End If
#End Region

#Region "Panel  - E"
        ' With the same rule, E is needed from Segments5 upward; a Segments5 simulation queries A
        ' to E and skips F to J, since Segments5 is not greater than Segments5.
        If MySegmentation.Simulation.SimulationType > SimulationeEnum.Segments4 Then
            Dim PivotDataE As PivotData
            DaxQueryString = MySegmentation.Simulation.GetMdxSegement_E_Found(mSegmentationControl.IND_NumItems, mSegmentationControl.IND_Name, mSegmentationControl.IND_Criteria, mSegmentationControl.IND_LookOut, mSegmentationControl.IND_Loockout_Weeks, mSegmentationControl.SelectedCube.DataModelName, mSegmentationControl.SegmentationModel.GetDataModel)

            If Not String.IsNullOrEmpty(DaxQueryString) Then
                PivotDataE = New PivotData(g_DataSource.Cube, DaxQueryString, False)
                PivotDataE.DataSource = g_DataSource
                PanelE = New ReportPanelType(QueryTypeEnum.CellSet, PivotDataE, "E Segment", QueryUsageMode.DrillDown)
            End If
        End If
#End Region

#Region "Panel  - F"
        If MySegmentation.Simulation.SimulationType > SimulationeEnum.Segments5 Then
            Dim PivotDataF As PivotData
            DaxQueryString = MySegmentation.Simulation.GetMdxSegement_F_Found(mSegmentationControl.IND_NumItems, mSegmentationControl.IND_Name, mSegmentationControl.IND_Criteria, mSegmentationControl.IND_LookOut, mSegmentationControl.IND_Loockout_Weeks, mSegmentationControl.SelectedCube.DataModelName, mSegmentationControl.SegmentationModel.GetDataModel)

            If Not String.IsNullOrEmpty(DaxQueryString) Then
                PivotDataF = New PivotData(g_DataSource.Cube, DaxQueryString, False)
                PivotDataF.DataSource = g_DataSource
                PanelF = New ReportPanelType(QueryTypeEnum.CellSet, PivotDataF, "F Segment", QueryUsageMode.DrillDown)
            End If
        End If
#End Region

#Region "Panel  - G"
        ' G is requested only for Segments7 and above, which matches the Cases below where PanelG
        ' is first added under Segments7.
        If MySegmentation.Simulation.SimulationType > SimulationeEnum.Segments6 Then
            Dim PivotDataG As PivotData
            DaxQueryString = MySegmentation.Simulation.GetMdxSegement_G_Found(mSegmentationControl.IND_NumItems, mSegmentationControl.IND_Name, mSegmentationControl.IND_Criteria, mSegmentationControl.IND_LookOut, mSegmentationControl.IND_Loockout_Weeks, mSegmentationControl.SelectedCube.DataModelName, mSegmentationControl.SegmentationModel.GetDataModel)

            If Not String.IsNullOrEmpty(DaxQueryString) Then
                PivotDataG = New PivotData(g_DataSource.Cube, DaxQueryString, False)
                PivotDataG.DataSource = g_DataSource
                PanelG = New ReportPanelType(QueryTypeEnum.CellSet, PivotDataG, "G Segment", QueryUsageMode.DrillDown)
            End If
        End If
#End Region

#Region "Panel  - H"
        If MySegmentation.Simulation.SimulationType > SimulationeEnum.Segments7 Then
            Dim PivotDataH As PivotData
            DaxQueryString = MySegmentation.Simulation.GetMdxSegement_H_Found(mSegmentationControl.IND_NumItems, mSegmentationControl.IND_Name, mSegmentationControl.IND_Criteria, mSegmentationControl.IND_LookOut, mSegmentationControl.IND_Loockout_Weeks, mSegmentationControl.SelectedCube.DataModelName, mSegmentationControl.SegmentationModel.GetDataModel)

            If Not String.IsNullOrEmpty(DaxQueryString) Then
                PivotDataH = New PivotData(g_DataSource.Cube, DaxQueryString, False)
                PivotDataH.DataSource = g_DataSource
                PanelH = New ReportPanelType(QueryTypeEnum.CellSet, PivotDataH, "H Segment", QueryUsageMode.DrillDown)
            End If
        End If
#End Region

#Region "Panel  - I"
        If MySegmentation.Simulation.SimulationType > SimulationeEnum.Segments8 Then
            Dim PivotDataI As PivotData
            DaxQueryString = MySegmentation.Simulation.GetMdxSegement_I_Found(mSegmentationControl.IND_NumItems, mSegmentationControl.IND_Name, mSegmentationControl.IND_Criteria, mSegmentationControl.IND_LookOut, mSegmentationControl.IND_Loockout_Weeks, mSegmentationControl.SelectedCube.DataModelName, mSegmentationControl.SegmentationModel.GetDataModel)

            If Not String.IsNullOrEmpty(DaxQueryString) Then
                PivotDataI = New PivotData(g_DataSource.Cube, DaxQueryString, False)
                PivotDataI.DataSource = g_DataSource
                PanelI = New ReportPanelType(QueryTypeEnum.CellSet, PivotDataI, "I Segment", QueryUsageMode.DrillDown)
            End If
        End If
#End Region

#Region "Panel  - J"
        ' J is requested only past Segments9, which among the Cases below leaves Segments10 alone,
        ' the only branch that adds PanelJ.
        If MySegmentation.Simulation.SimulationType > SimulationeEnum.Segments9 Then
            Dim PivotDataJ As PivotData
            DaxQueryString = MySegmentation.Simulation.GetMdxSegement_J_Found(mSegmentationControl.IND_NumItems, mSegmentationControl.IND_Name, mSegmentationControl.IND_Criteria, mSegmentationControl.IND_LookOut, mSegmentationControl.IND_Loockout_Weeks, mSegmentationControl.SelectedCube.DataModelName, mSegmentationControl.SegmentationModel.GetDataModel)

            If Not String.IsNullOrEmpty(DaxQueryString) Then
                PivotDataJ = New PivotData(g_DataSource.Cube, DaxQueryString, False)
                PivotDataJ.DataSource = g_DataSource
                PanelJ = New ReportPanelType(QueryTypeEnum.CellSet, PivotDataJ, "J Segment", QueryUsageMode.DrillDown)
            End If
        End If
#End Region

#Region "Panel  - All"
        Dim PivotDataS As PivotData
        ' The aggregate builder takes IND_Name2 as an extra argument between the data model name
        ' and the segmentation data model, and it is called for every simulation type.
        DaxQueryString = MySegmentation.Simulation.GetMdxSegement_Aggregate_Found(mSegmentationControl.IND_NumItems, mSegmentationControl.IND_Name, mSegmentationControl.IND_Criteria, mSegmentationControl.IND_LookOut, mSegmentationControl.IND_Loockout_Weeks, mSegmentationControl.SelectedCube.DataModelName, mSegmentationControl.IND_Name2, mSegmentationControl.SegmentationModel.GetDataModel)

        If Not String.IsNullOrEmpty(DaxQueryString) Then
            PivotDataS = New PivotData(g_DataSource.Cube, DaxQueryString, False)
            PivotDataS.DataSource = g_DataSource
            ' The all-segments panel is titled "All Segments" when the query succeeds and keeps
            ' "Segment ALL" as its placeholder title otherwise.
            PanelS = New ReportPanelType(QueryTypeEnum.CellSet, PivotDataS, "All Segments", QueryUsageMode.DrillDown)
        End If
#End Region

        '-- Build Report Groups based on number of Segments --'
        Select Case MySegmentation.Simulation.SimulationType
            ' Each branch adds exactly the panels for its segment count, plus PanelS last in the
            ' last group it uses; placeholders for segments beyond the count are never added, and
            ' a type matching no Case leaves every group empty.
            Case SimulationeEnum.Segments3
                ReportGroupE.ReportPanelTypes.Add(PanelA)
                ReportGroupE.ReportPanelTypes.Add(PanelB)
                ReportGroupF.ReportPanelTypes.Add(PanelC)
                ReportGroupF.ReportPanelTypes.Add(PanelS)
            ' Segments4 gives Group 1 A and B, and Group 2 C, D and All, five panels in two
            ' groups.
            Case SimulationeEnum.Segments4
                ReportGroupE.ReportPanelTypes.Add(PanelA)
                ReportGroupE.ReportPanelTypes.Add(PanelB)
                ReportGroupF.ReportPanelTypes.Add(PanelC)
                ReportGroupF.ReportPanelTypes.Add(PanelD)
                ReportGroupF.ReportPanelTypes.Add(PanelS)
            ' Segments5 and Segments6 put the first three segments in Group 1 and the rest,
            ' followed by All, in Group 2.
            Case SimulationeEnum.Segments5
                ReportGroupE.ReportPanelTypes.Add(PanelA)
                ReportGroupE.ReportPanelTypes.Add(PanelB)
                ReportGroupE.ReportPanelTypes.Add(PanelC)
                ReportGroupF.ReportPanelTypes.Add(PanelD)
                ReportGroupF.ReportPanelTypes.Add(PanelE)
                ReportGroupF.ReportPanelTypes.Add(PanelS)
            Case SimulationeEnum.Segments6
                ReportGroupE.ReportPanelTypes.Add(PanelA)
                ReportGroupE.ReportPanelTypes.Add(PanelB)
                ReportGroupE.ReportPanelTypes.Add(PanelC)
                ReportGroupF.ReportPanelTypes.Add(PanelD)
                ReportGroupF.ReportPanelTypes.Add(PanelE)
                ReportGroupF.ReportPanelTypes.Add(PanelF)
                ReportGroupF.ReportPanelTypes.Add(PanelS)
            ' Segments7 is the one two-group layout with four panels in Group 1: A to D, then E to
            ' G and All in Group 2.
            Case SimulationeEnum.Segments7
                ReportGroupE.ReportPanelTypes.Add(PanelA)
                ReportGroupE.ReportPanelTypes.Add(PanelB)
                ReportGroupE.ReportPanelTypes.Add(PanelC)
                ReportGroupE.ReportPanelTypes.Add(PanelD)
                ReportGroupF.ReportPanelTypes.Add(PanelE)
                ReportGroupF.ReportPanelTypes.Add(PanelF)
                ReportGroupF.ReportPanelTypes.Add(PanelG)
                ReportGroupF.ReportPanelTypes.Add(PanelS)
            ' From Segments8 on a third group is used: A to C, D to F, then G, H and All, three
            ' panels per group.
            Case SimulationeEnum.Segments8
                ReportGroupE.ReportPanelTypes.Add(PanelA)
                ReportGroupE.ReportPanelTypes.Add(PanelB)
                ReportGroupE.ReportPanelTypes.Add(PanelC)
                ReportGroupF.ReportPanelTypes.Add(PanelD)
                ReportGroupF.ReportPanelTypes.Add(PanelE)
                ReportGroupF.ReportPanelTypes.Add(PanelF)
                ReportGroupD.ReportPanelTypes.Add(PanelG)
                ReportGroupD.ReportPanelTypes.Add(PanelH)
                ReportGroupD.ReportPanelTypes.Add(PanelS)
            Case SimulationeEnum.Segments9
                ReportGroupE.ReportPanelTypes.Add(PanelA)
                ReportGroupE.ReportPanelTypes.Add(PanelB)
                ReportGroupE.ReportPanelTypes.Add(PanelC)
                ReportGroupE.ReportPanelTypes.Add(PanelD)
                ReportGroupF.ReportPanelTypes.Add(PanelE)
                ReportGroupF.ReportPanelTypes.Add(PanelF)
                ReportGroupF.ReportPanelTypes.Add(PanelG)
                ReportGroupD.ReportPanelTypes.Add(PanelH)
                ReportGroupD.ReportPanelTypes.Add(PanelI)
                ReportGroupD.ReportPanelTypes.Add(PanelS)
            ' Segments10 splits as four, four and three: A to D, E to H, then I, J and All.
            Case SimulationeEnum.Segments10
                ReportGroupE.ReportPanelTypes.Add(PanelA)
                ReportGroupE.ReportPanelTypes.Add(PanelB)
                ReportGroupE.ReportPanelTypes.Add(PanelC)
                ReportGroupE.ReportPanelTypes.Add(PanelD)
                ReportGroupF.ReportPanelTypes.Add(PanelE)
                ReportGroupF.ReportPanelTypes.Add(PanelF)
                ReportGroupF.ReportPanelTypes.Add(PanelG)
                ReportGroupF.ReportPanelTypes.Add(PanelH)
                ReportGroupD.ReportPanelTypes.Add(PanelI)
                ReportGroupD.ReportPanelTypes.Add(PanelJ)
                ReportGroupD.ReportPanelTypes.Add(PanelS)
        End Select

        '-- add report groups to sheet -- '
        If ReportGroupE.ReportPanelTypes.Count > 0 Then
            ' Groups are attached in the fixed order Group 1, 2, 3, 4 and only when they hold
            ' panels, so a Segments3 simulation gives a sheet with just Groups 1 and 2.
            ReportSheet.ReportGroupTypes.Add(ReportGroupE)
        End If
        If ReportGroupF.ReportPanelTypes.Count > 0 Then
            ReportSheet.ReportGroupTypes.Add(ReportGroupF)
        End If
        If ReportGroupD.ReportPanelTypes.Count > 0 Then
            ReportSheet.ReportGroupTypes.Add(ReportGroupD)
        End If
        If ReportGroupG.ReportPanelTypes.Count > 0 Then
            ReportSheet.ReportGroupTypes.Add(ReportGroupG)
        End If

        ' The sheet is kept only when at least one group was attached; when no Case matched,
        ' mReportSheets stays empty and no report is created.
        If ReportSheet.ReportGroupTypes.Count > 0 Then
            mReportSheets.Add(ReportSheet)
        End If

#Region "Create MultiPanel Report"
        ' This block runs only when a sheet exists, so the empty-collection case ends the sub
        ' without touching MainTab.
        If mReportSheets.Count > 0 Then
            'build Mult-Panel Report'
            myForm = Me
            ' The report gets this form as its owner together with the single-sheet collection
            ' built above.
            mDockMultiReport = New DockMultiReport(myForm, mReportSheets)
            mDockMultiReport.Text = "Segmentation"
            ' The tab is added to MainTab and selected before Execute is called, so the report is
            ' already the visible page when its panels start running.
            MainTab.TabPages.Add(mDockMultiReport)
            MainTab.SelectedTab = mDockMultiReport
            ' The document-changed flag is cleared after the new tab is added and before the
            ' report executes.
            IsDocumentChanged = False
            mDockMultiReport.Execute()
        End If
#End Region
    End Sub

End Class
