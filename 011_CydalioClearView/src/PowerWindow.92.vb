' Builds a docked "Segmentation" report from a segmentation simulation's expected values. It reads
' the filter selections from the window's segmentation control and asks the simulation for one MDX
' query per segment, plus one query covering all segments. Each query that returns text is wrapped
' in pivot data bound to the control's data source. The simulation's segment count decides how
' many segment queries run and how their panels are spread over report groups on one sheet. Any
' missing input ends the method without creating or showing a report.
Imports System.Data.SqlClient
Imports System.Math
Imports C1.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports System.Windows.Forms
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports PowerPanels.Repositories
Imports Cydalio.Win.Connection
Imports Cydalio.OlapServer

Partial Public Class PowerWindow
    Inherits C1RibbonForm

    ''' <summary>
    ''' Only MySegmentation.Simulation is used from the argument; it supplies both the MDX text and
    ''' NumberOfSegments. Nothing is returned. The visible result is either a new active report in
    ''' the dock manager or no change at all, when a guard fails or no group receives panels.
    ''' </summary>
    Private Sub OnConnectToDashboardExpected(MySegmentation As Cydalio.Olap.Data.Segmentation)

        ' objCube is the segmentation control's data source. Its GetOlapCube is the cube every
        ' pivot query runs against, and its TypeOfCube is translated for the sheet's second
        ' constructor argument.
        Dim objCube As Cydalio.Solutions.DataSource
        ' MDXGroup is reused for every query below and overwritten by each call. A Nothing or
        ' empty result leaves that segment's placeholder panel in place.
        Dim MDXGroup As String
        ' Groups are filled only by the Select Case on the segment count. Each is attached to the
        ' sheet only if it ends up with panels.
        Dim MyGroupA, MyGroupB, MyGroupC, MyGroupD As ReportGroupType
        ' One panel per segment letter, plus AllSegmentExpected for the combined query. Every
        ' panel is assigned a placeholder before any query runs.
        Dim G_SegmentExpected, I_SegmentExpected, H_SegmentExpected, F_SegmentExpected As ReportPanelType
        Dim J_SegmentExpected, E_SegmentExpected, D_SegmentExpected As ReportPanelType
        Dim C_SegmentExpected, B_SegmentExpected, A_SegmentExpected, AllSegmentExpected As ReportPanelType
        Dim MyReportTypes As ReportSheetTypes
        Dim MySegmentationControl As Cydalio.BIAnalysis.Segmentation.SegmentationControl

        ' Each pivot data stays Nothing when its segment is not queried or its query text comes
        ' back empty. It is only ever read inside the branch that created it.
        Dim MyPivotDataA As Cydalio.Olap.Data.PivotData
        Dim MyPivotDataB As Cydalio.Olap.Data.PivotData
        Dim MyPivotDataC As Cydalio.Olap.Data.PivotData
        Dim MyPivotDataD As Cydalio.Olap.Data.PivotData
        Dim MyPivotDataE As Cydalio.Olap.Data.PivotData
        Dim MyPivotDataF As Cydalio.Olap.Data.PivotData
        Dim MyPivotDataG As Cydalio.Olap.Data.PivotData
        Dim MyPivotDataH As Cydalio.Olap.Data.PivotData
        Dim MyPivotDataI As Cydalio.Olap.Data.PivotData
        Dim MyPivotDataJ As Cydalio.Olap.Data.PivotData
        Dim MyPivotDataAll As Cydalio.Olap.Data.PivotData

        ' A single sheet holds all groups; the sheet list passed to the report therefore has at
        ' most one entry.
        Dim MyReportSheet As ReportSheetType
        Dim MyMultiReport As DockMultiReport

        ' Each guard exits silently, before any report object exists. IsDocumentChanged and the
        ' dock manager are left untouched.
        If MySegmentation Is Nothing Then Exit Sub

        If MySegmentation.Simulation Is Nothing Then Exit Sub

        ' The control is taken from the form's Segmentation property, not from the argument. Its
        ' selections feed every query below.
        MySegmentationControl = Me.Segmentation

        If MySegmentationControl Is Nothing Then Exit Sub

        objCube = MySegmentationControl.DataSource

        If objCube Is Nothing Then Exit Sub

        ' GetOlapCube is checked once here and then called again for each PivotData constructed
        ' below.
        If objCube.GetOlapCube Is Nothing Then Exit Sub

        MDXGroup = String.Empty

        MyReportTypes = New ReportSheetTypes

        ' The sheet is named "Segmentation". Its second argument is the translated cube type of
        ' the control's data source.
        MyReportSheet = New ReportSheetType("Segmentation", Enumeration.Translate(objCube.TypeOfCube))

        ' Group names follow the order in which groups are attached to the sheet, so "Group 1"
        ' always comes first when present.
        MyGroupA = New ReportGroupType("Group 1")
        MyGroupB = New ReportGroupType("Group 2")
        MyGroupC = New ReportGroupType("Group 3")
        MyGroupD = New ReportGroupType("Group 4")

        ' Each panel starts as an OLAP_Dashboard panel with no data, titled "Segment X". When its
        ' query returns text, it is replaced by an OLAP_PivotData panel titled "X Segment". A
        ' segment with an empty query therefore still occupies its slot in the layout instead of
        ' leaving a gap.
        A_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_Dashboard, Nothing, "Segment A", QueryUsageMode.Aggregate)
        B_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_Dashboard, Nothing, "Segment B", QueryUsageMode.Aggregate)

        C_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_Dashboard, Nothing, "Segment C", QueryUsageMode.Aggregate)
        D_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_Dashboard, Nothing, "Segment D", QueryUsageMode.Aggregate)

        E_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_Dashboard, Nothing, "Segment E", QueryUsageMode.Aggregate)
        F_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_Dashboard, Nothing, "Segment F", QueryUsageMode.Aggregate)

        G_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_Dashboard, Nothing, "Segment G", QueryUsageMode.Aggregate)

        H_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_Dashboard, Nothing, "Segment H", QueryUsageMode.Aggregate)

        I_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_Dashboard, Nothing, "Segment I", QueryUsageMode.Aggregate)

        J_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_Dashboard, Nothing, "Segment J", QueryUsageMode.Aggregate)

        ' The all-segments placeholder is created unconditionally, so every layout case can add it
        ' as its final panel.
        AllSegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_Dashboard, Nothing, "Segment ALL", QueryUsageMode.Aggregate)

        ' Segment A

        MDXGroup = MySegmentation.Simulation.GetMdxSegement_A_Expected(MySegmentationControl.CashSelectValue,
                                                   MySegmentationControl.ProductLineSelectValue,
                                                   MySegmentationControl.DistributionTypeSelectValue,
                                                   MySegmentationControl.ZipCodeSelectValue,
                                                   MySegmentationControl.SiteSelectValue,
                                                   MySegmentationControl.OlapCube.CustomerMDXFilterValue, MySegmentationControl.ConsumptionSelectValue)

        ' A, B and C are queried for every segment count. Each per-segment call receives the same
        ' seven control selections in the same order: cash, product line, distribution type, zip
        ' code, site, the customer MDX filter from the control's OlapCube, then consumption.
        If Not String.IsNullOrEmpty(MDXGroup) Then

            ' The pivot data is built from the cube and the query text, and only then pointed at
            ' objCube as its data source. Every segment repeats this two-step setup.
            MyPivotDataA = New Cydalio.Olap.Data.PivotData(objCube.GetOlapCube, MDXGroup, False)
            MyPivotDataA.DataSource = objCube

            ' Overwrites the placeholder. Only the title and query type change; the usage mode
            ' stays Aggregate.
            A_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_PivotData, MyPivotDataA, "A Segment", QueryUsageMode.Aggregate)

        End If

        ' Segment B

        MDXGroup = MySegmentation.Simulation.GetMdxSegement_B_Expected(MySegmentationControl.CashSelectValue,
                                                   MySegmentationControl.ProductLineSelectValue,
                                                   MySegmentationControl.DistributionTypeSelectValue,
                                                   MySegmentationControl.ZipCodeSelectValue,
                                                   MySegmentationControl.SiteSelectValue,
                                                   MySegmentationControl.OlapCube.CustomerMDXFilterValue, MySegmentationControl.ConsumptionSelectValue)

        ' Same rule as segment A: only non-empty text replaces the placeholder.
        If Not String.IsNullOrEmpty(MDXGroup) Then

            MyPivotDataB = New Cydalio.Olap.Data.PivotData(objCube.GetOlapCube, MDXGroup, False)
            MyPivotDataB.DataSource = objCube

            B_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_PivotData, MyPivotDataB, "B Segment", QueryUsageMode.Aggregate)

        End If

        ' Segment C

        MDXGroup = MySegmentation.Simulation.GetMdxSegement_C_Expected(MySegmentationControl.CashSelectValue,
                                                   MySegmentationControl.ProductLineSelectValue,
                                                   MySegmentationControl.DistributionTypeSelectValue,
                                                   MySegmentationControl.ZipCodeSelectValue,
                                                   MySegmentationControl.SiteSelectValue,
                                                   MySegmentationControl.OlapCube.CustomerMDXFilterValue, MySegmentationControl.ConsumptionSelectValue)

        ' Segment C is the last one queried regardless of the segment count.
        If Not String.IsNullOrEmpty(MDXGroup) Then

            MyPivotDataC = New Cydalio.Olap.Data.PivotData(objCube.GetOlapCube, MDXGroup, False)
            MyPivotDataC.DataSource = objCube

            C_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_PivotData, MyPivotDataC, "C Segment", QueryUsageMode.Aggregate)

        End If

        ' Segment D

        If MySegmentation.Simulation.NumberOfSegments > 0 Then

            ' Segments D to J are each gated by a rising threshold: D needs a count above 0, E
            ' above 1, and so on up to J above 6. For a count of 3, only D, E and F are queried; G
            ' to J keep placeholders that the case-3 layout never adds.
            MDXGroup = MySegmentation.Simulation.GetMdxSegement_D_Expected(MySegmentationControl.CashSelectValue,
                                                       MySegmentationControl.ProductLineSelectValue,
                                                       MySegmentationControl.DistributionTypeSelectValue,
                                                       MySegmentationControl.ZipCodeSelectValue,
                                                       MySegmentationControl.SiteSelectValue,
                                                       MySegmentationControl.OlapCube.CustomerMDXFilterValue, MySegmentationControl.ConsumptionSelectValue)

            ' An empty query here keeps D's "Segment D" placeholder. It is still placed by every
            ' layout case with a count of 1 or more.
            If Not String.IsNullOrEmpty(MDXGroup) Then

                MyPivotDataD = New Cydalio.Olap.Data.PivotData(objCube.GetOlapCube, MDXGroup, False)
                MyPivotDataD.DataSource = objCube

                D_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_PivotData, MyPivotDataD, "D Segment", QueryUsageMode.Aggregate)

            End If

        End If

        ' Segment E

        If MySegmentation.Simulation.NumberOfSegments > 1 Then

            ' E is queried for counts of 2 or more, matching the first layout case that places it.
            MDXGroup = MySegmentation.Simulation.GetMdxSegement_E_Expected(MySegmentationControl.CashSelectValue,
                                                       MySegmentationControl.ProductLineSelectValue,
                                                       MySegmentationControl.DistributionTypeSelectValue,
                                                       MySegmentationControl.ZipCodeSelectValue,
                                                       MySegmentationControl.SiteSelectValue,
                                                       MySegmentationControl.OlapCube.CustomerMDXFilterValue, MySegmentationControl.ConsumptionSelectValue)

            If Not String.IsNullOrEmpty(MDXGroup) Then

                MyPivotDataE = New Cydalio.Olap.Data.PivotData(objCube.GetOlapCube, MDXGroup, False)
                MyPivotDataE.DataSource = objCube

                E_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_PivotData, MyPivotDataE, "E Segment", QueryUsageMode.Aggregate)

            End If

        End If

        ' Segment F

        If MySegmentation.Simulation.NumberOfSegments > 2 Then

            ' F is queried for counts of 3 or more.
            MDXGroup = MySegmentation.Simulation.GetMdxSegement_F_Expected(MySegmentationControl.CashSelectValue,
                                                       MySegmentationControl.ProductLineSelectValue,
                                                       MySegmentationControl.DistributionTypeSelectValue,
                                                       MySegmentationControl.ZipCodeSelectValue,
                                                       MySegmentationControl.SiteSelectValue,
                                                       MySegmentationControl.OlapCube.CustomerMDXFilterValue, MySegmentationControl.ConsumptionSelectValue)

            If Not String.IsNullOrEmpty(MDXGroup) Then

                MyPivotDataF = New Cydalio.Olap.Data.PivotData(objCube.GetOlapCube, MDXGroup, False)
                MyPivotDataF.DataSource = objCube

                F_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_PivotData, MyPivotDataF, "F Segment", QueryUsageMode.Aggregate)

            End If

        End If

        ' Segment G

        If MySegmentation.Simulation.NumberOfSegments > 3 Then

            ' G is queried for counts of 4 or more. Case 4 is the first layout that adds it.
            MDXGroup = MySegmentation.Simulation.GetMdxSegement_G_Expected(MySegmentationControl.CashSelectValue,
                                                       MySegmentationControl.ProductLineSelectValue,
                                                       MySegmentationControl.DistributionTypeSelectValue,
                                                       MySegmentationControl.ZipCodeSelectValue,
                                                       MySegmentationControl.SiteSelectValue,
                                                       MySegmentationControl.OlapCube.CustomerMDXFilterValue, MySegmentationControl.ConsumptionSelectValue)

            If Not String.IsNullOrEmpty(MDXGroup) Then

                MyPivotDataG = New Cydalio.Olap.Data.PivotData(objCube.GetOlapCube, MDXGroup, False)
                MyPivotDataG.DataSource = objCube

                G_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_PivotData, MyPivotDataG, "G Segment", QueryUsageMode.Aggregate)

            End If

        End If

        ' Segment H

        If MySegmentation.Simulation.NumberOfSegments > 4 Then

            ' H is queried for counts of 5 or more.
            MDXGroup = MySegmentation.Simulation.GetMdxSegement_H_Expected(MySegmentationControl.CashSelectValue,
                                                       MySegmentationControl.ProductLineSelectValue,
                                                       MySegmentationControl.DistributionTypeSelectValue,
                                                       MySegmentationControl.ZipCodeSelectValue,
                                                       MySegmentationControl.SiteSelectValue,
                                                       MySegmentationControl.OlapCube.CustomerMDXFilterValue, MySegmentationControl.ConsumptionSelectValue)

            If Not String.IsNullOrEmpty(MDXGroup) Then

                MyPivotDataH = New Cydalio.Olap.Data.PivotData(objCube.GetOlapCube, MDXGroup, False)
                MyPivotDataH.DataSource = objCube

                H_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_PivotData, MyPivotDataH, "H Segment", QueryUsageMode.Aggregate)

            End If

        End If

        ' Segment I

        If MySegmentation.Simulation.NumberOfSegments > 5 Then

            MDXGroup = MySegmentation.Simulation.GetMdxSegement_I_Expected(MySegmentationControl.CashSelectValue,
                                                       MySegmentationControl.ProductLineSelectValue,
                                                       MySegmentationControl.DistributionTypeSelectValue,
                                                       MySegmentationControl.ZipCodeSelectValue,
                                                       MySegmentationControl.SiteSelectValue,
                                                       MySegmentationControl.OlapCube.CustomerMDXFilterValue, MySegmentationControl.ConsumptionSelectValue)

            If Not String.IsNullOrEmpty(MDXGroup) Then

                MyPivotDataI = New Cydalio.Olap.Data.PivotData(objCube.GetOlapCube, MDXGroup, False)
                MyPivotDataI.DataSource = objCube

                I_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_PivotData, MyPivotDataI, "I Segment", QueryUsageMode.Aggregate)

            End If

        End If

        ' Segment J

        If MySegmentation.Simulation.NumberOfSegments > 6 Then

            ' J is queried for counts of 7 or more. Only case 7 adds it, so for any larger count
            ' the query runs but its panel is never placed.
            MDXGroup = MySegmentation.Simulation.GetMdxSegement_J_Expected(MySegmentationControl.CashSelectValue,
                                                       MySegmentationControl.ProductLineSelectValue,
                                                       MySegmentationControl.DistributionTypeSelectValue,
                                                       MySegmentationControl.ZipCodeSelectValue,
                                                       MySegmentationControl.SiteSelectValue,
                                                       MySegmentationControl.OlapCube.CustomerMDXFilterValue, MySegmentationControl.ConsumptionSelectValue)

            If Not String.IsNullOrEmpty(MDXGroup) Then

                MyPivotDataJ = New Cydalio.Olap.Data.PivotData(objCube.GetOlapCube, MDXGroup, False)
                MyPivotDataJ.DataSource = objCube

                J_SegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_PivotData, MyPivotDataJ, "J Segment", QueryUsageMode.Aggregate)

            End If

        End If

        ' All segments

        MDXGroup = MySegmentation.Simulation.GetMdxSegement_Aggregate_Expected(MySegmentationControl.CashSelectValue,
                                                   MySegmentationControl.ProductLineSelectValue,
                                                   MySegmentationControl.DistributionTypeSelectValue,
                                                   MySegmentationControl.ZipCodeSelectValue,
                                                   MySegmentationControl.SiteSelectValue,
                                                   MySegmentationControl.OlapCube.CustomerMDXFilterValue, MySegmentationControl.AggregationLevel,
                                                   MySegmentationControl.ConsumptionSelectValue)

        ' The all-segments query runs for every count. Unlike the per-segment queries, it also
        ' takes the control's AggregationLevel, passed before ConsumptionSelectValue.
        If Not String.IsNullOrEmpty(MDXGroup) Then

            MyPivotDataAll = New Cydalio.Olap.Data.PivotData(objCube.GetOlapCube, MDXGroup, False)
            MyPivotDataAll.DataSource = objCube

            ' The combined panel keeps Aggregate usage like the others, and its title changes from
            ' "Segment ALL" to "All Segments".
            AllSegmentExpected = New ReportPanelType(QueryTypeEnum.OLAP_PivotData, MyPivotDataAll, "All Segments", QueryUsageMode.Aggregate)

        End If

        ' Each case places three fixed segments, then one per counted segment, then All: three
        ' plus the count plus one panels. A count of 5 gives A to H plus All, nine panels split
        ' 3/3/3 over three groups. There is no Case Else, so a count outside 0 to 7 places no
        ' panels.
        Select Case MySegmentation.Simulation.NumberOfSegments

            ' Four panels split 2/2. All is last in the last group here and in every other case.
            Case 0

                MyGroupA.Panels.Add(A_SegmentExpected)
                MyGroupA.Panels.Add(B_SegmentExpected)

                MyGroupB.Panels.Add(C_SegmentExpected)
                MyGroupB.Panels.Add(AllSegmentExpected)

            ' Five panels split 2/3, with D joining the second group.
            Case 1

                MyGroupA.Panels.Add(A_SegmentExpected)
                MyGroupA.Panels.Add(B_SegmentExpected)

                MyGroupB.Panels.Add(C_SegmentExpected)
                MyGroupB.Panels.Add(D_SegmentExpected)
                MyGroupB.Panels.Add(AllSegmentExpected)

            ' Six panels split 3/3.
            Case 2

                MyGroupA.Panels.Add(A_SegmentExpected)
                MyGroupA.Panels.Add(B_SegmentExpected)
                MyGroupA.Panels.Add(C_SegmentExpected)

                MyGroupB.Panels.Add(D_SegmentExpected)
                MyGroupB.Panels.Add(E_SegmentExpected)
                MyGroupB.Panels.Add(AllSegmentExpected)

            ' Seven panels split 3/4.
            Case 3

                MyGroupA.Panels.Add(A_SegmentExpected)
                MyGroupA.Panels.Add(B_SegmentExpected)
                MyGroupA.Panels.Add(C_SegmentExpected)

                MyGroupB.Panels.Add(D_SegmentExpected)
                MyGroupB.Panels.Add(E_SegmentExpected)
                MyGroupB.Panels.Add(F_SegmentExpected)
                MyGroupB.Panels.Add(AllSegmentExpected)

            ' Eight panels split 4/4. This is the largest layout that still uses only two groups.
            Case 4

                MyGroupA.Panels.Add(A_SegmentExpected)
                MyGroupA.Panels.Add(B_SegmentExpected)
                MyGroupA.Panels.Add(C_SegmentExpected)
                MyGroupA.Panels.Add(D_SegmentExpected)

                MyGroupB.Panels.Add(E_SegmentExpected)
                MyGroupB.Panels.Add(F_SegmentExpected)
                MyGroupB.Panels.Add(G_SegmentExpected)
                MyGroupB.Panels.Add(AllSegmentExpected)

            ' Nine panels move to three groups of three; MyGroupC is first used here.
            Case 5

                MyGroupA.Panels.Add(A_SegmentExpected)
                MyGroupA.Panels.Add(B_SegmentExpected)
                MyGroupA.Panels.Add(C_SegmentExpected)

                MyGroupB.Panels.Add(D_SegmentExpected)
                MyGroupB.Panels.Add(E_SegmentExpected)
                MyGroupB.Panels.Add(F_SegmentExpected)

                MyGroupC.Panels.Add(G_SegmentExpected)
                MyGroupC.Panels.Add(H_SegmentExpected)
                MyGroupC.Panels.Add(AllSegmentExpected)

            ' Ten panels split 4/3/3.
            Case 6

                MyGroupA.Panels.Add(A_SegmentExpected)
                MyGroupA.Panels.Add(B_SegmentExpected)
                MyGroupA.Panels.Add(C_SegmentExpected)
                MyGroupA.Panels.Add(D_SegmentExpected)

                MyGroupB.Panels.Add(E_SegmentExpected)
                MyGroupB.Panels.Add(F_SegmentExpected)
                MyGroupB.Panels.Add(G_SegmentExpected)

                MyGroupC.Panels.Add(H_SegmentExpected)
                MyGroupC.Panels.Add(I_SegmentExpected)
                MyGroupC.Panels.Add(AllSegmentExpected)

            ' Eleven panels split 4/4/3. This is the only case that uses J_SegmentExpected.
            Case 7

                MyGroupA.Panels.Add(A_SegmentExpected)
                MyGroupA.Panels.Add(B_SegmentExpected)
                MyGroupA.Panels.Add(C_SegmentExpected)
                MyGroupA.Panels.Add(D_SegmentExpected)

                MyGroupB.Panels.Add(E_SegmentExpected)
                MyGroupB.Panels.Add(F_SegmentExpected)
                MyGroupB.Panels.Add(G_SegmentExpected)
                MyGroupB.Panels.Add(H_SegmentExpected)

                MyGroupC.Panels.Add(I_SegmentExpected)
                MyGroupC.Panels.Add(J_SegmentExpected)
                MyGroupC.Panels.Add(AllSegmentExpected)

        End Select

        ' Groups are tested in order 1 to 4 and attached only when their ReportPanelTypes count is
        ' above zero. The sheet's group order therefore follows the group numbering.
        If MyGroupA.ReportPanelTypes.Count > 0 Then MyReportSheet.ReportGroupTypes.Add(MyGroupA)

        If MyGroupB.ReportPanelTypes.Count > 0 Then MyReportSheet.ReportGroupTypes.Add(MyGroupB)

        If MyGroupC.ReportPanelTypes.Count > 0 Then MyReportSheet.ReportGroupTypes.Add(MyGroupC)

        If MyGroupD.ReportPanelTypes.Count > 0 Then MyReportSheet.ReportGroupTypes.Add(MyGroupD)

        ' The sheet joins the report list only when at least one group was attached.
        If MyReportSheet.ReportGroupTypes.Count > 0 Then MyReportTypes.Add(MyReportSheet)

        ' With an empty list, no report is created and nothing in the dock manager or
        ' IsDocumentChanged changes.
        If MyReportTypes.Count > 0 Then

            ' The report receives this form and the one-sheet list. Its tab text is set separately
            ' on the next line.
            MyMultiReport = New DockMultiReport(Me, MyReportTypes)

            MyMultiReport.Text = "Segmentation"

            ' The report is added to ReportsList and activated before Build runs. Build therefore
            ' works on a report the dock manager already holds and shows as active.
            Me.DockManager.ReportsList.Add(MyMultiReport)

            Me.DockManager.ActivateReport(MyMultiReport)

            ' IsDocumentChanged is cleared after the report is added and activated, but before it
            ' is built.
            IsDocumentChanged = False

            ' Build is the final step and runs only when a report was created.
            MyMultiReport.Build()

        End If

    End Sub

End Class
