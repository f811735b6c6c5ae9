' Supplies this form's ISuperToolTip members by forwarding each read to whatever object
' Me.ISuperToolTip refers to. When that reference is Nothing, the members fall back to fixed
' defaults. This lets callers query the form's tooltip settings without first checking whether a
' tooltip source is attached.
Imports Cydalio.DBServer
Imports Cydalio.Common
Imports Cydalio.IOFiles
Imports Cydalio.Xml
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports C1.Win.C1Input
Imports Cydalio.Win.Controls.Common

Namespace Win.OLAP.Source
Partial Public Class FormCalculatedSet
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements ISuperToolTip


    ''' <summary>
    ''' Reports False when no tooltip manager is attached.
    ''' </summary>
    Public Overridable Property ShowToolTips As Boolean Implements ISuperToolTip.ShowToolTips
        Get
            ' The Nothing check comes first so that a form without a tooltip source reports False
            ' rather than failing on the forwarded read.
            If Me.ISuperToolTip IsNot Nothing Then
                Return Me.ISuperToolTip.ShowToolTips
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when no tooltip manager is attached.
    ''' </summary>
    Public Overridable ReadOnly Property C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
        Get
            ' The same guard applies here: callers get the forwarded C1SuperTooltip instance, or
            ' Nothing when no source is attached.
            If Me.ISuperToolTip IsNot Nothing Then
                Return Me.ISuperToolTip.C1SuperTooltip
            Else
                Return Nothing
            End If
        End Get
    End Property

End Class
End Namespace
