' Drives the ribbon controls for the distribution analysis on the PowerPanels form: choosing one
' of fourteen balance value toggles, choosing a reference colour, and loading an analysis's own
' settings back onto the ribbon. The balance value toggles act as a radio group. The click handler
' clears them all, works out the type from the sender, and presses only the matching button. When
' the chosen type or colour differs from the open analysis (Me.DistributionAnalysis),
' InitialiseDistribution runs and then RefreshDistributionAnalysis. SetDistributionAnalysis raises
' the shared mvarFirstPass flag while it writes the colour pickers, so the colour handler ignores
' the changes it causes itself.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Connection
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Data
Imports Cydalio.Olap.Server
Imports Cydalio.DBServer
Imports Cydalio.Solutions
Imports System.Data.SqlClient
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Common.Date
Imports Cydalio.Common.Math
Imports Cydalio.Common.Math.Statistics
Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon
Imports System.Drawing

Partial Public Class PowerPanels
    Inherits C1RibbonForm

#Region " C2 - Distribution Analysis "

    ''' <summary>
    ''' Finds out which balance value toggle was clicked by comparing the sender by reference
    ''' against each button. Unlike the colour handler, it does not check mvarFirstPass.
    ''' </summary>
    Private Sub OnDistrbutionParametersChanged(MySender As Object, e As EventArgs)
        Dim myBalanceValueType As BalanceValueTypeEnum
        Dim myChanged As Boolean
        Dim myDistributionAnalysis As IDistributionAnalysis

        If MySender Is Nothing Then Return

        myChanged = False
        ' Mean is the fallback: if the sender is none of the fourteen toggles, no case matches,
        ' Mean is shown pressed and myChanged stays False, so nothing is rebuilt.
        myBalanceValueType = BalanceValueTypeEnum.Mean

        RBParameters_Mean.Pressed = False
        RBParameters_Median.Pressed = False
        RBParameters_0315_Average.Pressed = False
        RBParameters_1685_Average.Pressed = False
        RBParameters_005_Average.Pressed = False
        RBParameters_195Average.Pressed = False
        RBParameters_Average_STdDev.Pressed = False
        RBParameters_Average_And_StdDev.Pressed = False
        RBParameters_Average_3_StdDev.Pressed = False
        RBParameters_Average_And_3_StdDev.Pressed = False
        RBParameters_20_Maximum.Pressed = False
        RBParameters_40_Maximum.Pressed = False
        RBParameters_60_Maximum.Pressed = False
        RBParameters_80_Maximum.Pressed = False

        ' Select Case True runs the first Case whose condition is True, which here is the one
        ' whose button is the sender.
        Select Case True
            Case MySender Is RBParameters_Mean
                myBalanceValueType = BalanceValueTypeEnum.Mean
                myChanged = True
            Case MySender Is RBParameters_Median
                myBalanceValueType = BalanceValueTypeEnum.Median
                myChanged = True
            Case MySender Is RBParameters_0315_Average
                myBalanceValueType = BalanceValueTypeEnum.Average_68_LOW
                myChanged = True
            Case MySender Is RBParameters_1685_Average
                myBalanceValueType = BalanceValueTypeEnum.Average_68_HIGH
                myChanged = True
            Case MySender Is RBParameters_005_Average
                myBalanceValueType = BalanceValueTypeEnum.Average_95_LOW
                myChanged = True
            Case MySender Is RBParameters_195Average
                myBalanceValueType = BalanceValueTypeEnum.Average_95_HIGH
                myChanged = True
            Case MySender Is RBParameters_Average_STdDev
                myBalanceValueType = BalanceValueTypeEnum.StdDev_1_LOW
                myChanged = True
            Case MySender Is RBParameters_Average_And_StdDev
                myBalanceValueType = BalanceValueTypeEnum.StdDev_1_HIGH
                myChanged = True
            Case MySender Is RBParameters_Average_3_StdDev
                myBalanceValueType = BalanceValueTypeEnum.StdDev_3_LOW
                myChanged = True
            Case MySender Is RBParameters_Average_And_3_StdDev
                myBalanceValueType = BalanceValueTypeEnum.StdDev_3_HIGH
                myChanged = True
            Case MySender Is RBParameters_20_Maximum
                myBalanceValueType = BalanceValueTypeEnum.Max_20
                myChanged = True
            Case MySender Is RBParameters_40_Maximum
                myBalanceValueType = BalanceValueTypeEnum.Max_40
                myChanged = True
            Case MySender Is RBParameters_60_Maximum
                myBalanceValueType = BalanceValueTypeEnum.Max_60
                myChanged = True
            Case MySender Is RBParameters_80_Maximum
                myBalanceValueType = BalanceValueTypeEnum.Max_80
                myChanged = True
        End Select

        ' Presses exactly one button. For example, a click on RBParameters_Median sets Median, so
        ' only the Median line yields True and every other toggle stays released.
        RBParameters_Mean.Pressed = (myBalanceValueType = BalanceValueTypeEnum.Mean)
        RBParameters_Median.Pressed = (myBalanceValueType = BalanceValueTypeEnum.Median)
        RBParameters_0315_Average.Pressed = (myBalanceValueType = BalanceValueTypeEnum.Average_68_LOW)
        RBParameters_1685_Average.Pressed = (myBalanceValueType = BalanceValueTypeEnum.Average_68_HIGH)
        RBParameters_005_Average.Pressed = (myBalanceValueType = BalanceValueTypeEnum.Average_95_LOW)
        RBParameters_195Average.Pressed = (myBalanceValueType = BalanceValueTypeEnum.Average_95_HIGH)
        RBParameters_Average_STdDev.Pressed = (myBalanceValueType = BalanceValueTypeEnum.StdDev_1_LOW)
        RBParameters_Average_And_StdDev.Pressed = (myBalanceValueType = BalanceValueTypeEnum.StdDev_1_HIGH)
        RBParameters_Average_3_StdDev.Pressed = (myBalanceValueType = BalanceValueTypeEnum.StdDev_3_LOW)
        RBParameters_Average_And_3_StdDev.Pressed = (myBalanceValueType = BalanceValueTypeEnum.StdDev_3_HIGH)
        RBParameters_20_Maximum.Pressed = (myBalanceValueType = BalanceValueTypeEnum.Max_20)
        RBParameters_40_Maximum.Pressed = (myBalanceValueType = BalanceValueTypeEnum.Max_40)
        RBParameters_60_Maximum.Pressed = (myBalanceValueType = BalanceValueTypeEnum.Max_60)
        RBParameters_80_Maximum.Pressed = (myBalanceValueType = BalanceValueTypeEnum.Max_80)

        ' InitialiseDistribution is called only when the chosen type differs from the
        ' open analysis. Re-clicking the active toggle therefore triggers no refresh.
        If myChanged Then
            myDistributionAnalysis = Me.DistributionAnalysis
            ' With no open analysis the ribbon still shows the new choice, but nothing is rebuilt
            ' or rerun.
            If myDistributionAnalysis Is Nothing Then Return
            If myDistributionAnalysis.BalanceValueType <> myBalanceValueType Then
                InitialiseDistribution()
                RefreshDistributionAnalysis()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the ranges only when the picker colour differs from the analysis's ReferenceColor.
    ''' It returns early while SetDistributionAnalysis is loading the pickers (mvarFirstPass True).
    ''' </summary>
    Private Sub OnReferenceColorChanged(MySender As Object, e As EventArgs)
        Dim myDistributionAnalysis As IDistributionAnalysis
        Dim myColor As Color

        If mvarFirstPass Then Return
        If MySender Is Nothing Then Return

        myDistributionAnalysis = Me.DistributionAnalysis
        If myDistributionAnalysis Is Nothing Then Return

        myColor = myDistributionAnalysis.ReferenceColor
        ' Color.Equals compares more than the ARGB value; a named colour and an unnamed one with
        ' the same ARGB count as different, which also leads to a rebuild.
        If Not myColor.Equals(RCPReferenceColor.Color) Then
            InitialiseDistribution()
            RefreshDistributionAnalysis()
        End If
    End Sub
#End Region

#Region " C2 - Chart 2D "
    ''' <summary>
    ''' Implements IPivotGraphEvents with an empty body, so every pivot graph notification is
    ''' ignored and MySender and MyData are left unchanged.
    ''' </summary>
    Public Sub OnPivotGraphEvents(ByRef MySender As PivotGraph, MyProperty As PivotGraphEvents, ByRef MyData As Object) Implements IPivotGraphEvents.OnPivotGraphEvents
    End Sub
#End Region

#Region " PowerPanels internal variables / properties "
#End Region

    ''' <summary>
    ''' Runs the open analysis again on the pivot table (OnDistributionRun); the distribution explorer then shows its
    ''' ranges with the cells the run found (DistributionAnalysisChanged).
    ''' </summary>
    Private Sub RefreshDistributionAnalysis()
        ' The run must come first, so that DistributionAnalysisChanged shows the cells from this
        ' run rather than the previous one.
        Me.OnDistributionRun(Me, EventArgs.Empty)
        Me.DistributionAnalysisChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The distribution parameter buttons, in the order of DistributionParameterTypes.
    ''' </summary>
    Private Function DistributionParameterButtons() As RibbonToggleButton()
        ' Index i of this array matches index i of DistributionParameterTypes. For example, index
        ' 2 pairs RBParameters_0315_Average with Average_68_LOW, as in the click handler. A new
        ' button must go into both arrays at the same position and into the handler's Select Case.
        ' Each call builds a new array.
        Return {RBParameters_Mean, RBParameters_Median, RBParameters_0315_Average, RBParameters_1685_Average,
            RBParameters_005_Average, RBParameters_195Average, RBParameters_Average_STdDev, RBParameters_Average_And_StdDev,
            RBParameters_Average_3_StdDev, RBParameters_Average_And_3_StdDev, RBParameters_20_Maximum, RBParameters_40_Maximum,
            RBParameters_60_Maximum, RBParameters_80_Maximum}
    End Function

    ''' <summary>
    ''' The balance value each distribution parameter button stands for.
    ''' </summary>
    Private Function DistributionParameterTypes() As BalanceValueTypeEnum()
        ' Must keep the same length and order as DistributionParameterButtons;
        ' SetDistributionAnalysis indexes both arrays with the same counter.
        Return {BalanceValueTypeEnum.Mean, BalanceValueTypeEnum.Median, BalanceValueTypeEnum.Average_68_LOW,
            BalanceValueTypeEnum.Average_68_HIGH, BalanceValueTypeEnum.Average_95_LOW, BalanceValueTypeEnum.Average_95_HIGH,
            BalanceValueTypeEnum.StdDev_1_LOW, BalanceValueTypeEnum.StdDev_1_HIGH, BalanceValueTypeEnum.StdDev_3_LOW,
            BalanceValueTypeEnum.StdDev_3_HIGH, BalanceValueTypeEnum.Max_20, BalanceValueTypeEnum.Max_40, BalanceValueTypeEnum.Max_60,
            BalanceValueTypeEnum.Max_80}
    End Function

    ''' <summary>
    ''' Shows an analysis on the ribbon: its balance value button and low and high segment buttons
    ''' pressed (a new analysis takes the parameters the ribbon shows instead) and its reference, low
    ''' and high area colours; then its ranges are built from the ribbon (InitialiseDistribution).
    ''' </summary>
    Private Sub SetDistributionAnalysis(ByVal MyDistributionAnalysis As IDistributionAnalysis, ByVal MyIsNew As Boolean)
        ' While this flag is True, OnReferenceColorChanged returns at once. That keeps the picker
        ' assignments below from starting a rebuild before this method's own
        ' InitialiseDistribution call.
        mvarFirstPass = True
        ' For a new analysis the pressed buttons are left as they are, so the analysis takes on
        ' whatever the ribbon already shows.
        If Not MyIsNew Then
            Dim myButtons As RibbonToggleButton() = Me.DistributionParameterButtons()
            Dim myTypes As BalanceValueTypeEnum() = Me.DistributionParameterTypes()
            For i As Integer = 0 To myButtons.Length - 1
                ' If the analysis's type is not in DistributionParameterTypes, every toggle ends
                ' up released.
                myButtons(i).Pressed = (myTypes(i) = MyDistributionAnalysis.BalanceValueType)
            Next
            Dim myLowButtons As RibbonToggleButton() = {RTBLowAreaSegments_5, RTBLowAreaSegments_10, RTBLowAreaSegments_15, RTBLowAreaSegments_20, RTBLowAreaSegments_25}
            Dim myHighButtons As RibbonToggleButton() = {RTBHighAreaSegments_5, RTBHighAreaSegments_10, RTBHighAreaSegments_15, RTBHighAreaSegments_20, RTBHighAreaSegments_25}
            ' Button i stands for 5 * (i + 1) segments, from 5 up to 25. For example, LowSegments
            ' = 15 gives i = 2 and presses RTBLowAreaSegments_15. A count outside 5 to 25, or not
            ' a multiple of 5, leaves the whole row released.
            For i As Integer = 0 To myLowButtons.Length - 1
                myLowButtons(i).Pressed = (MyDistributionAnalysis.LowSegments = 5 * (i + 1))
                myHighButtons(i).Pressed = (MyDistributionAnalysis.HighSegments = 5 * (i + 1))
            Next
        End If
        ' The colours are written for both new and existing analyses, and the analysis is read
        ' with no Nothing check, so the caller must pass one.
        RCPReferenceColor.Color = MyDistributionAnalysis.ReferenceColor
        RCPLowAreaColor.Color = MyDistributionAnalysis.LowColor
        RCPHighAreaColor.Color = MyDistributionAnalysis.HighColor
        ' Cleared before InitialiseDistribution, so that colour changes made by the user
        ' afterwards are handled again.
        mvarFirstPass = False
        Me.InitialiseDistribution()
    End Sub
End Class
