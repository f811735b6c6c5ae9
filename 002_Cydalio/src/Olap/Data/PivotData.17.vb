Namespace Olap.Data
Partial Public Class PivotData

End Class
End Namespace
