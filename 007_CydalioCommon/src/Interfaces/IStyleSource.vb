Namespace Classes
    ''' <summary>
    ''' A control that hands out the visual style it is drawn in.
    ''' </summary>
    Public Interface IStyleSource
        ReadOnly Property Style() As Constants.VisualStyle
    End Interface
End Namespace
