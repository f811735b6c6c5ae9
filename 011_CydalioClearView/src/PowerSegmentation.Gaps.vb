Imports Cydalio.Common
Imports Cydalio.BIAnalysis.Segmentation

' PowerSegmentation: members its own code uses and no file of the first commit holds (issue 12).

Partial Public Class PowerSegmentation

    ' Fields its InitializeComponent creates and no file declares.
    Friend WithEvents C1RibbonApplicationMenu1 As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents C1SBSeperator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents HeaderFilterData As Cydalio.Win.Controls.CPHeader
    Friend WithEvents HeaderMeasureData As Cydalio.Win.Controls.CPHeader
    Friend WithEvents HeaderRowData As Cydalio.Win.Controls.CPHeader
    Friend WithEvents HeaderTable As Cydalio.Win.Controls.CPHeader


    ' The segmentation control: 008's AdomdSegmentationControl on the editor's data source and analysis, shown in the table panel.
    Public ReadOnly Property SegmentationControl As BIAnalysis.Segmentation.SegmentationControl Implements ISegmentationControlEvents.SegmentationControl
        Get
            If Me.mvarSegmentationControl Is Nothing AndAlso mvarDataSource IsNot Nothing Then
                Me.mvarSegmentationControl = BIAnalysis.Segmentation.AdomdSegmentationControl.CreateInstance(mvarDataSource, Me.SAData)
                Me.mvarSegmentationControl.ColorSchema = Me.ColorSchema
                Me.mvarSegmentationControl.Dock = DockStyle.Fill
                Me.SPTable.Controls.Add(Me.mvarSegmentationControl)
            End If
            Return Me.mvarSegmentationControl
        End Get
    End Property

    ' The editor keeps its designer's captions: no language text table holds others.
    Public Sub ResetLanguage() Implements ILocalization.ResetLanguage
    End Sub

End Class
