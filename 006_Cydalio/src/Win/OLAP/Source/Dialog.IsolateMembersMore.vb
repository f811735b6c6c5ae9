' Part of a ribbon-styled form that exposes its private mvarDialogOk flag through a read-only
' property.
Imports Cydalio.Common

Namespace Win.OLAP.Source
Partial Public Class DialogIsolateMembersMore
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema



    ''' <summary>
    ''' There is no setter, so only code inside this class can change the value callers read.
    ''' </summary>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property



End Class
End Namespace
