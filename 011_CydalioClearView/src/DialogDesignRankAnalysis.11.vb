Imports Cydalio.Common

Imports Cydalio.Common.Constants

Imports Cydalio.Olap.Data

Imports Cydalio.BIAnalysis

Imports Cydalio.BIAnalysis.Constants

Imports Cydalio.BIAnalysis.RankStability

Imports Cydalio.Connectors.Olap

Imports Cydalio.OlapParser

Imports Cydalio.Win.Common

Imports Cydalio.Win.Controls

Imports Cydalio.Win.Controls.CSharp

Imports Cydalio.Win.OLAP

Imports Cydalio.Olap.Server

Imports Cydalio.Win.OLAP.Source

Imports Cydalio.ClearView.My.Resources

Partial Public Class DialogDesignRankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISuperToolTip, IDesignOlapReport, IColorSchema, ILicense, ILocalization

#Region " Variables declaration "

#End Region

End Class
