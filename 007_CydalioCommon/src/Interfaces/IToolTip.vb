''' <summary>
''' An object with a short and a long tool tip text; SetToolTip builds them.
''' </summary>
Public Interface IToolTip
    ReadOnly Property ShortTooltip() As String
    ReadOnly Property LongTooltip() As String
    Sub SetToolTip()
End Interface
