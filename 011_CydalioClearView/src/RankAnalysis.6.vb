' Left out (README): the rank analysis form (the Solutions explorer opens DialogDesignRankAnalysis): nothing that builds creates it.
Option Strict Off
Option Explicit On

Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Partial Public Class RankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements IColorSchema
    Implements IImageList
    Implements ISuperToolTip
#Region "Code Contained in Rank Analysis Part 009 Class"
#Region "Controls Declarations"
#End Region
#End Region
End Class
