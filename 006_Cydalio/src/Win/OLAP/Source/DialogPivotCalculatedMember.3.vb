' Exposes the dialog's calculated member for reading and replacement, and its tooltip object for
' reading only, each property passing straight through to its backing field.
Imports C1.Win.C1InputPanel
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Command
Imports Cydalio.Common

Namespace Win.OLAP.Source

Partial Public Class DialogPivotCalculatedMember
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Local Declares "

#End Region

#Region " Properties "


    ''' -----------------------------------------------------------------------------
    ''' CalculatedMember
    ''' -----------------------------------------------------------------------------
    Public Property CalculatedMember() As CalculatedMember
        Get
            ' Returns the stored value as is; the getter does no validation or defaulting.
            Return mvarCalculatedMember
        End Get
        Set(ByVal MyValue As CalculatedMember)
            ' The setter stores any value, Nothing included, without checks.
            mvarCalculatedMember = MyValue
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' ISuperToolTip
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property ISuperToolTip() As ISuperToolTip
        Get
            ' No setter exists, so outside code can read the tooltip object but cannot replace it.
            Return mvarISuperToolTip
        End Get
    End Property

#End Region


End Class
End Namespace
