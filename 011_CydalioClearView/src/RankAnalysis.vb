' Left out (README): the rank analysis form (the Solutions explorer opens DialogDesignRankAnalysis): nothing that builds creates it.
Imports System.ComponentModel
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.RankStability
Imports C1.Win.C1Ribbon

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.ISuperToolTip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Designer-placed controls are declared WithEvents so that event handlers elsewhere in this
    ''' partial class can attach to them with Handles clauses, and Friend lets other code in the
    ''' same assembly reach them.
    ''' </summary>
    Friend WithEvents TPCurrentMember As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TPQuadrantGraph As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents SPDistribution As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHDistribution As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SPStatistics As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHStatistics As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SPGCurrentMember As Cydalio.Win.Controls.SmartPanelGrouper
    Friend WithEvents SPVDataTrend As Cydalio.Win.Controls.SmartPanelViewer
    Friend WithEvents SPVRankTrend As Cydalio.Win.Controls.SmartPanelViewer
    Friend WithEvents SPRankDistribution As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents SPTrendDataGraph As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents SPRankBehaviourGraph As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHRankBehaviour As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SPRankTrendGraph As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHRankTrend As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CPHRankDistribution As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CPHDataTrend As Cydalio.Win.Controls.CPHeader
    ''' <summary>
    ''' The field shares its type's name, and inside this class the bare name refers to the field,
    ''' so the type has to be reached through its namespace.
    ''' </summary>
    Friend WithEvents RankAnalysisControl As Cydalio.BIAnalysis.RankStability.RankAnalysisControl
    Friend WithEvents SmartPanelViewer1 As Cydalio.Win.Controls.SmartPanelViewer
    Friend WithEvents SPTrendDataGrid As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents SPRankBehaviourGrid As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents SPRankTrendGrid As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHTrendDataGrid As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CPHRankBehaviourGrid As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CPHRankTrendGrid As Cydalio.Win.Controls.CPHeader

    ''' <summary>
    ''' Like every mvar field below, it starts as Nothing until assigned, since VB fields take their
    ''' type's default value.
    ''' </summary>
    Private mvarRSData As Cydalio.BIAnalysis.RankStability.RSData
    ''' <summary>
    ''' A Boolean field starts as False.
    ''' </summary>
    Private mvarFirstPass As Boolean

    ''' <summary>
    ''' The three graph sources share one type, RSCurrentMemberGraph.
    ''' </summary>
    Private mvarTrendDataSourceGraph As Cydalio.Win.OLAP.RSCurrentMemberGraph
    Private mvarTrendRankSourceGraph As Cydalio.Win.OLAP.RSCurrentMemberGraph
    Private mvarRankDataSourceGraph As Cydalio.Win.OLAP.RSCurrentMemberGraph

    ''' <summary>
    ''' The grid sources share RSCurrentMemberGrid and number four, one more than the graph sources,
    ''' the extra one being mvarRankDistibutionSourceGrid.
    ''' </summary>
    Private mvarTrendDataSourceGrid As Cydalio.Win.OLAP.RSCurrentMemberGrid
    Private mvarTrendRankSourceGrid As Cydalio.Win.OLAP.RSCurrentMemberGrid
    Private mvarRankDataSourceGrid As Cydalio.Win.OLAP.RSCurrentMemberGrid
    Private mvarRankDistibutionSourceGrid As Cydalio.Win.OLAP.RSCurrentMemberGrid

    ''' <summary>
    ''' Typed by the IPowerPanel interface, so it can hold any object that implements it.
    ''' </summary>
    Private mvarCaller As IPowerPanel

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso short-circuits, so components.Dispose is skipped when components is Nothing, and
        ' managed components are left alone when disposing is False.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the ribbon form releases its own resources whatever
        ' the value of disposing.
        MyBase.Dispose(disposing)
    End Sub

End Class
