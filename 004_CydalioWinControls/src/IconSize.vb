''' <summary>
''' Three icon size choices, with implicit values 0, 1 and 2 in declaration order.
''' </summary>
Public Enum IconSize
    Large
    Small
    Shell
End Enum
