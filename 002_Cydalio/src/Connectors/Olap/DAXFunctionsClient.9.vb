Namespace Connectors.Olap
Partial Public Class DAXFunctionsClient

End Class
End Namespace
