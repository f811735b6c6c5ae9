' Handles a click on one of the three segmentation-type ribbon buttons (Simple, Contribution,
' Members) by storing the chosen type on the form's current Segmentation and updating the views
' that depend on it. The sender is matched by reference to pick the new type. Only a real change
' starts the refresh, which runs in a fixed order: the type buttons, then the pivot table or else
' the segmentation control, then the level buttons D to J, then the segmentation explorer's
' sources. Unless the method leaves early, the three type buttons end up showing the type that is
' stored.
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports PowerPanels.Repositories
Imports Cydalio.Common.Extension
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Olap.Data


Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports C1.Win.C1InputPanel
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Report
Imports C1.C1Report
Imports C1.C1Excel

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm


    Private Sub OnSegmentationType(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MySegmentation As Cydalio.Olap.Data.Segmentation
        Dim SegmentationType As Cydalio.Common.Analysis.SegmentationEnum
        Dim MyPivotTable As Cydalio.Win.OLAP.PivotTable

        ' With no sender the method leaves before touching any button, so the ribbon keeps its
        ' current pressed state.
        If MySender Is Nothing = True Then Exit Sub

        RTBSegTypeSimple.Pressed = False
        RTBSegTypeContribution.Pressed = False
        RTBSegTypeMembers.Pressed = False

        MySegmentation = Me.Segmentation
        If MySegmentation Is Nothing = True Then Exit Sub

        ' Starts from the stored type, so a sender that is none of the three buttons keeps the
        ' type unchanged and the If below skips all refresh work.
        SegmentationType = MySegmentation.SegmentationType

        Select Case True
            Case MySender Is RTBSegTypeSimple
                SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Simple
            Case MySender Is RTBSegTypeContribution
                SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Contribution
            Case MySender Is RTBSegTypeMembers
                SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Members
        End Select

        ' Clicking the button of the type that is already active changes nothing, so only the
        ' resync at the end of the method runs.
        If SegmentationType <> MySegmentation.SegmentationType Then

            MySegmentation.SegmentationType = SegmentationType

            ' Set here as well as at the end because the pivot-table exits below return before
            ' reaching the final resync.
            RTBSegTypeSimple.Pressed = MySegmentation.SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Simple
            RTBSegTypeContribution.Pressed = MySegmentation.SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Contribution
            RTBSegTypeMembers.Pressed = MySegmentation.SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Members

            ' Select Case True takes the first true branch, so a pivot table wins over the
            ' segmentation control. If both are Nothing, neither is refreshed and the method goes
            ' on to the buttons and the explorer.
            Select Case True
                Case Me.PivotTable Is Nothing = False
                    ' CType throws InvalidCastException if PivotTable holds an object that is not
                    ' a Cydalio.Win.OLAP.PivotTable.
                    MyPivotTable = CType(Me.PivotTable, Cydalio.Win.OLAP.PivotTable)

                    ' A pivot table with no rows ends the method here, after the new type is
                    ' stored and the mode buttons are set. The level buttons and the explorer are
                    ' then left as they are.
                    If MyPivotTable Is Nothing = True Then Exit Sub
                    If MyPivotTable.Rows Is Nothing = True Then Exit Sub
                    If MyPivotTable.Rows.Count <= 0 Then Exit Sub

                    ' Passes the updated Segmentation so the pivot table refreshes its controls
                    ' for the new type.
                    MyPivotTable.ExecuteOperation(Cydalio.Win.OLAP.PivotTableOperations.UpdateControls, MySegmentation)

                Case Me.SegmentationControl Is Nothing = False
                    If Me.SegmentationControl Is Nothing = False Then
                        ' Used only when there is no pivot table; the control is reset with the
                        ' segmentation that now holds the new type.
                        CType(Me.SegmentationControl, Cydalio.BIAnalysis.Segmentation.SegmentationControl).ResetSegmentation(MySegmentation)
                    End If
            End Select

            ' View buttons A to C are always enabled; D to J start disabled and are re-enabled
            ' below only for non-Simple types, depending on the selected segment's level.
            If RTSegViewSelected.Visible = True Then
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

                ' For Simple, D to J stay disabled, so their pressed state is also cleared and no
                ' disabled button is left pressed. A to C keep their state.
                If MySegmentation.SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Simple Then
                    Me.RTBSegViewSelectedD.Pressed = False
                    Me.RTBSegViewSelectedE.Pressed = False
                    Me.RTBSegViewSelectedF.Pressed = False
                    Me.RTBSegViewSelectedG.Pressed = False
                    Me.RTBSegViewSelectedH.Pressed = False
                    Me.RTBSegViewSelectedI.Pressed = False
                    Me.RTBSegViewSelectedJ.Pressed = False
                End If

                ' For Contribution and Members, D to J are not unpressed, so a button pressed
                ' earlier stays pressed even if it is now disabled.
                If MySegmentation.SegmentationType <> Cydalio.Common.Analysis.SegmentationEnum.Simple Then

                    ' Reads SelectedSegment, so it needs to be set for non-Simple types. Each
                    ' level N from 1 to 7 enables the first N buttons from D. For example, level 3
                    ' enables D, E and F, while G to J stay disabled. Level 0, or any value
                    ' outside 0 to 7, leaves all of D to J disabled.
                    Select Case CInt(MySegmentation.SelectedSegment.Level)

                        Case 0

                        Case 1
                            Me.RTBSegViewSelectedD.Enabled = True

                        Case 2
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True

                        Case 3
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True
                            Me.RTBSegViewSelectedF.Enabled = True

                        Case 4
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True
                            Me.RTBSegViewSelectedF.Enabled = True
                            Me.RTBSegViewSelectedG.Enabled = True

                        Case 5
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True
                            Me.RTBSegViewSelectedF.Enabled = True
                            Me.RTBSegViewSelectedG.Enabled = True
                            Me.RTBSegViewSelectedH.Enabled = True

                        Case 6
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True
                            Me.RTBSegViewSelectedF.Enabled = True
                            Me.RTBSegViewSelectedG.Enabled = True
                            Me.RTBSegViewSelectedH.Enabled = True
                            Me.RTBSegViewSelectedI.Enabled = True

                        Case 7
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

            ' The explorer is rebuilt only while it is visible. A hidden explorer keeps data from
            ' the old type.
            If Me.SegmentationExplorer.Visible = True Then

                ' Clear runs first so that each source below is filled again from the updated
                ' segmentation.
                Me.SegmentationExplorer.Clear()

                ' SimulationSource must be a SegSimulationSource, or the cast throws. It is the
                ' only source that takes a second argument here.
                CType(Me.SegmentationExplorer.SimulationSource, SegSimulationSource).InitialiseControlState(MySegmentation, False)

                Me.SegmentationExplorer.ContributionSource.Initialise(MySegmentation)
                Me.SegmentationExplorer.MembersSource.Initialise(MySegmentation)
                Me.SegmentationExplorer.SummarySource.Initialise(MySegmentation)

                ' The segment source is reinitialised only while the tab at index 4 is selected;
                ' for any other tab it keeps its previous content.
                If Me.SegmentationExplorer.SegmentTabs.SelectedIndex = 4 Then

                    ' Checks A to J in order and uses the first pressed button to pick the cell
                    ' view. If none is pressed, the segment source is not reinitialised. After a
                    ' switch to Simple, D to J were unpressed above, so only A, B or C can match.
                    Select Case True
                        Case RTBSegViewSelectedA.Pressed AndAlso RTBSegViewSelectedA.Pressed
                            CType(Me.SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(MySegmentation, Cydalio.Common.Analysis.SegementationCellEnum.All)

                        Case RTBSegViewSelectedB.Pressed AndAlso RTBSegViewSelectedB.Pressed
                            CType(Me.SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(MySegmentation, Cydalio.Common.Analysis.SegementationCellEnum.RGM)

                        Case RTBSegViewSelectedC.Pressed AndAlso RTBSegViewSelectedC.Pressed
                            CType(Me.SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(MySegmentation, Cydalio.Common.Analysis.SegementationCellEnum.GM)

                        Case RTBSegViewSelectedD.Pressed AndAlso RTBSegViewSelectedD.Pressed
                            CType(Me.SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(MySegmentation, Cydalio.Common.Analysis.SegementationCellEnum.ManufacturerGroup)

                        Case RTBSegViewSelectedE.Pressed AndAlso RTBSegViewSelectedE.Pressed
                            CType(Me.SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(MySegmentation, Cydalio.Common.Analysis.SegementationCellEnum.Brand)

                        Case RTBSegViewSelectedF.Pressed AndAlso RTBSegViewSelectedF.Pressed
                            CType(Me.SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(MySegmentation, Cydalio.Common.Analysis.SegementationCellEnum.SuperBrand)

                        Case RTBSegViewSelectedG.Pressed AndAlso RTBSegViewSelectedG.Pressed
                            CType(Me.SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(MySegmentation, Cydalio.Common.Analysis.SegementationCellEnum.Product)

                        Case RTBSegViewSelectedH.Pressed AndAlso RTBSegViewSelectedH.Pressed
                            CType(Me.SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(MySegmentation, Cydalio.Common.Analysis.SegementationCellEnum.SKU)

                        Case RTBSegViewSelectedI.Pressed AndAlso RTBSegViewSelectedI.Pressed
                            CType(Me.SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(MySegmentation, Cydalio.Common.Analysis.SegementationCellEnum.Scenario)

                        Case RTBSegViewSelectedJ.Pressed AndAlso RTBSegViewSelectedJ.Pressed
                            CType(Me.SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(MySegmentation, Cydalio.Common.Analysis.SegementationCellEnum.CustomSegment)

                    End Select

                End If
            End If

        End If

        ' Resyncs the type buttons from the stored type on every path that reaches here, including
        ' when the type did not change. This undoes the clearing at the top and any toggle caused
        ' by the click itself.
        RTBSegTypeSimple.Pressed = MySegmentation.SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Simple
        RTBSegTypeContribution.Pressed = MySegmentation.SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Contribution
        RTBSegTypeMembers.Pressed = MySegmentation.SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Members

    End Sub


End Class
