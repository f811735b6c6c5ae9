' Left out (README): the rank analysis form (the Solutions explorer opens DialogDesignRankAnalysis): nothing that builds creates it.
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
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.ISuperToolTip

    Private WithEvents mvarDistributionTable As Cydalio.Win.OLAP.PivotTable
    Private WithEvents mvarStatisticsTable As Cydalio.Win.OLAP.PivotTable

#Region " Constructor "

    ''' <summary>
    ''' mvarFirstPass stays True while the constructor runs and is cleared at the end, so the Shown
    ''' handler does its setup only once the form is fully built.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel, ByVal MyRSData As RSData, ByRef MyISuperToolTip As Common.ISuperToolTip)
        ' Initialize Component
        MyBase.New()
        InitializeComponent()

        ' Shown
        AddHandler Me.Shown, AddressOf Me.FormRankAnalysis_Shown

        ' Show First Pass
        mvarFirstPass = True

        ' Refresh Late Bound Controls
        PerformRefreshLateBoundControls()

        ' Caller
        mvarCaller = MyCaller

        ' Rank Stability Data
        mvarRSData = MyRSData

        ' Must follow the assignment of mvarCaller. The setter and the ColorSchema getter both
        ' read Caller, so an earlier call would fail.
        Me.ColorSchema = mvarCaller.ColorSchema

        ' Rank Analysis Control
        Me.RankAnalysisControl.Visible = False
        ' Also depends on mvarCaller being set above, because Caller returns that field.
        Me.RankAnalysisControl.SuperToolTip = Caller.C1SuperTooltip

        Me.SmartPanelViewer1.Visible = False

        ' Set default tag image.
        Me.SPMeasures.Tag = 0

        ' Clearing the flag lets the first Shown event run the regroup and view setup.
        mvarFirstPass = False
    End Sub

    Private Sub FormRankAnalysis_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' First Pass
        If mvarFirstPass Then
            ' The flag is set just below, so this body runs at most once per form.
            Exit Sub
        End If

        ' Set first pass
        mvarFirstPass = True

        ' Regroup Repository
        EPRefreshRegrouper()

        ' Enable Grouper
        Me.SPGCurrentMember.Enabled = (CurrentClientProfile IsNot Nothing)

        ' Set View
        tspRankView_ToolStripItemClicked(Nothing, EventArgs.Empty)
    End Sub

#End Region

#Region " Properties / Methods "

#Region " IColorSchema Properties "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Color Schema
    ''' Implements the color schema to form and all its objects.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
        Get
            ' There is no backing field, so the form's scheme always follows the caller's current
            ' scheme, whatever value was last assigned.
            Return Caller.ColorSchema
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            ' Visual Style
            Me.VisualStyle = GetVisualStyle(MyValue)

            ' Panels
            Me.SPDistribution.ColorSchema = MyValue
            Me.CPHDistribution.ColorSchema = MyValue
            Me.SPStatistics.ColorSchema = MyValue
            Me.SPVDataTrend.ColorSchema = MyValue
            Me.CPHStatistics.ColorSchema = MyValue
            Me.SPRankDistribution.ColorSchema = MyValue
            Me.CPHRankDistribution.ColorSchema = MyValue
            Me.SPTrendDataGraph.ColorSchema = MyValue
            Me.CPHDataTrend.ColorSchema = MyValue
            Me.SPRankBehaviourGraph.ColorSchema = MyValue
            Me.RankAnalysisControl.ColorSchema = MyValue

            ' The pivot tables and grids may not exist yet, because DistributionTable creates its
            ' table on first access. Missing ones are skipped here and get coloured when they are
            ' built.
            If Me.mvarDistributionTable Is Nothing = False Then
                ' This passes MyValue, so the tables and grids receive the same scheme
                ' as the panels.
                mvarDistributionTable.ColorSchema = MyValue
            End If

            If Me.mvarStatisticsTable Is Nothing = False Then
                mvarStatisticsTable.ColorSchema = MyValue
            End If

            ' Grids should have the same color schema as the panel
            If Me.mvarTrendDataSourceGrid Is Nothing = False Then
                IntegrateColorToFlexGrid(Me.mvarTrendDataSourceGrid, MyValue)
            End If

            If Me.mvarTrendRankSourceGrid Is Nothing = False Then
                IntegrateColorToFlexGrid(Me.mvarTrendRankSourceGrid, MyValue)
            End If

            If Me.mvarRankDataSourceGrid Is Nothing = False Then
                IntegrateColorToFlexGrid(Me.mvarRankDataSourceGrid, MyValue)
            End If

            If Me.mvarRankDistibutionSourceGrid Is Nothing = False Then
                IntegrateColorToFlexGrid(Me.mvarRankDistibutionSourceGrid, MyValue)
            End If
        End Set
    End Property

#End Region

#Region " Properties "

    ''' <summary>
    ''' Caller 
    ''' </summary>
    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    ''' <summary>
    ''' Rank Stability  Data
    ''' </summary>
    Public ReadOnly Property RSData() As RSData
        Get
            Return Me.mvarRSData
        End Get
    End Property


#End Region
#End Region
End Class
