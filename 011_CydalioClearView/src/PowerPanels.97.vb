' Turns a segmentation simulation into a multi-sheet report tab on the PowerPanels form.
' OnConnectToSheetsExpected reads its settings from the form's SegmentationControl and asks the
' simulation for one query statement per segment letter, A through J. Each non-empty statement
' becomes a PivotData on the control's cube, wrapped in a grid panel inside a single group on its
' own sheet. The sheets are collected in letter order and handed to a new DockMultiReport, which
' is added to MainTab and selected before its sheets are written to the workbook.
Imports C1.Win.C1SuperTooltip


Imports C1.C1Excel
Imports C1.Win.C1FlexGrid

Imports Cydalio.Ribbon
Imports Cydalio.Utils
Imports System.Drawing.Printing
Imports System.IO.Path
Imports Cydalio.Common
Imports Cydalio.Connectors

Imports Cydalio.Win.OLAP
Imports C1.Layout
Imports Cydalio.ExcelExport
Imports Cydalio.Solutions

Imports PowerPanels.Repositories
Imports Cydalio.Common.WorkFlow
Imports Cydalio.PowerPanels

Imports C1.Win.C1Report
Imports Cydalio.Win.Controls
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Olap.Data


Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Segmentation Analysis"

    ''' <summary>
    ''' Builds up to ten segment sheets from the simulation and opens them in one docked report. It
    ''' returns without doing anything if the segmentation, its Simulation, the form's
    ''' SegmentationControl, that control's DataSource or the DataSource's Cube is Nothing. Segments
    ''' A, B and C are always tried. D through J are tried only when Simulation.Count is large
    ''' enough. A segment whose statement comes back null or empty gets no sheet.
    ''' </summary>
    Private Sub OnConnectToSheetsExpected(ByVal MySegmentation As Olap.Data.Segmentation)

        Dim ReportDataSource As Solutions.DataSource
        Dim SSASDXStatement As String
        Dim MySheetTypes As ReportSheetTypes
        Dim MySegmentationControl As SegmentationControl

        ' Without a simulation there is nothing to ask for statements, so the method quits before
        ' touching any form state.
        If MySegmentation Is Nothing Then Return
        If MySegmentation.Simulation Is Nothing Then Return

        ' The control is read once, so every segment below uses the same SegmentExpected,
        ' SegmentUnits, SegmentRevenues, SegmentGrossProfit, SegmentCount, ModelCube label and
        ' ExpectedIsActual values.
        MySegmentationControl = Me.SegmentationControl
        If MySegmentationControl Is Nothing Then Return

        SSASDXStatement = String.Empty
        ' Sheets are appended here in letter order as each segment succeeds. The final count
        ' decides whether a report tab is opened at all.
        MySheetTypes = New ReportSheetTypes

        ' Every PivotData below is built on this data source's Cube and gets the data source
        ' assigned back. A missing source or cube ends the method early.
        ReportDataSource = MySegmentationControl.DataSource
        If ReportDataSource Is Nothing Then Return
        If ReportDataSource.Cube Is Nothing Then Return


        'Add Segmentation Data

        Dim Group1 As ReportGroupType
        ' These two variables are reused by every segment block. Each block assigns new instances,
        ' so no sheet or panel is shared between segments.
        Dim MySheetType As ReportSheetType
        Dim MyPanel As ReportPanelType


        '*****A SEGMENT************************************************************
        SSASDXStatement = MySegmentation.Simulation.GetMdxSegement_A_Expected(MySegmentationControl.SegmentExpected, MySegmentationControl.SegmentUnits, MySegmentationControl.SegmentRevenues, MySegmentationControl.SegmentGrossProfit, MySegmentationControl.SegmentCount, CType(MySegmentationControl.ModelCube, Connectors.Olap.Cube).Label, MySegmentationControl.ExpectedIsActual)
        ' A null or empty statement skips the whole block. That segment then has no sheet, and the
        ' later segments still run.
        If Not String.IsNullOrEmpty(SSASDXStatement) Then
            ' The cube is cast to Connectors.Olap.Cube. Setting DataSource on the next line ties
            ' the pivot back to the same report source the sheet is based on.
            Dim LaptopsA As New PivotData(CType(ReportDataSource.Cube, Connectors.Olap.Cube), SSASDXStatement, False)
            LaptopsA.DataSource = ReportDataSource

            ' Every segment sheet is created from ReportSheets(0) of the data source, so that
            ' collection must hold at least one entry once a statement is non-empty.
            MySheetType = New ReportSheetType("A Segment", ReportDataSource.ReportSheets(0))
            Group1 = New ReportGroupType("Group 1")

            ' Each sheet holds exactly one group with one grid panel in report mode. The panel is
            ' titled with the same text as the sheet.
            MyPanel = New ReportPanelType(QueryTypeEnum.Grid, LaptopsA, "A Segment", QueryUsageMode.Report)
            Group1.MyPanelTypes.Add(MyPanel)

            MySheetType.MyGroupTypes.Add(Group1)
            MySheetTypes.Add(MySheetType)
        End If


        '*****B SEGMENT************************************************************
        SSASDXStatement = MySegmentation.Simulation.GetMdxSegement_B_Expected(MySegmentationControl.SegmentExpected, MySegmentationControl.SegmentUnits, MySegmentationControl.SegmentRevenues, MySegmentationControl.SegmentGrossProfit, MySegmentationControl.SegmentCount, CType(MySegmentationControl.ModelCube, Connectors.Olap.Cube).Label, MySegmentationControl.ExpectedIsActual)
        ' Same steps as segment A, using the B statement. The sheet and panel are titled "B
        ' Segment".
        If Not String.IsNullOrEmpty(SSASDXStatement) Then
            Dim LaptopsB As New PivotData(CType(ReportDataSource.Cube, Connectors.Olap.Cube), SSASDXStatement, False)
            LaptopsB.DataSource = ReportDataSource

            MySheetType = New ReportSheetType("B Segment", ReportDataSource.ReportSheets(0))
            Group1 = New ReportGroupType("Group 1")

            MyPanel = New ReportPanelType(QueryTypeEnum.Grid, LaptopsB, "B Segment", QueryUsageMode.Report)
            Group1.MyPanelTypes.Add(MyPanel)

            MySheetType.MyGroupTypes.Add(Group1)
            MySheetTypes.Add(MySheetType)
        End If

        '*****C SEGMENT************************************************************
        SSASDXStatement = MySegmentation.Simulation.GetMdxSegement_C_Expected(MySegmentationControl.SegmentExpected, MySegmentationControl.SegmentUnits, MySegmentationControl.SegmentRevenues, MySegmentationControl.SegmentGrossProfit, MySegmentationControl.SegmentCount, CType(MySegmentationControl.ModelCube, Connectors.Olap.Cube).Label, MySegmentationControl.ExpectedIsActual)
        ' Same steps as segment A, using the C statement. This is the last segment that does not
        ' depend on Simulation.Count.
        If Not String.IsNullOrEmpty(SSASDXStatement) Then
            Dim LaptopsC As New PivotData(CType(ReportDataSource.Cube, Connectors.Olap.Cube), SSASDXStatement, False)
            LaptopsC.DataSource = ReportDataSource

            MySheetType = New ReportSheetType("C Segment", ReportDataSource.ReportSheets(0))
            Group1 = New ReportGroupType("Group 1")

            MyPanel = New ReportPanelType(QueryTypeEnum.Grid, LaptopsC, "C Segment", QueryUsageMode.Report)
            Group1.MyPanelTypes.Add(MyPanel)

            MySheetType.MyGroupTypes.Add(Group1)
            MySheetTypes.Add(MySheetType)
        End If


        '*****D SEGMENT************************************************************
        If MySegmentation.Simulation.Count > 0 Then
            ' From D onward each segment is gated by Simulation.Count: D needs Count > 0, E > 1, F
            ' > 2, G > 3, H > 4, I > 5 and J > 6. For example, with Count = 2 only D and E are
            ' tried, so the report has at most five sheets, A to E.
            SSASDXStatement = MySegmentation.Simulation.GetMdxSegement_D_Expected(MySegmentationControl.SegmentExpected, MySegmentationControl.SegmentUnits, MySegmentationControl.SegmentRevenues, MySegmentationControl.SegmentGrossProfit, MySegmentationControl.SegmentCount, CType(MySegmentationControl.ModelCube, Connectors.Olap.Cube).Label, MySegmentationControl.ExpectedIsActual)
            If Not String.IsNullOrEmpty(SSASDXStatement) Then
                Dim LaptopsD As New PivotData(CType(ReportDataSource.Cube, Connectors.Olap.Cube), SSASDXStatement, False)
                LaptopsD.DataSource = ReportDataSource

                ' The sheet is again based on ReportSheets(0), like every other segment.
                MySheetType = New ReportSheetType("D Segment", ReportDataSource.ReportSheets(0))
                Group1 = New ReportGroupType("Group 1")

                MyPanel = New ReportPanelType(QueryTypeEnum.Grid, LaptopsD, "D Segment", QueryUsageMode.Report)
                Group1.MyPanelTypes.Add(MyPanel)

                MySheetType.MyGroupTypes.Add(Group1)
                MySheetTypes.Add(MySheetType)
            End If
        End If


        '*****E SEGMENT************************************************************
        If MySegmentation.Simulation.Count > 1 Then
            ' E is asked for only when Count is at least 2. It follows the same statement, pivot,
            ' panel, group and sheet steps as A.
            SSASDXStatement = MySegmentation.Simulation.GetMdxSegement_E_Expected(MySegmentationControl.SegmentExpected, MySegmentationControl.SegmentUnits, MySegmentationControl.SegmentRevenues, MySegmentationControl.SegmentGrossProfit, MySegmentationControl.SegmentCount, CType(MySegmentationControl.ModelCube, Connectors.Olap.Cube).Label, MySegmentationControl.ExpectedIsActual)
            If Not String.IsNullOrEmpty(SSASDXStatement) Then
                Dim LaptopsE As New PivotData(CType(ReportDataSource.Cube, Connectors.Olap.Cube), SSASDXStatement, False)
                LaptopsE.DataSource = ReportDataSource

                MySheetType = New ReportSheetType("E Segment", ReportDataSource.ReportSheets(0))
                Group1 = New ReportGroupType("Group 1")

                MyPanel = New ReportPanelType(QueryTypeEnum.Grid, LaptopsE, "E Segment", QueryUsageMode.Report)
                Group1.MyPanelTypes.Add(MyPanel)

                MySheetType.MyGroupTypes.Add(Group1)
                MySheetTypes.Add(MySheetType)
            End If
        End If


        '*****F SEGMENT************************************************************
        If MySegmentation.Simulation.Count > 2 Then
            ' F requires Count of at least 3.
            SSASDXStatement = MySegmentation.Simulation.GetMdxSegement_F_Expected(MySegmentationControl.SegmentExpected, MySegmentationControl.SegmentUnits, MySegmentationControl.SegmentRevenues, MySegmentationControl.SegmentGrossProfit, MySegmentationControl.SegmentCount, CType(MySegmentationControl.ModelCube, Connectors.Olap.Cube).Label, MySegmentationControl.ExpectedIsActual)
            If Not String.IsNullOrEmpty(SSASDXStatement) Then
                Dim LaptopsF As New PivotData(CType(ReportDataSource.Cube, Connectors.Olap.Cube), SSASDXStatement, False)
                LaptopsF.DataSource = ReportDataSource

                MySheetType = New ReportSheetType("F Segment", ReportDataSource.ReportSheets(0))
                Group1 = New ReportGroupType("Group 1")

                MyPanel = New ReportPanelType(QueryTypeEnum.Grid, LaptopsF, "F Segment", QueryUsageMode.Report)
                Group1.MyPanelTypes.Add(MyPanel)

                MySheetType.MyGroupTypes.Add(Group1)
                MySheetTypes.Add(MySheetType)
            End If
        End If

        '*****G SEGMENT************************************************************
        If MySegmentation.Simulation.Count > 3 Then
            ' G requires Count of at least 4. From here the pivot variables are named SegmentG and
            ' onward instead of Laptops, but they are used the same way.
            SSASDXStatement = MySegmentation.Simulation.GetMdxSegement_G_Expected(MySegmentationControl.SegmentExpected, MySegmentationControl.SegmentUnits, MySegmentationControl.SegmentRevenues, MySegmentationControl.SegmentGrossProfit, MySegmentationControl.SegmentCount, CType(MySegmentationControl.ModelCube, Connectors.Olap.Cube).Label, MySegmentationControl.ExpectedIsActual)
            If Not String.IsNullOrEmpty(SSASDXStatement) Then
                Dim SegmentG As New PivotData(CType(ReportDataSource.Cube, Connectors.Olap.Cube), SSASDXStatement, False)
                SegmentG.DataSource = ReportDataSource

                MySheetType = New ReportSheetType("G Segment", ReportDataSource.ReportSheets(0))
                Group1 = New ReportGroupType("Group 1")

                MyPanel = New ReportPanelType(QueryTypeEnum.Grid, SegmentG, "G Segment", QueryUsageMode.Report)
                Group1.MyPanelTypes.Add(MyPanel)

                MySheetType.MyGroupTypes.Add(Group1)
                MySheetTypes.Add(MySheetType)
            End If
        End If

        '*****SEGMENT H************************************************************
        If MySegmentation.Simulation.Count > 4 Then
            ' H requires Count of at least 5.
            SSASDXStatement = MySegmentation.Simulation.GetMdxSegement_H_Expected(MySegmentationControl.SegmentExpected, MySegmentationControl.SegmentUnits, MySegmentationControl.SegmentRevenues, MySegmentationControl.SegmentGrossProfit, MySegmentationControl.SegmentCount, CType(MySegmentationControl.ModelCube, Connectors.Olap.Cube).Label, MySegmentationControl.ExpectedIsActual)
            If Not String.IsNullOrEmpty(SSASDXStatement) Then
                Dim SegmentH As New PivotData(CType(ReportDataSource.Cube, Connectors.Olap.Cube), SSASDXStatement, False)
                SegmentH.DataSource = ReportDataSource

                MySheetType = New ReportSheetType("H Segment", ReportDataSource.ReportSheets(0))
                Group1 = New ReportGroupType("Group 1")

                MyPanel = New ReportPanelType(QueryTypeEnum.Grid, SegmentH, "H Segment", QueryUsageMode.Report)
                Group1.MyPanelTypes.Add(MyPanel)

                MySheetType.MyGroupTypes.Add(Group1)
                MySheetTypes.Add(MySheetType)
            End If
        End If

        '*****SEGMENT I************************************************************
        If MySegmentation.Simulation.Count > 5 Then
            SSASDXStatement = MySegmentation.Simulation.GetMdxSegement_I_Expected(MySegmentationControl.SegmentExpected, MySegmentationControl.SegmentUnits, MySegmentationControl.SegmentRevenues, MySegmentationControl.SegmentGrossProfit, MySegmentationControl.SegmentCount, CType(MySegmentationControl.ModelCube, Connectors.Olap.Cube).Label, MySegmentationControl.ExpectedIsActual)
            If Not String.IsNullOrEmpty(SSASDXStatement) Then
                Dim SegmentI As New PivotData(CType(ReportDataSource.Cube, Connectors.Olap.Cube), SSASDXStatement, False)
                SegmentI.DataSource = ReportDataSource

                MySheetType = New ReportSheetType("I Segment", ReportDataSource.ReportSheets(0))
                Group1 = New ReportGroupType("Group 1")

                MyPanel = New ReportPanelType(QueryTypeEnum.Grid, SegmentI, "I Segment", QueryUsageMode.Report)
                Group1.MyPanelTypes.Add(MyPanel)

                MySheetType.MyGroupTypes.Add(Group1)
                MySheetTypes.Add(MySheetType)
            End If
        End If

        '*****SEGMENT J
        If MySegmentation.Simulation.Count > 6 Then
            ' J requires Count of at least 7. It is the highest segment this method can produce,
            ' however large Count is.
            SSASDXStatement = MySegmentation.Simulation.GetMdxSegement_J_Expected(MySegmentationControl.SegmentExpected, MySegmentationControl.SegmentUnits, MySegmentationControl.SegmentRevenues, MySegmentationControl.SegmentGrossProfit, MySegmentationControl.SegmentCount, CType(MySegmentationControl.ModelCube, Connectors.Olap.Cube).Label, MySegmentationControl.ExpectedIsActual)
            If Not String.IsNullOrEmpty(SSASDXStatement) Then
                Dim SegmentJ As New PivotData(CType(ReportDataSource.Cube, Connectors.Olap.Cube), SSASDXStatement, False)
                SegmentJ.DataSource = ReportDataSource

                MySheetType = New ReportSheetType("J Segment", ReportDataSource.ReportSheets(0))
                Group1 = New ReportGroupType("Group 1")

                MyPanel = New ReportPanelType(QueryTypeEnum.Grid, SegmentJ, "J Segment", QueryUsageMode.Report)
                Group1.MyPanelTypes.Add(MyPanel)

                MySheetType.MyGroupTypes.Add(Group1)
                MySheetTypes.Add(MySheetType)
            End If
        End If

        ' If every statement came back empty, no tab is created and the method ends without any
        ' visible change.
        If MySheetTypes.Count > 0 Then
            ' The DockMultiReport receives the whole sheet collection and the form itself.
            ' DockText sets the tab caption to "Segmentation".
            Dim MyDockMultiReport As New DockMultiReport(Me, MySheetTypes)
            MyDockMultiReport.DockText = "Segmentation"
            ' The tab is added to MainTab and selected before the workbook is filled, so the new
            ' report is the active page when AddSheetsToWorkbook runs.
            Me.MainTab.TabPages.Add(MyDockMultiReport)
            Me.MainTab.SelectedTab = MyDockMultiReport

            'Reset state
            IsDocumentChanged = False
            ' IsDocumentChanged is cleared on the line above, before the sheets are added to the
            ' workbook. Any change flag raised while filling the workbook is therefore not cleared
            ' by this method.
            MyDockMultiReport.AddSheetsToWorkbook()
        End If
    End Sub

#End Region

End Class
