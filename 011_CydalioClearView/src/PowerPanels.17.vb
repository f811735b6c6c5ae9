' Keeps the distribution-analysis ribbon controls in step with the distribution settings of the
' pivot measure held in the RSBDistributionSelected button's Tag, and handles ribbon buttons that
' edit or remove a measure's distribution. InitialiseDistibutionMenus copies interval counts,
' colours and the balance value type from an IDistributionAnalysis into pressed states and colour
' pickers, with mvarFirstPass raised while it does so. It can optionally run the distribution and
' then enables the graph buttons. Both button handlers read their PivotMeasure from the clicked
' button's Tag. They finish by calling UpdateDistribution, which shows or hides the distribution
' panel depending on whether a measure is still selected.
Imports System.Math

Imports Cydalio.Common
Imports Cydalio.Common.Math
Imports Cydalio.Common.Security
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Repositories
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Imports C1.C1Excel
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Report
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input

Partial Public Class PowerPanels
  Inherits C1.Win.C1Ribbon.C1RibbonForm
  Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

#Region "Menus"
  ''' <summary>
  ''' Exits with no change unless the selected-distribution Tag holds a PivotMeasure and an analysis
  ''' is given. The GetType comparison is exact, so a subclass of PivotMeasure also exits.
  ''' </summary>
  Private Sub InitialiseDistibutionMenus(ByVal MyDistributionAnalysis As IDistributionAnalysis, ByVal MyRunDistribution As Boolean)
    Dim MyColor As Color
    Dim NoDistribution As Boolean

    NoDistribution = (RSBDistributionSelected.Tag Is Nothing)
    If NoDistribution Then Exit Sub

    If RSBDistributionSelected.Tag.GetType() IsNot GetType(PivotMeasure) Then Exit Sub
    If MyDistributionAnalysis Is Nothing Then Exit Sub

    ' The flag is raised for the whole update and lowered after the Try block. The Catch shows the
    ' error, so the flag is also cleared when an update step throws, and any controls not yet
    ' reached keep their earlier state.
    mvarFirstPass = True

    Try
      ' Each segment button is pressed only when its count equals NumberOfLowIntervals. For
      ' example, 15 presses only the 15 button, while a value such as 12 leaves all five
      ' unpressed.
      Me.RTBLowAreaSegments_5.Pressed = (MyDistributionAnalysis.NumberOfLowIntervals = 5)
      Me.RTBLowAreaSegments_10.Pressed = (MyDistributionAnalysis.NumberOfLowIntervals = 10)
      Me.RTBLowAreaSegments_15.Pressed = (MyDistributionAnalysis.NumberOfLowIntervals = 15)
      Me.RTBLowAreaSegments_20.Pressed = (MyDistributionAnalysis.NumberOfLowIntervals = 20)
      Me.RTBLowAreaSegments_25.Pressed = (MyDistributionAnalysis.NumberOfLowIntervals = 25)

      MyColor = MyDistributionAnalysis.LowAreaColourSetting
      ' === Set Low Reference Area Color to Default
      If MyColor.Equals(Color.Empty) Then
        Me.RCPLowAreaColor.Color = Color.Transparent
        Me.RCPLowAreaColor.DefaultColor = Color.Transparent
      Else
        Me.RCPLowAreaColor.Color = MyDistributionAnalysis.LowAreaColourSetting
        Me.RCPLowAreaColor.DefaultColor = MyDistributionAnalysis.LowAreaColourSetting
      End If
      Me.RTLowAreaSegments.Enabled = True
      Me.RTLowAreaColor.Enabled = True

      ' The high-area controls follow the same rules as the low-area ones: one button per count,
      ' and Color.Empty is shown as Transparent.
      Me.RTBHighAreaSegments_5.Pressed = (MyDistributionAnalysis.NumberOfHighIntervals = 5)
      Me.RTBHighAreaSegments_10.Pressed = (MyDistributionAnalysis.NumberOfHighIntervals = 10)
      Me.RTBHighAreaSegments_15.Pressed = (MyDistributionAnalysis.NumberOfHighIntervals = 15)
      Me.RTBHighAreaSegments_20.Pressed = (MyDistributionAnalysis.NumberOfHighIntervals = 20)
      Me.RTBHighAreaSegments_25.Pressed = (MyDistributionAnalysis.NumberOfHighIntervals = 25)

      MyColor = MyDistributionAnalysis.HighAreaColourSetting
      If MyColor.Equals(Color.Empty) Then
        Me.RCPHighAreaColor.Color = Color.Transparent
        Me.RCPHighAreaColor.DefaultColor = Color.Transparent
      Else
        Me.RCPHighAreaColor.Color = MyDistributionAnalysis.HighAreaColourSetting
        Me.RCPHighAreaColor.DefaultColor = MyDistributionAnalysis.HighAreaColourSetting
      End If
      Me.RTHighAreaSegments.Enabled = True
      Me.RTHighAreaColor.Enabled = True

      ' There is one button per balance value type, and only the one matching BalanceValueType is
      ' pressed. A type without a button here leaves every parameter button unpressed.
      Me.RBParameters_Mean.Pressed = (MyDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Mean)
      Me.RBParameters_Median.Pressed = (MyDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Median)
      Me.RBParameters_0315_Average.Pressed = (MyDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum._0315_Average)
      Me.RBParameters_1685_Average.Pressed = (MyDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum._1685_Average)
      Me.RBParameters_005_Average.Pressed = (MyDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum._005_Average)
      Me.RBParameters_195Average.Pressed = (MyDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum._195_Average)
      Me.RBParameters_Average_STdDev.Pressed = (MyDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Average_STdDev)
      Me.RBParameters_Average_And_StdDev.Pressed = (MyDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Average_And_StdDev)
      Me.RBParameters_Average_3_StdDev.Pressed = (MyDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Average_3_StdDev)
      Me.RBParameters_Average_And_3_StdDev.Pressed = (MyDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum.Average_And_3_StdDev)
      Me.RBParameters_20_Maximum.Pressed = (MyDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum._20_Maximum)
      Me.RBParameters_40_Maximum.Pressed = (MyDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum._40_Maximum)
      Me.RBParameters_60_Maximum.Pressed = (MyDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum._60_Maximum)
      Me.RBParameters_80_Maximum.Pressed = (MyDistributionAnalysis.BalanceValueType = Cydalio.Common.Math.Statistics.BalanceValueTypeEnum._80_Maximum)

      ' The reference colour uses the same Empty-to-Transparent mapping as the area colours.
      MyColor = MyDistributionAnalysis.MeasureColour
      If MyColor.Equals(Color.Empty) Then
        Me.RCPReferenceColor.Color = Color.Transparent
        Me.RCPReferenceColor.DefaultColor = Color.Transparent
      Else
        Me.RCPReferenceColor.Color = MyDistributionAnalysis.MeasureColour
        Me.RCPReferenceColor.DefaultColor = MyDistributionAnalysis.MeasureColour
      End If
      Me.RTBParameter.Enabled = True
      Me.RTBReferenceColor.Enabled = True

      ' RunDistribution runs inside the Try. If it throws, the message box reports the error and
      ' the graph buttons below keep their earlier state.
      If MyRunDistribution Then RunDistribution()

      ' CheckAll is first enabled from the measure's presence, then overridden by the graph count
      ' inside the If. For example, a measure with zero graphs ends with CheckAll disabled while
      ' ActiveDistributionGraphs is shown. With no measure, the other graph buttons and the
      ' panel's visibility are left as they were.
      Me.RBDistributionCheckAll.Enabled = (MyDistributionAnalysis.DistributionMeasure IsNot Nothing)
      If MyDistributionAnalysis IsNot Nothing AndAlso MyDistributionAnalysis.DistributionMeasure IsNot Nothing Then
        Me.ActiveDistributionGraphs.Visible = True
        Me.RBDistributionCheckAll.Enabled = (MyDistributionAnalysis.DistributionGraphs.Count > 0)
        Me.RBDistributionUnCheckAll.Enabled = (MyDistributionAnalysis.DistributionGraphs.Count > 0)
        Me.RBDistributionRun.Enabled = (MyDistributionAnalysis.DistributionGraphs.Count > 0)
        Me.RBDistributionExplorer.Enabled = (MyDistributionAnalysis.DistributionGraphs.Count > 0)
      End If
    Catch ex As Exception
      System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
    End Try

    mvarFirstPass = False
  End Sub

  Private Sub UpdateDistribution()
    ' Panel visibility tracks whether any measure is selected. When it is visible, the panel is
    ' scrolled into view inside PanelDistrubutions, raised above sibling panels and repainted.
    Me.PivotDistributionPanel.Visible = (Me.RSBDistributionSelected.Tag IsNot Nothing)
    If Not Me.PivotDistributionPanel.Visible Then Exit Sub

    Me.PanelDistrubutions.ScrollControlIntoView(Me.PivotDistributionPanel)
    Me.PivotDistributionPanel.BringToFront()
    Me.PivotDistributionPanel.Refresh()
  End Sub
  ''' <summary>
  ''' Ignores a sender whose type is not exactly RibbonButton, or whose Tag is not exactly a
  ''' PivotMeasure.
  ''' </summary>
  Private Sub OnEditDistribution(ByVal MySender As Object, ByVal e As System.EventArgs) _

    Dim MyButton As C1.Win.C1Ribbon.RibbonButton
    Dim MyDistributionMeasure As PivotMeasure

    If MySender Is Nothing Then Exit Sub

    If MySender.GetType() IsNot GetType(C1.Win.C1Ribbon.RibbonButton) Then Exit Sub
    MyButton = CType(MySender, C1.Win.C1Ribbon.RibbonButton)

    If MyButton.Tag Is Nothing Then Exit Sub
    If MyButton.Tag.GetType() IsNot GetType(PivotMeasure) Then Exit Sub

    MyDistributionMeasure = CType(MyButton.Tag, PivotMeasure)
    ' Only a measure that already has a distribution is passed, by name, to
    ' ChangePivotDistordataRun with False. UpdateDistribution still runs for a measure without
    ' one.
    If MyDistributionMeasure.HasDistribution Then
      ChangePivotDistordataRun(MyDistributionMeasure.Name, False)
    End If

    UpdateDistribution()
  End Sub
  ''' <summary>
  ''' The target pivot table comes from the RemovePivotDistributionAnalysis button's Tag, not from
  ''' the sender. Only the measure is taken from the clicked button.
  ''' </summary>
  Private Sub OnRemoveDistribution(ByVal MySender As Object, ByVal e As System.EventArgs) _

    Dim MyButton As C1.Win.C1Ribbon.RibbonButton
    Dim MyDistributionMeasure As PivotMeasure
    Dim MyPivotTable As PivotTable

    If MySender Is Nothing Then Exit Sub

    If MySender.GetType() IsNot GetType(C1.Win.C1Ribbon.RibbonButton) Then Exit Sub
    MyButton = CType(MySender, C1.Win.C1Ribbon.RibbonButton)

    If MyButton.Tag Is Nothing Then Exit Sub
    If MyButton.Tag.GetType() IsNot GetType(PivotMeasure) Then Exit Sub

    MyDistributionMeasure = CType(MyButton.Tag, PivotMeasure)
    If MyDistributionMeasure.HasDistribution Then
      MyPivotTable = CType(Me.RemovePivotDistributionAnalysis.Tag, PivotTable)
      ' These guards exit without calling UpdateDistribution, so the panel keeps its current state
      ' when there is no table or the table has no distribution measures.
      If MyPivotTable Is Nothing Then Exit Sub
      If MyPivotTable.DistributionMeasures Is Nothing Then Exit Sub
      If MyPivotTable.DistributionMeasures.Count <= 0 Then Exit Sub

      ' Removal is carried out by the pivot table's own operation dispatcher, which receives the
      ' measure as the operation argument.
      MyPivotTable.ExecuteOperation(PivotTableOperations.RemoveDistribution, MyDistributionMeasure)
    End If

    ' Refreshes the panel's visibility afterwards, so it is hidden when RSBDistributionSelected no
    ' longer holds a measure.
    UpdateDistribution()
  End Sub
#End Region
End Class
