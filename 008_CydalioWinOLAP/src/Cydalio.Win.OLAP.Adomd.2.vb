Partial Public Class AdomdPivotTable
	Inherits Cydalio.Win.OLAP.PivotTable




	' ====================================================================================================

End Class
