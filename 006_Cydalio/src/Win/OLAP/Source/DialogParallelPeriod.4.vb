Option Explicit On
Option Strict On

Imports Cydalio.Data
Imports Cydalio.Common.Constants
Imports ODM = Cydalio.Connectors.Olap
Imports ODA = Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls
Imports CGM = Cydalio.Common.General
Imports CG = Cydalio.Common.Constants.Global_Renamed
Imports CRS = Cydalio.Win.OLAP.Resources

Namespace Win.OLAP.Source

Partial Public Class DialogParallelPeriod
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Common.IColorSchema

#Region "Private Variables"
#End Region


#Region "Constructor"
#End Region

End Class

End Namespace
