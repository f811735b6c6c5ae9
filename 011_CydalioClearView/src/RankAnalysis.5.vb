' Left out (README): the rank analysis form (the Solutions explorer opens DialogDesignRankAnalysis): nothing that builds creates it.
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
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IColorSchema, IImageList, ISuperToolTip

    ''' <summary>
    ''' Shows the current-member grid tab only while the current-member page is selected, and hides
    ''' it for the distribution, statistics and quadrant graph pages. With no selected tab the
    ''' handler returns and leaves the grid tab as it is. Select Case True runs the first case whose
    ''' identity test holds, so a tab outside these four leaves the visibility unchanged.
    ''' </summary>
    Private Sub TabMain_SelectedIndexChanged(ByVal MySender As Object, ByVal e As EventArgs)
        If TabMain.SelectedTab Is Nothing Then
            Exit Sub
        End If
        Select Case True
            Case TabMain.SelectedTab Is TPDistribution
                TPCurrentMemberGrid.TabVisible = False
            Case TabMain.SelectedTab Is TPStatistics
                TPCurrentMemberGrid.TabVisible = False
            Case TabMain.SelectedTab Is TPCurrentMember
                TPCurrentMemberGrid.TabVisible = True
            Case TabMain.SelectedTab Is TPQuadrantGraph
                TPCurrentMemberGrid.TabVisible = False
        End Select
    End Sub
#Region "ISuperToolTip"
    ''' <summary>
    ''' Browsable(False) keeps this out of the designer's property grid. The getter reads from
    ''' m_Settings, so the value returned follows that object.
    ''' </summary>
    <Browsable(False)> _
Public Overridable Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            Return m_Settings.ShowToolTips
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    ''' <summary>
    ''' Hands out the tooltip component held by m_Settings, so the form and m_Settings share the
    ''' same instance.
    ''' </summary>
    <Browsable(False)> Public Overridable ReadOnly Property C1SuperTooltip() As C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            Return m_Settings.C1SuperTooltip
        End Get
    End Property

#End Region
#Region "IColorSchema"
#End Region

    ''' <summary>
    ''' Each of the three image list sizes is read from m_Settings.
    ''' </summary>
    Public ReadOnly Property ImageList32() As System.Windows.Forms.ImageList Implements IImageList.ImageList32
        Get
            Return m_Settings.ImageList32
        End Get
    End Property

    Public ReadOnly Property ImageList16() As System.Windows.Forms.ImageList Implements IImageList.ImageList16
        Get
            Return m_Settings.ImageList16
        End Get
    End Property

    Public ReadOnly Property ImageList24() As System.Windows.Forms.ImageList Implements IImageList.ImageList24
        Get
            Return m_Settings.ImageList24
        End Get
    End Property

End Class
