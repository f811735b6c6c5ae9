' Exposes a period member's identity only: read-only unique name, caption and ID, with nothing
' settable.
Namespace BIAnalysis.RankStability
Public Interface IRSPeriodMember

#Region "Properties"

    ReadOnly Property UniqueName() As String


    ReadOnly Property Caption() As String

    ReadOnly Property ID() As String


#End Region

End Interface
End Namespace
