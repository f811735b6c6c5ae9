' Part of the PowerWindow ribbon form. It starts a distribution analysis on the current pivot
' table once the analysis and the pivot data are ready. It also fills a caller-supplied color
' array with a linear gradient between two colors. The two methods share no state.
Imports System.Net.Mail
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Imports C1.C1Excel
Imports C1.Win
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1InputPanel
Imports C1.Win.C1SuperTooltip

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.DBServer
Imports Cydalio.Olap.Data

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm


    ''' <summary>
    ''' Starts the run only when a distribution analysis with a measure exists, its segments total
    ''' more than zero and the current pivot table has measures; otherwise it returns without doing
    ''' anything.
    ''' </summary>
    Friend Sub OnDistributionRun(ByVal MySender As Object, _
                                 ByVal e As System.EventArgs) _
               Implements IDistributionAnalysisEvents.OnDistributionRun

        Dim MyDistributionAnalysis As IDistributionAnalysis
        Dim MyPivotTable As PivotTable

        MyDistributionAnalysis = Me.DistributionAnalysis
        If MyDistributionAnalysis Is Nothing OrElse MyDistributionAnalysis.PivotMeasure Is Nothing Then Return
        ' Low and high segment counts are summed, so one of them may be zero as long as the total
        ' is positive.
        If MyDistributionAnalysis.LowSegments + MyDistributionAnalysis.HighSegments <= 0 Then Return
        MyPivotTable = Me.PivotTable
        If MyPivotTable Is Nothing Then Return
        If MyPivotTable.PivotData.PivotMeasures.Count <= 0 Then Return
        ' The analysis object itself is passed as the operation's argument, and the pivot table
        ' performs the computation.
        MyPivotTable.DoThisOperation(PivotTableOperations.Distribution_Run, MyDistributionAnalysis)
    End Sub

    ''' <summary>
    ''' Overwrites every slot of the caller's array; the array's length sets the number of gradient
    ''' steps.
    ''' </summary>
    Private Sub CreateGradientColors(ByRef MyColors As System.Drawing.Color(), _
                                     ByVal MyStartColor As Color, _
                                     ByVal MyEndColor As Color)

        Dim Direction As Integer
        Dim BlueStep As Integer
        Dim GreenStep As Integer
        Dim RedStep As Integer
        Dim StartBlue As Integer
        Dim StartGreen As Integer
        Dim StartRed As Integer
        Dim StopBlue As Integer
        Dim StopGreen As Integer
        Dim StopRed As Integer

        StartRed = MyStartColor.R
        StartGreen = MyStartColor.G
        StartBlue = MyStartColor.B

        StopRed = MyEndColor.R
        StopGreen = MyEndColor.G
        StopBlue = MyEndColor.B

        ' Each channel's step is the start-to-end difference divided by the array length, rounded
        ' to an integer; for example, red from 0 to 100 over 4 slots gives a step of 25.
        RedStep = CInt(CDbl(StopRed - StartRed) / CDbl(MyColors.Length))
        GreenStep = CInt(CDbl(StopGreen - StartGreen) / CDbl(MyColors.Length))
        BlueStep = CInt(CDbl(StopBlue - StartBlue) / CDbl(MyColors.Length))

        ' Each entry already includes one step, so in the example above red runs 25, 50, 75, 100
        ' and the start color itself never appears.
        For Direction = MyColors.GetLowerBound(0) To MyColors.GetUpperBound(0) Step 1
            StartRed = StartRed + RedStep
            StartGreen = StartGreen + GreenStep
            StartBlue = StartBlue + BlueStep

            ' Rounding can overshoot the end color: red from 250 to 255 over 3 slots rounds 5/3 to
            ' a step of 2, giving 252, 254, then 256 clamped to 255.
            If StartRed > 255 Then
                StartRed = 255
            End If
            If StartGreen > 255 Then
                StartGreen = 255
            End If
            If StartBlue > 255 Then
                StartBlue = 255
            End If
            ' Descending gradients can overshoot below zero the same way: 5 to 0 over 3 slots
            ' steps by -2, giving 3, 1, then -1 clamped to 0.
            If StartRed < 0 Then
                StartRed = 0
            End If
            If StartGreen < 0 Then
                StartGreen = 0
            End If
            If StartBlue < 0 Then
                StartBlue = 0
            End If

            MyColors(Direction) = Color.FromArgb(StartRed, StartGreen, StartBlue)
        Next
    End Sub

End Class
