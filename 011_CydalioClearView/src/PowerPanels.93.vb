' Keeps the ribbon's segmentation controls, the current sheet's segmentation control and the
' SegmentationExplorer lists in step. Node-size buttons set the size on the control and then
' re-check whichever button matches the size the control reports. The selected-measure button's
' Tag supplies the active segmentation. Reset and run events from the segmentation control rewrite
' or extend the explorer's lists and forward the segmentation to the control. SegmentationControl
' is re-read from CurrentSheet on every access, so each step depends on a sheet being current at
' that moment.
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

#Region " Windows Form Designer generated code "

#End Region

    Private Sub OnSegAnalysisNodeSize(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim MySegmentationControl As Cydalio.BIAnalysis.Segmentation.SegmentationControl

        If MySender Is Nothing Then Exit Sub

        MySegmentationControl = SegmentationControl
        If MySegmentationControl Is Nothing Then
            ' No Segmentationcontrol.........
            Exit Sub
        End If

        ' All three buttons are cleared first so that at most one ends up checked. The check comes
        ' from the size the control actually holds, so a sender that is none of the three buttons
        ' just redisplays the current size.
        RTBSegAnalysisNodeSizeSmall.Checked = False
        RTBSegAnalysisNodeSizeMedium.Checked = False
        RTBSegAnalysisNodeSizeLarge.Checked = False

        Select Case True
            Case MySender Is RTBSegAnalysisNodeSizeSmall
                MySegmentationControl.SANodeSize = Cydalio.BIAnalysis.Segmentation.SANodeSizeEnum.Small
            Case MySender Is RTBSegAnalysisNodeSizeMedium
                MySegmentationControl.SANodeSize = Cydalio.BIAnalysis.Segmentation.SANodeSizeEnum.Medium
            Case MySender Is RTBSegAnalysisNodeSizeLarge
                MySegmentationControl.SANodeSize = Cydalio.BIAnalysis.Segmentation.SANodeSizeEnum.Large
        End Select

        ' This re-reads the property from the current sheet rather than using the local copy. If
        ' the control reports a size outside the three cases, no button stays checked.
        Select Case SegmentationControl.SANodeSize
            Case Cydalio.BIAnalysis.Segmentation.SANodeSizeEnum.Small
                RTBSegAnalysisNodeSizeSmall.Checked = True
            Case Cydalio.BIAnalysis.Segmentation.SANodeSizeEnum.Medium
                RTBSegAnalysisNodeSizeMedium.Checked = True
            Case Cydalio.BIAnalysis.Segmentation.SANodeSizeEnum.Large
                RTBSegAnalysisNodeSizeLarge.Checked = True
        End Select
    End Sub


#Region " Chartdata, Highlight, Resetsegmentation, RuSegmentation etc "
    Public ReadOnly Property Segmentation() As Cydalio.Olap.Data.Segmentation
        Get
            ' Returns Nothing when the Tag is empty or holds anything but a PivotMeasure.
            Dim FUnCheckedMeasure As Boolean = RSBSegSelectedMeasure.Tag Is Nothing
            If FUnCheckedMeasure Then Return Nothing
            ' The exact type comparison with Is also rejects subclasses of PivotMeasure.
            FUnCheckedMeasure = Not RSBSegSelectedMeasure.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure)
            If FUnCheckedMeasure Then Return Nothing
            Return CType(CType(RSBSegSelectedMeasure.Tag, Cydalio.Olap.Data.PivotMeasure).Segmentation, Cydalio.Olap.Data.Segmentation)
        End Get
    End Property

    Private Function IsSegmentationControl() As Boolean
        Dim FPresent As Boolean

        ' Gives the same result as testing SegmentationControl against Nothing, so it also depends
        ' on the current sheet.
        FPresent = Not SegmentationControl Is Nothing
        If FPresent Then
            IsSegmentationControl = True
        Else
            IsSegmentationControl = False
        End If
        Return IsSegmentationControl

    End Function
    Public ReadOnly Property SegmentationControl() As Cydalio.BIAnalysis.Segmentation.SegmentationControl Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.SegmentationControl
        Get

            Dim MyCVReportSheet As Cydalio.Win.OLAP.Source.CVReportSheet = Me.CurrentSheet
            Dim FNothing As Boolean = MyCVReportSheet Is Nothing

            ' With no current sheet there is no control, and callers here treat Nothing as "do
            ' nothing".
            If FNothing Then Return Nothing
            Return MyCVReportSheet.SegmentationControl
        End Get
    End Property

    Public Sub OnResetSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation) Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.OnResetSegmentation

        Dim FOtherSegmentation As Boolean
        Dim FNothing As Boolean

        FNothing = MySegmentation Is Nothing
        If FNothing Then Exit Sub

        ' All four explorer lists are cleared, but only three are refilled below, so
        ' SegmentationNodes stays empty after a reset. The lists change even when no segmentation
        ' control exists.
        SegmentationExplorer.ActiveSegmentations.Clear()
        SegmentationExplorer.FilterSegmentations.Clear()
        SegmentationExplorer.HighlightSegmentations.Clear()
        SegmentationExplorer.SegmentationNodes.Clear()

        SegmentationExplorer.ActiveSegmentations.Add(MySegmentation)
        SegmentationExplorer.FilterSegmentations.Add(MySegmentation)
        SegmentationExplorer.HighlightSegmentations.Add(MySegmentation)

        ' The control is reset only when the segmentation's measure has a segmentation whose name
        ' equals this one. String.Equals is case-sensitive, so a measure holding "A" and an
        ' incoming "a" leaves the control untouched.
        If MySegmentation.PivotMeasure Is Nothing Then Exit Sub

        FOtherSegmentation = True
        If MySegmentation.PivotMeasure.IsSegmentationDefined Then
            If MySegmentation.PivotMeasure.Segmentation.Name.Equals(MySegmentation.Name) Then
                FOtherSegmentation = False
            End If
        End If

        Select Case True
            Case Not SegmentationControl Is Nothing
                If Not FOtherSegmentation Then
                    SegmentationControl.ResetSegmentation(MySegmentation)
                End If
        End Select
    End Sub
    Public Sub OnRunSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation) Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.OnRunSegmentation

        ' The explorer lists are added to without being cleared, so earlier runs stay listed.
        ' Without a segmentation control, the lists are left unchanged.
        Select Case True
            Case Not SegmentationControl Is Nothing
                ' The run happens before the lists are extended, so if RunSegmentation throws, the
                ' explorer lists stay as they were.
                SegmentationControl.RunSegmentation(MySegmentation)
                SegmentationExplorer.ActiveSegmentations.Add(MySegmentation)
                SegmentationExplorer.FilterSegmentations.Add(MySegmentation)
                SegmentationExplorer.HighlightSegmentations.Add(MySegmentation)
            Case Else
                Exit Sub
        End Select

    End Sub
#End Region
End Class
