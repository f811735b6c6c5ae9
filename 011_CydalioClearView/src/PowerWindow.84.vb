' Drives the segmentation part of the ribbon and the segmentation explorer for the window.
' ResetSegmentationMenus enables and presses the type and view buttons to match a given
' segmentation. It can also run that segmentation through the pivot table, and it reloads the
' explorer panes when they are visible. OnEditSelectedSegmentation and
' OnRemoveSelectedSegmentation handle measure-menu buttons whose Tag holds a PivotMeasure. The
' edit handler makes that measure the current one by writing RSBSegSelectedMeasure's caption and
' Tag, then hands its segmentation to ShowSegmentation. RSBSegSelectedMeasure.Tag is state shared
' by the reset and edit paths, and mvarFirstPass is raised only while a reset runs.
Imports System
Imports Microsoft.Win32

Imports Cydalio.Data
Imports Cydalio.Olap.Data

Imports Cydalio.BIAnalysis.Segmentation

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Imports Cydalio.Common
Imports Cydalio.Common.Analysis
Imports Cydalio.Common.Enumerations

Imports PowerPanels.Common

Imports PowerPanels.DA
Imports PowerPanels.DR


Imports C1.Win.C1Ribbon

Imports C1.C1Excel

Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements IPivotTableEvents, ISQLTableEvents, ISegmentationControlEvents, IStatusBar, IRankTrendTableEvents

    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents, ISmartPanel
    Implements IExplorers, ILicense, IExecuteDocuments, ICurrentObjects
    Implements Cydalio.Common.IImageList, Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization, Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Passing Nothing for MySegmentation disables and unpresses the type and view buttons, then
    ''' skips everything else in the Try, including the run step and the explorer refresh.
    ''' </summary>
    Private Sub ResetSegmentationMenus(ByVal MySegmentation As Cydalio.Olap.Data.Segmentation, ByVal MyRunSegmentation As Boolean)
        '// ******************************************************************
        '//
        '// Purpose:	This subroutine reset segmentation menu bars.
        '// Arguments : MySegmentation - the selected Segmentation object
        '//
        '// ******************************************************************
        '//

        Dim mintDataSetType As Integer

        ' With no ribbon tabs the method changes nothing at all, neither Minimized nor any button.
        If C1Ribbon1.Tabs.Count = 0 Then
            Exit Sub
        End If

        C1Ribbon1.Minimized = False

        ' True only while this reset runs. Because the Catch below handles every error, it is
        ' cleared again even if a step fails. The early exit above leaves it unchanged.
        mvarFirstPass = True

        ' Any exception here is reported. The remaining steps are skipped, so buttons and
        ' explorer panes already updated keep their new state.
        Try

            ' Each button's Enabled follows the same null test, and Pressed is cleared before it
            ' is set again, so no type stays pressed from an earlier segmentation.
            RTBSegTypeSimple.Enabled = IsNothing(MySegmentation) = False
            RTBSegTypeContribution.Enabled = IsNothing(MySegmentation) = False
            RTBSegTypeMembers.Enabled = IsNothing(MySegmentation) = False

            RTBSegTypeSimple.Pressed = False
            RTBSegTypeContribution.Pressed = False
            RTBSegTypeMembers.Pressed = False

            '// Deal with the view menus
            RBSegViewSimulationSource.Enabled = IsNothing(MySegmentation) = False

            RBSegViewDefault.Enabled = IsNothing(MySegmentation) = False
            RBSegViewContribution.Enabled = IsNothing(MySegmentation) = False
            RBSegViewMembers.Enabled = IsNothing(MySegmentation) = False

            RTSegViewSelected.Enabled = IsNothing(MySegmentation) = False

            ' Exit Try jumps to the line after End Try, so the explorer panes keep whatever they
            ' showed before.
            If IsNothing(MySegmentation) Then
                Exit Try
            End If

            ' At most one type button ends up pressed, and none if SegmentationType matches none
            ' of the three values.
            RTBSegTypeSimple.Pressed = (MySegmentation.SegmentationType = SegmentationEnum.Simple)
            RTBSegTypeContribution.Pressed = (MySegmentation.SegmentationType = SegmentationEnum.Contribution)
            RTBSegTypeMembers.Pressed = (MySegmentation.SegmentationType = SegmentationEnum.Members)

            ' RTSegViewSelected.Enabled was just set from the same null test, so this block runs
            ' whenever a segmentation is given.
            If RTSegViewSelected.Enabled Then

                ' A to C are always enabled here, and D to J are first disabled and then enabled
                ' in order by the data set type below.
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

                mintDataSetType = CInt(MySegmentation.Settings.DataSetType)

                ' Type n enables the first n buttons of D to J. For example, type 3 enables D, E
                ' and F and leaves G to J disabled, while any value outside 1 to 7 leaves only A
                ' to C.
                Select Case mintDataSetType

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

            If MyRunSegmentation Then

                ' Select Case True takes the first true case, so the pivot table has priority; if
                ' there is no pivot table but a Segmentation exists, that branch is empty and
                ' nothing is run.
                Select Case True
                    Case Not IsNothing(Me.PivotTable)
                        Me.PivotTable.ExecuteOperation(PivotTableOperations.Segmentation_Run, MySegmentation)
                    Case Not IsNothing(Me.Segmentation)
                End Select

                ' MeasureSelected is refreshed only on this run path and is true whenever the
                ' selected-measure button carries any Tag.
                Me.SegmentationExplorer.MeasureSelected = Not IsNothing(RSBSegSelectedMeasure.Tag)

            End If

            ' A hidden explorer is not refreshed.
            If Me.SegmentationExplorer.Visible Then
                ' The explorer is cleared before the simulation source and the three panes are
                ' reloaded.
                Me.SegmentationExplorer.Clear()
                ' The cast requires SimulationSource to be a SegSimulationSource. Otherwise the
                ' failure is reported and the viewer, chart and grid are not updated.
                CType(Me.SegmentationExplorer.SimulationSource, SegSimulationSource).InitialiseControlState(MySegmentation, False)
                ' The viewer, chart and grid each receive the same segmentation object, which is
                ' never Nothing at this point.
                Me.SegmentationExplorer.SegmentationViewer.SetSegmentation(MySegmentation)
                Me.SegmentationExplorer.SegmentationChart.SetSegmentation(MySegmentation)
                Me.SegmentationExplorer.SegmentationGrid.SetSegmentation(MySegmentation)
            End If

        Catch ex As Exception
            ' After the message the method continues to the line after End Try, so mvarFirstPass
            ' is still reset.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        mvarFirstPass = False

    End Sub

    ''' <summary>
    ''' Handles a measure-menu button. Each guard below exits silently without changing anything, so
    ''' only a segmented PivotMeasure different from the current one gets through.
    ''' </summary>
    Private Sub OnEditSelectedSegmentation(ByVal MySender As Object, ByVal e As System.EventArgs)
        '// ******************************************************************
        '//
        '// Purpose:	This routine handels editing the currently selected segmentation.
        '//
        '//
        '// ******************************************************************
        '//

        Dim myButton As RibbonButton

        Dim myMeasure As PivotMeasure
        Dim myCaption As String
        Dim mySegmentation As Cydalio.Olap.Data.Segmentation

        If IsNothing(MySender) Then
            Exit Sub
        End If

        '// Edit segmented measure selected on the measure menu
        If MySender.GetType() IsNot GetType(RibbonButton) Then
            Exit Sub
        End If

        myButton = MySender

        If myButton.Tag Is Nothing Then
            Exit Sub
        End If

        If myButton.Tag.GetType() IsNot GetType(PivotMeasure) Then
            Exit Sub
        End If

        myMeasure = myButton.Tag

        ' If no measure is selected yet, this handler does nothing.
        If RSBSegSelectedMeasure.Tag Is Nothing Then
            Exit Sub
        End If

        If RSBSegSelectedMeasure.Tag.GetType() IsNot GetType(PivotMeasure) Then
            Exit Sub
        End If

        ' Picking the measure that is already selected, matched by an exact case-sensitive Name
        ' comparison, is a no-op.
        If String.Equals(CType(RSBSegSelectedMeasure.Tag, PivotMeasure).Name, myMeasure.Name) Then
            Exit Sub
        End If

        If Not myMeasure.IsSegmented Then
            Exit Sub
        End If

        myCaption = myMeasure.Caption

        ' Captions longer than 20 characters are cut to their first 20 characters plus "...". A
        ' 25-character caption therefore shows as 23 characters, and one of 20 or fewer is shown
        ' whole.
        If Len(myCaption) > 20 Then
            RSBSegSelectedMeasure.Text = myCaption.Substring(0, Math.Min(20, Len(myCaption))) & "..."
        Else
            RSBSegSelectedMeasure.Text = myMeasure.Caption
        End If

        ' The Tag is replaced before ShowSegmentation is called, so code reading the selected
        ' measure from then on sees the new one.
        RSBSegSelectedMeasure.Tag = myMeasure

        ' The measure's Object is taken as its segmentation.
        mySegmentation = myMeasure.Object

        ShowSegmentation(mySegmentation, False)

    End Sub

    ''' <summary>
    ''' Uses the same sender and tag guards as the edit handler but does not compare against the
    ''' current selection, and it leaves RSBSegSelectedMeasure's caption and Tag as they were.
    ''' </summary>
    Private Sub OnRemoveSelectedSegmentation(ByVal MySender As Object, ByVal e As System.EventArgs)
        '// ******************************************************************
        '//
        '// Purpose:	This routine handels removes the currently selected segmentation.
        '//
        '//
        '// ******************************************************************
        '//

        Dim myButton As RibbonButton
        Dim myMeasure As PivotMeasure

        If IsNothing(MySender) Then
            Exit Sub

        End If

        '// Edit selected segmentation button selected on the measure child menu menu
        If MySender.GetType() IsNot GetType(RibbonButton) Then
            Exit Sub
        End If

        myButton = MySender

        If myButton.Tag Is Nothing Then
            Exit Sub
        End If

        If myButton.Tag.GetType() IsNot GetType(PivotMeasure) Then
            Exit Sub
        End If

        myMeasure = myButton.Tag

        '// Remove the segmentation object
        If myMeasure.IsSegmented Then

            ' The pivot table has priority, and the SegmentationControl path is used only when
            ' there is no pivot table. The CType there needs Me.Segmentation to be a
            ' SegmentationControl, and with no Try in this handler a failed cast goes to the
            ' caller.
            Select Case True
                Case Not IsNothing(Me.PivotTable)
                    Me.PivotTable.ExecuteOperation(PivotTableOperations.RemoveSegmentation, myMeasure)
                Case Not IsNothing(Me.Segmentation)
                    CType(Me.Segmentation, SegmentationControl).RemoveSegmentation(myMeasure.Object)
            End Select

        End If

    End Sub

End Class
