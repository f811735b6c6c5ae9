' Part of the hierarchy design dialog that answers the ISuperToolTip interface by forwarding to
' the tooltip component held in mvarISuperToolTip, so ShowToolTips reads through C1SuperTooltip
' rather than keeping its own flag.
Imports Microsoft.VisualBasic
Imports System
Imports Cydalio.Common
Imports System.Drawing
Imports System.Resources
Imports System.Windows.Forms

Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Imports Cydalio.OlapParser

Namespace Win.OLAP.Source

#Region "DialogDesignHierarchy"

    Partial Public Class DialogDesignHierarchy
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Cydalio.Common.IColorSchema
        Implements Cydalio.Common.ISuperToolTip

#Region "Private Members"

#Region "IColorSchema"

#End Region

#End Region

#Region "Public Members"


#Region "ISuperToolTip Implementation"

        ''' <summary>
        ''' The reported value is the Active state of the component returned by C1SuperTooltip, so
        ''' it changes whenever that component is switched on or off.
        ''' </summary>
        Public Overridable Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
            Get
                ' Without a tooltip component this reports False.
                Return If((Me.C1SuperTooltip IsNot Nothing), Me.C1SuperTooltip.Active, False)
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property

        Public Overridable ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
            Get
                ' Yields Nothing when mvarISuperToolTip is unset, which is the case that makes
                ' ShowToolTips report False.
                Return If(mvarISuperToolTip IsNot Nothing, mvarISuperToolTip.C1SuperTooltip, Nothing)
            End Get
        End Property

#End Region

#End Region

    End Class

#End Region

End Namespace
