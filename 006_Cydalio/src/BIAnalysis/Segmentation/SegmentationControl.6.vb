' Handles segmentation-level removal and repainting. Before a level is removed it goes to
' RemoveSuperLevel, and after removal the layout is recalculated and the whole control is
' invalidated. Redraw repaints only one node's area, optionally recalculating first, while a
' resize always recalculates before a full repaint.
Imports System.Drawing.Drawing2D
Imports Cydalio.Common.Utils
Imports Cydalio.Olap.Utils
Imports Cydalio.Connectors
Imports DEC = Cydalio.Connectors
Imports Cydalio.Connectors.Db
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer.Data
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports System.Windows.Forms

Namespace BIAnalysis.Segmentation
    Partial Public MustInherit Class SegmentationControl
        Inherits SAScrollableControl
        Implements ILocalization, IOlapInfo, IQuery, IColorSchema, ISuperToolTip, INewWindow, ILicense, IQueryHistory, IImageList


        'My Event Handlers
#Region "Event Handlers"
        Protected Overridable Sub OnRemovingLevel(ByVal MyIndex As Integer, ByVal MyLevel As SegmentationLevel)
            ' A null level is ignored, so RemoveSuperLevel is never called with Nothing.
            If MyLevel Is Nothing Then Exit Sub
            'Add Event Handlers
            AddHandler MyLevel.PropertyChanged, AddressOf OnLevelPropertyChanged
            RemoveSuperLevel(MyLevel)
        End Sub
        Protected Overridable Sub OnRemovedLevel(ByVal MyIndex As Integer, ByVal MyLevel As SegmentationLevel)
            ' For a null level, both the recalculation and the repaint are skipped.
            If MyLevel Is Nothing Then Exit Sub
            ' Layout is recalculated before invalidating, so the repaint uses the remaining
            ' levels' positions.
            Recalculate()
            Me.Invalidate(True)
        End Sub
#End Region
        'My Public Methods
#Region "Public Methods"
        Public Sub Redraw(ByVal MyNode As SegmentationNode, Optional ByVal MyRecalculate As Boolean = False)
            If MyRecalculate Then Recalculate()
            ' Bounds is read after any recalculation, so the invalidated area is the node's
            ' current position on the inner container.
            Me.SAContainerControl.Invalidate(MyNode.Bounds, True)
        End Sub
        Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
            Call MyBase.OnResize(e)
            ' Node positions are recalculated before the whole control is redrawn, so the redraw
            ' uses the new size.
            Recalculate()
            Me.Invalidate(True)
        End Sub
#End Region


    End Class
End Namespace
