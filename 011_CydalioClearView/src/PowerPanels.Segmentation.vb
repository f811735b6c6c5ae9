' Builds and opens a docked "Segmentation" report from the simulation attached to a Segmentation
' object and the settings of the form's SegmentationControl. It asks the simulation for one
' expected-value MDX query per segment and one aggregate query, and wraps each non-empty query in
' a PivotData bound to the control's data source. The simulation type sets which segments are
' queried and how the panels are spread over up to three report groups. Groups with panels go into
' a single report sheet, and that sheet is shown in a new DockMultiReport, which becomes the
' active document and is then executed.
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Analysis
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements ISegmentationControlEvents

#Region "Connect to Dashboard Methods"


#Region "Segmentation"

	''' <summary>
	''' Each guard below ends the method silently, so a missing segmentation, simulation, control,
	''' data source or default cube leaves the dock unchanged with no message. The SimulationType
	''' value, read as an integer, drives both the per-segment gates and the final group layout.
	''' </summary>
	Private Sub OnConnectToDashboardExpected(ByVal MySegmentation As Segmentation)
		Dim tmpDataSource As DataSource
		Dim tmpMDXQuery As String

		Dim aReportGroup1 As Cydalio.Solutions.ReportGroupType
		Dim aReportGroup2 As Cydalio.Solutions.ReportGroupType
		Dim aReportGroup3 As Cydalio.Solutions.ReportGroupType
		Dim aReportGroup4 As Cydalio.Solutions.ReportGroupType

		Dim aPanelTypeA As Cydalio.Solutions.ReportPanelType
		Dim aPanelTypeAll As Cydalio.Solutions.ReportPanelType
		Dim aPanelTypeB As Cydalio.Solutions.ReportPanelType
		Dim aPanelTypeC As Cydalio.Solutions.ReportPanelType
		Dim aPanelTypeD As Cydalio.Solutions.ReportPanelType
		Dim aPanelTypeE As Cydalio.Solutions.ReportPanelType
		Dim aPanelTypeF As Cydalio.Solutions.ReportPanelType
		Dim aPanelTypeG As Cydalio.Solutions.ReportPanelType
		Dim aPanelTypeH As Cydalio.Solutions.ReportPanelType
		Dim aPanelTypeI As Cydalio.Solutions.ReportPanelType
		Dim aPanelTypeJ As Cydalio.Solutions.ReportPanelType

		Dim aReportSheetType As Cydalio.Solutions.ReportSheetType
		Dim aReportSheetTypes As Cydalio.Solutions.ReportSheetTypes

		Dim StandardSegmentationControl As SegmentationControl

		Dim aPivotDataA As PivotData
		Dim aPivotDataB As PivotData
		Dim aPivotDataC As PivotData
		Dim aPivotDataD As PivotData
		Dim aPivotDataE As PivotData
		Dim aPivotDataF As PivotData
		Dim aPivotDataG As PivotData
		Dim aPivotDataH As PivotData
		Dim aPivotDataI As PivotData
		Dim aPivotDataJ As PivotData
		Dim aPivotDataAll As PivotData
		Dim aMultiReport As DockMultiReport
		Dim aCorpForm As Form


		If (MySegmentation Is Nothing) Then
			Return
		End If

		If (MySegmentation.Simulation Is Nothing) Then
			Return
		End If

		' Every query parameter (dimensions, hierarchy, measure, cube name, period count) comes
		' from this control, so it must be in place before the report can be built.
		StandardSegmentationControl = Me.SegmentationControl

		If (StandardSegmentationControl Is Nothing) Then
			Return
		End If

		' The PivotData objects built later use this data source's default cube, so both the data
		' source and its DefaultCube are checked here.
		tmpDataSource = StandardSegmentationControl.DataSource

		'Make sure Valid data source was provided ============================================================================
		If (tmpDataSource Is Nothing) Then
			Return
		End If

		If (tmpDataSource.DefaultCube Is Nothing) Then
			Return
		End If

		' One string is reused for every segment's query, and each query call overwrites it. A
		' segment's PivotData is created only from the value its own call just returned.
		tmpMDXQuery = String.Empty

		' One sheet is named "Segmentation" and takes the connection's server type. The collection
		' holds at most this one sheet.
		aReportSheetTypes = New Solutions.ReportSheetTypes
		aReportSheetType = New Solutions.ReportSheetType("Segmentation", tmpDataSource.Connection.ServerType)

		'Initialize Report Group(s).
		aReportGroup1 = New Solutions.ReportGroupType("Group 1")
		' The fourth group is created, but no case of the layout rule below adds a panel to it.
		aReportGroup2 = New Solutions.ReportGroupType("Group 2")
		aReportGroup3 = New Solutions.ReportGroupType("Group 3")
		aReportGroup4 = New Solutions.ReportGroupType("Group 4")

		' Every panel starts as a ByTable placeholder with no query object and a "Segment X"
		' title. If a segment's query comes back empty, or its gate below is not passed, that
		' placeholder stays in place and is still added by the layout rule.
		aPanelTypeA = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByTable, Nothing, "Segment A", Solutions.QueryUsageMode.Normal)
		aPanelTypeB = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByTable, Nothing, "Segment B", Solutions.QueryUsageMode.Normal)
		aPanelTypeC = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByTable, Nothing, "Segment C", Solutions.QueryUsageMode.Normal)
		aPanelTypeD = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByTable, Nothing, "Segment D", Solutions.QueryUsageMode.Normal)
		aPanelTypeE = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByTable, Nothing, "Segment E", Solutions.QueryUsageMode.Normal)
		aPanelTypeF = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByTable, Nothing, "Segment F", Solutions.QueryUsageMode.Normal)
		aPanelTypeG = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByTable, Nothing, "Segment G", Solutions.QueryUsageMode.Normal)
		aPanelTypeH = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByTable, Nothing, "Segment H", Solutions.QueryUsageMode.Normal)
		aPanelTypeI = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByTable, Nothing, "Segment I", Solutions.QueryUsageMode.Normal)
		aPanelTypeJ = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByTable, Nothing, "Segment J", Solutions.QueryUsageMode.Normal)
		' The aggregate panel starts as a placeholder in the same way, and the "All Segments"
		' query can replace it later.
		aPanelTypeAll = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByTable, Nothing, "Segment ALL", Solutions.QueryUsageMode.Normal)

		'Segment A
		tmpMDXQuery = MySegmentation.Simulation.GetMdxSegement_A_Expected(StandardSegmentationControl.CustomerDimension, StandardSegmentationControl.CustomerAttribute, StandardSegmentationControl.DateDimension, StandardSegmentationControl.DateHierarchy, StandardSegmentationControl.MeasureName, StandardSegmentationControl.Cube.Name, StandardSegmentationControl.Settings.PeriodCount)
		' An empty or Nothing result keeps the placeholder. A non-empty result replaces it with a
		' ByPivotData panel whose title reads "A Segment" rather than "Segment A".
		If Not String.IsNullOrEmpty(tmpMDXQuery) Then
			' The MDX text names the control's cube (StandardSegmentationControl.Cube.Name), but
			' the PivotData is built on the data source's DefaultCube cast to Cube. The data
			' source is then set on it as well.
			aPivotDataA = New PivotData(CType(tmpDataSource.DefaultCube, Cube), tmpMDXQuery, False)
			aPivotDataA.DataSource = tmpDataSource
			aPanelTypeA = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByPivotData, CType(aPivotDataA, Object), "A Segment", Solutions.QueryUsageMode.Normal)
		End If

		'Segment B
		tmpMDXQuery = MySegmentation.Simulation.GetMdxSegement_B_Expected(StandardSegmentationControl.CustomerDimension, StandardSegmentationControl.CustomerAttribute, StandardSegmentationControl.DateDimension, StandardSegmentationControl.DateHierarchy, StandardSegmentationControl.MeasureName, StandardSegmentationControl.Cube.Name, StandardSegmentationControl.Settings.PeriodCount)
		If Not String.IsNullOrEmpty(tmpMDXQuery) Then
			aPivotDataB = New PivotData(CType(tmpDataSource.DefaultCube, Cube), tmpMDXQuery, False)
			aPivotDataB.DataSource = tmpDataSource
			aPanelTypeB = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByPivotData, CType(aPivotDataB, Object), "B Segment", Solutions.QueryUsageMode.Normal)
		End If

		'Segment C
		tmpMDXQuery = MySegmentation.Simulation.GetMdxSegement_C_Expected(StandardSegmentationControl.CustomerDimension, StandardSegmentationControl.CustomerAttribute, StandardSegmentationControl.DateDimension, StandardSegmentationControl.DateHierarchy, StandardSegmentationControl.MeasureName, StandardSegmentationControl.Cube.Name, StandardSegmentationControl.Settings.PeriodCount)
		If Not String.IsNullOrEmpty(tmpMDXQuery) Then
			aPivotDataC = New PivotData(CType(tmpDataSource.DefaultCube, Cube), tmpMDXQuery, False)
			aPivotDataC.DataSource = tmpDataSource
			aPanelTypeC = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByPivotData, CType(aPivotDataC, Object), "C Segment", Solutions.QueryUsageMode.Normal)
		End If

		'Segment D
		If CInt(MySegmentation.Simulation.SimulationType) > 0 Then
			' Segments A to C are always queried. From D on, each segment needs a higher
			' SimulationType: D needs more than 0, E more than 1, and so on up to J, which needs
			' more than 6. For example, type 3 passes the gates for D, E and F (3>0, 3>1, 3>2) and
			' fails at G (3>3 is false).
			tmpMDXQuery = MySegmentation.Simulation.GetMdxSegement_D_Expected(StandardSegmentationControl.CustomerDimension, StandardSegmentationControl.CustomerAttribute, StandardSegmentationControl.DateDimension, StandardSegmentationControl.DateHierarchy, StandardSegmentationControl.MeasureName, StandardSegmentationControl.Cube.Name, StandardSegmentationControl.Settings.PeriodCount)
			If Not String.IsNullOrEmpty(tmpMDXQuery) Then
				aPivotDataD = New PivotData(CType(tmpDataSource.DefaultCube, Cube), tmpMDXQuery, False)
				aPivotDataD.DataSource = tmpDataSource
				aPanelTypeD = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByPivotData, CType(aPivotDataD, Object), "D Segment", Solutions.QueryUsageMode.Normal)
			End If
		End If

		'Segment E
		If CInt(MySegmentation.Simulation.SimulationType) > 1 Then
			' This gate matches the layout below: type 2 is the first type whose case places panel
			' E.
			tmpMDXQuery = MySegmentation.Simulation.GetMdxSegement_E_Expected(StandardSegmentationControl.CustomerDimension, StandardSegmentationControl.CustomerAttribute, StandardSegmentationControl.DateDimension, StandardSegmentationControl.DateHierarchy, StandardSegmentationControl.MeasureName, StandardSegmentationControl.Cube.Name, StandardSegmentationControl.Settings.PeriodCount)
			If Not String.IsNullOrEmpty(tmpMDXQuery) Then
				aPivotDataE = New PivotData(CType(tmpDataSource.DefaultCube, Cube), tmpMDXQuery, False)
				aPivotDataE.DataSource = tmpDataSource
				aPanelTypeE = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByPivotData, CType(aPivotDataE, Object), "E Segment", Solutions.QueryUsageMode.Normal)
			End If
		End If

		'Segment F
		If CInt(MySegmentation.Simulation.SimulationType) > 2 Then
			' F is queried from type 3 up, which is also the first case that places F in a group.
			tmpMDXQuery = MySegmentation.Simulation.GetMdxSegement_F_Expected(StandardSegmentationControl.CustomerDimension, StandardSegmentationControl.CustomerAttribute, StandardSegmentationControl.DateDimension, StandardSegmentationControl.DateHierarchy, StandardSegmentationControl.MeasureName, StandardSegmentationControl.Cube.Name, StandardSegmentationControl.Settings.PeriodCount)
			If Not String.IsNullOrEmpty(tmpMDXQuery) Then
				aPivotDataF = New PivotData(CType(tmpDataSource.DefaultCube, Cube), tmpMDXQuery, False)
				aPivotDataF.DataSource = tmpDataSource
				aPanelTypeF = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByPivotData, CType(aPivotDataF, Object), "F Segment", Solutions.QueryUsageMode.Normal)
			End If
		End If

		'Segment G
		If CInt(MySegmentation.Simulation.SimulationType) > 3 Then
			' G is queried from type 4 up. Cases 4 to 7 place G, in group 2 for types 4, 6 and 7
			' and in group 3 for type 5.
			tmpMDXQuery = MySegmentation.Simulation.GetMdxSegement_G_Expected(StandardSegmentationControl.CustomerDimension, StandardSegmentationControl.CustomerAttribute, StandardSegmentationControl.DateDimension, StandardSegmentationControl.DateHierarchy, StandardSegmentationControl.MeasureName, StandardSegmentationControl.Cube.Name, StandardSegmentationControl.Settings.PeriodCount)
			If Not String.IsNullOrEmpty(tmpMDXQuery) Then
				aPivotDataG = New PivotData(CType(tmpDataSource.DefaultCube, Cube), tmpMDXQuery, False)
				aPivotDataG.DataSource = tmpDataSource
				aPanelTypeG = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByPivotData, CType(aPivotDataG, Object), "G Segment", Solutions.QueryUsageMode.Normal)
			End If
		End If

		'Segment H
		If CInt(MySegmentation.Simulation.SimulationType) > 4 Then
			' H is queried from type 5 up. Type 5 places it in group 3, type 6 in group 3 and type
			' 7 in group 2.
			tmpMDXQuery = MySegmentation.Simulation.GetMdxSegement_H_Expected(StandardSegmentationControl.CustomerDimension, StandardSegmentationControl.CustomerAttribute, StandardSegmentationControl.DateDimension, StandardSegmentationControl.DateHierarchy, StandardSegmentationControl.MeasureName, StandardSegmentationControl.Cube.Name, StandardSegmentationControl.Settings.PeriodCount)
			If Not String.IsNullOrEmpty(tmpMDXQuery) Then
				aPivotDataH = New PivotData(CType(tmpDataSource.DefaultCube, Cube), tmpMDXQuery, False)
				aPivotDataH.DataSource = tmpDataSource
				aPanelTypeH = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByPivotData, CType(aPivotDataH, Object), "H Segment", Solutions.QueryUsageMode.Normal)
			End If
		End If

		'Segment I
		If CInt(MySegmentation.Simulation.SimulationType) > 5 Then
			tmpMDXQuery = MySegmentation.Simulation.GetMdxSegement_I_Expected(StandardSegmentationControl.CustomerDimension, StandardSegmentationControl.CustomerAttribute, StandardSegmentationControl.DateDimension, StandardSegmentationControl.DateHierarchy, StandardSegmentationControl.MeasureName, StandardSegmentationControl.Cube.Name, StandardSegmentationControl.Settings.PeriodCount)
			If Not String.IsNullOrEmpty(tmpMDXQuery) Then
				aPivotDataI = New PivotData(CType(tmpDataSource.DefaultCube, Cube), tmpMDXQuery, False)
				aPivotDataI.DataSource = tmpDataSource
				aPanelTypeI = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByPivotData, CType(aPivotDataI, Object), "I Segment", Solutions.QueryUsageMode.Normal)
			End If
		End If

		'Segment J
		If CInt(MySegmentation.Simulation.SimulationType) > 6 Then
			' J is queried only for type 7, the only case that places it.
			tmpMDXQuery = MySegmentation.Simulation.GetMdxSegement_J_Expected(StandardSegmentationControl.CustomerDimension, StandardSegmentationControl.CustomerAttribute, StandardSegmentationControl.DateDimension, StandardSegmentationControl.DateHierarchy, StandardSegmentationControl.MeasureName, StandardSegmentationControl.Cube.Name, StandardSegmentationControl.Settings.PeriodCount)
			If Not String.IsNullOrEmpty(tmpMDXQuery) Then
				aPivotDataJ = New PivotData(CType(tmpDataSource.DefaultCube, Cube), tmpMDXQuery, False)
				aPivotDataJ.DataSource = tmpDataSource
				aPanelTypeJ = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByPivotData, CType(aPivotDataJ, Object), "J Segment", Solutions.QueryUsageMode.Normal)
			End If
		End If

		'All Segments
		tmpMDXQuery = MySegmentation.Simulation.GetMdxSegement_Aggregate_Expected(StandardSegmentationControl.CustomerDimension, StandardSegmentationControl.CustomerAttribute, StandardSegmentationControl.DateDimension, StandardSegmentationControl.DateHierarchy, StandardSegmentationControl.MeasureName, StandardSegmentationControl.Cube.Name, StandardSegmentationControl.AggregateMeasure, StandardSegmentationControl.Settings.PeriodCount)
		' The aggregate query is always requested and, unlike the per-segment calls, it also gets
		' the control's AggregateMeasure. Its panel is the last one added in every case of the
		' layout.
		If Not String.IsNullOrEmpty(tmpMDXQuery) Then
			aPivotDataAll = New PivotData(CType(tmpDataSource.DefaultCube, Cube), tmpMDXQuery, False)
			aPivotDataAll.DataSource = tmpDataSource
			aPanelTypeAll = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.ByPivotData, CType(aPivotDataAll, Object), "All Segments", Solutions.QueryUsageMode.Normal)
		End If

		'Rule: to decide which panels are displayed in each group
		Select Case CInt(MySegmentation.Simulation.SimulationType)

			' The number of panels grows with the type: type 0 places A to C plus All, and each
			' higher type adds one segment letter. For example, type 0 puts A and B in group 1 and
			' C and All in group 2.
			Case 0
				aReportGroup1.PanelTypes.Add(aPanelTypeA)
				aReportGroup1.PanelTypes.Add(aPanelTypeB)
				aReportGroup2.PanelTypes.Add(aPanelTypeC)
				aReportGroup2.PanelTypes.Add(aPanelTypeAll)

			' Type 1 keeps type 0's group 1 and adds D to group 2, before All.
			Case 1
				aReportGroup1.PanelTypes.Add(aPanelTypeA)
				aReportGroup1.PanelTypes.Add(aPanelTypeB)
				aReportGroup2.PanelTypes.Add(aPanelTypeC)
				aReportGroup2.PanelTypes.Add(aPanelTypeD)
				aReportGroup2.PanelTypes.Add(aPanelTypeAll)

			' Type 2 moves C into group 1, giving three panels in each of the two groups: A, B, C
			' then D, E, All.
			Case 2
				aReportGroup1.PanelTypes.Add(aPanelTypeA)
				aReportGroup1.PanelTypes.Add(aPanelTypeB)
				aReportGroup1.PanelTypes.Add(aPanelTypeC)
				aReportGroup2.PanelTypes.Add(aPanelTypeD)
				aReportGroup2.PanelTypes.Add(aPanelTypeE)
				aReportGroup2.PanelTypes.Add(aPanelTypeAll)

			Case 3
				aReportGroup1.PanelTypes.Add(aPanelTypeA)
				aReportGroup1.PanelTypes.Add(aPanelTypeB)
				aReportGroup1.PanelTypes.Add(aPanelTypeC)
				aReportGroup2.PanelTypes.Add(aPanelTypeD)
				aReportGroup2.PanelTypes.Add(aPanelTypeE)
				aReportGroup2.PanelTypes.Add(aPanelTypeF)
				aReportGroup2.PanelTypes.Add(aPanelTypeAll)

			' Type 4 puts four segments in group 1 (A to D) and E, F, G and All in group 2.
			Case 4
				aReportGroup1.PanelTypes.Add(aPanelTypeA)
				aReportGroup1.PanelTypes.Add(aPanelTypeB)
				aReportGroup1.PanelTypes.Add(aPanelTypeC)
				aReportGroup1.PanelTypes.Add(aPanelTypeD)
				aReportGroup2.PanelTypes.Add(aPanelTypeE)
				aReportGroup2.PanelTypes.Add(aPanelTypeF)
				aReportGroup2.PanelTypes.Add(aPanelTypeG)
				aReportGroup2.PanelTypes.Add(aPanelTypeAll)

			' Type 5 is the first case that uses a third group: A to C, then D to F, then G, H and
			' All.
			Case 5
				aReportGroup1.PanelTypes.Add(aPanelTypeA)
				aReportGroup1.PanelTypes.Add(aPanelTypeB)
				aReportGroup1.PanelTypes.Add(aPanelTypeC)
				aReportGroup2.PanelTypes.Add(aPanelTypeD)
				aReportGroup2.PanelTypes.Add(aPanelTypeE)
				aReportGroup2.PanelTypes.Add(aPanelTypeF)
				aReportGroup3.PanelTypes.Add(aPanelTypeG)
				aReportGroup3.PanelTypes.Add(aPanelTypeH)
				aReportGroup3.PanelTypes.Add(aPanelTypeAll)

			Case 6
				aReportGroup1.PanelTypes.Add(aPanelTypeA)
				aReportGroup1.PanelTypes.Add(aPanelTypeB)
				aReportGroup1.PanelTypes.Add(aPanelTypeC)
				aReportGroup1.PanelTypes.Add(aPanelTypeD)
				aReportGroup2.PanelTypes.Add(aPanelTypeE)
				aReportGroup2.PanelTypes.Add(aPanelTypeF)
				aReportGroup2.PanelTypes.Add(aPanelTypeG)
				aReportGroup3.PanelTypes.Add(aPanelTypeH)
				aReportGroup3.PanelTypes.Add(aPanelTypeI)
				aReportGroup3.PanelTypes.Add(aPanelTypeAll)

			' Type 7 places all ten segments: A to D, then E to H, then I, J and All. A
			' SimulationType outside 0 to 7 matches no case, so no group gets panels.
			Case 7
				aReportGroup1.PanelTypes.Add(aPanelTypeA)
				aReportGroup1.PanelTypes.Add(aPanelTypeB)
				aReportGroup1.PanelTypes.Add(aPanelTypeC)
				aReportGroup1.PanelTypes.Add(aPanelTypeD)
				aReportGroup2.PanelTypes.Add(aPanelTypeE)
				aReportGroup2.PanelTypes.Add(aPanelTypeF)
				aReportGroup2.PanelTypes.Add(aPanelTypeG)
				aReportGroup2.PanelTypes.Add(aPanelTypeH)
				aReportGroup3.PanelTypes.Add(aPanelTypeI)
				aReportGroup3.PanelTypes.Add(aPanelTypeJ)
				aReportGroup3.PanelTypes.Add(aPanelTypeAll)

		End Select

		' Groups are attached to the sheet in order 1 to 4, and only when their ReportPanelTypes
		' count is above zero, so unused groups do not appear on the sheet.
		If aReportGroup1.ReportPanelTypes.Count > 0 Then
			aReportSheetType.ReportGroupTypes.Add(aReportGroup1)
		End If

		If aReportGroup2.ReportPanelTypes.Count > 0 Then
			aReportSheetType.ReportGroupTypes.Add(aReportGroup2)
		End If

		If aReportGroup3.ReportPanelTypes.Count > 0 Then
			aReportSheetType.ReportGroupTypes.Add(aReportGroup3)
		End If

		' No case above adds a panel to group 4. This check is the only place it can be attached.
		If aReportGroup4.ReportPanelTypes.Count > 0 Then
			aReportSheetType.ReportGroupTypes.Add(aReportGroup4)
		End If

		' A sheet with no groups, for example one built for a SimulationType outside 0 to 7, is
		' left out. The collection then stays empty and no report opens.
		If aReportSheetType.ReportGroupTypes.Count > 0 Then
			aReportSheetTypes.Add(aReportSheetType)
		End If

		If aReportSheetTypes.Count > 0 Then
			' The new multi-report is given this form and the sheet collection when it is
			' constructed.
			aCorpForm = Me
			aMultiReport = New DockMultiReport(aCorpForm, aReportSheetTypes)
			aMultiReport.Text = "Segmentation"
			' The report is added to the form's DockManager and made the active document before it
			' is executed, so it is already docked and in front when execution starts.
			Me.DockManager.Documents.Add(aMultiReport)
			Me.DockManager.ActiveDocument = aMultiReport
			' Opening this report clears the form's IsDocumentChanged flag, so the new document
			' does not mark the form as changed.
			IsDocumentChanged = False
			' Execute is called last, after the report is titled, docked and activated, and it
			' runs on the sheet types built above.
			aMultiReport.Execute()
		End If
	End Sub

#End Region

#End Region


End Class
