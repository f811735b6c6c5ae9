' Extends the PowerPanels ribbon form with the distribution-analysis parts of its workflow.
' OnDistributionSelectedMeasure lets the user pick a pivot measure and builds that measure's
' statistics on first use. It then makes the measure's analysis current and adds one Edit/Remove
' submenu per measure to the RSBDistributionSelected ribbon control. OnDistributionRun hands the
' current analysis to the pivot table to run. Both handlers rely on Me.PivotTable, and
' CreateGradientColors fills a caller-sized colour array with a linear blend.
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

    Private Sub OnDistributionSelectedMeasure(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim MyLabelRibbonLabel As String
        Dim MyDistributionAnalysis As IDistributionAnalysis
        Dim MyEditRibbonButton As C1.Win.C1Ribbon.RibbonButton
        Dim MyAlreadyExist As Boolean
        Dim MyMenu As C1.Win.C1Ribbon.RibbonMenu
        Dim MyPivotMeasure As PivotMeasure
        Dim MyPivotMeasures As PivotMeasures
        Dim MyPivotTable As PivotTable
        Dim MyRemoveRibbonButton As C1.Win.C1Ribbon.RibbonButton
        Dim MyIsNewDistribution As Boolean
        Dim MyDialogSelectPivotMeasure As DialogSelectPivotMeasure
        Dim MyRibbonItem As C1.Win.C1Ribbon.RibbonItem
        Dim MyEnumerator As System.Collections.IEnumerator

        MyPivotTable = Me.PivotTable

        If MyPivotTable Is Nothing Then Exit Sub

        If MyPivotTable.PivotData.PivotMeasures Is Nothing Then Exit Sub

        If MyPivotTable.PivotData.PivotMeasures.Count <= 0 Then Exit Sub

        ' The dialog is given a clone of the pivot table's measure collection, not the live
        ' collection.
        MyPivotMeasures = MyPivotTable.PivotData.PivotMeasures.Clone

        If MyPivotMeasures Is Nothing Then Exit Sub

        If MyPivotMeasures.Count <= 0 Then Exit Sub

        MyPivotMeasure = Nothing

        MyDialogSelectPivotMeasure = New DialogSelectPivotMeasure(Me.ColorSchema)

        Try

            Call MyDialogSelectPivotMeasure.Initialise(Me.ImageList16, MyPivotMeasures)

            MyDialogSelectPivotMeasure.ShowDialog(Me)

            If MyDialogSelectPivotMeasure.DialogOk Then

                MyPivotMeasure = MyDialogSelectPivotMeasure.PivotMeasure

            End If

        Finally

            ' The dialog is disposed on every path, including when Initialise or ShowDialog
            ' throws; a cancelled dialog leaves MyPivotMeasure as Nothing.
            If Not MyDialogSelectPivotMeasure Is Nothing Then
                MyDialogSelectPivotMeasure.Dispose()
            End If

        End Try

        If MyPivotMeasure Is Nothing Then Exit Sub

        MyLabelRibbonLabel = MyPivotMeasure.Caption

        ' Only the button text is shortened. A 25-character caption shows its first 20 characters
        ' plus "...", while the submenu built below keeps the full caption.
        If Len(MyLabelRibbonLabel) > 20 Then

            RSBDistributionSelected.Text = MyLabelRibbonLabel.Substring(0, System.Math.Min(20, Len(MyLabelRibbonLabel))) & "..."

        Else

            RSBDistributionSelected.Text = MyPivotMeasure.Caption

        End If

        RSBDistributionSelected.Tag = MyPivotMeasure

        ' Statistics and the distribution analysis are created only the first time a measure is
        ' chosen. A measure that already has DescriptiveStatistics reuses its existing analysis.
        If MyPivotMeasure.DescriptiveStatistics Is Nothing Then

            MyPivotTable.PrepareDescriptiveStatistics(MyPivotMeasure)

            MyPivotMeasure.CreateDistributionAnalysis()

        End If

        ' The flag is read before SetDistributionAnalysis, so that call can tell a new
        ' distribution from one the user already defined.
        MyIsNewDistribution = Not MyPivotMeasure.IsDistributionDefined

        MyDistributionAnalysis = DirectCast(MyPivotMeasure.DistributionAnalysis, IDistributionAnalysis)

        If MyDistributionAnalysis Is Nothing Then Exit Sub

        Call Me.SetDistributionAnalysis(MyDistributionAnalysis, MyIsNewDistribution)

        ' The selected analysis is already current at this point. The steps below only decide
        ' whether the measure still needs its own submenu.
        MyAlreadyExist = False

        If RSBDistributionSelected.Items.Count > 0 Then

            Try

                MyEnumerator = RSBDistributionSelected.Items.GetEnumerator

                While MyEnumerator.MoveNext

                    MyRibbonItem = CType(MyEnumerator.Current, C1.Win.C1Ribbon.RibbonItem)

                    ' The "Remove/Edit" header label has no Tag and is skipped. Only items whose
                    ' Tag is exactly of type PivotMeasure are compared, and two measures match
                    ' when their Measure.UniqueName strings are equal.
                    If Not MyRibbonItem.Tag Is Nothing AndAlso MyRibbonItem.Tag.GetType Is GetType(PivotMeasure) Then

                        If String.Equals(DirectCast(MyRibbonItem.Tag, PivotMeasure).Measure.UniqueName, MyPivotMeasure.Measure.UniqueName) Then
                            MyAlreadyExist = True
                            Exit While
                        End If

                    End If

                End While

            Finally

                ' The enumerator is disposed only if it implements IDisposable, whether or not the
                ' loop exits early.
                If TypeOf MyEnumerator Is IDisposable Then
                    DirectCast(MyEnumerator, IDisposable).Dispose()
                End If

            End Try

        End If

        If MyAlreadyExist = True Then Exit Sub

        ' The header label is inserted once, before the first measure menu, so it always sits at
        ' the top of the list.
        If RSBDistributionSelected.Items.Count = 0 Then

            RSBDistributionSelected.Items.Add(New C1.Win.C1Ribbon.RibbonLabel("Remove/Edit"))

        End If

        ' The menu and both of its buttons carry the same PivotMeasure in Tag. This lets
        ' OnEditDistribution and OnRemoveDistribution find their measure, and lets the duplicate
        ' check above match later selections.
        MyMenu = New C1.Win.C1Ribbon.RibbonMenu
        MyMenu.Tag = MyPivotMeasure
        MyMenu.Text = MyLabelRibbonLabel
        MyMenu.SmallImage = Me.ImageList16.Images(77)

        MyEditRibbonButton = New C1.Win.C1Ribbon.RibbonButton(My.Resources.Edit)
        MyEditRibbonButton.Tag = MyPivotMeasure

        AddHandler MyEditRibbonButton.Click, AddressOf OnEditDistribution

        MyMenu.Items.Add(MyEditRibbonButton)

        MyRemoveRibbonButton = New C1.Win.C1Ribbon.RibbonButton(My.Resources.Remove)
        MyRemoveRibbonButton.SmallImage = Me.ImageList16.Images(7)
        MyRemoveRibbonButton.Tag = MyPivotMeasure

        AddHandler MyRemoveRibbonButton.Click, AddressOf OnRemoveDistribution

        MyMenu.Items.Add(MyRemoveRibbonButton)

        RSBDistributionSelected.Items.Add(MyMenu)

        Call Me.SetDistributionButtons()

    End Sub


    ''' <summary>
    ''' Returns without running when there is no description, no dependent variable, no pivot table,
    ''' or no measures; after a run the distribution explorer (once opened) shows the ranges' cells.
    ''' </summary>
    Friend Sub OnDistributionRun(ByVal MySender As Object, ByVal e As System.EventArgs) Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents.OnDistributionRun

        Dim MyDistributionAnalysis As IDistributionAnalysis
        Dim MyPivotTable As PivotTable
        Dim MyDescriptionNull As Boolean

        ' Every guard exits quietly, so a run needs a description, at least one dependent
        ' variable, a pivot table and at least one pivot measure.
        MyDistributionAnalysis = Me.DistributionAnalysis
        MyDescriptionNull = MyDistributionAnalysis.Description Is Nothing

        If MyDescriptionNull = True Then Exit Sub

        If MyDistributionAnalysis.DependentVariable.Count <= 0 Then Exit Sub

        MyPivotTable = Me.PivotTable

        If MyPivotTable Is Nothing Then Exit Sub

        If MyPivotTable.PivotData.PivotMeasures.Count <= 0 Then Exit Sub

        ' DistributionAnalysisChanged is called only after the pivot table has run the operation.
        MyPivotTable.DoThisOperation(PivotTableOperations.Distribution_Run, MyDistributionAnalysis)
        Me.DistributionAnalysisChanged(Me, EventArgs.Empty)

    End Sub

#End Region

#Region " Public Procedures "

    ''' <summary>
    ''' MyColors must already be sized by the caller, with at least one element, because its length
    ''' divides the colour distance. Only its elements are overwritten.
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

        ' The step is the whole distance divided by the element count and rounded by CInt. From
        ' black to red with 5 elements, the step is 255/5 = 51, giving red values 51, 102, 153,
        ' 204 and 255. The first colour is therefore already one step past the start colour.
        MyDeltaRed = CInt((MyEndRed - MyRed) / MyColors.Length)

        MyDeltaGreen = CInt((MyEndGreen - MyGreen) / MyColors.Length)

        MyDeltaBlue = CInt((MyEndBlue - MyBlue) / MyColors.Length)

        For I = MyColors.GetLowerBound(0) To MyColors.GetUpperBound(0)

            MyRed = MyRed + MyDeltaRed

            MyGreen = MyGreen + MyDeltaGreen

            MyBlue = MyBlue + MyDeltaBlue

            ' Rounding can overshoot the end colour. From black to red with 2 elements,
            ' CInt(127.5) rounds to 128, so the second red value would be 256; this check clamps
            ' it to 255, and the checks below clamp each channel to the 0–255 range Color.FromArgb
            ' accepts.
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
