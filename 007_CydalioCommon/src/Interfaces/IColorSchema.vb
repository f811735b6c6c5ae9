''' <summary>
''' A window, panel or dialog that takes the program's colour scheme.
''' </summary>
Public Interface IColorSchema
    Property ColorSchema() As Constants.ColorSchemaEnum
End Interface
