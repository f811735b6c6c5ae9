' Level kinds, with explicit values 0 to 4 so stored numbers stay stable.
#Region " Enums "

Public Enum SPLevelTypeEnum
    None = 0
    Header = 1
    Startup = 2
    Report = 3
    Empty = 4
End Enum

#End Region
