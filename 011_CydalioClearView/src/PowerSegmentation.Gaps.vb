' PowerSegmentation: members its own code uses and no file of the first commit holds (issue 12).

Partial Public Class PowerSegmentation

    ' Fields its InitializeComponent creates and no file declares.
    Friend WithEvents C1RibbonApplicationMenu1 As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents C1SBSeperator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents HeaderFilterData As Cydalio.Win.Controls.CPHeader
    Friend WithEvents HeaderMeasureData As Cydalio.Win.Controls.CPHeader
    Friend WithEvents HeaderRowData As Cydalio.Win.Controls.CPHeader
    Friend WithEvents HeaderTable As Cydalio.Win.Controls.CPHeader

End Class
