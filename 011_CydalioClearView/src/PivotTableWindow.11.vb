' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports Cydalio.Common
Imports Cydalio.Common.Math
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Math.Statistics
Imports VB = Microsoft.VisualBasic
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports C1.Win.C1Ribbon

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements IColorSchema
    Implements ILocalization
    Implements ISuperToolTip
    Implements IImageList

    ''' <summary>
    ''' Rebuilds the distribution ribbon for the active pivot table. It first hides the ribbon,
    ''' disables every group and empties the measure selector. Then, for each visible measure, it
    ''' adds a submenu with an edit button and a remove button, each tagged with the measure, and
    ''' loads that measure's settings through the private overload. That overload re-enables the
    ''' groups, optionally runs the analysis and shows the ribbon. The overload runs once per
    ''' visible measure, so the selector text, the selector Tag and the control states end up
    ''' showing the last visible measure.
    ''' </summary>
    Friend Sub InitialiseDistibutionMenus(ByVal MyRunDistribution As Boolean)
        Dim MyMeasures As PivotMeasures
        Dim MyPivotTable As Cydalio.Win.OLAP.PivotTable
        Dim MyPivotMeasure As PivotMeasure
        Dim MyMeasureID As String
        Dim MyRibbonButton As RibbonButton
        Dim MyNewRibbonMenu As RibbonMenu
        Dim MyOpenRibbonButton As RibbonButton

        ' With no tabs the method leaves every control as it was, since the reset below has not
        ' run yet.
        If RibbonDistribution.Tabs.Count = 0 Then Exit Sub

        ' The reset comes before any check that can exit. An early exit therefore leaves the
        ' ribbon hidden and every group disabled.
        RibbonDistribution.Visible = False

        RBDistributionCheckAll.Enabled = False
        RBDistributionUnCheckAll.Enabled = False

        RBDistributionRun.Enabled = False
        RBDistributionExplorer.Enabled = False

        RTLowAreaSegments.Enabled = False
        RTLowAreaColor.Enabled = False

        RTHighAreaSegments.Enabled = False
        RTHighAreaColor.Enabled = False

        RTBParameter.Enabled = False
        RTBReferenceColor.Enabled = False

        RSBDistributionSelected.Text = "(none)"
        ' A Tag of Nothing makes the overload exit at once, until a measure is stored in the Tag
        ' inside the loop.
        RSBDistributionSelected.Tag = Nothing
        RSBDistributionSelected.Items.Clear()

        ' Each exit below, for a missing table, missing data, zero measures or a missing
        ' collection, keeps the reset state from above.
        MyPivotTable = UserControlActivePivotTable()

        If MyPivotTable IsNot Nothing Then

            If MyPivotTable.PivotData Is Nothing Then Exit Sub

            If MyPivotTable.PivotData.MeasureCount > 0 Then

                MyMeasures = MyPivotTable.PivotData.Measures

                If MyMeasures Is Nothing Then
                    Exit Sub
                Else

                    For Each MyPivotMeasure In MyMeasures

                        If MyPivotMeasure.Visible Then

                            MyMeasureID = MyPivotMeasure.ID

                            ' An ID of 25 characters shows its first 20 followed by "...". An ID
                            ' of 20 characters or fewer is shown whole.
                            If MyMeasureID.Length > 20 Then
                                RSBDistributionSelected.Text = MyMeasureID.Substring(0, System.Math.Min(20, MyMeasureID.Length)) + "..."
                            Else
                                RSBDistributionSelected.Text = MyPivotMeasure.ID
                            End If

                            ' The label is added only before the first submenu, so it stays at the
                            ' top of the list.
                            If RSBDistributionSelected.Items.Count = 0 Then
                                RSBDistributionSelected.Items.Add(New C1.Win.C1Ribbon.RibbonLabel("Remove/Edit"))
                            End If

                            MyNewRibbonMenu = New RibbonMenu

                            With MyNewRibbonMenu
                                ' The submenu shows the full ID. Only the selector text is
                                ' shortened.
                                .Text = MyMeasureID
                                .SmallImage = ImageList.Images(75)
                            End With

                            ' The caption joins the form's Name, a fixed word and at most 20
                            ' characters of the ID, and it always ends with "...". An ID of
                            ' "Sales" gives Name + "Segmentation( Sales...)".
                            MyRibbonButton = New RibbonButton(Name + "Segmentation" + "( " + VB.Left(MyMeasureID, Val(20)) + "...)")

                            With MyRibbonButton
                                ' The handler reads the measure from the Tag, so each button acts
                                ' on its own measure.
                                .Tag = MyPivotMeasure
                            End With

                            AddHandler MyRibbonButton.Click, AddressOf OnEditDistribution

                            MyNewRibbonMenu.Items.Add(MyRibbonButton)

                            MyOpenRibbonButton = New RibbonButton(Name + "Remove" + "( " + VB.Left(MyMeasureID, Val(20)) + "...)")

                            With MyOpenRibbonButton
                                .SmallImage = ImageList.Images(7)
                                ' The remove button carries the same measure as the edit button in
                                ' this submenu.
                                .Tag = MyPivotMeasure
                                AddHandler .Click, AddressOf OnRemoveDistribution
                            End With

                            MyNewRibbonMenu.Items.Add(MyOpenRibbonButton)

                            RSBDistributionSelected.Items.Add(MyNewRibbonMenu)
                            ' This Tag is overwritten on each pass. The overload checks it before
                            ' loading anything, and after the loop it holds the last visible
                            ' measure.
                            RSBDistributionSelected.Tag = MyPivotMeasure

                            ' This call is made for every visible measure. When MyRunDistribution
                            ' is True, the analysis can therefore run once per visible measure.
                            InitialiseDistibutionMenus(MyPivotMeasure.DistributionAnalysis, MyRunDistribution)

                        End If

                    Next
                    ' This runs whenever the collection exists, even if no measure was visible and
                    ' the ribbon stays hidden.
                    InitialiseSegmentationSettingsRibbonPageDesignerDecorations(Me)
                End If

            Else
                Exit Sub

            End If

        Else
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Any exception is shown in a message below. Controls set before the failure keep their new state, and
    ''' the rest keep the disabled state from the caller.
    ''' </summary>
    Private Sub InitialiseDistibutionMenus(ByVal MyDistributionAnalysis As IDistributionAnalysis, ByVal MyRunDistribution As Boolean)
        Dim MyColor As Color

        ' The Tag is Nothing when no visible measure has been added yet, and then no control is
        ' touched.
        If RSBDistributionSelected.Tag Is Nothing Then Exit Sub

        ' The exact type must match, so a Tag that is a type derived from PivotMeasure also exits.
        If RSBDistributionSelected.Tag.GetType Is GetType(PivotMeasure) Then
            ' mvarFirstPass stays True while the controls are being set. It is reset at the end
            ' even if an exception was caught.
            mvarFirstPass = True
        Else
            Exit Sub
        End If

        Try

            ' At most one segment button is pressed. A value of 15 presses only the 15 button, and
            ' a value such as 12 presses none.
            RTBLowAreaSegments_5.Pressed = (MyDistributionAnalysis.LowAreaSegments = 5)
            RTBLowAreaSegments_10.Pressed = (MyDistributionAnalysis.LowAreaSegments = 10)
            RTBLowAreaSegments_15.Pressed = (MyDistributionAnalysis.LowAreaSegments = 15)
            RTBLowAreaSegments_20.Pressed = (MyDistributionAnalysis.LowAreaSegments = 20)
            RTBLowAreaSegments_25.Pressed = (MyDistributionAnalysis.LowAreaSegments = 25)

            MyColor = MyDistributionAnalysis.LowAreaColor

            ' Color.Empty means no color was set, so the picker's default and its current color
            ' both fall back to DefaultColor().
            If MyColor.Equals(Color.Empty) Then
                RCPLowAreaColor.DefaultColor = DefaultColor()
                RCPLowAreaColor.Color = DefaultColor()
            Else
                RCPLowAreaColor.DefaultColor = MyDistributionAnalysis.LowAreaColor
                RCPLowAreaColor.Color = MyDistributionAnalysis.LowAreaColor
            End If

            ' The groups are enabled only after their values load. If a read above throws, they
            ' stay disabled.
            RTLowAreaSegments.Enabled = True
            RTLowAreaColor.Enabled = True

            RTBHighAreaSegments_5.Pressed = (MyDistributionAnalysis.HighAreaSegments = 5)
            RTBHighAreaSegments_10.Pressed = (MyDistributionAnalysis.HighAreaSegments = 10)
            RTBHighAreaSegments_15.Pressed = (MyDistributionAnalysis.HighAreaSegments = 15)
            RTBHighAreaSegments_20.Pressed = (MyDistributionAnalysis.HighAreaSegments = 20)
            RTBHighAreaSegments_25.Pressed = (MyDistributionAnalysis.HighAreaSegments = 25)

            MyColor = MyDistributionAnalysis.HighAreaColor

            If MyColor.Equals(Color.Empty) Then
                RCPHighAreaColor.DefaultColor = DefaultColor()
                RCPHighAreaColor.Color = DefaultColor()
            Else
                RCPHighAreaColor.DefaultColor = MyDistributionAnalysis.HighAreaColor
                RCPHighAreaColor.Color = MyDistributionAnalysis.HighAreaColor
            End If

            RTHighAreaSegments.Enabled = True
            RTHighAreaColor.Enabled = True

            ' There is one toggle per balance type compared here. A value not in this list leaves
            ' every toggle unpressed.
            RBParameters_Mean.Pressed = (MyDistributionAnalysis.BalanceValueType = BalanceValueTypeEnum.Mean)
            RBParameters_Median.Pressed = (MyDistributionAnalysis.BalanceValueType = BalanceValueTypeEnum.Median)
            RBParameters_0315_Average.Pressed = (MyDistributionAnalysis.BalanceValueType = BalanceValueTypeEnum.Average_0315)
            RBParameters_1685_Average.Pressed = (MyDistributionAnalysis.BalanceValueType = BalanceValueTypeEnum.Average_1685)
            RBParameters_005_Average.Pressed = (MyDistributionAnalysis.BalanceValueType = BalanceValueTypeEnum.Average_005)
            RBParameters_195Average.Pressed = (MyDistributionAnalysis.BalanceValueType = BalanceValueTypeEnum.Average_195)
            RBParameters_Average_STdDev.Pressed = (MyDistributionAnalysis.BalanceValueType = BalanceValueTypeEnum.Average_StdDev)
            RBParameters_Average_And_StdDev.Pressed = (MyDistributionAnalysis.BalanceValueType = BalanceValueTypeEnum.Average_And_StdDev)
            RBParameters_Average_3_StdDev.Pressed = (MyDistributionAnalysis.BalanceValueType = BalanceValueTypeEnum.Average_3_StdDev)
            RBParameters_Average_And_3_StdDev.Pressed = (MyDistributionAnalysis.BalanceValueType = BalanceValueTypeEnum.Average_And_3_StdDev)
            RBParameters_20_Maximum.Pressed = (MyDistributionAnalysis.BalanceValueType = BalanceValueTypeEnum.Maximum_20)
            RBParameters_40_Maximum.Pressed = (MyDistributionAnalysis.BalanceValueType = BalanceValueTypeEnum.Maximum_40)
            RBParameters_60_Maximum.Pressed = (MyDistributionAnalysis.BalanceValueType = BalanceValueTypeEnum.Maximum_60)
            RBParameters_80_Maximum.Pressed = (MyDistributionAnalysis.BalanceValueType = BalanceValueTypeEnum.Maximum_80)

            MyColor = MyDistributionAnalysis.ReferenceColor

            ' The reference color uses the same Color.Empty fallback as the low and high area
            ' colors.
            If MyColor.Equals(Color.Empty) Then
                RCPReferenceColor.DefaultColor = DefaultColor()
                RCPReferenceColor.Color = DefaultColor()
            Else
                RCPReferenceColor.DefaultColor = MyDistributionAnalysis.ReferenceColor
                RCPReferenceColor.Color = MyDistributionAnalysis.ReferenceColor
            End If

            RTBParameter.Enabled = True
            RTBReferenceColor.Enabled = True

            ' The analysis runs before the run and explorer buttons are re-enabled below, so they
            ' stay disabled while it runs.
            If MyRunDistribution = True Then
                RunDistributionAnalysis()
            End If

            ' This first value is replaced at 233 whenever the analysis has a measure.
            RBDistributionCheckAll.Enabled = Not MyDistributionAnalysis.Measure Is Nothing

            If MyDistributionAnalysis IsNot Nothing Then

                If MyDistributionAnalysis.Measure IsNot Nothing Then

                    ' The ribbon becomes visible only when the analysis has a measure. With zero
                    ' distributions it is shown, but the four buttons below stay disabled.
                    RibbonDistribution.Visible = True

                    RBDistributionCheckAll.Enabled = (MyDistributionAnalysis.Distributions.Count > 0)
                    RBDistributionUnCheckAll.Enabled = (MyDistributionAnalysis.Distributions.Count > 0)
                    RBDistributionRun.Enabled = (MyDistributionAnalysis.Distributions.Count > 0)
                    RBDistributionExplorer.Enabled = (MyDistributionAnalysis.Distributions.Count > 0)

                End If

            End If

        Catch ex As Exception
            ' The form's title is used as the caption. After the message, execution continues to
            ' the flag reset below.
            System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

        mvarFirstPass = False

    End Sub


End Class
