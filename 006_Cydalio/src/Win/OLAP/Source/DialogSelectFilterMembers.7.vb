Imports Cydalio.Common
Imports Cydalio.Common.Helper
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Global
Imports Cydalio.Connectors.Base
Imports Cydalio.Win.Controls.Global
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP.Common

Namespace Win.OLAP.Source

Partial Public Class DialogSelectFilterMembers
    Inherits C1RibbonForm
    Implements IColorSchema

#Region "Initialize"
#End Region

End Class
End Namespace
