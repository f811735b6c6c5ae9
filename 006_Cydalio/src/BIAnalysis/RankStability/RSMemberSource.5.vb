Imports Cydalio.BIAnalysis.Solutions

Imports C1.Win.C1Chart

Namespace BIAnalysis.RankStability
Partial Public Class RSMemberSource
    Inherits System.Windows.Forms.UserControl
    Implements Cydalio.Common.IColorSchema

End Class
End Namespace
