Imports Cydalio.Solutions.SolutionsBase
Imports Cydalio.Common
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.Editors

Namespace BIAnalysis.RankStability

    Partial Public Class RankQuadrantGraph
        Inherits RankAnalysisScrollableControl



    End Class

End Namespace
