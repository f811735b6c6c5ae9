Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Engine
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Grid
Imports Cydalio.Win.Controls.TreeView
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Renderer
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports ClearView.CLREngine.OLAP
Imports ClearView.CLREngine.SQL

Partial Public Class DialogDesignRankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.ISuperToolTip, IDesignOlapReport, Cydalio.Common.IColorSchema, Cydalio.Common.ILicense, Cydalio.Common.ILocalization

#Region "Private Methods"


    ' User interface maneuvers
    Public Property ColorSchema() As Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            ' The colour scheme is always read from the caller. Assigning this property
            ' leaves the dialog unchanged.
            Return Me.mvarCaller.ColorSchema
        End Get
        Set(ByVal MyValue As Constants.ColorSchemaEnum)

        End Set
    End Property

    Public Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            ' Tooltip visibility always follows the caller. Assigning this property has no
            ' effect.
            Return Me.mvarCaller.ShowToolTips
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            ' CType throws InvalidCastException if the caller's tooltip is not a
            ' C1SuperTooltip.
            Return Me.mvarCaller.C1SuperTooltip
        End Get
    End Property

    Public ReadOnly Property License() As Constants.LicenseEnum Implements Common.ILicense.License
        Get
            Return Me.mvarCaller.License
        End Get
    End Property

    ''' <summary>
    ''' ResetLanguage reads this property; setting it alone does not relabel the dialog until
    ''' ResetLanguage runs.
    ''' </summary>
    Public Property Languages() As Constants.LanguageEnum Implements Common.ILocalization.Languages

    Public Sub ResetLanguage() Implements Common.ILocalization.ResetLanguage
        ' Any exception is swallowed here. If a step throws, the later captions keep their
        ' previous text.
        Try

            ' The tab control is given the language before SetLanguage is called with the same
            ' value.
            Me.TabCubeObjects.Languages = Me.Languages
            Me.TabCubeObjects.SetLanguage(Me.Languages)

            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
            Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP

        Catch Exc As Exception
        End Try

    End Sub

#End Region

End Class
