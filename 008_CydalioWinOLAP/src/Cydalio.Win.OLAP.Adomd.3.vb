Imports Cydalio.Common
Imports Cydalio.Olap.Common
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Core
Imports C1.Win.C1FlexGrid


''' <summary>
''' Pivot grid that draws indicator images in data cells of an ADOMD.NET-backed pivot.
''' </summary>
Partial Public Class AdomdPivotTable

    Inherits PivotTable






End Class
