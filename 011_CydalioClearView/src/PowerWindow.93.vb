' Turns a finished segmentation run into a new "Segmentation" report window on this form. The
' handler asks the segmentation's simulation for one MDX query per segment letter, plus one
' aggregate query. Each non-empty query is wrapped in pivot data bound to the segmentation panel's
' data source and becomes a report panel. The panels are placed into report groups according to
' the simulation type, and the groups go into a single sheet. If anything was built, the sheet is
' opened as a docked multi-report, registered with the form's DocumentManager and activated, and
' IsDocumentChanged is cleared.
#Region " Imports "

Imports Cydalio.Reporting.Forms
Imports Cydalio.Common.Windows
Imports C1.C1Excel
Imports Cydalio.OlapServer.BIFunctions
Imports Cydalio.Reporting
Imports Cydalio.Common
Imports C1.Win.C1Report
Imports Cydalio.Common.Enums
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Analysis
Imports Cydalio.Connectors.Common
Imports Cydalio.Connectors.SQL
Imports PowerPanels.Repositories
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis.Segmentation


#End Region

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Custom connection "

    ''' <summary>
    ''' Handles a found segmentation by building and showing its report. The order of steps matters:
    ''' guard the inputs, create placeholder panels, replace them with MDX panels, choose the layout
    ''' by simulation type, then open the report only if a sheet holds groups. A Nothing argument, a
    ''' missing simulation, panel, data source or cube ends the method without opening any window.
    ''' </summary>
    Private Sub OnConnectToDashboardFound(ByVal MySegmentation As Cydalio.Olap.Data.Segmentation)

#Region " Check input "

        ' The simulation supplies every segment query below, so without it there is nothing to
        ' report.
        If MySegmentation Is Nothing Then Exit Sub
        If MySegmentation.Simulation Is Nothing Then Exit Sub

        ' The form's segmentation panel provides the dimension, hierarchy, member, cube name and
        ' direct-customer-ID settings that are passed unchanged to every segment query.
        Dim segmentPanel As SegmentationControl = SegmentationPanel1

        If segmentPanel Is Nothing Then Exit Sub

        ' The panel's data source provides the cube that the pivot data is built over and the
        ' connection that the report sheet uses.
        Dim MyDataSource As Cydalio.Solutions.DataSource = segmentPanel.DataSource

        If MyDataSource Is Nothing Then Exit Sub
        ' Every PivotData below is built on MyDataSource.Cube, so a missing cube stops the method
        ' before any query is requested.
        If MyDataSource.Cube Is Nothing Then Exit Sub

#End Region


#Region " Create the report structure "

        ' One variable is reused for every query; each Get call overwrites it before the emptiness
        ' test, so a value never carries over from the previous segment.
        Dim SegmentMDX As String = String.Empty

        ' MySheets holds at most this one sheet; it is added only at the end, once the sheet has
        ' at least one group.
        Dim MySheets As New ReportSheetTypes
        ' The single sheet is titled "Segmentation" and is built over the result of
        ' Connection.Clone on the data source's connection.
        Dim MySheet As New ReportSheetType("Segmentation", MyDataSource.Connection.Clone)

        ' Groups are filled in the Select below and then attached to the sheet in this order:
        ' Chaptes, GroupA, GroupB, GroupC.
        Dim Chaptes As New ReportGroupType("Group 1")
        Dim GroupA As New ReportGroupType("Group 2")
        Dim GroupB As New ReportGroupType("Group 3")
        Dim GroupC As New ReportGroupType("Group 4")


        ' Every panel starts as an SQL placeholder with no query. A successful MDX lookup below
        ' replaces it and changes its title, for example "Segment A" becomes "A Segment". A
        ' placeholder that is never replaced is still added to the layout when its letter is used
        ' for the simulation type.
        Dim PanelA As New ReportPanelType(QueryTypeEnum.SQL, Nothing, "Segment A", QueryUsageMode.TableQuery)
        Dim PanelB As New ReportPanelType(QueryTypeEnum.SQL, Nothing, "Segment B", QueryUsageMode.TableQuery)
        Dim PanelC As New ReportPanelType(QueryTypeEnum.SQL, Nothing, "Segment C", QueryUsageMode.TableQuery)
        Dim PanelD As New ReportPanelType(QueryTypeEnum.SQL, Nothing, "Segment D", QueryUsageMode.TableQuery)
        Dim PanelE As New ReportPanelType(QueryTypeEnum.SQL, Nothing, "Segment E", QueryUsageMode.TableQuery)
        Dim PanelF As New ReportPanelType(QueryTypeEnum.SQL, Nothing, "Segment F", QueryUsageMode.TableQuery)
        Dim PanelG As New ReportPanelType(QueryTypeEnum.SQL, Nothing, "Segment G", QueryUsageMode.TableQuery)
        Dim PanelH As New ReportPanelType(QueryTypeEnum.SQL, Nothing, "Segment H", QueryUsageMode.TableQuery)
        Dim PanelI As New ReportPanelType(QueryTypeEnum.SQL, Nothing, "Segment I", QueryUsageMode.TableQuery)
        Dim PanelJ As New ReportPanelType(QueryTypeEnum.SQL, Nothing, "Segment J", QueryUsageMode.TableQuery)

        ' PanelALL holds the aggregate over all segments and is always the last panel added, in
        ' the last group used for the current simulation type.
        Dim PanelALL As New ReportPanelType(QueryTypeEnum.SQL, Nothing, "Segment ALL", QueryUsageMode.TableQuery)

#End Region


#Region " Find segment ranges "

        ' Segments A, B and C are queried for every simulation type. Only D to J depend on
        ' SimulationType.
        SegmentMDX = MySegmentation.Simulation.GetMdxSegement_A_Found(segmentPanel.Customer_Key_Dimension,
                                                               segmentPanel.Customer_Key_Hierarchy,
                                                               segmentPanel.Customer_Key_Member,
                                                               segmentPanel.Product_Key_Hierarchy,
                                                               segmentPanel.Product_Key_Member,
                                                               segmentPanel.Cube.Name, segmentPanel.UseDirectCustomerIDs)

        ' An empty or Nothing result leaves the placeholder panel in place rather than skipping
        ' the segment.
        If Not String.IsNullOrEmpty(SegmentMDX) Then
            ' The pivot data is built on the data source's cube, with the segment's MDX and False
            ' as the third argument. SetQueryData is then applied with the same data source before
            ' the panel wraps the data.
            Dim SegmentA As New Cydalio.Olap.Data.PivotData(MyDataSource.Cube, SegmentMDX, False)
            SetQueryData(SegmentA, MyDataSource)
            ' The rebuilt panel switches the query type to MDX and carries the pivot data as its
            ' query.
            PanelA = New ReportPanelType(QueryTypeEnum.MDX, SegmentA, "A Segment", QueryUsageMode.TableQuery)
        End If


        ' Segment B follows the same pattern as A: fetch the MDX, then on a non-empty result build
        ' pivot data and replace the placeholder panel.
        SegmentMDX = MySegmentation.Simulation.GetMdxSegement_B_Found(segmentPanel.Customer_Key_Dimension,
                                                               segmentPanel.Customer_Key_Hierarchy,
                                                               segmentPanel.Customer_Key_Member,
                                                               segmentPanel.Product_Key_Hierarchy,
                                                               segmentPanel.Product_Key_Member,
                                                               segmentPanel.Cube.Name, segmentPanel.UseDirectCustomerIDs)

        If Not String.IsNullOrEmpty(SegmentMDX) Then
            Dim SegmentB As New Cydalio.Olap.Data.PivotData(MyDataSource.Cube, SegmentMDX, False)
            SetQueryData(SegmentB, MyDataSource)
            PanelB = New ReportPanelType(QueryTypeEnum.MDX, SegmentB, "B Segment", QueryUsageMode.TableQuery)
        End If


        ' Segment C uses the same pattern, and it is fetched unconditionally like A and B.
        SegmentMDX = MySegmentation.Simulation.GetMdxSegement_C_Found(segmentPanel.Customer_Key_Dimension,
                                                            segmentPanel.Customer_Key_Hierarchy,
                                                            segmentPanel.Customer_Key_Member,
                                                            segmentPanel.Product_Key_Hierarchy,
                                                            segmentPanel.Product_Key_Member,
                                                            segmentPanel.Cube.Name, segmentPanel.UseDirectCustomerIDs)

        If Not String.IsNullOrEmpty(SegmentMDX) Then
            Dim SegmentC As New Cydalio.Olap.Data.PivotData(MyDataSource.Cube, SegmentMDX, False)
            SetQueryData(SegmentC, MyDataSource)
            PanelC = New ReportPanelType(QueryTypeEnum.MDX, SegmentC, "C Segment", QueryUsageMode.TableQuery)
        End If


        ' Each later letter is fetched only above a threshold. D needs a type above 0, E above 1,
        ' and so on up to J above 6. Type n therefore queries letters A through the (n+3)th
        ' letter. For example, type 3 queries A to F and leaves G to J as unused placeholders.
        If MySegmentation.Simulation.SimulationType > 0 Then

            SegmentMDX = MySegmentation.Simulation.GetMdxSegement_D_Found(segmentPanel.Customer_Key_Dimension,
                                                                segmentPanel.Customer_Key_Hierarchy,
                                                                segmentPanel.Customer_Key_Member,
                                                                segmentPanel.Product_Key_Hierarchy,
                                                                segmentPanel.Product_Key_Member,
                                                                segmentPanel.Cube.Name, segmentPanel.UseDirectCustomerIDs)

            If Not String.IsNullOrEmpty(SegmentMDX) Then
                Dim SegmentD As New Cydalio.Olap.Data.PivotData(MyDataSource.Cube, SegmentMDX, False)
                SetQueryData(SegmentD, MyDataSource)
                PanelD = New ReportPanelType(QueryTypeEnum.MDX, SegmentD, "D Segment", QueryUsageMode.TableQuery)
            End If

        End If


        ' E is requested only for simulation types 2 and above, which matches the Select cases
        ' that place PanelE.
        If MySegmentation.Simulation.SimulationType > 1 Then

            SegmentMDX = MySegmentation.Simulation.GetMdxSegement_E_Found(segmentPanel.Customer_Key_Dimension,
                                                                 segmentPanel.Customer_Key_Hierarchy,
                                                                 segmentPanel.Customer_Key_Member,
                                                                 segmentPanel.Product_Key_Hierarchy,
                                                                 segmentPanel.Product_Key_Member,
                                                                 segmentPanel.Cube.Name, segmentPanel.UseDirectCustomerIDs)

            If Not String.IsNullOrEmpty(SegmentMDX) Then
                Dim SegmentE As New Cydalio.Olap.Data.PivotData(MyDataSource.Cube, SegmentMDX, False)
                SetQueryData(SegmentE, MyDataSource)
                PanelE = New ReportPanelType(QueryTypeEnum.MDX, SegmentE, "E Segment", QueryUsageMode.TableQuery)
            End If

        End If


        ' F is requested for types 3 and above.
        If MySegmentation.Simulation.SimulationType > 2 Then

            SegmentMDX = MySegmentation.Simulation.GetMdxSegement_F_Found(segmentPanel.Customer_Key_Dimension,
                                                                    segmentPanel.Customer_Key_Hierarchy,
                                                                    segmentPanel.Customer_Key_Member,
                                                                    segmentPanel.Product_Key_Hierarchy,
                                                                    segmentPanel.Product_Key_Member,
                                                                    segmentPanel.Cube.Name, segmentPanel.UseDirectCustomerIDs)

            If Not String.IsNullOrEmpty(SegmentMDX) Then
                Dim SegmentF As New Cydalio.Olap.Data.PivotData(MyDataSource.Cube, SegmentMDX, False)
                SetQueryData(SegmentF, MyDataSource)
                PanelF = New ReportPanelType(QueryTypeEnum.MDX, SegmentF, "F Segment", QueryUsageMode.TableQuery)
            End If

        End If


        ' G is requested for types 4 and above.
        If MySegmentation.Simulation.SimulationType > 3 Then

            SegmentMDX = MySegmentation.Simulation.GetMdxSegement_G_Found(segmentPanel.Customer_Key_Dimension,
                                                                     segmentPanel.Customer_Key_Hierarchy,
                                                                     segmentPanel.Customer_Key_Member,
                                                                     segmentPanel.Product_Key_Hierarchy,
                                                                     segmentPanel.Product_Key_Member,
                                                                     segmentPanel.Cube.Name, segmentPanel.UseDirectCustomerIDs)

            If Not String.IsNullOrEmpty(SegmentMDX) Then
                Dim SegmentG As New Cydalio.Olap.Data.PivotData(MyDataSource.Cube, SegmentMDX, False)
                SetQueryData(SegmentG, MyDataSource)
                PanelG = New ReportPanelType(QueryTypeEnum.MDX, SegmentG, "G Segment", QueryUsageMode.TableQuery)
            End If

        End If


        ' H is requested for types 5 and above; from this type on, the layout below uses GroupB as
        ' a third group.
        If MySegmentation.Simulation.SimulationType > 4 Then

            SegmentMDX = MySegmentation.Simulation.GetMdxSegement_H_Found(segmentPanel.Customer_Key_Dimension,
                                                                 segmentPanel.Customer_Key_Hierarchy,
                                                                 segmentPanel.Customer_Key_Member,
                                                                 segmentPanel.Product_Key_Hierarchy,
                                                                 segmentPanel.Product_Key_Member,
                                                                 segmentPanel.Cube.Name, segmentPanel.UseDirectCustomerIDs)

            If Not String.IsNullOrEmpty(SegmentMDX) Then
                Dim SegmentH As New Cydalio.Olap.Data.PivotData(MyDataSource.Cube, SegmentMDX, False)
                SetQueryData(SegmentH, MyDataSource)
                PanelH = New ReportPanelType(QueryTypeEnum.MDX, SegmentH, "H Segment", QueryUsageMode.TableQuery)
            End If

        End If


        If MySegmentation.Simulation.SimulationType > 5 Then

            SegmentMDX = MySegmentation.Simulation.GetMdxSegement_I_Found(segmentPanel.Customer_Key_Dimension,
                                                                segmentPanel.Customer_Key_Hierarchy,
                                                                segmentPanel.Customer_Key_Member,
                                                                segmentPanel.Product_Key_Hierarchy,
                                                                segmentPanel.Product_Key_Member,
                                                                segmentPanel.Cube.Name, segmentPanel.UseDirectCustomerIDs)

            If Not String.IsNullOrEmpty(SegmentMDX) Then
                Dim SegmentI As New Cydalio.Olap.Data.PivotData(MyDataSource.Cube, SegmentMDX, False)
                SetQueryData(SegmentI, MyDataSource)
                PanelI = New ReportPanelType(QueryTypeEnum.MDX, SegmentI, "I Segment", QueryUsageMode.TableQuery)
            End If

        End If


        ' J is requested only for type 7 and above, and only Case 7 below places PanelJ.
        If MySegmentation.Simulation.SimulationType > 6 Then

            SegmentMDX = MySegmentation.Simulation.GetMdxSegement_J_Found(segmentPanel.Customer_Key_Dimension,
                                                                    segmentPanel.Customer_Key_Hierarchy,
                                                                    segmentPanel.Customer_Key_Member,
                                                                    segmentPanel.Product_Key_Hierarchy,
                                                                    segmentPanel.Product_Key_Member,
                                                                    segmentPanel.Cube.Name, segmentPanel.UseDirectCustomerIDs)

            If Not String.IsNullOrEmpty(SegmentMDX) Then
                Dim SegmentJ As New Cydalio.Olap.Data.PivotData(MyDataSource.Cube, SegmentMDX, False)
                SetQueryData(SegmentJ, MyDataSource)
                PanelJ = New ReportPanelType(QueryTypeEnum.MDX, SegmentJ, "J Segment", QueryUsageMode.TableQuery)
            End If

        End If


        ' The aggregate query takes one more argument than the per-segment queries, the panel's
        ' aggregation measure hierarchy. Like A to C, it is requested for every simulation type.
        SegmentMDX = MySegmentation.Simulation.GetMdxSegement_Aggregate_Found(segmentPanel.Customer_Key_Dimension,
                                                                segmentPanel.Customer_Key_Hierarchy,
                                                                segmentPanel.Customer_Key_Member,
                                                                segmentPanel.Product_Key_Hierarchy,
                                                                segmentPanel.Product_Key_Member,
                                                                segmentPanel.Cube.Name, segmentPanel.Aggreation_Measure_Hierarchy, segmentPanel.UseDirectCustomerIDs)

        ' If the aggregate MDX is empty, PanelALL keeps its "Segment ALL" placeholder and is still
        ' placed in the layout.
        If Not String.IsNullOrEmpty(SegmentMDX) Then
            Dim AllSegment As New Cydalio.Olap.Data.PivotData(MyDataSource.Cube, SegmentMDX, False)
            SetQueryData(AllSegment, MyDataSource)
            PanelALL = New ReportPanelType(QueryTypeEnum.MDX, AllSegment, "All Segments", QueryUsageMode.TableQuery)
        End If

#End Region


#Region " Add fields to the new investigation "

        ' The layout splits the segments used by each type across two or three groups, ending with
        ' the aggregate panel. For example, type 5 places A to C in Chaptes, D to F in GroupA, and
        ' G, H and ALL in GroupB. A type outside 0 to 7, including a negative one, matches no
        ' case, so no group receives panels and no report is opened.
        Select Case MySegmentation.Simulation.SimulationType
            ' Type 0 uses only A to C; the aggregate shares GroupA with C.
            Case 0
                Chaptes.Panels.Add(PanelA)
                Chaptes.Panels.Add(PanelB)

                GroupA.Panels.Add(PanelC)
                GroupA.Panels.Add(PanelALL)

            ' Type 1 adds D; Chaptes still holds only two panels, so GroupA ends up with three
            ' segments plus the aggregate.
            Case 1
                Chaptes.Panels.Add(PanelA)
                Chaptes.Panels.Add(PanelB)

                GroupA.Panels.Add(PanelC)
                GroupA.Panels.Add(PanelD)
                GroupA.Panels.Add(PanelALL)

            Case 2
                Chaptes.Panels.Add(PanelA)
                Chaptes.Panels.Add(PanelB)
                Chaptes.Panels.Add(PanelC)

                GroupA.Panels.Add(PanelD)
                GroupA.Panels.Add(PanelE)
                GroupA.Panels.Add(PanelALL)

            Case 3
                Chaptes.Panels.Add(PanelA)
                Chaptes.Panels.Add(PanelB)
                Chaptes.Panels.Add(PanelC)

                GroupA.Panels.Add(PanelD)
                GroupA.Panels.Add(PanelE)
                GroupA.Panels.Add(PanelF)
                GroupA.Panels.Add(PanelALL)

            ' Type 4 is the largest layout that fits in two groups: four segments in Chaptes, then
            ' E to G plus ALL in GroupA.
            Case 4
                Chaptes.Panels.Add(PanelA)
                Chaptes.Panels.Add(PanelB)
                Chaptes.Panels.Add(PanelC)
                Chaptes.Panels.Add(PanelD)

                GroupA.Panels.Add(PanelE)
                GroupA.Panels.Add(PanelF)
                GroupA.Panels.Add(PanelG)
                GroupA.Panels.Add(PanelALL)

            ' From type 5 on, a third group is used so that no group exceeds four panels.
            Case 5
                Chaptes.Panels.Add(PanelA)
                Chaptes.Panels.Add(PanelB)
                Chaptes.Panels.Add(PanelC)

                GroupA.Panels.Add(PanelD)
                GroupA.Panels.Add(PanelE)
                GroupA.Panels.Add(PanelF)

                GroupB.Panels.Add(PanelG)
                GroupB.Panels.Add(PanelH)
                GroupB.Panels.Add(PanelALL)

            Case 6
                Chaptes.Panels.Add(PanelA)
                Chaptes.Panels.Add(PanelB)
                Chaptes.Panels.Add(PanelC)
                Chaptes.Panels.Add(PanelD)

                GroupA.Panels.Add(PanelE)
                GroupA.Panels.Add(PanelF)
                GroupA.Panels.Add(PanelG)

                GroupB.Panels.Add(PanelH)
                GroupB.Panels.Add(PanelI)
                GroupB.Panels.Add(PanelALL)

            ' Type 7 is the only case that uses all ten segment panels.
            Case 7
                Chaptes.Panels.Add(PanelA)
                Chaptes.Panels.Add(PanelB)
                Chaptes.Panels.Add(PanelC)
                Chaptes.Panels.Add(PanelD)

                GroupA.Panels.Add(PanelE)
                GroupA.Panels.Add(PanelF)
                GroupA.Panels.Add(PanelG)
                GroupA.Panels.Add(PanelH)

                GroupB.Panels.Add(PanelI)
                GroupB.Panels.Add(PanelJ)
                GroupB.Panels.Add(PanelALL)

        End Select

#End Region


#Region " Add new chaptes "

        ' A group is attached only if its ReportPanelTypes count is above zero, so groups the
        ' chosen layout left empty do not appear in the sheet.
        If Chaptes.ReportPanelTypes.Count > 0 Then MySheet.ReportGroupTypes.Add(Chaptes)
        If GroupA.ReportPanelTypes.Count > 0 Then MySheet.ReportGroupTypes.Add(GroupA)
        If GroupB.ReportPanelTypes.Count > 0 Then MySheet.ReportGroupTypes.Add(GroupB)
        If GroupC.ReportPanelTypes.Count > 0 Then MySheet.ReportGroupTypes.Add(GroupC)

        ' The sheet is added only if at least one group was attached; otherwise MySheets stays
        ' empty and the block below is skipped.
        If MySheet.ReportGroupTypes.Count > 0 Then MySheets.Add(MySheet)

#End Region

#Region " Initiate the new cydalio "

        ' A report window is created only when there is a sheet to show.
        If MySheets.Count > 0 Then

            ' The multi-report is given this form and the sheet collection; its caption is set to
            ' "Segmentation" before it is registered.
            Dim myReport As New DockMultiReport(Me, MySheets)

            myReport.Text = "Segmentation"

            ' The report is added to the DocumentManager and made the active document before Show
            ' is called.
            DocumentManager.Documents.Add(myReport)
            DocumentManager.ActivateDocument(myReport)

            ' The form-level IsDocumentChanged flag is set to False once the new segmentation
            ' report is the active document.
            IsDocumentChanged = False

            myReport.Show()

        End If

#End Region

    End Sub

#End Region

End Class
