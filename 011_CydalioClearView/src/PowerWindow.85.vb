' Keeps the ribbon's segmentation-analysis node-size buttons in step with the segmentation control
' of the current report sheet. It also exposes the segmentation of the measure held in a ribbon
' button's Tag. The control is looked up from the current sheet on each access, so the handler
' does nothing when no sheet or control is present.
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Input
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart3D
Imports Cydalio.Olap.Data
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Olap.Client
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports PowerPanels.Repositories
Imports Cydalio.Common


Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema

    ''' <summary>
    ''' Shared click handler for the three node-size buttons; the sender identifies which size to
    ''' apply.
    ''' </summary>
    Private Sub OnSegAnalysisNodeSize(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim SA As SegmentationControl

        If MySender Is Nothing Then Return

        SA = Me.SegmentationControl
        If SA Is Nothing Then
            Return
        End If

        ' All three buttons are cleared first so only one ends up pressed, acting as a radio
        ' group.
        RTBSegAnalysisNodeSizeSmall.Pressed = False
        RTBSegAnalysisNodeSizeMedium.Pressed = False
        RTBSegAnalysisNodeSizeLarge.Pressed = False

        Select Case True
            Case MySender Is RTBSegAnalysisNodeSizeSmall
                SA.SANodeSize = SANodeSizeEnum.Small
            Case MySender Is RTBSegAnalysisNodeSizeMedium
                SA.SANodeSize = SANodeSizeEnum.Medium
            Case MySender Is RTBSegAnalysisNodeSizeLarge
                SA.SANodeSize = SANodeSizeEnum.Large
        End Select

        ' The pressed state is taken from the control's size after the change. If the sender
        ' matched none of the buttons, the button for the existing size is pressed again instead
        ' of all staying cleared.
        Select Case Me.SegmentationControl.SANodeSize
            Case SANodeSizeEnum.Small
                RTBSegAnalysisNodeSizeSmall.Pressed = True
            Case SANodeSizeEnum.Medium
                RTBSegAnalysisNodeSizeMedium.Pressed = True
            Case SANodeSizeEnum.Large
                RTBSegAnalysisNodeSizeLarge.Pressed = True
        End Select
    End Sub

    '
    ' Measure: is is a bit tricky where to return the Measure from. For newer framework, we should use the
    '          current Object to Decipher. 
    '
    Public ReadOnly Property Segmentation() As Cydalio.Olap.Data.Segmentation
        Get
            If RSBSegSelectedMeasure.Tag Is Nothing Then
                Return Nothing
            End If
            ' Compares exact types, so a Tag holding a subclass of PivotMeasure also yields
            ' Nothing.
            If Not RSBSegSelectedMeasure.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure) Then
                Return Nothing
            End If
            Return CType(RSBSegSelectedMeasure.Tag, Cydalio.Olap.Data.PivotMeasure).Segmentation
        End Get
    End Property

    ''' <summary>
    ''' True when the window has a pivot table or a segmentation control; either one is enough.
    ''' </summary>
    Private Function IsSegmentationControl() As Boolean
        If Not Me.PivotTable Is Nothing Then Return True
        If Not Me.SegmentationControl Is Nothing Then Return True
        Return False
    End Function

    Public ReadOnly Property SegmentationControl() As SegmentationControl Implements ISegmentationControlEvents.SegmentationControl
        Get
            ' Resolved from the current sheet each time, so the result follows sheet switches and
            ' is Nothing when no sheet is active.
            Dim ACt As CVReportSheet = Me.CurrentSheet
            If ACt Is Nothing Then Return Nothing
            Return ACt.SegmentationControl
        End Get
    End Property


End Class
