' Turns the current segmentation simulation into one report document with one sheet per segment
' letter. The segmentation control supplies the segment name, type, field, dimension, value, cube
' name and volume, and the simulation turns these into an "expected" MDX query for each letter
' from A to J. Each non-empty query is wrapped in a pivot, panel, group and sheet chain, and the
' sheets are collected into one list. Letters A to C are requested whenever the guards pass, while
' D to J depend on the simulation's SegmentCount. If at least one sheet was built, the sheets open
' together in a new docking tab titled "Segmentation", and that tab is selected.
Imports Cydalio.ClearView.License
Imports Lormetro.Client.Common
Imports Cydalio.Win.Connection
Imports Cydalio.Common
Imports Cydalio.Olap
Imports Cydalio.Solutions
Imports Cydalio.ReportingServices
Imports Cydalio.Olap.Data

Imports Cydalio.Connectors.Common
Imports Cydalio.Win.Controls
Imports Cydalio.DBServer
Imports Cydalio.Dataflow
Imports Cydalio.OlapServer
Imports Cydalio.Win.SQL

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Reporting
Imports Cydalio.Win.C1ChartLicense
Imports Lormetro.Client
Imports System.Windows.Forms.VisualStyles
Imports System.Design
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Windows.Forms.Form
Imports Cydalio.Application

Imports Cydalio.BIAnalysis
Imports Cydalio.EASLib
Imports Cydalio.EASLib.Accounting
Imports Cydalio.EASLib.Item
Imports Cydalio.EASLib.Customer
Imports Cydalio.EASLib.Setup
Imports Cydalio.EASLib.Vendor
Imports Cydalio.EASLib.Report
Imports Cydalio.Connectors
Imports Cydalio.DefaultPanels
Imports Cydalio.Common.Services
Imports Cydalio.Common.Analysis
Imports System.Text.RegularExpressions

Imports C1.Win.C1Report
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.SQL

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements IImageList
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization
    Implements IColorSchema

    ''' <summary>
    ''' Handler that builds the segmentation report. It ends without a message or any visible change
    ''' when any of the segmentation, its simulation, the segmentation control, its selected
    ''' datasource or that datasource's cube is Nothing. These checks run before any query is
    ''' requested, so a missing piece never leaves a half-built document behind.
    ''' </summary>
    Private Sub OnConnectToSheetsExpected(ByVal MySegmentation As Olap.Data.Segmentation)
        ' Supplies both the cube that every PivotData is built on and the connection name shown on
        ' every sheet.
        Dim mydatasource As DataSource

        ' One variable is reused for every letter, so each query call overwrites the previous
        ' result before it is tested.
        Dim strmdx As String
        ' Collects the sheets in letter order from A to J. Its final count alone decides whether a
        ' tab is opened.
        Dim objreporttypes As ReportSheetTypes
        Dim mysegmentcontrol As SegmentationControl
        '// A Segment

        Dim pvAs_Expected As PivotData
        ' Each letter has its own pivot, group, panel and sheet variables. Each object is created
        ' inside that letter's block and is only reachable through the sheet added to the list.
        Dim pgAs_Expected As ReportGroupType
        Dim prAs_Expected As ReportPanelType
        Dim rtAs_Expected As ReportSheetType
        '// B Segment

        Dim pvBs_Expected As PivotData
        ' Same role as the A variables, but for the B sheet.
        Dim pgBs_Expected As ReportGroupType
        Dim prBs_Expected As ReportPanelType
        Dim rtBs_Expected As ReportSheetType
        '// C Segment

        Dim pvCs_Expected As PivotData
        Dim pgCs_Expected As ReportGroupType
        Dim prCs_Expected As ReportPanelType
        Dim rtCs_Expected As ReportSheetType
        '// D Segment

        Dim pvDs_Expected As PivotData
        Dim pgDs_Expected As ReportGroupType
        Dim prDs_Expected As ReportPanelType
        Dim rtDs_Expected As ReportSheetType
        '// E Segment

        Dim pvEs_Expected As PivotData
        Dim pgEs_Expected As ReportGroupType
        Dim prEs_Expected As ReportPanelType
        Dim rtEs_Expected As ReportSheetType
        '// F Segment

        Dim pvFs_Expected As PivotData
        Dim pgFs_Expected As ReportGroupType
        Dim prFs_Expected As ReportPanelType
        Dim rtFs_Expected As ReportSheetType

        '// G Segment

        Dim pvGs_Expected As PivotData
        Dim pgGs_Expected As ReportGroupType
        Dim prGs_Expected As ReportPanelType
        Dim rtGs_Expected As ReportSheetType
        '// H Segment

        Dim pvHs_Expected As PivotData

        Dim pgHs_Expected As ReportGroupType
        Dim prHs_Expected As ReportPanelType
        Dim rtHs_Expected As ReportSheetType
        '// I Segment
        Dim pvIv_Expected As PivotData

        Dim pgIv_Expected As ReportGroupType
        Dim prIv_Expected As ReportPanelType
        Dim rtIv_Expected As ReportSheetType

        '// J Segment
        Dim pvJv_Expected As PivotData

        Dim pgJv_Expected As ReportGroupType
        Dim prJv_Expected As ReportPanelType
        Dim rtJv_Expected As ReportSheetType

        ' Created only when at least one sheet was collected.
        Dim mymultiReports2 As DockMultiReport

        If MySegmentation Is Nothing Then
            Exit Sub
        End If
        ' Every query comes from the simulation, which is cast to SegementationSimulation at each
        ' call. A simulation of an incompatible type would make that CType throw instead of
        ' exiting.
        If MySegmentation.Simulation Is Nothing Then
            Exit Sub
        End If
        ' The form's SegmentationControl is cast to the concrete control type, because the current
        ' segment settings, selected cube and volume are read from it.
        mysegmentcontrol = CType(Me.SegmentationControl, SegmentationControl)
        If mysegmentcontrol Is Nothing Then
            Exit Sub
        End If
        ' Cleared before the first query, so the variable never holds a value carried over from an
        ' earlier use.
        strmdx = String.Empty
        objreporttypes = New ReportSheetTypes
        ' The datasource comes from the control's own selection, not from the segmentation
        ' argument, so the two must refer to matching data.
        mydatasource = CType(mysegmentcontrol.SelectedDatasource, DataSource)
        If mydatasource Is Nothing Then
            Exit Sub
        End If
        ' A datasource without a cube cannot feed PivotData, so the method stops before asking for
        ' any query.
        If mydatasource.Cube Is Nothing Then
            Exit Sub
        End If

        '// A Segment
        strmdx = CType(MySegmentation.Simulation, SegementationSimulation).GetMdxSegement_A_Expected(mysegmentcontrol.CurrentSegementName, mysegmentcontrol.CurrentSegmentType, mysegmentcontrol.CurrentSegmentField, mysegmentcontrol.DimensionName, mysegmentcontrol.Segmentvalue, CType(mysegmentcontrol.SelectedCube, Cube).CubeName, mysegmentcontrol.Volume.Value)
        ' The A query was requested with the seven shared arguments, and every later letter uses
        ' the same arguments. A Nothing or empty string skips the letter entirely, with no
        ' placeholder sheet.
        If Not String.IsNullOrEmpty(strmdx) Then
            ' The pivot is built from the datasource's cube and the returned MDX. The datasource
            ' is attached right after construction so the panel's data can be traced back to its
            ' connection.
            pvAs_Expected = New PivotData(CType(mydatasource.Cube, Cube), strmdx, False)
            pvAs_Expected.Datasource = mydatasource
            ' Sheet title is the letter label, paired with the connection name of the selected
            ' datasource.
            rtAs_Expected = New ReportSheetType("A Segment", mydatasource.Connection.ConnectionName)
            ' Every sheet holds exactly one group named "Group 1", which holds exactly one MDX
            ' panel used as a table query.
            pgAs_Expected = New ReportGroupType("Group 1")
            prAs_Expected = New ReportPanelType(QueryTypeEnum.MDX, pvAs_Expected, "A Segment", QueryUsageMode.QueryForTable)
            ' Nesting runs from panel into group, then group into sheet, then sheet into the
            ' shared list. A sheet added without its group would open empty.
            pgAs_Expected.ReportPanelTypes.Add(prAs_Expected)
            rtAs_Expected.ReportGroupTypes.Add(pgAs_Expected)
            objreporttypes.Add(rtAs_Expected)
        End If

        '// B Segment
        strmdx = CType(MySegmentation.Simulation, SegementationSimulation).GetMdxSegement_B_Expected(mysegmentcontrol.CurrentSegementName, mysegmentcontrol.CurrentSegmentType, mysegmentcontrol.CurrentSegmentField, mysegmentcontrol.DimensionName, mysegmentcontrol.Segmentvalue, CType(mysegmentcontrol.SelectedCube, Cube).CubeName, mysegmentcontrol.Volume.Value)
        ' Same sheet pattern as A, driven by the B query.
        If Not String.IsNullOrEmpty(strmdx) Then
            pvBs_Expected = New PivotData(CType(mydatasource.Cube, Cube), strmdx, False)
            pvBs_Expected.Datasource = mydatasource
            rtBs_Expected = New ReportSheetType("B Segment", mydatasource.Connection.ConnectionName)
            pgBs_Expected = New ReportGroupType("Group 1")
            prBs_Expected = New ReportPanelType(QueryTypeEnum.MDX, pvBs_Expected, "B Segment", QueryUsageMode.QueryForTable)
            pgBs_Expected.ReportPanelTypes.Add(prBs_Expected)
            rtBs_Expected.ReportGroupTypes.Add(pgBs_Expected)
            objreporttypes.Add(rtBs_Expected)
        End If

        '// C Segment
        strmdx = CType(MySegmentation.Simulation, SegementationSimulation).GetMdxSegement_C_Expected(mysegmentcontrol.CurrentSegementName, mysegmentcontrol.CurrentSegmentType, mysegmentcontrol.CurrentSegmentField, mysegmentcontrol.DimensionName, mysegmentcontrol.Segmentvalue, CType(mysegmentcontrol.SelectedCube, Cube).CubeName, mysegmentcontrol.Volume.Value)
        ' Same sheet pattern, driven by the C query. Like A and B, it is not gated by
        ' SegmentCount.
        If Not String.IsNullOrEmpty(strmdx) Then
            pvCs_Expected = New PivotData(CType(mydatasource.Cube, Cube), strmdx, False)
            pvCs_Expected.Datasource = mydatasource
            rtCs_Expected = New ReportSheetType("C Segment", mydatasource.Connection.ConnectionName)
            pgCs_Expected = New ReportGroupType("Group 1")
            prCs_Expected = New ReportPanelType(QueryTypeEnum.MDX, pvCs_Expected, "C Segment", QueryUsageMode.QueryForTable)
            pgCs_Expected.ReportPanelTypes.Add(prCs_Expected)
            rtCs_Expected.ReportGroupTypes.Add(pgCs_Expected)
            objreporttypes.Add(rtCs_Expected)
        End If

        '// D Segment
        If MySegmentation.Simulation.SegmentCount > 0 Then
            ' Runs only when SegmentCount is at least 1. From D onward each letter needs one more
            ' segment: with SegmentCount = 3, D, E and F are requested and G to J are skipped.
            ' That gives at most 3 + 3 = 6 sheets.
            strmdx = CType(MySegmentation.Simulation, SegementationSimulation).GetMdxSegement_D_Expected(mysegmentcontrol.CurrentSegementName, mysegmentcontrol.CurrentSegmentType, mysegmentcontrol.CurrentSegmentField, mysegmentcontrol.DimensionName, mysegmentcontrol.Segmentvalue, CType(mysegmentcontrol.SelectedCube, Cube).CubeName, mysegmentcontrol.Volume.Value)
            If Not String.IsNullOrEmpty(strmdx) Then
                pvDs_Expected = New PivotData(CType(mydatasource.Cube, Cube), strmdx, False)
                pvDs_Expected.Datasource = mydatasource
                ' Sheet title follows the same letter label as the panel title, so the two stay
                ' aligned when tabs are matched to panels.
                rtDs_Expected = New ReportSheetType("D Segment", mydatasource.Connection.ConnectionName)
                pgDs_Expected = New ReportGroupType("Group 1")
                prDs_Expected = New ReportPanelType(QueryTypeEnum.MDX, pvDs_Expected, "D Segment", QueryUsageMode.QueryForTable)
                pgDs_Expected.ReportPanelTypes.Add(prDs_Expected)
                rtDs_Expected.ReportGroupTypes.Add(pgDs_Expected)
                objreporttypes.Add(rtDs_Expected)
            End If
        End If

        '// E Segment
        If MySegmentation.Simulation.SegmentCount > 1 Then
            ' Needs SegmentCount of at least 2. A SegmentCount of 1 stops after D.
            strmdx = CType(MySegmentation.Simulation, SegementationSimulation).GetMdxSegement_E_Expected(mysegmentcontrol.CurrentSegementName, mysegmentcontrol.CurrentSegmentType, mysegmentcontrol.CurrentSegmentField, mysegmentcontrol.DimensionName, mysegmentcontrol.Segmentvalue, CType(mysegmentcontrol.SelectedCube, Cube).CubeName, mysegmentcontrol.Volume.Value)
            If Not String.IsNullOrEmpty(strmdx) Then
                pvEs_Expected = New PivotData(CType(mydatasource.Cube, Cube), strmdx, False)
                pvEs_Expected.Datasource = mydatasource
                rtEs_Expected = New ReportSheetType("E Segment", mydatasource.Connection.ConnectionName)
                pgEs_Expected = New ReportGroupType("Group 1")
                prEs_Expected = New ReportPanelType(QueryTypeEnum.MDX, pvEs_Expected, "E Segment", QueryUsageMode.QueryForTable)
                pgEs_Expected.ReportPanelTypes.Add(prEs_Expected)
                rtEs_Expected.ReportGroupTypes.Add(pgEs_Expected)
                objreporttypes.Add(rtEs_Expected)
            End If
        End If

        '// F Segment
        If MySegmentation.Simulation.SegmentCount > 2 Then
            ' Needs SegmentCount of at least 3.
            strmdx = CType(MySegmentation.Simulation, SegementationSimulation).GetMdxSegement_F_Expected(mysegmentcontrol.CurrentSegementName, mysegmentcontrol.CurrentSegmentType, mysegmentcontrol.CurrentSegmentField, mysegmentcontrol.DimensionName, mysegmentcontrol.Segmentvalue, CType(mysegmentcontrol.SelectedCube, Cube).CubeName, mysegmentcontrol.Volume.Value)
            If Not String.IsNullOrEmpty(strmdx) Then
                pvFs_Expected = New PivotData(CType(mydatasource.Cube, Cube), strmdx, False)
                pvFs_Expected.Datasource = mydatasource
                rtFs_Expected = New ReportSheetType("F Segment", mydatasource.Connection.ConnectionName)
                pgFs_Expected = New ReportGroupType("Group 1")
                prFs_Expected = New ReportPanelType(QueryTypeEnum.MDX, pvFs_Expected, "F Segment", QueryUsageMode.QueryForTable)
                pgFs_Expected.ReportPanelTypes.Add(prFs_Expected)
                rtFs_Expected.ReportGroupTypes.Add(pgFs_Expected)
                objreporttypes.Add(rtFs_Expected)
            End If
        End If

        '// G Segment
        If MySegmentation.Simulation.SegmentCount > 3 Then
            ' Needs SegmentCount of at least 4.
            strmdx = CType(MySegmentation.Simulation, SegementationSimulation).GetMdxSegement_G_Expected(mysegmentcontrol.CurrentSegementName, mysegmentcontrol.CurrentSegmentType, mysegmentcontrol.CurrentSegmentField, mysegmentcontrol.DimensionName, mysegmentcontrol.Segmentvalue, CType(mysegmentcontrol.SelectedCube, Cube).CubeName, mysegmentcontrol.Volume.Value)
            If Not String.IsNullOrEmpty(strmdx) Then
                pvGs_Expected = New PivotData(CType(mydatasource.Cube, Cube), strmdx, False)
                pvGs_Expected.Datasource = mydatasource
                rtGs_Expected = New ReportSheetType("G Segment", mydatasource.Connection.ConnectionName)
                pgGs_Expected = New ReportGroupType("Group 1")
                prGs_Expected = New ReportPanelType(QueryTypeEnum.MDX, pvGs_Expected, "G Segment", QueryUsageMode.QueryForTable)
                pgGs_Expected.ReportPanelTypes.Add(prGs_Expected)
                rtGs_Expected.ReportGroupTypes.Add(pgGs_Expected)
                objreporttypes.Add(rtGs_Expected)
            End If
        End If

        '// H Segment
        If MySegmentation.Simulation.SegmentCount > 4 Then
            ' Needs SegmentCount of at least 5.
            strmdx = CType(MySegmentation.Simulation, SegementationSimulation).GetMdxSegement_H_Expected(mysegmentcontrol.CurrentSegementName, mysegmentcontrol.CurrentSegmentType, mysegmentcontrol.CurrentSegmentField, mysegmentcontrol.DimensionName, mysegmentcontrol.Segmentvalue, CType(mysegmentcontrol.SelectedCube, Cube).CubeName, mysegmentcontrol.Volume.Value)
            If Not String.IsNullOrEmpty(strmdx) Then
                pvHs_Expected = New PivotData(CType(mydatasource.Cube, Cube), strmdx, False)
                pvHs_Expected.Datasource = mydatasource
                rtHs_Expected = New ReportSheetType("H Segment", mydatasource.Connection.ConnectionName)
                pgHs_Expected = New ReportGroupType("Group 1")
                prHs_Expected = New ReportPanelType(QueryTypeEnum.MDX, pvHs_Expected, "H Segment", QueryUsageMode.QueryForTable)
                pgHs_Expected.ReportPanelTypes.Add(prHs_Expected)
                rtHs_Expected.ReportGroupTypes.Add(pgHs_Expected)
                objreporttypes.Add(rtHs_Expected)
            End If
        End If

        '// I Segment
        If MySegmentation.Simulation.SegmentCount > 5 Then
            strmdx = CType(MySegmentation.Simulation, SegementationSimulation).GetMdxSegement_I_Expected(mysegmentcontrol.CurrentSegementName, mysegmentcontrol.CurrentSegmentType, mysegmentcontrol.CurrentSegmentField, mysegmentcontrol.DimensionName, mysegmentcontrol.Segmentvalue, CType(mysegmentcontrol.SelectedCube, Cube).CubeName, mysegmentcontrol.Volume.Value)
            If Not String.IsNullOrEmpty(strmdx) Then
                ' Built exactly like the earlier letters, with the same cube, the same False flag
                ' and the datasource attached afterwards.
                pvIv_Expected = New PivotData(CType(mydatasource.Cube, Cube), strmdx, False)
                pvIv_Expected.Datasource = mydatasource
                rtIv_Expected = New ReportSheetType("I Segment", mydatasource.Connection.ConnectionName)
                pgIv_Expected = New ReportGroupType("Group 1")
                prIv_Expected = New ReportPanelType(QueryTypeEnum.MDX, pvIv_Expected, "I Segment", QueryUsageMode.QueryForTable)
                pgIv_Expected.ReportPanelTypes.Add(prIv_Expected)
                rtIv_Expected.ReportGroupTypes.Add(pgIv_Expected)
                objreporttypes.Add(rtIv_Expected)
            End If
        End If

        '// J Segment
        If MySegmentation.Simulation.SegmentCount > 6 Then
            ' Needs SegmentCount of at least 7. This is the last letter, so any SegmentCount above
            ' 7 produces no further sheets. For example, SegmentCount = 9 still yields at most ten
            ' sheets, A to J.
            strmdx = CType(MySegmentation.Simulation, SegementationSimulation).GetMdxSegement_J_Expected(mysegmentcontrol.CurrentSegementName, mysegmentcontrol.CurrentSegmentType, mysegmentcontrol.CurrentSegmentField, mysegmentcontrol.DimensionName, mysegmentcontrol.Segmentvalue, CType(mysegmentcontrol.SelectedCube, Cube).CubeName, mysegmentcontrol.Volume.Value)
            If Not String.IsNullOrEmpty(strmdx) Then
                ' Final pivot, again built on the shared cube with the J query.
                pvJv_Expected = New PivotData(CType(mydatasource.Cube, Cube), strmdx, False)
                pvJv_Expected.Datasource = mydatasource
                rtJv_Expected = New ReportSheetType("J Segment", mydatasource.Connection.ConnectionName)
                pgJv_Expected = New ReportGroupType("Group 1")
                prJv_Expected = New ReportPanelType(QueryTypeEnum.MDX, pvJv_Expected, "J Segment", QueryUsageMode.QueryForTable)
                pgJv_Expected.ReportPanelTypes.Add(prJv_Expected)
                rtJv_Expected.ReportGroupTypes.Add(pgJv_Expected)
                ' After this point the list holds between zero and ten sheets, depending on the
                ' count gates and on empty queries.
                objreporttypes.Add(rtJv_Expected)
            End If
        End If

        ' When every query came back empty, no tab is created and the document-changed flag is
        ' left as it was.
        If objreporttypes.Count > 0 Then
            ' The form itself is passed together with the whole sheet list, so one tab carries all
            ' segments instead of one tab per segment.
            mymultiReports2 = New DockMultiReport(Me, objreporttypes)
            mymultiReports2.Text = "Segmentation"
            ' The tab is added before it is selected, because a page must belong to the docking
            ' tab's collection before it can be made current.
            Me.DocumentsDockingTab.TabPages.Add(mymultiReports2)
            Me.DocumentsDockingTab.SelectedTab = mymultiReports2
            ' Opening the report resets the changed flag to False, so it does not count as an
            ' unsaved edit.
            IsDocumentChanged = False
            ' Focus moves to the new report last, after it is added and selected, so it goes to a
            ' control that is already visible.
            mymultiReports2.Focus()
        End If
    End Sub
End Class
