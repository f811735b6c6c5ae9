Imports Cydalio.Common
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.DBServer
Imports C1.Win.C1Chart
Imports Cydalio.OlapServer
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
    Partial Public Class FormFunctions

        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements IColorSchema

#Region "Update Set Function"

#End Region

    End Class

End Namespace
