' Part of the calculated-member dialog that answers the tooltip interface by forwarding each read
' to the object held in Me.ISuperToolTip, so the dialog shows tooltips exactly as that object does
' and falls back to False or Nothing when it is absent.
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls
Imports Cydalio.Common.Win

Namespace Win.OLAP.Source
    Partial Public Class DialogPivotCalculatedMember
        Inherits C1RibbonForm
        Implements Common.IColorSchema
        Implements Common.ISuperToolTip

#Region "Definitions"
        '
#End Region

#Region "Properties"
        ''' <summary>
        ''' The value always comes from SuperToolTipOwner, and is False when there is none.
        ''' </summary>
        Public Overridable Property ShowToolTips() As Boolean Implements Common.ISuperToolTip.ShowToolTips
            Get
                ' The value is read on every call rather than cached, so a later change in the
                ' delegate's setting takes effect immediately.
                If Not (Me.ISuperToolTip Is Nothing) Then
                    Return Me.ISuperToolTip.ShowToolTips
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property

        ''' <summary>
        ''' Nothing when there is no SuperToolTipOwner.
        ''' </summary>
        Public Overridable ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Common.ISuperToolTip.C1SuperTooltip
            Get
                If Not (Me.ISuperToolTip Is Nothing) Then
                    ' CType throws InvalidCastException if the delegate returns a tooltip object
                    ' that cannot convert to this C1 type.
                    Return CType(Me.ISuperToolTip.C1SuperTooltip, C1.Win.C1SuperTooltip.C1SuperTooltip)
                End If
                Return Nothing
            End Get
        End Property
#End Region


    End Class
End Namespace
