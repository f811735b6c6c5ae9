' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
#Region "Imports"
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Common.Analysis


Imports Cydalio.Olap.Data
Imports System.Windows.forms
Imports Cydalio.Win.Olap.Source

#End Region

Partial Public Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar
    Implements IDesignOlapReport
    Implements Common.ISuperToolTip
    Implements Common.ILocalization
    Implements Common.IImageList
    Implements Common.IColorSchema


#Region "Segmentation"

    ''' <summary>
    ''' Resets the segmentation menu
    ''' </summary>
    Private Sub ResetSegmentationMenus(ByVal MySegmentationMeasures As PivotMeasures)

#Region "Defensive"
        ' Nothing or an empty list leaves the split button exactly as the caller left it, which is
        ' hidden after the parameterless overload has reset it.
        If IsNothing(MySegmentationMeasures) Then Exit Sub
        If MySegmentationMeasures.Count = 0 Then
            Exit Sub
        Else
            RSBSegSelectedMeasure.Visible = True
        End If
#End Region

        Dim myRBMenu As C1.Win.C1Ribbon.RibbonMenu
        Dim SegDescription As String

        ' Each measure that carries a segmentation gets its own submenu, so the menu holds one
        ' entry per segmented measure.
        For Each myMeasure As PivotMeasure In MySegmentationMeasures
            If myMeasure.HasSegmentation Then
                SegDescription = CStr(myMeasure.Segmentation.Description)
                ' The caller clears Tag beforehand, so only the first segmented measure in the
                ' list becomes the selected one and sets the button caption.
                If RSBSegSelectedMeasure.Tag Is Nothing Then
                    ' Captions longer than 20 characters are cut. A 25-character description
                    ' becomes its first 20 characters plus "...", which gives 23 characters.
                    If SegDescription.Length <= 20 Then
                        RSBSegSelectedMeasure.Text = myMeasure.Segmentation.Description
                    Else
#Region "Modifications to split button menus"
                        RSBSegSelectedMeasure.Text = _
                            SegDescription.Substring(0, System.Math.Min(20, SegDescription.Length)) & "..."
#End Region
                    End If

                    ' Tag holds the selected PivotMeasure itself, which the Segmentation property
                    ' and the parameterless overload read back later.
                    RSBSegSelectedMeasure.Tag = myMeasure
                End If

                ' The header label is added only while the item list is still empty, so it appears
                ' once above all the per-measure submenus.
                If RSBSegSelectedMeasure.Items.Count = 0 Then
                    RSBSegSelectedMeasure.Items.Add(New C1.Win.C1Ribbon.RibbonLabel("Remove/Edit"))
                End If

                'Add the remove/edit menuitem
                myRBMenu = New C1.Win.C1Ribbon.RibbonMenu
                ' The submenu shows the full description, even when the button caption was
                ' truncated.
                myRBMenu.Text = SegDescription
                myRBMenu.SmallImage = Me.ImageList.Images(75)

                Dim myEditItem As New C1.Win.C1Ribbon.RibbonButton(My.Resources.Edit)
                ' Edit and Remove both carry the measure in Tag, so their shared handlers can tell
                ' which segmentation the click refers to.
                myEditItem.Tag = myMeasure
                AddHandler myEditItem.Click, AddressOf Me.OnEditSelectedSegmentation
                myRBMenu.Items.Add(myEditItem)

                Dim myRemoveItem As C1.Win.C1Ribbon.RibbonButton
                myRemoveItem = New C1.Win.C1Ribbon.RibbonButton(My.Resources.Remove)
                myRemoveItem.SmallImage = Me.ImageList.Images(7)
                myRemoveItem.Tag = myMeasure
                AddHandler myRemoveItem.Click, AddressOf Me.OnRemoveSelectedSegmentation
                myRBMenu.Items.Add(myRemoveItem)

                RSBSegSelectedMeasure.Items.Add(myRBMenu)
            End If
        Next
    End Sub

    Private Sub OnRTBSelectedSegment(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim SegID As Common.Analysis.SegementationCellEnum
        Dim Selectedsegmentation As Cydalio.Olap.Data.Segmentation = Nothing

        ' All ten view toggles are released before the guards run, so an early exit leaves none of
        ' them pressed.
        RTBSegViewSelectedA.Pressed = False
        RTBSegViewSelectedB.Pressed = False
        RTBSegViewSelectedC.Pressed = False
        RTBSegViewSelectedD.Pressed = False
        RTBSegViewSelectedE.Pressed = False
        RTBSegViewSelectedF.Pressed = False
        RTBSegViewSelectedG.Pressed = False
        RTBSegViewSelectedH.Pressed = False
        RTBSegViewSelectedI.Pressed = False
        RTBSegViewSelectedJ.Pressed = False

        If MySender Is Nothing Then Exit Sub
        If Not Me.SegmentationEnabled Then Exit Sub

        Selectedsegmentation = Me.SegmentationControl.Model.Segmentation
        If Selectedsegmentation Is Nothing Then Exit Sub

        ' ARows is the fallback when the sender is not one of the ten view toggles, so that case
        ' behaves like a click on A.
        SegID = SegementationCellEnum.SegmentationARows

        If MySender Is RTBSegViewSelectedA Then
            SegID = SegementationCellEnum.SegmentationARows
        ElseIf MySender Is RTBSegViewSelectedB Then
            SegID = SegementationCellEnum.SegmentationColumns
        ElseIf MySender Is RTBSegViewSelectedC Then
            SegID = SegementationCellEnum.SegmentationPageLayout
        ElseIf MySender Is RTBSegViewSelectedD Then
            SegID = SegementationCellEnum.SegmentationMeasure
        ElseIf MySender Is RTBSegViewSelectedE Then
            SegID = SegementationCellEnum.SegmentationDate
        ElseIf MySender Is RTBSegViewSelectedF Then
            SegID = SegementationCellEnum.SegmentationScorecard
        ElseIf MySender Is RTBSegViewSelectedG Then
            SegID = SegementationCellEnum.SegmentationHierachy
        ElseIf MySender Is RTBSegViewSelectedH Then
            SegID = SegementationCellEnum.SegmentationPages
        ElseIf MySender Is RTBSegViewSelectedI Then
            SegID = SegementationCellEnum.SegmentationMember
        ElseIf MySender Is RTBSegViewSelectedJ Then
            SegID = SegementationCellEnum.SegmentationSimulation
        End If


        ' Pressed states are set from the chosen SegID rather than from the sender, so exactly one
        ' toggle ends up pressed.
        RTBSegViewSelectedA.Pressed = (SegID = SegementationCellEnum.SegmentationARows)
        RTBSegViewSelectedB.Pressed = (SegID = SegementationCellEnum.SegmentationColumns)
        RTBSegViewSelectedC.Pressed = (SegID = SegementationCellEnum.SegmentationPageLayout)
        RTBSegViewSelectedD.Pressed = (SegID = SegementationCellEnum.SegmentationMeasure)
        RTBSegViewSelectedE.Pressed = (SegID = SegementationCellEnum.SegmentationDate)
        RTBSegViewSelectedF.Pressed = (SegID = SegementationCellEnum.SegmentationScorecard)
        RTBSegViewSelectedG.Pressed = (SegID = SegementationCellEnum.SegmentationHierachy)
        RTBSegViewSelectedH.Pressed = (SegID = SegementationCellEnum.SegmentationPages)
        RTBSegViewSelectedI.Pressed = (SegID = SegementationCellEnum.SegmentationMember)
        RTBSegViewSelectedJ.Pressed = (SegID = SegementationCellEnum.SegmentationSimulation)


        ' Navigation runs first; then the control switches to tab index 4 and its data source is
        ' initialised with the model's segmentation and the chosen cell.
        Me.OnNavigationTo(Nothing, EventArgs.Empty)

        Me.SegmentationControl.TabControl.SelectedIndex = 4

        ' The control's DataSource must be a SegmentationSegmentSource, because DirectCast throws
        ' InvalidCastException for any other type.
        DirectCast(Me.SegmentationControl.DataSource, SegmentationSegmentSource).Initialise(Selectedsegmentation, SegID)

    End Sub

    ''' <summary>
    ''' Reads the measure stored in the split button's Tag by ResetSegmentationMenus and returns
    ''' that measure's segmentation, or Nothing when no measure is selected.
    ''' </summary>
    Public ReadOnly Property Segmentation() As Cydalio.Olap.Data.Segmentation
        Get
#Region "Defensive"
            If Me.RSBSegSelectedMeasure.Tag Is Nothing Then Return Nothing
            ' The check compares exact runtime types, so a Tag whose type derives from
            ' PivotMeasure also returns Nothing.
            If Me.RSBSegSelectedMeasure.Tag.GetType IsNot GetType(PivotMeasure) Then Return Nothing
#End Region
            Return DirectCast(Me.RSBSegSelectedMeasure.Tag, PivotMeasure).Segmentation
        End Get
    End Property

    ''' <summary>
    ''' Resets those menu controls that deal with segmentation.
    ''' </summary>
    Private Sub ResetSegmentationMenus()
        Dim MySegmentationMeasure As PivotMeasure
        Dim MySelectedSegmentation As Cydalio.Olap.Data.Segmentation
        Dim MySegmentationMeasures As PivotMeasures
        Dim State As Boolean

        ' With no measures in the pivot table, nothing is reset at all, so the earlier ribbon
        ' state remains.
        If Me.PivotTable.Measures.Count = 0 Then Exit Sub
        ' Segmentation display is turned off first, and every type and view button is hidden and
        ' released. ShowSegmentation at the end may bring them back.
        Me.PivotTable.SegmentationVisible = False

        State = False
        RTBSegTypeSimple.Visible = State
        RTBSegTypeContribution.Visible = State
        RTBSegTypeMembers.Visible = State
        RTBSegTypeSimple.Pressed = False
        RTBSegTypeContribution.Pressed = False
        RTBSegTypeMembers.Pressed = False

        RBSegViewSimulationSource.Visible = State
        RBSegViewDefault.Visible = State
        RBSegViewContribution.Visible = State
        RBSegViewMembers.Visible = State

        RTSegViewSelected.Visible = State

        'Set the selected segmentation measure bar
        RSBSegSelectedMeasure.Text = "(none)"
        ' The split button is emptied and untagged before the overload runs, because that overload
        ' treats a Nothing Tag as "no measure selected yet".
        RSBSegSelectedMeasure.Tag = Nothing
        RSBSegSelectedMeasure.Items.Clear()
        RSBSegSelectedMeasure.Visible = False
        RSBSegSelectedMeasure.Tag = Nothing
        RSBSegSelectedMeasure.Visible = False

        MySegmentationMeasures = New PivotMeasures
        ' Select Case True runs only the first true branch. Measures come from Report when it
        ' exists, otherwise from DesignReport, and the list stays empty when both are Nothing.
        Select Case True
            Case Me.Report IsNot Nothing
                For Each myPivotMeasure As PivotMeasure In Me.Report.Measures
                    If myPivotMeasure.IsSegmentationMeasure Then MySegmentationMeasures.Add(myPivotMeasure)
                Next
            Case Me.DesignReport IsNot Nothing
                For Each myPivotMeasure As PivotMeasure In Me.DesignReport.Measures
                    If myPivotMeasure.IsSegmentationMeasure Then MySegmentationMeasures.Add(myPivotMeasure)
                Next
        End Select

        ' This call fills the split button and, when any segmented measure exists, tags the first
        ' one as selected.
        ResetSegmentationMenus(MySegmentationMeasures)

        ' The segmentation control is usable only when the overload managed to select a measure.
        Me.SegmentationControl.Enabled = (RSBSegSelectedMeasure.Tag IsNot Nothing)

        If RSBSegSelectedMeasure.Tag Is Nothing Then Exit Sub
        ' TryCast returns Nothing instead of throwing when Tag is not a PivotMeasure, and the
        ' guard on the next line stops there.
        MySegmentationMeasure = TryCast(RSBSegSelectedMeasure.Tag, PivotMeasure)
        If IsNothing(MySegmentationMeasure) Then Exit Sub
        If Not MySegmentationMeasure.HasSegmentation Then Exit Sub

        MySelectedSegmentation = MySegmentationMeasure.Segmentation
        ' The first segmented measure's segmentation is shown, with False as the second argument.
        If MySelectedSegmentation IsNot Nothing Then Me.ShowSegmentation(MySelectedSegmentation, False)
    End Sub

#End Region

End Class
