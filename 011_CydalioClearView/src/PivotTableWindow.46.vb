Imports Cydalio.Common.Analysis
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports C1.Win.C1Command
Imports Cydalio.Solutions
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Math.Statistics
Imports Lormetro.Common
Imports Cydalio.Win.Connection
Imports Lormetro.Core


Partial Public Class PivotTableWindow
  Inherits C1.Win.C1Ribbon.C1RibbonForm

End Class
