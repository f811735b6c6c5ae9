' Builds a parallel-period dialog for one OLAP member: the constructor stores the member and its
' level, fills the member and aggregate-name boxes, applies the colour schema and then calls
' InitialiseControls.
Imports Cydalio.Connectors.Solutions
Imports Cydalio.OlapServer
Imports Cydalio.RDBMS.Common
Imports Cydalio.SolutionsServer
Imports C1.Win.C1InputPanel
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Constants
Imports C1.Win.C1FlexGrid.Classic
Imports Cydalio.Connectors.Solutions.VM
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogParallelPeriod
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    Private mvarLevelNames As String = ""
    Private mvarNumbers As String = ""
    ''' <summary>
    ''' Pipe-separated list of the option captions.
    ''' </summary>
    Private mvarOptions As String = "Single|Aggregate"
    Private mvarDefaultAction As Cydalio.Olap.Data.ParallelPeriodOption = Cydalio.Olap.Data.ParallelPeriodOption.PP_Single
    Private mvarIsPTDDefined As Boolean = False

    Public Sub New(ByRef MyMember As Cydalio.Connectors.Olap.Member, _
                   ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Any failure while loading the resource captions is swallowed, so the labels keep their
        ' designer text.
        Try
            Me.LabelAddFilter.Text = My.Resources.PowerPanels.ELEMENT_ADD
            Me.LabelRemoveFilter.Text = My.Resources.PowerPanels.ELEMENT_REMOVE
            Me.LabelClearAllFilters.Text = My.Resources.PowerPanels.ELEMENT_CLEAR
        Catch ex As Exception
        End Try

        Me.mvarMember = MyMember
        Me.mvarRangeMember = Nothing

        ' This reads the member stored just above, so a Nothing member fails here.
        Me.mvarLevel = Me.mvarMember.Level

        Me.txtMember.Text = Me.mvarMember.UniqueName
        ' For example, a unique name "[Time].[2020]" gives "PP_[Time].[2020]".
        Me.txtAggregateName.Text = "PP_" & Me.mvarMember.UniqueName

        Me.ColorSchema = myColorSchema

        ' Runs last, after the member, level and colour schema are set.
        Call Me.InitialiseControls(Nothing, "")
    End Sub
End Class
End Namespace
