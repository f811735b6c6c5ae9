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
            ' The colour scheme is always read from the cube component. Assigning this property
            ' leaves the dialog unchanged.
            Return Me.PerspectiveCubeComponent.ColorSchema
        End Get
        Set(ByVal MyValue As Constants.ColorSchemaEnum)

        End Set
    End Property

    Public Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            ' Tooltip visibility always follows the cube component. Assigning this property has no
            ' effect.
            Return Me.PerspectiveCubeComponent.ShowToolTips
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            ' CType throws InvalidCastException if the component's tooltip is not a
            ' C1SuperTooltip.
            Return CType(Me.PerspectiveCubeComponent.C1SuperTooltip, C1.Win.C1SuperTooltip.C1SuperTooltip)
        End Get
    End Property

    Public ReadOnly Property License() As Constants.LicenseEnum Implements Common.ILicense.License
        Get
            Return Me.PerspectiveCubeComponent.License
        End Get
    End Property

    ''' <summary>
    ''' ResetLanguage reads GlobalParameters.Languages, not this property, so setting this property
    ''' alone does not relabel the dialog.
    ''' </summary>
    Public Property Languages() As Constants.LanguageEnum Implements Common.ILocalization.Languages

    Public Sub ResetLanguage() Implements Common.ILocalization.ResetLanguage
        ' Any exception is swallowed here. If a step throws, the later captions keep their
        ' previous text.
        Try

            ' The tab control is given the language before SetLanguage is called with the same
            ' value.
            Me.TabCubeObjects.Languages = Cydalio.Common.GlobalParameters.Languages
            Me.TabCubeObjects.SetLanguage(Cydalio.Common.GlobalParameters.Languages)

            Me.ButtonOK.Text = Cydalio.Common.Captions.OK
            Me.ButtonCancel.Text = Cydalio.Common.Captions.Cancel
            Me.ButtonHelp.Text = Cydalio.Common.Captions.Help

        Catch Exc As Exception
        End Try

    End Sub

#End Region

End Class
