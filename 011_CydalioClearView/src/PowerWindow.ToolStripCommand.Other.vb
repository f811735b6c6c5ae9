' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.ToolStripCommand.vb.

Imports System.Windows
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports Cydalio.Common
Imports Cydalio.Common.BIEnum
Imports Cydalio.Common.Analysis
Imports Cydalio.Common.Data
Imports Cydalio.Common.Collections
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Forms
Imports Cydalio.Chart.Forms
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Olap.BI.Client
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Connection
Imports C1.Win.C1InputPanel
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.Wcf
Imports Cydalio.Olap.Client
Imports Cydalio.Common.Modularity
Imports Cydalio.Formula
Imports Cydalio.Solutions.Views
Imports Cydalio.Solutions
Imports Cydalio.Common.Configuration
Imports Cydalio.Common.Licensing
Imports C1.C1Excel
Imports Cydalio.ClearView.Repositories
Imports System.IO.Compression
Imports Cydalio.Server.Data
Imports Cydalio.Server.Data.Repositories
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerWindow

    ''' <summary>
    ''' Builds up to ten report sheets, segments A to J, from MDX text that the segmentation's
    ''' Simulation produces, and shows every sheet that got a query in one new "Segmentation"
    ''' document tab. Each sheet holds one group named "Group 1" with one 2D pivot chart panel
    ''' titled like the sheet. If the segmentation, simulation, control, data source or cube is
    ''' missing, the method ends before any tab is made.
    ''' </summary>
    Private Sub OnConnectToSheetsFound(ByVal MySegmentation As Cydalio.Olap.Data.Segmentation)

        Dim m_DataSource As Cydalio.Solutions.DataSource
        Dim MdxState As String
        Dim dsReportTypes As ReportSheetTypes

        Dim SegmentationControl As Cydalio.BIAnalysis.Segmentation.SegmentationControl

        ' Each segment letter has its own PivotData, group, panel and sheet locals, and each set
        ' is used only inside that segment's block.
        Dim PivotDataA As Cydalio.Olap.Data.PivotData
        Dim RenderGroupA As ReportGroupType
        Dim RenderPanelA As ReportPanelType
        Dim rsA As ReportSheetType

        Dim PivotDataB As Cydalio.Olap.Data.PivotData
        Dim RenderGroupB As ReportGroupType
        Dim RenderPanelB As ReportPanelType
        Dim rsB As ReportSheetType

        Dim PivotDataC As Cydalio.Olap.Data.PivotData
        Dim RenderGroupC As ReportGroupType
        Dim RenderPanelC As ReportPanelType
        Dim rsC As ReportSheetType

        Dim PivotDataD As Cydalio.Olap.Data.PivotData
        Dim RenderGroupD As ReportGroupType
        Dim RenderPanelD As ReportPanelType
        Dim rsD As ReportSheetType

        Dim PivotDataE As Cydalio.Olap.Data.PivotData
        Dim RenderGroupE As ReportGroupType
        Dim RenderPanelE As ReportPanelType
        Dim rsE As ReportSheetType

        Dim PivotDataF As Cydalio.Olap.Data.PivotData
        Dim RenderGroupF As ReportGroupType
        Dim RenderPanelF As ReportPanelType
        Dim rsF As ReportSheetType

        Dim PivotDataG As Cydalio.Olap.Data.PivotData
        Dim RenderGroupG As ReportGroupType
        Dim RenderPanelG As ReportPanelType
        Dim rsG As ReportSheetType

        Dim PivotDataH As Cydalio.Olap.Data.PivotData
        Dim RenderGroupH As ReportGroupType
        Dim RenderPanelH As ReportPanelType
        Dim rsH As ReportSheetType

        Dim PivotDataI As Cydalio.Olap.Data.PivotData
        Dim RenderGroupI As ReportGroupType
        Dim RenderPanelI As ReportPanelType
        Dim rsI As ReportSheetType

        Dim PivotDataJ As Cydalio.Olap.Data.PivotData
        Dim RenderGroupJ As ReportGroupType
        Dim RenderPanelJ As ReportPanelType
        Dim rsJ As ReportSheetType

        Dim DockMultiReport As DockMultiReport

        ' Both the segmentation and its Simulation are needed, since every segment's MDX comes
        ' from a Simulation method.
        If MySegmentation Is Nothing Then Exit Sub
        If MySegmentation.Simulation Is Nothing Then Exit Sub

        ' The window's SegmentationControl supplies the data source and all seven query arguments:
        ' hierarchy, brand, model, item, sort, cube name and range segment.
        SegmentationControl = Me.SegmentationControl
        If SegmentationControl Is Nothing Then Exit Sub

        ' The list starts empty and grows only when a segment returns non-empty MDX. Its count
        ' decides at the end whether a tab is shown.
        MdxState = String.Empty
        dsReportTypes = New ReportSheetTypes

        ' Every PivotData is built on this data source's cube, cast to the connector's Cube type.
        ' A data source without a cube therefore ends the method before any query is asked for.
        m_DataSource = SegmentationControl.DataSource
        If m_DataSource Is Nothing Then Exit Sub
        If m_DataSource.Cube Is Nothing Then Exit Sub

        '--------------A Segment

        MdxState = MySegmentation.Simulation.GetMdxSegement_A_Found(SegmentationControl.Hierarchy, SegmentationControl.Brand, SegmentationControl.Model, SegmentationControl.Item, SegmentationControl.Sort, SegmentationControl.Cube.Name, SegmentationControl.RangeSegment)
        ' An empty or Nothing result means there is no A segment. No sheet is added, and B and the
        ' rest are still tried.
        If Not String.IsNullOrEmpty(MdxState) Then
            ' The query text and this data source's cube go into the PivotData here, while the
            ' cube name inside the MDX came from SegmentationControl.Cube.
            PivotDataA = New Cydalio.Olap.Data.PivotData(DirectCast(m_DataSource.Cube, Cydalio.Connectors.Olap.Cube), MdxState, False)
            ' The data source is also set on the PivotData, after the PivotData is made from the
            ' cube and the MDX.
            PivotDataA.DataSource = m_DataSource

            ' The sheet takes its title and the data source's item count; the panel below repeats
            ' the same title.
            rsA = New Cydalio.Solutions.ReportSheetType("A Segment", m_DataSource.Items.Count)
            RenderGroupA = New Cydalio.Solutions.ReportGroupType("Group 1")
            ' PivotChart2D and QueryUsageMode.Normal are the same for every segment; only the
            ' PivotData and the title differ from letter to letter.
            RenderPanelA = New Cydalio.Solutions.ReportPanelType(Cydalio.Solutions.QueryTypeEnum.PivotChart2D, PivotDataA, "A Segment", Cydalio.Solutions.QueryUsageMode.Normal)
            ' Nesting goes panel into group, group into sheet and sheet into list, so each segment
            ' ends as a sheet with exactly one group and one panel.
            RenderGroupA.ReportPanelTypes.Add(RenderPanelA)
            rsA.ReportGroupTypes.Add(RenderGroupA)

            ' Sheets are appended in letter order, so the document shows them from A onward, and a
            ' skipped letter leaves no gap.
            dsReportTypes.Add(rsA)
        End If

        '----------B Segment

        MdxState = MySegmentation.Simulation.GetMdxSegement_B_Found(SegmentationControl.Hierarchy, SegmentationControl.Brand, SegmentationControl.Model, SegmentationControl.Item, SegmentationControl.Sort, SegmentationControl.Cube.Name, SegmentationControl.RangeSegment)
        ' B is asked for with the same seven arguments as A. Like A and C, it is tried whatever
        ' the Simulation's Max is.
        If Not String.IsNullOrEmpty(MdxState) Then
            PivotDataB = New Cydalio.Olap.Data.PivotData(DirectCast(m_DataSource.Cube, Cydalio.Connectors.Olap.Cube), MdxState, False)
            PivotDataB.DataSource = m_DataSource

            rsB = New Cydalio.Solutions.ReportSheetType("B Segment", m_DataSource.Items.Count)
            RenderGroupB = New Cydalio.Solutions.ReportGroupType("Group 1")
            RenderPanelB = New Cydalio.Solutions.ReportPanelType(Cydalio.Solutions.QueryTypeEnum.PivotChart2D, PivotDataB, "B Segment", Cydalio.Solutions.QueryUsageMode.Normal)
            RenderGroupB.ReportPanelTypes.Add(RenderPanelB)
            rsB.ReportGroupTypes.Add(RenderGroupB)

            dsReportTypes.Add(rsB)
        End If

        '--------------C Segment

        MdxState = MySegmentation.Simulation.GetMdxSegement_C_Found(SegmentationControl.Hierarchy, SegmentationControl.Brand, SegmentationControl.Model, SegmentationControl.Item, SegmentationControl.Sort, SegmentationControl.Cube.Name, SegmentationControl.RangeSegment)
        ' C is the last segment tried unconditionally; from D on, each letter also needs
        ' Simulation.Max to be above a threshold.
        If Not String.IsNullOrEmpty(MdxState) Then
            PivotDataC = New Cydalio.Olap.Data.PivotData(DirectCast(m_DataSource.Cube, Cydalio.Connectors.Olap.Cube), MdxState, False)
            PivotDataC.DataSource = m_DataSource

            rsC = New Cydalio.Solutions.ReportSheetType("C Segment", m_DataSource.Items.Count)
            RenderGroupC = New Cydalio.Solutions.ReportGroupType("Group 1")
            RenderPanelC = New Cydalio.Solutions.ReportPanelType(Cydalio.Solutions.QueryTypeEnum.PivotChart2D, PivotDataC, "C Segment", Cydalio.Solutions.QueryUsageMode.Normal)
            RenderGroupC.ReportPanelTypes.Add(RenderPanelC)
            rsC.ReportGroupTypes.Add(RenderGroupC)

            dsReportTypes.Add(rsC)
        End If

        '--------------D Segment

        If MySegmentation.Simulation.Max > 0 Then
            ' D needs Max above 0, E above 1, and so on up to J above 6, so Max sets how many
            ' segments beyond C are tried. With Max 2 the method asks for A to E, with Max 0 or
            ' less only A to C, and with 7 or more all ten. Passing the threshold still gives no
            ' sheet when the MDX comes back empty.
            MdxState = MySegmentation.Simulation.GetMdxSegement_D_Found(SegmentationControl.Hierarchy, SegmentationControl.Brand, SegmentationControl.Model, SegmentationControl.Item, SegmentationControl.Sort, SegmentationControl.Cube.Name, SegmentationControl.RangeSegment)
            If Not String.IsNullOrEmpty(MdxState) Then
                PivotDataD = New Cydalio.Olap.Data.PivotData(DirectCast(m_DataSource.Cube, Cydalio.Connectors.Olap.Cube), MdxState, False)
                PivotDataD.DataSource = m_DataSource

                rsD = New Cydalio.Solutions.ReportSheetType("D Segment", m_DataSource.Items.Count)
                RenderGroupD = New Cydalio.Solutions.ReportGroupType("Group 1")
                RenderPanelD = New Cydalio.Solutions.ReportPanelType(Cydalio.Solutions.QueryTypeEnum.PivotChart2D, PivotDataD, "D Segment", Cydalio.Solutions.QueryUsageMode.Normal)
                RenderGroupD.ReportPanelTypes.Add(RenderPanelD)
                rsD.ReportGroupTypes.Add(RenderGroupD)

                dsReportTypes.Add(rsD)
            End If
        End If

        '----------------E Segment

        If MySegmentation.Simulation.Max > 1 Then
            ' With Max exactly 1, D is tried and this block is skipped, so E is the first letter
            ' that Max 2 adds.
            MdxState = MySegmentation.Simulation.GetMdxSegement_E_Found(SegmentationControl.Hierarchy, SegmentationControl.Brand, SegmentationControl.Model, SegmentationControl.Item, SegmentationControl.Sort, SegmentationControl.Cube.Name, SegmentationControl.RangeSegment)
            If Not String.IsNullOrEmpty(MdxState) Then
                PivotDataE = New Cydalio.Olap.Data.PivotData(DirectCast(m_DataSource.Cube, Cydalio.Connectors.Olap.Cube), MdxState, False)
                PivotDataE.DataSource = m_DataSource

                rsE = New Cydalio.Solutions.ReportSheetType("E Segment", m_DataSource.Items.Count)
                RenderGroupE = New Cydalio.Solutions.ReportGroupType("Group 1")
                RenderPanelE = New Cydalio.Solutions.ReportPanelType(Cydalio.Solutions.QueryTypeEnum.PivotChart2D, PivotDataE, "E Segment", Cydalio.Solutions.QueryUsageMode.Normal)
                RenderGroupE.ReportPanelTypes.Add(RenderPanelE)
                rsE.ReportGroupTypes.Add(RenderGroupE)

                dsReportTypes.Add(rsE)
            End If
        End If

        '----------F Segment

        If MySegmentation.Simulation.Max > 2 Then
            ' The threshold check comes before the Simulation call, so letters above Max never
            ' reach their GetMdxSegement method at all.
            MdxState = MySegmentation.Simulation.GetMdxSegement_F_Found(SegmentationControl.Hierarchy, SegmentationControl.Brand, SegmentationControl.Model, SegmentationControl.Item, SegmentationControl.Sort, SegmentationControl.Cube.Name, SegmentationControl.RangeSegment)
            If Not String.IsNullOrEmpty(MdxState) Then
                PivotDataF = New Cydalio.Olap.Data.PivotData(DirectCast(m_DataSource.Cube, Cydalio.Connectors.Olap.Cube), MdxState, False)
                PivotDataF.DataSource = m_DataSource

                rsF = New Cydalio.Solutions.ReportSheetType("F Segment", m_DataSource.Items.Count)
                RenderGroupF = New Cydalio.Solutions.ReportGroupType("Group 1")
                RenderPanelF = New Cydalio.Solutions.ReportPanelType(Cydalio.Solutions.QueryTypeEnum.PivotChart2D, PivotDataF, "F Segment", Cydalio.Solutions.QueryUsageMode.Normal)
                RenderGroupF.ReportPanelTypes.Add(RenderPanelF)
                rsF.ReportGroupTypes.Add(RenderGroupF)

                dsReportTypes.Add(rsF)
            End If
        End If

        '----------G Segment

        If MySegmentation.Simulation.Max > 3 Then
            MdxState = MySegmentation.Simulation.GetMdxSegement_G_Found(SegmentationControl.Hierarchy, SegmentationControl.Brand, SegmentationControl.Model, SegmentationControl.Item, SegmentationControl.Sort, SegmentationControl.Cube.Name, SegmentationControl.RangeSegment)
            If Not String.IsNullOrEmpty(MdxState) Then
                PivotDataG = New Cydalio.Olap.Data.PivotData(DirectCast(m_DataSource.Cube, Cydalio.Connectors.Olap.Cube), MdxState, False)
                PivotDataG.DataSource = m_DataSource

                rsG = New Cydalio.Solutions.ReportSheetType("G Segment", m_DataSource.Items.Count)
                RenderGroupG = New Cydalio.Solutions.ReportGroupType("Group 1")
                RenderPanelG = New Cydalio.Solutions.ReportPanelType(Cydalio.Solutions.QueryTypeEnum.PivotChart2D, PivotDataG, "G Segment", Cydalio.Solutions.QueryUsageMode.Normal)
                RenderGroupG.ReportPanelTypes.Add(RenderPanelG)
                rsG.ReportGroupTypes.Add(RenderGroupG)

                dsReportTypes.Add(rsG)
            End If
        End If

        '----------H Segment

        If MySegmentation.Simulation.Max > 4 Then
            MdxState = MySegmentation.Simulation.GetMdxSegement_H_Found(SegmentationControl.Hierarchy, SegmentationControl.Brand, SegmentationControl.Model, SegmentationControl.Item, SegmentationControl.Sort, SegmentationControl.Cube.Name, SegmentationControl.RangeSegment)
            If Not String.IsNullOrEmpty(MdxState) Then
                PivotDataH = New Cydalio.Olap.Data.PivotData(DirectCast(m_DataSource.Cube, Cydalio.Connectors.Olap.Cube), MdxState, False)
                PivotDataH.DataSource = m_DataSource

                rsH = New Cydalio.Solutions.ReportSheetType("H Segment", m_DataSource.Items.Count)
                RenderGroupH = New Cydalio.Solutions.ReportGroupType("Group 1")
                RenderPanelH = New Cydalio.Solutions.ReportPanelType(Cydalio.Solutions.QueryTypeEnum.PivotChart2D, PivotDataH, "H Segment", Cydalio.Solutions.QueryUsageMode.Normal)
                RenderGroupH.ReportPanelTypes.Add(RenderPanelH)
                rsH.ReportGroupTypes.Add(RenderGroupH)

                dsReportTypes.Add(rsH)
            End If
        End If

        '----------I Segment

        If MySegmentation.Simulation.Max > 5 Then
            MdxState = MySegmentation.Simulation.GetMdxSegement_I_Found(SegmentationControl.Hierarchy, SegmentationControl.Brand, SegmentationControl.Model, SegmentationControl.Item, SegmentationControl.Sort, SegmentationControl.Cube.Name, SegmentationControl.RangeSegment)
            If Not String.IsNullOrEmpty(MdxState) Then
                PivotDataI = New Cydalio.Olap.Data.PivotData(DirectCast(m_DataSource.Cube, Cydalio.Connectors.Olap.Cube), MdxState, False)
                PivotDataI.DataSource = m_DataSource

                rsI = New Cydalio.Solutions.ReportSheetType("I Segment", m_DataSource.Items.Count)
                RenderGroupI = New Cydalio.Solutions.ReportGroupType("Group 1")
                RenderPanelI = New Cydalio.Solutions.ReportPanelType(Cydalio.Solutions.QueryTypeEnum.PivotChart2D, PivotDataI, "I Segment", Cydalio.Solutions.QueryUsageMode.Normal)
                RenderGroupI.ReportPanelTypes.Add(RenderPanelI)
                rsI.ReportGroupTypes.Add(RenderGroupI)

                dsReportTypes.Add(rsI)
            End If
        End If

        '--------------J Segment

        If MySegmentation.Simulation.Max > 6 Then
            ' J is the last letter: a Max above 7 gives no further segments, because no block
            ' looks past J.
            MdxState = MySegmentation.Simulation.GetMdxSegement_J_Found(SegmentationControl.Hierarchy, SegmentationControl.Brand, SegmentationControl.Model, SegmentationControl.Item, SegmentationControl.Sort, SegmentationControl.Cube.Name, SegmentationControl.RangeSegment)
            If Not String.IsNullOrEmpty(MdxState) Then
                PivotDataJ = New Cydalio.Olap.Data.PivotData(DirectCast(m_DataSource.Cube, Cydalio.Connectors.Olap.Cube), MdxState, False)
                PivotDataJ.DataSource = m_DataSource

                rsJ = New Cydalio.Solutions.ReportSheetType("J Segment", m_DataSource.Items.Count)
                RenderGroupJ = New Cydalio.Solutions.ReportGroupType("Group 1")
                RenderPanelJ = New Cydalio.Solutions.ReportPanelType(Cydalio.Solutions.QueryTypeEnum.PivotChart2D, PivotDataJ, "J Segment", Cydalio.Solutions.QueryUsageMode.Normal)
                RenderGroupJ.ReportPanelTypes.Add(RenderPanelJ)
                rsJ.ReportGroupTypes.Add(RenderGroupJ)

                dsReportTypes.Add(rsJ)
            End If
        End If

        '-----------Show Segmentation -----

        If dsReportTypes.Count > 0 Then
            ' The document is made only when at least one sheet was built. If every segment
            ' returned empty MDX, no tab appears and nothing is executed.
            DockMultiReport = New DockMultiReport(Me, dsReportTypes)
            DockMultiReport.Text = "Segmentation"
            ' The document goes into DocumentDockingTab, not DockingTabFill, which the constructor
            ' uses. It is selected at once, so the new report is the visible tab.
            Me.DocumentDockingTab.TabPages.Add(DockMultiReport)
            Me.DocumentDockingTab.SelectedTab = DockMultiReport
            ' The changed flag is cleared after the tab is added and before Execute, so adding the
            ' segmentation document leaves IsDocumentChanged False.
            IsDocumentChanged = False
            ' Execute is called only after the document is titled, added and selected, and after
            ' the changed flag is reset.
            DockMultiReport.Execute()
        End If
    End Sub

End Class
