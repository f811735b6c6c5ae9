' Keeps the distribution-analysis ribbon controls of the main form in step with a selected
' measure's distribution settings. InitialiseDistibutionMenus copies segment counts, colours and
' the reference parameter from an IDistributionAnalysis into toggle buttons and colour pickers,
' keeping mvarFirstPass True while it writes them. The edit and remove handlers read the
' PivotMeasure stored in the sending RibbonButton's Tag, act on that measure's distribution, and
' then call UpdateDistribution to refresh the distribution explorer. Both
' InitialiseDistibutionMenus and UpdateDistribution depend on RSBDistributionSelected.Tag holding
' the current measure.
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart
Imports C1.Win.C1Report
Imports C1.Win.C1Chart3D
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1InputPanel
Imports C1.C1Excel
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.SQL
Imports Cydalio.Olap.OlapServer
Imports Cydalio.Win.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Common
Imports Cydalio.Common.Math
Imports Cydalio.Common.Math.Statistics
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Solutions
Imports PowerPanels.Repositories

Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema

    ''' <summary>
    ''' Writes the analysis settings into the ribbon and, when MyRunDistribution is True, runs the
    ''' distribution once the menus are set.
    ''' </summary>
    Private Sub InitialiseDistibutionMenus(ByVal MyDistributionAnalysis As IDistributionAnalysis, ByVal MyRunDistribution As Boolean)
        Dim MyColor As Color

        If RSBDistributionSelected.Tag Is Nothing Then Exit Sub
        ' The check compares exact types, so a Tag holding a type derived from PivotMeasure also
        ' makes the method return without touching any control.
        If RSBDistributionSelected.Tag.GetType IsNot GetType(PivotMeasure) Then Exit Sub

        ' The flag stays True for the whole update and is reset only after the Try block; because
        ' the Catch does not rethrow, it is cleared even when a property read fails.
        mvarFirstPass = True

        Try
            ' At most one of the five buttons ends up pressed, and only for counts of 5, 10, 15,
            ' 20 or 25; a count of 12, for example, leaves all five unpressed.
            RTBLowAreaSegments_5.Pressed = (MyDistributionAnalysis.LowAreaSegments = 5)
            RTBLowAreaSegments_10.Pressed = (MyDistributionAnalysis.LowAreaSegments = 10)
            RTBLowAreaSegments_15.Pressed = (MyDistributionAnalysis.LowAreaSegments = 15)
            RTBLowAreaSegments_20.Pressed = (MyDistributionAnalysis.LowAreaSegments = 20)
            RTBLowAreaSegments_25.Pressed = (MyDistributionAnalysis.LowAreaSegments = 25)

            MyColor = MyDistributionAnalysis.LowAreaColor
            ' Color.Empty marks an unset colour, which the picker shows as Transparent rather than
            ' as an empty value.
            Dim MyEmpty As Boolean = MyColor.Equals(Color.Empty)
            If MyEmpty = False Then
                RCPLowAreaColor.Color = MyDistributionAnalysis.LowAreaColor
                RCPLowAreaColor.DefaultColor = MyDistributionAnalysis.LowAreaColor
            Else
                RCPLowAreaColor.Color = Color.Transparent
                RCPLowAreaColor.DefaultColor = Color.Transparent
            End If

            RTLowAreaSegments.Enabled = True
            RTLowAreaColor.Enabled = True

            ' The high-area buttons follow the same rule as the low-area ones: a HighAreaSegments
            ' value of 25 presses only the last button, and any count outside the five listed
            ' values presses none.
            RTBHighAreaSegments_5.Pressed = (MyDistributionAnalysis.HighAreaSegments = 5)
            RTBHighAreaSegments_10.Pressed = (MyDistributionAnalysis.HighAreaSegments = 10)
            RTBHighAreaSegments_15.Pressed = (MyDistributionAnalysis.HighAreaSegments = 15)
            RTBHighAreaSegments_20.Pressed = (MyDistributionAnalysis.HighAreaSegments = 20)
            RTBHighAreaSegments_25.Pressed = (MyDistributionAnalysis.HighAreaSegments = 25)

            MyColor = MyDistributionAnalysis.HighAreaColor
            MyEmpty = MyColor.Equals(Color.Empty)
            If MyEmpty = False Then
                RCPHighAreaColor.Color = MyDistributionAnalysis.HighAreaColor
                RCPHighAreaColor.DefaultColor = MyDistributionAnalysis.HighAreaColor
            Else
                RCPHighAreaColor.Color = Color.Transparent
                RCPHighAreaColor.DefaultColor = Color.Transparent
            End If

            RTHighAreaSegments.Enabled = True
            RTHighAreaColor.Enabled = True

            'Properties
            RBParameters_Mean.Pressed = (MyDistributionAnalysis.Parameter = BalanceValueTypeEnum.Mean)
            ' Each parameter button, including Mean above, is pressed only when Parameter equals
            ' its own enum value, so these buttons act as one exclusive choice.
            RBParameters_Median.Pressed = (MyDistributionAnalysis.Parameter = BalanceValueTypeEnum.Median)
            RBParameters_0315_Average.Pressed = (MyDistributionAnalysis.Parameter = BalanceValueTypeEnum.Average_plus_03_StdDev)
            RBParameters_1685_Average.Pressed = (MyDistributionAnalysis.Parameter = BalanceValueTypeEnum.Average_plus_1685_StdDev)
            RBParameters_005_Average.Pressed = (MyDistributionAnalysis.Parameter = BalanceValueTypeEnum.Average_plus_05_StdDev)
            RBParameters_195Average.Pressed = (MyDistributionAnalysis.Parameter = BalanceValueTypeEnum.Average_plus_StdDev)
            RBParameters_Average_STdDev.Pressed = (MyDistributionAnalysis.Parameter = BalanceValueTypeEnum.Average_minus_StdDev)
            RBParameters_Average_And_StdDev.Pressed = (MyDistributionAnalysis.Parameter = BalanceValueTypeEnum.Average_minus_StdDev_from_Average_plus_StdDev)
            RBParameters_Average_3_StdDev.Pressed = (MyDistributionAnalysis.Parameter = BalanceValueTypeEnum.Average_plus_StdDev_3_StdDev)
            RBParameters_Average_And_3_StdDev.Pressed = (MyDistributionAnalysis.Parameter = BalanceValueTypeEnum.Average_minus_StdDev_from_Average_plus_3_StdDev)
            RBParameters_20_Maximum.Pressed = (MyDistributionAnalysis.Parameter = BalanceValueTypeEnum.Average_plus_20_pct_2_StdDev)
            RBParameters_40_Maximum.Pressed = (MyDistributionAnalysis.Parameter = BalanceValueTypeEnum.Average_plus_40_pct_2_StdDev)
            RBParameters_60_Maximum.Pressed = (MyDistributionAnalysis.Parameter = BalanceValueTypeEnum.Average_plus_60_pct_2_StdDev)
            RBParameters_80_Maximum.Pressed = (MyDistributionAnalysis.Parameter = BalanceValueTypeEnum.Average_plus_80_pct_2_StdDev)

            ' The reference colour gets the same Empty-to-Transparent handling as the low and high
            ' area colours.
            MyColor = MyDistributionAnalysis.ReferenceColor
            MyEmpty = MyColor.Equals(Color.Empty)
            If MyEmpty = False Then
                RCPReferenceColor.Color = MyDistributionAnalysis.ReferenceColor
                RCPReferenceColor.DefaultColor = MyDistributionAnalysis.ReferenceColor
            Else
                RCPReferenceColor.Color = Color.Transparent
                RCPReferenceColor.DefaultColor = Color.Transparent
            End If

            RTBParameter.Enabled = True
            RTBReferenceColor.Enabled = True

            ' The run happens after all menus are written, so it sees the pickers and buttons
            ' already matching the analysis.
            If MyRunDistribution Then
                Me.RunDistribution()
            End If

            ' When the analysis has no measure, this leaves Check All disabled and the group's
            ' visibility unchanged; if MyDistributionAnalysis were Nothing, the earlier property
            ' reads would already have thrown into the Catch.
            RBDistributionCheckAll.Enabled = (MyDistributionAnalysis.PivotMeasure IsNot Nothing)

            If MyDistributionAnalysis IsNot Nothing AndAlso MyDistributionAnalysis.PivotMeasure IsNot Nothing Then
                Me.RGDistribution.Visible = True
                ' These settings override the line above: with a measure present, all four action
                ' buttons are enabled only when Items holds at least one entry.
                RBDistributionCheckAll.Enabled = (MyDistributionAnalysis.Items.Count > 0)
                RBDistributionUnCheckAll.Enabled = (MyDistributionAnalysis.Items.Count > 0)
                RBDistributionRun.Enabled = (MyDistributionAnalysis.Items.Count > 0)
                RBDistributionExplorer.Enabled = (MyDistributionAnalysis.Items.Count > 0)
            End If

        Catch ex As Exception
            ' Errors are reported to the user with the form's title and swallowed, so the caller
            ' continues normally.
            System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

        mvarFirstPass = False

    End Sub

    ''' <summary>
    ''' Enables the explorer whenever a distribution measure is selected, but reinitialises and
    ''' redraws it only while it is visible.
    ''' </summary>
    Private Sub UpdateDistribution()

        Me.DistributionExplorer.Enabled = (Me.RSBDistributionSelected.Tag IsNot Nothing)
        If Me.DistributionExplorer.Visible Then
            Me.ExplorerPanel.ShowExplorer(Me.DistributionExplorer)
            Me.DistributionExplorer.Initialise()
            Me.DistributionExplorer.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Handler for a button whose Tag carries the PivotMeasure to edit; other senders or tags are
    ''' ignored.
    ''' </summary>
    Private Sub OnEditDistribution(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(RibbonButton) Then Exit Sub
        Dim MyButton As RibbonButton = MySender

        If MyButton.Tag Is Nothing Then Exit Sub
        If MyButton.Tag.GetType IsNot GetType(PivotMeasure) Then Exit Sub

        Dim MyMeasure As PivotMeasure = MyButton.Tag
        ' A measure without a distribution is not edited, but the explorer is still refreshed
        ' below.
        If MyMeasure.HasDistribution Then
            Call EditDistributionMeasure(MyMeasure.Distribution, False)
        End If

        Call UpdateDistribution()

    End Sub

    ''' <summary>
    ''' Removes the distribution of the measure held in the sending button's Tag by running an
    ''' operation on the active pivot table.
    ''' </summary>
    Private Sub OnRemoveDistribution(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(RibbonButton) Then Exit Sub
        Dim MyButton As RibbonButton = MySender

        If MyButton.Tag Is Nothing Then Exit Sub
        If MyButton.Tag.GetType IsNot GetType(PivotMeasure) Then Exit Sub

        Dim MyMeasure As PivotMeasure = MyButton.Tag
        If MyMeasure.HasDistribution Then
            Dim MyTable As PivotTable = Me.ActiveObject
            If MyTable Is Nothing Then Exit Sub
            If MyTable.Measures Is Nothing Then Exit Sub
            ' Removal needs an active PivotTable with at least one measure; otherwise the handler
            ' returns before refreshing the explorer.
            If MyTable.Measures.Count <= 0 Then Exit Sub

            ' The table performs the RemoveBalance operation itself, receiving the measure as its
            ' argument.
            MyTable.Execute(PivotTableOperations.RemoveBalance, MyMeasure)
        End If

        ' Refreshes the explorer only after a removal attempt or when the measure had no
        ' distribution, since the earlier exits skip this call.
        Call UpdateDistribution()

    End Sub

End Class
