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

    Private Sub OnDistributionSelectedMeasure(ByVal MySender As Object, _
                                               ByVal e As System.EventArgs)

        Dim MyTitle As String
        Dim MyDistributionAnalysis As IDistributionAnalysis
        Dim MyEditButton As C1.Win.C1Ribbon.RibbonButton
        Dim ItemFound As Boolean
        Dim MyMenu As C1.Win.C1Ribbon.RibbonMenu
        Dim MyPivotMeasure As PivotMeasure
        Dim MyPivotMeasures As PivotMeasures
        Dim MyPivotTable As PivotTable
        Dim MyRemoveButton As C1.Win.C1Ribbon.RibbonButton
        Dim IncludeInTable As Boolean
        Dim MyDialog As DialogSelectPivotMeasure
        Dim Item As C1.Win.C1Ribbon.RibbonItem


        MyPivotTable = GetPivotTable()
        If MyPivotTable Is Nothing Then Return
        If MyPivotTable.PivotData.PivotMeasures Is Nothing Then Return
        If MyPivotTable.PivotData.PivotMeasures.Count <= 0 Then Return
        MyPivotMeasures = CType(MyPivotTable.PivotData.PivotMeasures.Clone(), PivotMeasures)
        If MyPivotMeasures Is Nothing Then Return
        If MyPivotMeasures.Count <= 0 Then Return
        MyPivotMeasure = Nothing
        MyDialog = New DialogSelectPivotMeasure(Me)
        Try
            MyDialog.SetPivotMeasureSelector(ImageList, MyPivotMeasures)
            MyDialog.ShowDialog(Me)
            If MyDialog.IsSelected Then
                MyPivotMeasure = CType(MyDialog.PivotMeasure, PivotMeasure)
            End If
        Finally
            If Not (MyDialog Is Nothing) Then
                MyDialog.Dispose()
            End If
        End Try
        If MyPivotMeasure Is Nothing Then Return
        MyTitle = MyPivotMeasure.Title
        ' Only the split button's caption is shortened; a 25-character title shows its first 20
        ' characters plus "...". The menu entry below keeps the full title.
        If MyTitle.Length > 20 Then
            RSBDistributionSelected.Text = MyTitle.Substring(0, System.Math.Min(20, MyTitle.Length)) & "..."
        Else
            RSBDistributionSelected.Text = MyPivotMeasure.Title
        End If
        RSBDistributionSelected.Tag = MyPivotMeasure
        ' Statistics and the distribution analysis are set up only the first time a measure is
        ' chosen.
        If MyPivotMeasure.DescriptiveStatistics Is Nothing Then
            MyPivotTable.PrepareDescriptiveStatistics(MyPivotMeasure)
            MyPivotMeasure.InitialiseDistributionAnalysis()
        End If
        IncludeInTable = Not MyPivotMeasure.ExcludeFromTable
        MyDistributionAnalysis = CType(MyPivotMeasure.DistributionAnalysis, IDistributionAnalysis)
        If MyDistributionAnalysis Is Nothing Then Return
        CallDistributionAnalysis(MyDistributionAnalysis, IncludeInTable)
        ' A measure is listed once, matched by NewName without regard to case. The analysis above
        ' still runs for a measure that is already listed.
        ItemFound = False
        If RSBDistributionSelected.Items.Count > 0 Then
            For Each Item In RSBDistributionSelected.Items
                ' Only items whose Tag is exactly a PivotMeasure are compared, so the header label
                ' is skipped.
                If Item.Tag IsNot Nothing AndAlso Item.Tag.GetType() Is GetType(PivotMeasure) Then
                    If CType(Item.Tag, PivotMeasure).NewName.ToUpper().Equals(MyPivotMeasure.NewName.ToUpper()) Then
                        ItemFound = True
                        Exit For
                    End If
                End If
            Next
        End If
        If ItemFound Then Return
        ' The header label goes in only while the list is empty, so it stays the first item.
        If RSBDistributionSelected.Items.Count = 0 Then
            RSBDistributionSelected.Items.Add(New C1.Win.C1Ribbon.RibbonLabel("Remove/Edit"))
        End If
        MyMenu = New C1.Win.C1Ribbon.RibbonMenu()
        MyMenu.Tag = MyPivotMeasure
        MyMenu.Text = MyTitle
        MyMenu.SmallImage = ImageList16.Images(77)
        MyEditButton = New C1.Win.C1Ribbon.RibbonButton(GetCaption(642))
        ' Each action finds its measure through the button's Tag.
        MyEditButton.Tag = MyPivotMeasure
        AddHandler MyEditButton.Click, AddressOf Me.OnEditDistribution
        MyMenu.Items.Add(MyEditButton)
        MyRemoveButton = New C1.Win.C1Ribbon.RibbonButton(Language.GetName(622))
        MyRemoveButton.SmallImage = ImageList16.Images(7)
        MyRemoveButton.Tag = MyPivotMeasure
        AddHandler MyRemoveButton.Click, AddressOf Me.OnRemoveDistribution
        MyMenu.Items.Add(MyRemoveButton)
        RSBDistributionSelected.Items.Add(MyMenu)
        UpdateDistributionRibbon()
    End Sub

    ''' <summary>
    ''' Runs only when the segmentation control has a measure and at least one interval.
    ''' </summary>
    Friend Sub OnDistributionRun(ByVal MySender As Object, _
                                 ByVal e As System.EventArgs) _
               Implements IDistributionAnalysisEvents.OnDistributionRun

        Dim MyDistributionAnalysis As IDistributionAnalysis
        Dim MyPivotTable As PivotTable

        MyDistributionAnalysis = CType(GetSegmentationControl(), IDistributionAnalysis)
        If MyDistributionAnalysis.PivotMeasure Is Nothing Then Return
        If MyDistributionAnalysis.Intervals.Count <= 0 Then Return
        MyPivotTable = GetPivotTable()
        If MyPivotTable Is Nothing Then Return
        If MyPivotTable.PivotData.PivotMeasures.Count <= 0 Then Return
        MyPivotTable.HandlePivotTableOperation(PivotTableOperations.Distribution, MyDistributionAnalysis)
    End Sub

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

        ' Each step is the channel difference divided by the colour count and rounded by CInt,
        ' which rounds halves to even. For example, red going from 0 to 255 over 10 colours gives
        ' 25.5, so the step is 26. An empty array makes the division infinite or NaN, and CInt
        ' then throws OverflowException.
        RedStep = CInt(CDbl(StopRed - StartRed) / CDbl(MyColors.Length))
        GreenStep = CInt(CDbl(StopGreen - StartGreen) / CDbl(MyColors.Length))
        BlueStep = CInt(CDbl(StopBlue - StartBlue) / CDbl(MyColors.Length))

        ' The first entry is already one step past the start colour, so the start colour itself
        ' never appears. Entries are written into the caller's array in place.
        For Direction = MyColors.GetLowerBound(0) To MyColors.GetUpperBound(0) Step 1
            StartRed = StartRed + RedStep
            StartGreen = StartGreen + GreenStep
            StartBlue = StartBlue + BlueStep

            ' Rounding can push a channel past its end value; in the example above the tenth red
            ' would be 260. Clamping keeps every channel within 0 to 255 so Color.FromArgb accepts
            ' it.
            If StartRed > 255 Then
                StartRed = 255
            End If
            If StartGreen > 255 Then
                StartGreen = 255
            End If
            If StartBlue > 255 Then
                StartBlue = 255
            End If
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
