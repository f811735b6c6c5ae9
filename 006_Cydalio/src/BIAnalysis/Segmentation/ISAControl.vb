' Exposes what a segmentation display control offers to its data side: the level collection,
' container, node size, node-count limits and gradient colour pairs. The root, data, parent and
' summary nodes each have a read-only pair of colours. Only the general pair and the gradient mode
' can be set.
Imports Cydalio.Common.Analysis
Imports Cydalio.Win.Controls

Namespace BIAnalysis.Segmentation
Public Interface ISAControl

#Region "Versions Properties"

    ReadOnly Property SALevels() As SegmentationLevels
    Property SANodeSize() As SANodeSizeEnum
    ReadOnly Property SAContainer() As SAContainer

    Property BackColor1 As System.Drawing.Color
    Property BackColor2 As System.Drawing.Color
    Property GradientMode As LinearGradientMode
    ReadOnly Property RootBackColor1 As System.Drawing.Color
    ReadOnly Property RootBackColor2 As System.Drawing.Color
    ReadOnly Property DataBackColor1 As System.Drawing.Color
    ReadOnly Property DataBackColor2 As System.Drawing.Color
    ReadOnly Property ParentBackColor1 As System.Drawing.Color
    ReadOnly Property ParentBackColor2 As System.Drawing.Color
    ReadOnly Property SummaryBackColor1 As System.Drawing.Color
    ReadOnly Property SummaryBackColor2 As System.Drawing.Color

#End Region

    ReadOnly Property MaxNodes() As Integer
    ReadOnly Property MaxMembers() As Integer

End Interface
End Namespace
