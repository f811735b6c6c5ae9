' Loads a segmentation into the simulation control and optionally runs it. The segmentation's
' simulation type picks the tab. Its segmentation type picks the radio button. Its simulation
' settings fill the numeric up-down controls. After a refresh, the hosting form is notified
' through ISegmentationControlEvents: with a reset when a differently named segmentation replaces
' the current one, and with a run when a run is requested and the run checkbox is ticked. Each
' loading block has its own Try, so a failure in one still lets the later blocks run.
#Region "Imports"

Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Analysis
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Security
Imports Cydalio.Common.Interfaces
Imports Cydalio.Common.Objects
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation

#End Region

Partial Public Class SegSimulationSource
    Inherits System.Windows.Forms.UserControl

#Region "Interface"

    ''' <summary>
    ''' Fills the control from MySegmentation, then optionally runs it. The argument is not
    ''' reassigned, so ByRef changes nothing for the caller. When MyRun is True, the run path writes
    ''' the control's current simulation settings and segmentation type back into
    ''' CurrentSegmentation before asking the host form to run it.
    ''' </summary>
    Public Sub InitialiseControlState(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation, _
                                      Optional ByVal MyRun As Boolean = False)

        Dim bOK As Boolean
        Dim mParentForm As Form
        Dim mParentInterfaceType As System.Type
        Dim mRunForm As Form
        Dim lInterfaceType As System.Type

        ' Stays True while the controls are being filled, and is cleared before the host form is
        ' notified.
        mvarFirstPass = True

        bOK = False

        ' This check must come before mvarSegmentation is overwritten below. bOK becomes True only
        ' when a segmentation was already loaded and the new one has a different name. A first
        ' load or a reload of the same name sends no reset notification.
        If mvarSegmentation IsNot Nothing AndAlso MySegmentation IsNot Nothing AndAlso Not MySegmentation.Name.Equals(mvarSegmentation.Name) Then
            bOK = True
        End If

        Try
            mvarSegmentation = MySegmentation

            ' The simulation type is used as a number: 0 to 7 select the tab with the same index,
            ' so type 3 shows tab 3. Any other number leaves the current tab selected.
            mvarLastSimulation = mvarSegmentation.Simulation.SimulationType

            Select Case CInt(mvarLastSimulation)

                Case 0
                    tabSimulation.SelectedIndex = 0

                Case 1
                    tabSimulation.SelectedIndex = 1

                Case 2
                    tabSimulation.SelectedIndex = 2

                Case 3
                    tabSimulation.SelectedIndex = 3

                Case 4
                    tabSimulation.SelectedIndex = 4

                Case 5
                    tabSimulation.SelectedIndex = 5

                Case 6
                    tabSimulation.SelectedIndex = 6

                Case 7
                    tabSimulation.SelectedIndex = 7

            End Select

        Catch ex As Exception
            ' Reached when MySegmentation or its Simulation is Nothing. mvarSegmentation has
            ' already been replaced by then, and the control falls back to the first tab and the
            ' Base simulation.
            tabSimulation.SelectedIndex = 0
            mvarLastSimulation = Common.Analysis.SimulationeEnum.Base
        End Try

        Try

            ' A segmentation type other than these three leaves the radio buttons as they were.
            ' Any exception here is ignored.
            Select Case mvarSegmentation.SegmentationType

                Case Common.Analysis.SegmentationEnum.AbsoluteIncrement
                    rbAbsoluteIncrement.Checked = True

                Case Common.Analysis.SegmentationEnum.RelativeIncrement
                    rbRelativeIncrement.Checked = True

                Case Common.Analysis.SegmentationEnum.Manual
                    rbManual.Checked = True

            End Select

        Catch ex As Exception

        End Try

        Try

            ' Each value is converted with CDec before it is assigned. If a value lies outside an
            ' up-down's Minimum and Maximum, the assignment throws. The rest of this block,
            ' including the break values, is then skipped without notice.
            updLowerBoundValue.Value = CDec(mvarSegmentation.Simulation.LowerBoundValue)
            updUpperBoundValue.Value = CDec(mvarSegmentation.Simulation.UpperBoundValue)
            updStepSizeValue.Value = CDec(mvarSegmentation.Simulation.StepSize)
            updSegmentsOverride.Value = CDec(mvarSegmentation.Simulation.Segments)
            updGoalValue.Value = CDec(mvarSegmentation.Simulation.Goal)

            ' The number of break value and goal pairs loaded equals the simulation type. For
            ' example, type 3 fills pairs 1 to 3 and leaves pairs 4 to 7 showing their previous
            ' values. Type 0, or a type set by the fallback above, loads no pairs.
            Select Case CInt(mvarLastSimulation)

                Case 1
                    updBreakValue1.Value = CDec(mvarSegmentation.Simulation.BreakValue1)
                    updBreakGoal1.Value = CDec(mvarSegmentation.Simulation.BreakGoal1)

                Case 2
                    updBreakValue1.Value = CDec(mvarSegmentation.Simulation.BreakValue1)
                    updBreakValue2.Value = CDec(mvarSegmentation.Simulation.BreakValue2)
                    updBreakGoal1.Value = CDec(mvarSegmentation.Simulation.BreakGoal1)
                    updBreakGoal2.Value = CDec(mvarSegmentation.Simulation.BreakGoal2)

                Case 3
                    updBreakValue1.Value = CDec(mvarSegmentation.Simulation.BreakValue1)
                    updBreakValue2.Value = CDec(mvarSegmentation.Simulation.BreakValue2)
                    updBreakValue3.Value = CDec(mvarSegmentation.Simulation.BreakValue3)
                    updBreakGoal1.Value = CDec(mvarSegmentation.Simulation.BreakGoal1)
                    updBreakGoal2.Value = CDec(mvarSegmentation.Simulation.BreakGoal2)
                    updBreakGoal3.Value = CDec(mvarSegmentation.Simulation.BreakGoal3)

                Case 4
                    updBreakValue1.Value = CDec(mvarSegmentation.Simulation.BreakValue1)
                    updBreakValue2.Value = CDec(mvarSegmentation.Simulation.BreakValue2)
                    updBreakValue3.Value = CDec(mvarSegmentation.Simulation.BreakValue3)
                    updBreakValue4.Value = CDec(mvarSegmentation.Simulation.BreakValue4)
                    updBreakGoal1.Value = CDec(mvarSegmentation.Simulation.BreakGoal1)
                    updBreakGoal2.Value = CDec(mvarSegmentation.Simulation.BreakGoal2)
                    updBreakGoal3.Value = CDec(mvarSegmentation.Simulation.BreakGoal3)
                    updBreakGoal4.Value = CDec(mvarSegmentation.Simulation.BreakGoal4)

                Case 5
                    updBreakValue1.Value = CDec(mvarSegmentation.Simulation.BreakValue1)
                    updBreakValue2.Value = CDec(mvarSegmentation.Simulation.BreakValue2)
                    updBreakValue3.Value = CDec(mvarSegmentation.Simulation.BreakValue3)
                    updBreakValue4.Value = CDec(mvarSegmentation.Simulation.BreakValue4)
                    updBreakValue5.Value = CDec(mvarSegmentation.Simulation.BreakValue5)
                    updBreakGoal1.Value = CDec(mvarSegmentation.Simulation.BreakGoal1)
                    updBreakGoal2.Value = CDec(mvarSegmentation.Simulation.BreakGoal2)
                    updBreakGoal3.Value = CDec(mvarSegmentation.Simulation.BreakGoal3)
                    updBreakGoal4.Value = CDec(mvarSegmentation.Simulation.BreakGoal4)
                    updBreakGoal5.Value = CDec(mvarSegmentation.Simulation.BreakGoal5)

                Case 6
                    updBreakValue1.Value = CDec(mvarSegmentation.Simulation.BreakValue1)
                    updBreakValue2.Value = CDec(mvarSegmentation.Simulation.BreakValue2)
                    updBreakValue3.Value = CDec(mvarSegmentation.Simulation.BreakValue3)
                    updBreakValue4.Value = CDec(mvarSegmentation.Simulation.BreakValue4)
                    updBreakValue5.Value = CDec(mvarSegmentation.Simulation.BreakValue5)
                    updBreakValue6.Value = CDec(mvarSegmentation.Simulation.BreakValue6)
                    updBreakGoal1.Value = CDec(mvarSegmentation.Simulation.BreakGoal1)
                    updBreakGoal2.Value = CDec(mvarSegmentation.Simulation.BreakGoal2)
                    updBreakGoal3.Value = CDec(mvarSegmentation.Simulation.BreakGoal3)
                    updBreakGoal4.Value = CDec(mvarSegmentation.Simulation.BreakGoal4)
                    updBreakGoal5.Value = CDec(mvarSegmentation.Simulation.BreakGoal5)
                    updBreakGoal6.Value = CDec(mvarSegmentation.Simulation.BreakGoal6)

                Case 7
                    updBreakValue1.Value = CDec(mvarSegmentation.Simulation.BreakValue1)
                    updBreakValue2.Value = CDec(mvarSegmentation.Simulation.BreakValue2)
                    updBreakValue3.Value = CDec(mvarSegmentation.Simulation.BreakValue3)
                    updBreakValue4.Value = CDec(mvarSegmentation.Simulation.BreakValue4)
                    updBreakValue5.Value = CDec(mvarSegmentation.Simulation.BreakValue5)
                    updBreakValue6.Value = CDec(mvarSegmentation.Simulation.BreakValue6)
                    updBreakValue7.Value = CDec(mvarSegmentation.Simulation.BreakValue7)
                    updBreakGoal1.Value = CDec(mvarSegmentation.Simulation.BreakGoal1)
                    updBreakGoal2.Value = CDec(mvarSegmentation.Simulation.BreakGoal2)
                    updBreakGoal3.Value = CDec(mvarSegmentation.Simulation.BreakGoal3)
                    updBreakGoal4.Value = CDec(mvarSegmentation.Simulation.BreakGoal4)
                    updBreakGoal5.Value = CDec(mvarSegmentation.Simulation.BreakGoal5)
                    updBreakGoal6.Value = CDec(mvarSegmentation.Simulation.BreakGoal6)
                    updBreakGoal7.Value = CDec(mvarSegmentation.Simulation.BreakGoal7)

            End Select

        Catch ex As Exception

        End Try

        ' Runs only after every control has been filled, so layout and refresh work on the new
        ' segmentation's values.
        SetSegmentTabLocation()

        RefreshScreen()

        ' The four simulation panels can be edited only while CurrentSegmentation is not Nothing.
        UiPanelSimulationAbsolute.Enabled = Not CurrentSegmentation Is Nothing
        UiPanelSimulationRelative.Enabled = Not CurrentSegmentation Is Nothing
        UiPanelGoalSimulation.Enabled = Not CurrentSegmentation Is Nothing
        UiPanelManualBreaks.Enabled = Not CurrentSegmentation Is Nothing

        ' Cleared here, before the notifications below, so any handlers they trigger see loading
        ' as finished.
        mvarFirstPass = False

        If bOK AndAlso CurrentSegmentation IsNot Nothing Then

            mParentForm = Me.FindForm

            If mParentForm IsNot Nothing Then

                ' The interface is looked up by its full name on the form's type, and the cast
                ' happens only if it is found. A host form that does not implement
                ' ISegmentationControlEvents is skipped instead of raising InvalidCastException.
                mParentInterfaceType = mParentForm.GetType.GetInterface(GetType(ISegmentationControlEvents).ToString)

                If mParentInterfaceType IsNot Nothing AndAlso mParentInterfaceType.IsInterface Then

                    CType(mParentForm, ISegmentationControlEvents).OnResetSegmentation(CurrentSegmentation)

                End If
            End If
        End If

        ' A run needs both the caller's MyRun request and the user's run checkbox.
        If MyRun AndAlso chkRunSimulation.Checked Then

            If CurrentSegmentation Is Nothing Then Exit Sub

            ' Writes whatever GetSimulation returns into the segmentation before it is run.
            CurrentSegmentation.SetSimulation(GetSimulation())

            ' AbsoluteIncrement is the default, so the segmentation type stays AbsoluteIncrement
            ' when none of the three radio buttons is checked.
            CurrentSegmentation.SegmentationType = Common.Analysis.SegmentationEnum.AbsoluteIncrement

            ' Select Case True takes the first checked button in the order listed. With one button
            ' checked, that is the one the user chose.
            Select Case True

                Case rbAbsoluteIncrement.Checked
                    CurrentSegmentation.SegmentationType = Common.Analysis.SegmentationEnum.AbsoluteIncrement

                Case rbRelativeIncrement.Checked
                    CurrentSegmentation.SegmentationType = Common.Analysis.SegmentationEnum.RelativeIncrement

                Case rbManual.Checked
                    CurrentSegmentation.SegmentationType = Common.Analysis.SegmentationEnum.Manual

            End Select

            ' Refresh Child Form
            mRunForm = Me.FindForm

            ' Uses the same interface check as the reset notification, then asks the host form to
            ' run the updated segmentation.
            If mRunForm IsNot Nothing Then

                lInterfaceType = mRunForm.GetType.GetInterface(GetType(ISegmentationControlEvents).ToString)

                If lInterfaceType IsNot Nothing AndAlso lInterfaceType.IsInterface Then

                    CType(mRunForm, ISegmentationControlEvents).OnRunSegmentation(CurrentSegmentation)

                End If
            End If
        End If

    End Sub


#End Region


End Class
