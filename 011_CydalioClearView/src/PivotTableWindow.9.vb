' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports Cydalio.Common.Core
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.VectorImages
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Core
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1Command
Imports C1.Win.C1Report
Imports C1.Win.C1Report.Printing
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls.Editors.TextBox
Imports Cydalio.Win.Controls.Editors

Partial Public Class PivotTableWindow
    Inherits C1RibbonForm
    Implements IStatusBar, ISegmentationControlEvents, IDistributionAnalysisEvents, IPivotTableEvents, Cydalio.Common.IColorSchema, Cydalio.Common.ILocalization, Cydalio.Common.ISuperToolTip, Cydalio.Common.IImageList

#Region " Controls "

#End Region

#Region " Distribution Analysis Events "

    ''' <summary>
    ''' Runs when a measure is picked for distribution analysis. It lets the user choose one
    ''' measure, shows it on the ribbon, runs its analysis, and adds one Edit/Remove submenu per
    ''' measure, keyed by the measure field's UniqueName.
    ''' </summary>
    Private Sub OnDistributionSelectedMeasure(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyTable As PivotTable = Me.PivotTable
        If MyTable Is Nothing Then Return
        If MyTable.SelectedMeasures Is Nothing Then Return
        If MyTable.SelectedMeasures.Count <= 0 Then Return

        ' The dialog receives a clone of the selected measures rather than the table's own
        ' collection.
        Dim MyMeasures As PivotMeasures = CType(MyTable.SelectedMeasures.Clone(), PivotMeasures)
        If MyMeasures Is Nothing Then Return
        If MyMeasures.Count <= 0 Then Return

        Dim MyMeasure As PivotMeasure = Nothing
        Using MySelect As New DialogSelectPivotMeasure(Me.ColorSchema)
            MySelect.Initialize(Me.MainForm, MyMeasures)
            MySelect.ShowDialog(Me)
            If MySelect.HasSelection Then MyMeasure = MySelect.SelectedMeasure
        End Using
        If MyMeasure Is Nothing Then Return

        Dim MyCaption As String = MyMeasure.Caption
        ' A caption longer than 20 characters is cut to its first 20 characters plus "..." (a
        ' 25-character caption becomes 23 characters). The full caption is still used for the
        ' submenu text below.
        If MyCaption.Length > 20 Then
            Me.RSBDistributionSelected.Text = MyCaption.Substring(0, Math.Min(20, MyCaption.Length)) & "..."
        Else
            Me.RSBDistributionSelected.Text = MyMeasure.Caption
        End If
        ' The Tag holds the chosen PivotMeasure, not just its caption.
        Me.RSBDistributionSelected.Tag = MyMeasure

        ' Statistics are built only when the measure has none yet, so a measure picked again
        ' reuses its existing statistics.
        If MyMeasure.DescriptiveStatistics Is Nothing Then
            MyTable.PrepareDescriptiveStatistics(MyMeasure)
            MyMeasure.UpdateStatistics()
        End If

        ' Checked before RunDistributionAnalysis, so the flag reflects the state before this run.
        Dim IsDistButtonNotAdded As Boolean = Not ContainsDistribution(MyMeasure)
        Dim MyDistribution As IDistributionAnalysis = CType(MyMeasure.Distribution, IDistributionAnalysis)
        If MyDistribution Is Nothing Then Return

        Me.RunDistributionAnalysis(MyDistribution, IsDistButtonNotAdded)

        ' Looks for an existing submenu for this measure. Only items whose Tag is exactly of type
        ' PivotMeasure are compared, so the untagged header label is skipped.
        Dim IsFound As Boolean = False
        If Me.RSBDistributionSelected.Items.Count > 0 Then
            For Each MyItem As C1.Win.C1Ribbon.RibbonItem In Me.RSBDistributionSelected.Items
                If MyItem.Tag IsNot Nothing AndAlso MyItem.Tag.GetType() Is GetType(PivotMeasure) Then
                    If String.Equals(CType(MyItem.Tag, PivotMeasure).Field.UniqueName, MyMeasure.Field.UniqueName) Then
                        IsFound = True
                        Exit For
                    End If
                End If
            Next
        End If
        ' A measure already listed gets no second submenu, though its analysis has still been run
        ' above.
        If IsFound Then Return

        ' The header label is added only when the list is empty, which puts it ahead of every
        ' submenu.
        If Me.RSBDistributionSelected.Items.Count = 0 Then
            Me.RSBDistributionSelected.Items.Add(New C1.Win.C1Ribbon.RibbonLabel("Remove/Edit"))
        End If

        Dim DropDown1 As New C1.Win.C1Ribbon.RibbonMenu
        DropDown1.Tag = MyMeasure
        DropDown1.Text = MyCaption
        DropDown1.SmallImage = Me.MainForm.ImageList.GetImage(75)

        ' The edit and remove buttons both carry the measure in Tag, so OnEditDistribution and
        ' OnRemoveDistribution can tell which entry was clicked.
        Dim RDSEditCurrent1 As New C1.Win.C1Ribbon.RibbonButton(ManageDistribution.EditDistribution)
        RDSEditCurrent1.Tag = MyMeasure
        AddHandler RDSEditCurrent1.Click, AddressOf OnEditDistribution
        DropDown1.Items.Add(RDSEditCurrent1)

        Dim RDSRemoveCurrent1 As New C1.Win.C1Ribbon.RibbonButton(ManageDistribution.Delete)
        RDSRemoveCurrent1.SmallImage = Me.MainForm.ImageList.GetImage(7)
        RDSRemoveCurrent1.Tag = MyMeasure
        AddHandler RDSRemoveCurrent1.Click, AddressOf OnRemoveDistribution
        DropDown1.Items.Add(RDSRemoveCurrent1)

        Me.RSBDistributionSelected.Items.Add(DropDown1)

        Me.RefreshRibbon()
    End Sub



    ''' <summary>
    ''' Fills MyColors in place, moving one fixed step per element from the start colour toward the
    ''' end colour. Only R, G and B are used, so every colour is fully opaque.
    ''' </summary>
    Private Sub CreateGradientColors(ByRef MyColors() As Color, ByVal MyStartColor As Color, ByVal MyEndColor As Color)

        Dim red1 As Integer = 0
        Dim green1 As Integer = 0
        Dim blue1 As Integer = 0
        Dim i As Integer
        Dim red2 As Integer = 0
        Dim green2 As Integer = 0
        Dim blue2 As Integer = 0

        Dim X As Integer
        Dim Y As Integer
        Dim Z As Integer

        red1 = MyStartColor.R
        green1 = MyStartColor.G
        blue1 = MyStartColor.B

        red2 = MyEndColor.R
        green2 = MyEndColor.G
        blue2 = MyEndColor.B

        ' Each step is the channel difference divided by the array length and rounded by CInt. For
        ' example, red 0 to 100 over four colours gives a step of 25.
        X = CInt((red2 - red1) / MyColors.Length)
        Y = CInt((green2 - green1) / MyColors.Length)
        Z = CInt((blue2 - blue1) / MyColors.Length)

        For i = MyColors.GetLowerBound(0) To MyColors.GetUpperBound(0)

            ' The step is added before each element is stored, so the first element is one step
            ' past the start colour. In the red example the values are 25, 50, 75 and 100.
            red1 = red1 + X
            green1 = green1 + Y
            blue1 = blue1 + Z
            ' Rounding can push a channel past its limits, so each channel is clamped to 0–255
            ' before calling Color.FromArgb.
            If red1 > 255 Then red1 = 255
            If green1 > 255 Then green1 = 255
            If blue1 > 255 Then blue1 = 255
            If red1 < 0 Then red1 = 0
            If green1 < 0 Then green1 = 0
            If blue1 < 0 Then blue1 = 0
            MyColors(i) = Color.FromArgb(red1, green1, blue1)
        Next

    End Sub

#End Region

End Class
