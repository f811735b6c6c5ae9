Imports System.Linq
Imports Cydalio.Solutions.Statistics
Imports Cydalio.Common
Imports Cydalio.Common.Monitor
Imports Cydalio.Common.ArrayUtility
Imports Cydalio.Connectors.Olap


Namespace BIAnalysis.RankStability
Partial Public Class RSMemberSource
    Inherits UserControl
    Implements IColorSchema

#Region " Interface Implements "

#End Region

End Class
End Namespace
