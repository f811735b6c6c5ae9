#Region " Imports "

Imports Cydalio.Common
Imports Cydalio.Common.Windows.Forms
Imports C1.Win.C1Chart
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data
Imports Cydalio.DBServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation

#End Region

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, _
               Cydalio.Win.OLAP.IDistributionAnalysisEvents, _
               Cydalio.Win.OLAP.IDAXTableEvents, _
               Cydalio.Win.OLAP.IRankTrendTableEvents, _
               IPowerPanel, _
               Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, _
               Cydalio.Win.OLAP.ISQLTableEvents

#Region " Declarations "

#End Region

#Region " Event Handlers "


    ''' <summary>
    ''' Returns without running when there is no description, no dependent variable, no pivot table,
    ''' or no measures.
    ''' </summary>
    Friend Sub OnDistributionRun(ByVal MySender As Object, ByVal e As System.EventArgs) Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents.OnDistributionRun

        Dim MyDistributionAnalysis As IDistributionAnalysis
        Dim MyPivotTable As PivotTable
        Dim MyDescriptionNull As Boolean

        MyDistributionAnalysis = DirectCast(Me.DistributionAnalysis, IDistributionAnalysis)
        MyDescriptionNull = MyDistributionAnalysis.Description Is Nothing

        If MyDescriptionNull = True Then Exit Sub

        If MyDistributionAnalysis.DependentVariable.Count <= 0 Then Exit Sub

        MyPivotTable = Me.PivotTable

        If MyPivotTable Is Nothing Then Exit Sub

        If MyPivotTable.PivotData.PivotMeasures.Count <= 0 Then Exit Sub

        MyPivotTable.DoThisOperation(PivotTableOperations.Distribution_Run, MyDistributionAnalysis)

    End Sub

#End Region

#Region " Public Procedures "

    ''' <summary>
    ''' Fills the caller's array in place, so it must already be allocated. Each step adds one
    ''' rounded delta, so the first entry is already one step past the start colour and the start
    ''' colour itself never appears. Colours come out fully opaque.
    ''' </summary>
    Private Sub CreateGradientColors(ByRef MyColors() As Color, ByVal MyStartColor As Color, ByVal MyEndColor As Color)

        Dim MyDeltaRed As Integer
        Dim MyDeltaBlue As Integer
        Dim MyDeltaGreen As Integer

        Dim MyEndRed As Integer
        Dim MyEndBlue As Integer
        Dim MyEndGreen As Integer

        Dim MyRed As Integer
        Dim MyBlue As Integer
        Dim MyGreen As Integer
        Dim I As Integer

        MyRed = MyStartColor.R

        MyGreen = MyStartColor.G

        MyBlue = MyStartColor.B

        MyEndRed = MyEndColor.R

        MyEndGreen = MyEndColor.G

        MyEndBlue = MyEndColor.B

        ' Delta is the channel span divided by the array length, then rounded by CInt, which
        ' rounds halves to even. With red going 0 to 255 over 5 entries the delta is 51, giving
        ' 51, 102, 153, 204, 255. Over 10 entries, 25.5 rounds to 26, so the last value would
        ' reach 260 and is clamped. An empty array makes this divide by zero, and CInt then throws
        ' OverflowException.
        MyDeltaRed = CInt((MyEndRed - MyRed) / MyColors.Length)

        MyDeltaGreen = CInt((MyEndGreen - MyGreen) / MyColors.Length)

        MyDeltaBlue = CInt((MyEndBlue - MyBlue) / MyColors.Length)

        For I = MyColors.GetLowerBound(0) To MyColors.GetUpperBound(0)

            MyRed = MyRed + MyDeltaRed

            MyGreen = MyGreen + MyDeltaGreen

            MyBlue = MyBlue + MyDeltaBlue

            ' Rounding can push a channel past 0..255, and Color.FromArgb throws outside that
            ' range, so each channel is clamped before use.
            If MyRed > 255 Then

                MyRed = 255

            End If

            If MyGreen > 255 Then

                MyGreen = 255

            End If

            If MyBlue > 255 Then

                MyBlue = 255

            End If

            If MyRed < 0 Then

                MyRed = 0

            End If

            If MyGreen < 0 Then

                MyGreen = 0

            End If

            If MyBlue < 0 Then

                MyBlue = 0

            End If

            MyColors(I) = Color.FromArgb(MyRed, MyGreen, MyBlue)

        Next

    End Sub

#End Region

End Class
