' Changes the segmentation type of the form's current segmentation from a click on one of three
' ribbon type buttons, then refreshes every dependent part of the form. The new type is stored on
' the shared Segmentation object and re-applied either to the pivot table or to the segmentation
' control. After that, the handler updates the "view selected" buttons from the type and segment
' count, rebinds the explorer's sources, and re-checks the type buttons. The order matters because
' each later step reads the type that was just stored.
Imports System.Drawing
Imports Cydalio.Common.Analysis
Imports Cydalio.Olap.Data
Imports System.Windows.Forms
Imports Cydalio.DBServer
Imports Cydalio.Common.Olap
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.Segmentation


Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region "Menus"
#Region "Segment Grid - Type"


#End Region

#Region "Segment Grid - View Selected"

#End Region

#End Region


    ''' <summary>
    ''' The sender's identity selects the new type. A sender that matches none of the three buttons
    ''' keeps the current type, so only the refresh sections run.
    ''' </summary>
    Private Sub OnSegmentationType(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim SegmentationO As Cydalio.Olap.Data.Segmentation
        Dim NewSegmentationType As SegmentationEnum
        Dim PivotTableO As PivotTable


        ' This exits before the type buttons are cleared, so a null sender leaves their check
        ' states as they were.
        If MySender Is Nothing Then Exit Sub

        ' All three type buttons are cleared here and set again at the end from the stored type.
        ' If Segmentation is Nothing, the method exits with all three left unchecked.
        RTBSegTypeSimple.Checked = False
        RTBSegTypeContribution.Checked = False
        RTBSegTypeMembers.Checked = False

        SegmentationO = Segmentation
        If SegmentationO Is Nothing Then Exit Sub

        ' The new type starts from the current one, so an unmatched sender produces no change
        ' below.
        NewSegmentationType = SegmentationO.SegmentationType

        Select Case True
            Case MySender Is RTBSegTypeSimple
                NewSegmentationType = SegmentationEnum.Simple
            Case MySender Is RTBSegTypeContribution
                NewSegmentationType = SegmentationEnum.Contribution
            Case MySender Is RTBSegTypeMembers
                NewSegmentationType = SegmentationEnum.Members
        End Select


        ' Only a real change is pushed to the pivot table or control. Clicking the type that is
        ' already active skips straight to the UI refresh.
        If NewSegmentationType <> SegmentationO.SegmentationType Then

            SegmentationO.SegmentationType = NewSegmentationType

            ' Select Case True takes the first true branch. When a pivot table exists it wins, and
            ' the segmentation control is reset only when there is no pivot table.
            Select Case True

                Case Me.PivotTable IsNot Nothing

                    PivotTableO = Me.PivotTable
                    ' A missing or empty segment list skips only the apply. The view-button,
                    ' explorer and type-button updates below still run.
                    If PivotTableO IsNot Nothing AndAlso PivotTableO.SegmentList IsNot Nothing AndAlso PivotTableO.SegmentList.Count > 0 Then
                        ' The same Segmentation object whose type was just changed is passed as
                        ' the operation's argument.
                        PivotTableO.ExecuteOperation(PivotTableOperations.ApplySegmentation, SegmentationO)
                    End If

                Case Me.SegmentationControl IsNot Nothing

                    ' The control is cast to SegmentationControl and given the updated object to
                    ' rebuild from.
                    If Me.SegmentationControl IsNot Nothing Then CType(Me.SegmentationControl, SegmentationControl).ResetSegmentation(SegmentationO)

            End Select

        End If


        '--------------
        ' View Selected
        '--------------
        If RTSegViewSelected.Visible Then

            ' Buttons A to C are always enabled. D to J start disabled and are re-enabled below
            ' according to the segment count.
            RTBSegViewSelectedA.Enabled = True
            RTBSegViewSelectedB.Enabled = True
            RTBSegViewSelectedC.Enabled = True
            RTBSegViewSelectedD.Enabled = False
            RTBSegViewSelectedE.Enabled = False
            RTBSegViewSelectedF.Enabled = False
            RTBSegViewSelectedG.Enabled = False
            RTBSegViewSelectedH.Enabled = False
            RTBSegViewSelectedI.Enabled = False
            RTBSegViewSelectedJ.Enabled = False

            ' For the simple type, D to J are unchecked as well as disabled. The check states of A
            ' to C are left unchanged.
            If SegmentationO.SegmentationType = SegmentationEnum.Simple Then
                RTBSegViewSelectedD.Checked = False
                RTBSegViewSelectedE.Checked = False
                RTBSegViewSelectedF.Checked = False
                RTBSegViewSelectedG.Checked = False
                RTBSegViewSelectedH.Checked = False
                RTBSegViewSelectedI.Checked = False
                RTBSegViewSelectedJ.Checked = False
            End If

            If Not (SegmentationO.SegmentationType = SegmentationEnum.Simple) Then

                ' The first N buttons from D onward are enabled. For example, NumberOfSegments = 3
                ' enables D, E and F, while G to J stay disabled. A count of 0, or any value not
                ' listed, leaves all of D to J disabled.
                Select Case CInt(SegmentationO.Settings.NumberOfSegments)
                    Case 0
                    Case 1
                        RTBSegViewSelectedD.Enabled = True
                    Case 2
                        RTBSegViewSelectedD.Enabled = True
                        RTBSegViewSelectedE.Enabled = True
                    Case 3
                        RTBSegViewSelectedD.Enabled = True
                        RTBSegViewSelectedE.Enabled = True
                        RTBSegViewSelectedF.Enabled = True
                    Case 4
                        RTBSegViewSelectedD.Enabled = True
                        RTBSegViewSelectedE.Enabled = True
                        RTBSegViewSelectedF.Enabled = True
                        RTBSegViewSelectedG.Enabled = True
                    Case 5
                        RTBSegViewSelectedD.Enabled = True
                        RTBSegViewSelectedE.Enabled = True
                        RTBSegViewSelectedF.Enabled = True
                        RTBSegViewSelectedG.Enabled = True
                        RTBSegViewSelectedH.Enabled = True
                    Case 6
                        RTBSegViewSelectedD.Enabled = True
                        RTBSegViewSelectedE.Enabled = True
                        RTBSegViewSelectedF.Enabled = True
                        RTBSegViewSelectedG.Enabled = True
                        RTBSegViewSelectedH.Enabled = True
                        RTBSegViewSelectedI.Enabled = True
                    Case 7
                        RTBSegViewSelectedD.Enabled = True
                        RTBSegViewSelectedE.Enabled = True
                        RTBSegViewSelectedF.Enabled = True
                        RTBSegViewSelectedG.Enabled = True
                        RTBSegViewSelectedH.Enabled = True
                        RTBSegViewSelectedI.Enabled = True
                        RTBSegViewSelectedJ.Enabled = True
                End Select

            End If

        End If


        '--------------
        ' Explorer
        '--------------
        If SegmentationExplorer.IsInitialised Then

            ' The explorer is reset and each of its sources is rebound to the same segmentation
            ' object. This runs on every call, whether or not the type changed.
            SegmentationExplorer.Reset()
            ' The simulation source is cast to SegSimulationSource before its control state is
            ' initialised with the False flag.
            CType(SegmentationExplorer.SimulationSource, SegSimulationSource).InitialiseControlState(SegmentationO, False)
            SegmentationExplorer.SegmentTableSource.SetSegmentation(SegmentationO)
            SegmentationExplorer.SegmentChartSource.SetSegmentation(SegmentationO)
            SegmentationExplorer.SegmentListSource.SetSegmentation(SegmentationO)

            ' The segment source is re-initialised only while tab index 4 is selected; on any
            ' other tab it is left alone.
            If SegmentationExplorer.ViewTabs.SelectedIndex = 4 Then

                ' The first checked button from A to J decides which segment cell is shown. If
                ' none is checked, the segment source is not re-initialised.
                Select Case True
                    Case RTBSegViewSelectedA.Checked AndAlso RTBSegViewSelectedA.Checked
                        CType(SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(SegmentationO, SegementationCellEnum.SegmentA)
                    Case RTBSegViewSelectedB.Checked AndAlso RTBSegViewSelectedB.Checked
                        CType(SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(SegmentationO, SegementationCellEnum.SegmentB)
                    Case RTBSegViewSelectedC.Checked AndAlso RTBSegViewSelectedC.Checked
                        CType(SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(SegmentationO, SegementationCellEnum.SegmentC)
                    Case RTBSegViewSelectedD.Checked AndAlso RTBSegViewSelectedD.Checked
                        CType(SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(SegmentationO, SegementationCellEnum.SegmentD)
                    Case RTBSegViewSelectedE.Checked AndAlso RTBSegViewSelectedE.Checked
                        CType(SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(SegmentationO, SegementationCellEnum.SegmentE)
                    Case RTBSegViewSelectedF.Checked AndAlso RTBSegViewSelectedF.Checked
                        CType(SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(SegmentationO, SegementationCellEnum.SegmentF)
                    Case RTBSegViewSelectedG.Checked AndAlso RTBSegViewSelectedG.Checked
                        CType(SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(SegmentationO, SegementationCellEnum.SegmentG)
                    Case RTBSegViewSelectedH.Checked AndAlso RTBSegViewSelectedH.Checked
                        CType(SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(SegmentationO, SegementationCellEnum.SegmentH)
                    Case RTBSegViewSelectedI.Checked AndAlso RTBSegViewSelectedI.Checked
                        CType(SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(SegmentationO, SegementationCellEnum.SegmentI)
                    Case RTBSegViewSelectedJ.Checked AndAlso RTBSegViewSelectedJ.Checked
                        CType(SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(SegmentationO, SegementationCellEnum.SegmentJ)
                End Select

            End If

        End If


        '--------------
        ' Type
        '--------------
        RTBSegTypeSimple.Checked = (SegmentationO.SegmentationType = SegmentationEnum.Simple)
        ' Like the simple button above, these toggles are set from the stored type rather than
        ' from the sender. So exactly one is checked when the type is one of the three, even if
        ' the click did not change it.
        RTBSegTypeContribution.Checked = (SegmentationO.SegmentationType = SegmentationEnum.Contribution)
        RTBSegTypeMembers.Checked = (SegmentationO.SegmentationType = SegmentationEnum.Members)

    End Sub

End Class
