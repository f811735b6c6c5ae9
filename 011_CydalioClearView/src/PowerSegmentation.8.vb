#Region " Imports "

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Runtime
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

#End Region

Partial Public Class PowerSegmentation
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISegmentationControlEvents
    Implements ISuperToolTip
    Implements IDesignOlapReport
    Implements IStatusBar
    Implements ILocalization
    Implements ILicense
    Implements IImageList
    Implements IColorSchema

#Region " RTBAnalysisNodeSize_OnClick "
#End Region

#Region " Properties "

    <Category("Tooltips"),
       Description("Display Tooltips on Segmentation Navigation Form")>
    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip _
       Implements ISuperToolTip.C1SuperTooltip
        Get
            Return Me.SuperTooltip
        End Get
    End Property

    Public Property ShowToolTips() As Boolean _
       Implements ISuperToolTip.ShowToolTips
        Get
            ' The value always comes from the opening panel through Caller, so Caller must be set
            ' before this is read.
            Return Me.Caller.ShowToolTips
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    <Category("Tooltips"),
       Description("Display Tooltips")>
    Public ReadOnly Property License() As LicenseEnum _
       Implements ILicense.License
        Get
            Return Me.Caller.License
        End Get
    End Property

    <Category("BIAnalysis.General"),
       Description("Display Tooltips")>
    Public ReadOnly Property ImageList32() As ImageList _
       Implements IImageList.ImageList32
        Get
            ' The 16, 24 and 32 image list properties all return the same ILMain list.
            Return ILMain
        End Get
    End Property

    <Category("BIAnalysis.General"),
       Description("Display Tooltips")>
    Public ReadOnly Property ImageList16() As ImageList _
       Implements IImageList.ImageList16
        Get
            Return ILMain
        End Get
    End Property

    <Category("BIAnalysis.General"),
       Description("Display Tooltips")>
    Public ReadOnly Property ImageList24() As ImageList _
       Implements IImageList.ImageList24
        Get
            Return ILMain
        End Get
    End Property

    <Category("BIAnalysis.General"),
       Description("Display Tooltips")>
    Public Property ColorSchema() As ColorSchemaEnum _
       Implements IColorSchema.ColorSchema
        Get
            ' The colour scheme always follows Caller. Assigning a value here does not change what
            ' is returned.
            Return Me.Caller.ColorSchema
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
        End Set
    End Property

    <Category("BIAnalysis.General"),
       Description("Language-ID")>
    Public Property Languages() As LanguageEnum _
       Implements ILocalization.Languages

#End Region

#Region " ResetLanguage "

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

#End Region

#Region " Aliases "

    Private Sub MenuHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any failure to open the help page is caught, so the click never raises an error.
        Try
            System.Diagnostics.Process.Start("http://www.analysis-help.example/help/powersegmentation-2")
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
