''' <summary>
''' A panel that shows its tool tips through a C1SuperTooltip and can switch them off.
''' </summary>
Public Interface ISuperToolTip
    ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip
    Property ShowToolTips() As Boolean
End Interface
