Imports Cydalio.Connectors
Imports Cydalio.Common
Imports Cydalio.Common.Extensions.ExtensionsDatabaseUtils
Imports Cydalio.Win.Controls.ExtensionsControls
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP.Source
Partial Public Class DialogSearchMembersComplex
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

#Region "  Private / Public Variables "

#End Region


#Region "  Methods & Properties "

#End Region

End Class
End Namespace
