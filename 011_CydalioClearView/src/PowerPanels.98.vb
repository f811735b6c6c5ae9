' Turns a segmentation result into a multi-sheet pivot report and opens it as a new document tab.
' The segmentation control on the active report panel supplies the query parameters and the data
' source. For each segment letter A to J, the simulation builds a query string, and every
' non-empty one becomes a PivotData wrapped in a panel, a group and a sheet. Segments A to C are
' always attempted, while D to J are attempted only when Simulation.Count is high enough. The
' sheets are collected in letter order, handed to a DockMultiReport, and the tab is added and
' selected before Construct is called.
Imports Cydalio.OlapServer
Imports Cydalio.Common
Imports Cydalio.Common.DataHelper


Imports C1.Win.C1Chart
Imports Cydalio.DBApplicationObject
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp


Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common.Calendar

Imports Cydalio.Win.C1Extension
Imports Cydalio.Report
Imports Cydalio.Win.OLAP.DataObjects
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Event Handler"


    ' Segmentation
    Private Sub OnConnectToSheetsFound(ByVal MySegmentation As Cydalio.Olap.Data.Segmentation)

        ' Data source taken from the segmentation control; its DataObject is the cube used by
        ' every PivotData and every sheet header below.
        Dim oDataSource As Solutions.DataSource
        ' Query text for the current segment; each segment block assigns it from its own builder
        ' call before testing it, so one segment's query never carries into the next.
        Dim sMDXStr As String

        ' Collects one sheet per segment whose query came back non-empty; its Count decides at the
        ' end whether any window is opened.
        Dim oSheetTypes As Solutions.ReportSheetTypes

        ' Supplies the dimension, hierarchy, level, field number, measure, cube database and
        ' segment type, passed unchanged to every query builder.
        Dim ctrlSeg As Cydalio.BIAnalysis.Segmentation.SegmentationControl


        ' Each guard from here to the DataObject check returns silently, with no tab opened and no
        ' message shown.
        If MySegmentation Is Nothing Then Exit Sub

        ' Simulation builds all ten queries and also provides the Count that gates segments D to
        ' J.
        If MySegmentation.Simulation Is Nothing Then Exit Sub

        ' The control comes from the report panel currently active on this form, so the report
        ' reflects that panel's settings.
        ctrlSeg = Me.ActiveReporPanel.ReportPanel.SegmentationPanel

        If ctrlSeg Is Nothing Then Exit Sub


        sMDXStr = String.Empty

        oSheetTypes = New Solutions.ReportSheetTypes

        oDataSource = ctrlSeg.DataSource

        ' Without a data source there is no cube to query, so nothing is built.
        If oDataSource Is Nothing Then
            Exit Sub
        End If

        ' A null DataObject would break both the cast to a cube and the header lookup in every
        ' segment block.
        If oDataSource.DataObject Is Nothing Then
            Exit Sub
        End If

        ' Stays Nothing unless at least one sheet has been collected.
        Dim oMultiReport As DockMultiReport = Nothing


        'Add group, panel

        Dim ocA As PivotData = Nothing
        ' ocA to ocJ hold one pivot query per segment letter; each stays Nothing when its segment
        ' is skipped or its query string is empty.
        Dim ocB As PivotData = Nothing
        Dim ocC As PivotData = Nothing
        Dim ocD As PivotData = Nothing
        Dim ocE As PivotData = Nothing
        Dim ocF As PivotData = Nothing
        Dim ocG As PivotData = Nothing
        Dim ocH As PivotData = Nothing
        Dim ocI As PivotData = Nothing
        Dim ocJ As PivotData = Nothing

        ' One group per segment; every group is named "Group 1" because each sheet holds exactly
        ' one group.
        Dim a_Crit_Group As Solutions.ReportGroupType = Nothing
        Dim b_Crit_Group As Solutions.ReportGroupType = Nothing
        Dim c_Crit_Group As Solutions.ReportGroupType = Nothing
        Dim d_Crit_Group As Solutions.ReportGroupType = Nothing
        Dim e_Crit_Group As Solutions.ReportGroupType = Nothing
        Dim f_Crit_Group As Solutions.ReportGroupType = Nothing
        Dim g_Crit_Group As Solutions.ReportGroupType = Nothing
        Dim h_Crit_Group As Solutions.ReportGroupType = Nothing
        Dim i_Crit_Group As Solutions.ReportGroupType = Nothing
        Dim j_Crit_Group As Solutions.ReportGroupType = Nothing

        ' One panel per segment, presenting that segment's PivotData as a pivot query in pivot
        ' view.
        Dim A_Crit_Panel_Member As Solutions.ReportPanelType = Nothing
        Dim B_Crit_Panel_Member As Solutions.ReportPanelType = Nothing
        Dim C_Crit_Panel_Member As Solutions.ReportPanelType = Nothing
        Dim D_Crit_Panel_Member As Solutions.ReportPanelType = Nothing
        Dim E_Crit_Panel_Member As Solutions.ReportPanelType = Nothing
        Dim F_Crit_Panel_Member As Solutions.ReportPanelType = Nothing
        Dim G_Crit_Panel_Member As Solutions.ReportPanelType = Nothing
        Dim H_Crit_Panel_Member As Solutions.ReportPanelType = Nothing
        Dim I_Crit_Panel_Member As Solutions.ReportPanelType = Nothing
        Dim J_Crit_Panel_Member As Solutions.ReportPanelType = Nothing

        ' One sheet per segment, titled "<letter> Segment", such as "A Segment".
        Dim A_Crit_Sheet_Member As Solutions.ReportSheetType = Nothing
        Dim B_Crit_Sheet_Member As Solutions.ReportSheetType = Nothing
        Dim C_Crit_Sheet_Member As Solutions.ReportSheetType = Nothing
        Dim D_Crit_Sheet_Member As Solutions.ReportSheetType = Nothing
        Dim E_Crit_Sheet_Member As Solutions.ReportSheetType = Nothing
        Dim F_Crit_Sheet_Member As Solutions.ReportSheetType = Nothing
        Dim G_Crit_Sheet_Member As Solutions.ReportSheetType = Nothing
        Dim H_Crit_Sheet_Member As Solutions.ReportSheetType = Nothing
        Dim I_Crit_Sheet_Member As Solutions.ReportSheetType = Nothing
        Dim J_Crit_Sheet_Member As Solutions.ReportSheetType = Nothing


#Region "Add segement A"

        'Add Query
        sMDXStr = MySegmentation.Simulation.GetMdxSegement_A_Found(ctrlSeg.Dimension, ctrlSeg.Hierachy, ctrlSeg.Level, ctrlSeg.FieldNo, ctrlSeg.Measure, ctrlSeg.Cube.Db, ctrlSeg.SegType)

        ' An empty or Nothing query means the segment has nothing to show; it is skipped rather
        ' than treated as an error.
        If Not String.IsNullOrEmpty(sMDXStr) Then

            ' DataObject must be a Cydalio.Connectors.Olap.Cube. CType throws
            ' InvalidCastException otherwise, and this aborts the whole method before any window
            ' is opened.
            ocA = New PivotData(CType(oDataSource.DataObject, Cydalio.Connectors.Olap.Cube), sMDXStr, False)

            ' Runs on the new PivotData with the same data source before the PivotData is handed
            ' to a panel.
            InitialisePivotData(ocA, oDataSource)

            ' The header section is requested from the cube's DataObject once for each sheet
            ' built.
            A_Crit_Sheet_Member = New Solutions.ReportSheetType("A Segment", PowerPanels.GetReportHeaderSection(oDataSource.DataObject))

            a_Crit_Group = New Solutions.ReportGroupType("Group 1")

            ' The panel title repeats the sheet title, so panel and sheet carry the same segment
            ' label.
            A_Crit_Panel_Member = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.PIVOT, ocA, "A Segment", Solutions.QueryUsageMode.PIVOTVIEW)

            ' The nesting is panel in group, group in sheet, then the sheet in the collection.
            a_Crit_Group.ReportPanelTypes.Add(A_Crit_Panel_Member)
            A_Crit_Sheet_Member.ReportGroupTypes.Add(a_Crit_Group)

            ' Sheets are added in letter order, so the report follows A to J and simply leaves out
            ' segments that produced no query.
            oSheetTypes.Add(A_Crit_Sheet_Member)

        End If

#End Region

#Region "Add segement B"

        'Add Query
        sMDXStr = MySegmentation.Simulation.GetMdxSegement_B_Found(ctrlSeg.Dimension, ctrlSeg.Hierachy, ctrlSeg.Level, ctrlSeg.FieldNo, ctrlSeg.Measure, ctrlSeg.Cube.Db, ctrlSeg.SegType)

        ' Same steps as segment A; segments A to C do not depend on Simulation.Count.
        If Not String.IsNullOrEmpty(sMDXStr) Then

            ocB = New PivotData(CType(oDataSource.DataObject, Cydalio.Connectors.Olap.Cube), sMDXStr, False)

            InitialisePivotData(ocB, oDataSource)

            B_Crit_Sheet_Member = New Solutions.ReportSheetType("B Segment", PowerPanels.GetReportHeaderSection(oDataSource.DataObject))

            b_Crit_Group = New Solutions.ReportGroupType("Group 1")

            B_Crit_Panel_Member = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.PIVOT, ocB, "B Segment", Solutions.QueryUsageMode.PIVOTVIEW)

            b_Crit_Group.ReportPanelTypes.Add(B_Crit_Panel_Member)
            B_Crit_Sheet_Member.ReportGroupTypes.Add(b_Crit_Group)

            oSheetTypes.Add(B_Crit_Sheet_Member)

        End If

#End Region

#Region "Add segement C"

        'Add Query
        sMDXStr = MySegmentation.Simulation.GetMdxSegement_C_Found(ctrlSeg.Dimension, ctrlSeg.Hierachy, ctrlSeg.Level, ctrlSeg.FieldNo, ctrlSeg.Measure, ctrlSeg.Cube.Db, ctrlSeg.SegType)

        If Not String.IsNullOrEmpty(sMDXStr) Then

            ' Each segment casts the same DataObject again, so a non-cube object fails at the
            ' first segment with a non-empty query.
            ocC = New PivotData(CType(oDataSource.DataObject, Cydalio.Connectors.Olap.Cube), sMDXStr, False)

            InitialisePivotData(ocC, oDataSource)

            C_Crit_Sheet_Member = New Solutions.ReportSheetType("C Segment", PowerPanels.GetReportHeaderSection(oDataSource.DataObject))

            c_Crit_Group = New Solutions.ReportGroupType("Group 1")

            C_Crit_Panel_Member = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.PIVOT, ocC, "C Segment", Solutions.QueryUsageMode.PIVOTVIEW)

            c_Crit_Group.ReportPanelTypes.Add(C_Crit_Panel_Member)
            C_Crit_Sheet_Member.ReportGroupTypes.Add(c_Crit_Group)

            oSheetTypes.Add(C_Crit_Sheet_Member)

        End If

#End Region


        ' Segments D to J are gated by rising thresholds on Simulation.Count. For example, with
        ' Count = 3, D (>0), E (>1) and F (>2) are attempted and G to J are skipped. That gives at
        ' most six sheets.
        If MySegmentation.Simulation.Count > 0 Then

#Region "Add segement D"
            'Add Query
            sMDXStr = MySegmentation.Simulation.GetMdxSegement_D_Found(ctrlSeg.Dimension, ctrlSeg.Hierachy, ctrlSeg.Level, ctrlSeg.FieldNo, ctrlSeg.Measure, ctrlSeg.Cube.Db, ctrlSeg.SegType)

            If Not String.IsNullOrEmpty(sMDXStr) Then

                ocD = New PivotData(CType(oDataSource.DataObject, Cydalio.Connectors.Olap.Cube), sMDXStr, False)

                InitialisePivotData(ocD, oDataSource)

                D_Crit_Sheet_Member = New Solutions.ReportSheetType("D Segment", PowerPanels.GetReportHeaderSection(oDataSource.DataObject))

                d_Crit_Group = New Solutions.ReportGroupType("Group 1")

                D_Crit_Panel_Member = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.PIVOT, ocD, "D Segment", Solutions.QueryUsageMode.PIVOTVIEW)

                d_Crit_Group.ReportPanelTypes.Add(D_Crit_Panel_Member)
                D_Crit_Sheet_Member.ReportGroupTypes.Add(d_Crit_Group)

                oSheetTypes.Add(D_Crit_Sheet_Member)

            End If

#End Region

        End If


        ' E needs at least two entries in the simulation.
        If MySegmentation.Simulation.Count > 1 Then

#Region "Add segement E"
            'Add Query
            sMDXStr = MySegmentation.Simulation.GetMdxSegement_E_Found(ctrlSeg.Dimension, ctrlSeg.Hierachy, ctrlSeg.Level, ctrlSeg.FieldNo, ctrlSeg.Measure, ctrlSeg.Cube.Db, ctrlSeg.SegType)

            If Not String.IsNullOrEmpty(sMDXStr) Then

                ocE = New PivotData(CType(oDataSource.DataObject, Cydalio.Connectors.Olap.Cube), sMDXStr, False)

                InitialisePivotData(ocE, oDataSource)

                E_Crit_Sheet_Member = New Solutions.ReportSheetType("E Segment", PowerPanels.GetReportHeaderSection(oDataSource.DataObject))

                e_Crit_Group = New Solutions.ReportGroupType("Group 1")

                E_Crit_Panel_Member = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.PIVOT, ocE, "E Segment", Solutions.QueryUsageMode.PIVOTVIEW)

                e_Crit_Group.ReportPanelTypes.Add(E_Crit_Panel_Member)
                E_Crit_Sheet_Member.ReportGroupTypes.Add(e_Crit_Group)

                oSheetTypes.Add(E_Crit_Sheet_Member)

            End If

#End Region

        End If


        ' F needs at least three entries.
        If MySegmentation.Simulation.Count > 2 Then

#Region "Add segement F"
            'Add Query
            sMDXStr = MySegmentation.Simulation.GetMdxSegement_F_Found(ctrlSeg.Dimension, ctrlSeg.Hierachy, ctrlSeg.Level, ctrlSeg.FieldNo, ctrlSeg.Measure, ctrlSeg.Cube.Db, ctrlSeg.SegType)

            If Not String.IsNullOrEmpty(sMDXStr) Then

                ocF = New PivotData(CType(oDataSource.DataObject, Cydalio.Connectors.Olap.Cube), sMDXStr, False)

                InitialisePivotData(ocF, oDataSource)

                F_Crit_Sheet_Member = New Solutions.ReportSheetType("F Segment", PowerPanels.GetReportHeaderSection(oDataSource.DataObject))

                f_Crit_Group = New Solutions.ReportGroupType("Group 1")

                F_Crit_Panel_Member = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.PIVOT, ocF, "F Segment", Solutions.QueryUsageMode.PIVOTVIEW)

                f_Crit_Group.ReportPanelTypes.Add(F_Crit_Panel_Member)
                F_Crit_Sheet_Member.ReportGroupTypes.Add(f_Crit_Group)

                oSheetTypes.Add(F_Crit_Sheet_Member)

            End If

#End Region

        End If

        ' G needs at least four entries.
        If MySegmentation.Simulation.Count > 3 Then

#Region "Add segement G"
            'Add Query
            sMDXStr = MySegmentation.Simulation.GetMdxSegement_G_Found(ctrlSeg.Dimension, ctrlSeg.Hierachy, ctrlSeg.Level, ctrlSeg.FieldNo, ctrlSeg.Measure, ctrlSeg.Cube.Db, ctrlSeg.SegType)

            If Not String.IsNullOrEmpty(sMDXStr) Then

                ocG = New PivotData(CType(oDataSource.DataObject, Cydalio.Connectors.Olap.Cube), sMDXStr, False)

                InitialisePivotData(ocG, oDataSource)

                G_Crit_Sheet_Member = New Solutions.ReportSheetType("G Segment", PowerPanels.GetReportHeaderSection(oDataSource.DataObject))

                g_Crit_Group = New Solutions.ReportGroupType("Group 1")

                G_Crit_Panel_Member = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.PIVOT, ocG, "G Segment", Solutions.QueryUsageMode.PIVOTVIEW)

                g_Crit_Group.ReportPanelTypes.Add(G_Crit_Panel_Member)
                G_Crit_Sheet_Member.ReportGroupTypes.Add(g_Crit_Group)

                oSheetTypes.Add(G_Crit_Sheet_Member)

            End If

#End Region

        End If


        ' H needs at least five entries.
        If MySegmentation.Simulation.Count > 4 Then

#Region "Add segement H"
            'Add Query
            sMDXStr = MySegmentation.Simulation.GetMdxSegement_H_Found(ctrlSeg.Dimension, ctrlSeg.Hierachy, ctrlSeg.Level, ctrlSeg.FieldNo, ctrlSeg.Measure, ctrlSeg.Cube.Db, ctrlSeg.SegType)

            If Not String.IsNullOrEmpty(sMDXStr) Then

                ocH = New PivotData(CType(oDataSource.DataObject, Cydalio.Connectors.Olap.Cube), sMDXStr, False)

                InitialisePivotData(ocH, oDataSource)

                H_Crit_Sheet_Member = New Solutions.ReportSheetType("H Segment", PowerPanels.GetReportHeaderSection(oDataSource.DataObject))

                h_Crit_Group = New Solutions.ReportGroupType("Group 1")

                H_Crit_Panel_Member = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.PIVOT, ocH, "H Segment", Solutions.QueryUsageMode.PIVOTVIEW)

                h_Crit_Group.ReportPanelTypes.Add(H_Crit_Panel_Member)
                H_Crit_Sheet_Member.ReportGroupTypes.Add(h_Crit_Group)

                oSheetTypes.Add(H_Crit_Sheet_Member)

            End If

#End Region

        End If


        If MySegmentation.Simulation.Count > 5 Then

#Region "Add segement I"
            'Add Query
            sMDXStr = MySegmentation.Simulation.GetMdxSegement_I_Found(ctrlSeg.Dimension, ctrlSeg.Hierachy, ctrlSeg.Level, ctrlSeg.FieldNo, ctrlSeg.Measure, ctrlSeg.Cube.Db, ctrlSeg.SegType)

            If Not String.IsNullOrEmpty(sMDXStr) Then

                ocI = New PivotData(CType(oDataSource.DataObject, Cydalio.Connectors.Olap.Cube), sMDXStr, False)

                InitialisePivotData(ocI, oDataSource)

                I_Crit_Sheet_Member = New Solutions.ReportSheetType("I Segment", PowerPanels.GetReportHeaderSection(oDataSource.DataObject))

                i_Crit_Group = New Solutions.ReportGroupType("Group 1")

                I_Crit_Panel_Member = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.PIVOT, ocI, "I Segment", Solutions.QueryUsageMode.PIVOTVIEW)

                i_Crit_Group.ReportPanelTypes.Add(I_Crit_Panel_Member)
                I_Crit_Sheet_Member.ReportGroupTypes.Add(i_Crit_Group)

                oSheetTypes.Add(I_Crit_Sheet_Member)

            End If

#End Region

        End If


        ' J is the last segment and needs seven or more entries; any entries beyond that add no
        ' further sheets.
        If MySegmentation.Simulation.Count > 6 Then

#Region "Add segement J"
            'Add Query
            sMDXStr = MySegmentation.Simulation.GetMdxSegement_J_Found(ctrlSeg.Dimension, ctrlSeg.Hierachy, ctrlSeg.Level, ctrlSeg.FieldNo, ctrlSeg.Measure, ctrlSeg.Cube.Db, ctrlSeg.SegType)

            If Not String.IsNullOrEmpty(sMDXStr) Then

                ocJ = New PivotData(CType(oDataSource.DataObject, Cydalio.Connectors.Olap.Cube), sMDXStr, False)

                InitialisePivotData(ocJ, oDataSource)

                J_Crit_Sheet_Member = New Solutions.ReportSheetType("J Segment", PowerPanels.GetReportHeaderSection(oDataSource.DataObject))

                j_Crit_Group = New Solutions.ReportGroupType("Group 1")

                J_Crit_Panel_Member = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.PIVOT, ocJ, "J Segment", Solutions.QueryUsageMode.PIVOTVIEW)

                j_Crit_Group.ReportPanelTypes.Add(J_Crit_Panel_Member)
                J_Crit_Sheet_Member.ReportGroupTypes.Add(j_Crit_Group)

                oSheetTypes.Add(J_Crit_Sheet_Member)

            End If

#End Region

        End If


        ' When every query came back empty, no tab is created and the method ends without notice.
        If oSheetTypes.Count = 0 Then
            Exit Sub
        End If

        ' The form itself is passed as owner together with the collected sheets.
        oMultiReport = New DockMultiReport(Me, oSheetTypes)

        ' The caption is fixed, whatever the number of segments included.
        oMultiReport.FormText = "Segmentation"

        ' The report is hosted in the document tabs and made the selected tab before it is
        ' constructed.
        Me.DocumentTabs.TabPages.Add(oMultiReport)
        Me.DocumentTabs.SelectedTab = oMultiReport

        ' The form's change flag is cleared right after the new tab is opened, before Construct
        ' runs.
        IsDocumentChanged = False

        ' Construct runs last, once the report is already in DocumentTabs and selected.
        oMultiReport.Construct()

    End Sub

#End Region


End Class
