' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from RankAnalysis.5.vb.

Imports System.ComponentModel
Imports C1.Win.C1Ribbon
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.BIAnalysis.RankStability
Imports C1.Win.C1Command

Partial Public Class RankAnalysis

    <Browsable(False)> Public Overridable ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum
        Get
            Return m_Settings.License
        End Get
    End Property

End Class
