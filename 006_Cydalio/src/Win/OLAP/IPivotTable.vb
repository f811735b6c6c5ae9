' Boolean display switches for a grid table: header and fixed row or column visibility, automatic
' row and column resizing, cell merging on each axis, and plus/minus images.
Namespace Win.OLAP
''' <summary>
'''     Shared properties between the PivotTable and RankTrendTable controls
''' </summary>
Public Interface IPivotTable

#Region "Version Properties"

    Property ShowHeaders As Boolean
    Property ShowFixedRows() As Boolean
    Property ShowFixedColumns() As Boolean
    Property AutoResizeRows() As Boolean
    Property AutoResizeColumns() As Boolean
    Property AllowMergingOnRows() As Boolean
    Property AllowMergingOnColumns() As Boolean
    Property ShowPlusMinusImages() As Boolean

#End Region

End Interface
End Namespace
