' Left out (README): written for another segmentation editor (a repository-backed SegmentationControl with department/product perspectives, pnlSegmentation and node-size toggles; a language text table Segmentation*Text/Menu*Text and node-size menus no file holds); the editor's own versions are in PowerSegmentation.Gaps.vb; moved line for line from PowerSegmentation.8.vb.

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Runtime
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

Partial Public Class PowerSegmentation

    ''' <summary>
    ''' Reapplies every caption from the current language texts. Call it after the language changes
    ''' so the window matches.
    ''' </summary>
    Public Sub ResetLanguage() _
       Implements ILocalization.ResetLanguage

        Dim rp As Boolean

        Me.SPCubeObjects.Text = SegmentationCubeObjectsText
        Me.SPCubeObjects.ToolTipText = SegmentationCubeObjectsText

        Me.PageDimensions.Text = SegmentationDimensionsText
        Me.PageMeasures.Text = SegmentationMeasuresText
        Me.PageSets.Text = SegmentationSetsText

        Me.RTHome.Text = SegmentationHomeText

        Me.RGGeneral.Text = SegmentationGeneralText
        Me.RGMeasureGroup.Text = SegmentationMeasureGroupText
        Me.RGClear.Text = SegmentationClearText

        Me.MenuSave.Text = MenuSaveText
        Me.MenuExecute.Text = MenuExecuteText
        Me.MenuClearAll.Text = MenuClearAllText
        Me.MenuHelp.Text = MenuHelpText

        Me.RCBMeasureGroup.Label = SegmentationMeasureGroupLabelText

        ' The node-size items are checked for Nothing before their captions are set, so this also
        ' runs when they have not been created.
        rp = (Me.MenuNodeSizeSmall IsNot Nothing)
        If (rp) Then
            Me.MenuNodeSizeSmall.Text = NodeSizeSmallText
        End If

        rp = (Me.MenuNodeSizeMedium IsNot Nothing)
        If (rp) Then
            Me.MenuNodeSizeMedium.Text = NodeSizeMediumText
        End If

        rp = (Me.MenuNodeSizeLarge IsNot Nothing)
        If (rp) Then
            Me.MenuNodeSizeLarge.Text = NodeSizeLargeText
        End If

    End Sub

End Class
