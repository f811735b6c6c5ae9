' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from RankAnalysis.2.vb.

Imports C1.C1Excel
Imports C1.Win
Imports C1.Win.C1Command
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.SQL
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class RankAnalysis

    ''' <summary>
    ''' Creates the distribution table on first access and caches it. While creation is not possible
    ''' or fails, it returns Nothing and tries again on the next access.
    ''' </summary>
    Public Overridable ReadOnly Property DistributionTable() As Cydalio.Win.OLAP.PivotTable
        Get
            If Me.mvarDistributionTable Is Nothing = False Then
                Return mvarDistributionTable
            End If

            ' The cached field is known to be Nothing at this point, so this returns Nothing until
            ' a client profile exists.
            If Me.CurrentClientProfile Is Nothing Then
                Return mvarDistributionTable
            End If

            If RefToEmptyString(Me.CurrentClientProfile) Is Nothing Then
                Return Nothing
            End If

            ' Initialize Analysis.
            mvarDistributionTable = InitializeAnalysis(RefToEmptyString(Me.CurrentClientProfile), Me.CurrentClientProfile, QueryUsageMode.Default)

            ' If InitializeAnalysis returns Nothing, nothing is cached, so the next access
            ' attempts creation again.
            If Me.mvarDistributionTable Is Nothing Then
                Return mvarDistributionTable
            End If

            ' A table created after the form's scheme was set would otherwise keep its default
            ' colours, because the ColorSchema setter only reaches tables that already exist.
            mvarDistributionTable.ColorSchema = Me.ColorSchema
            mvarDistributionTable.ImageList = Caller.ImageList16

            ' Set DockStyle
            mvarDistributionTable.Dock = DockStyle.Fill
            mvarDistributionTable.Parent = Me.SPDistribution
            Me.SPDistribution.Controls.Add(mvarDistributionTable)

            Return mvarDistributionTable
        End Get
    End Property

End Class
