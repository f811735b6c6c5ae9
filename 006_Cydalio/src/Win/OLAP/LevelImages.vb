Imports Cydalio.Common.Constants

' The icon of a level in the forms' 16-pixel image list (IconList16), which the cube browsers,
' the report lists and the pivot table's level menus call unqualified (GetLevelImageIndex).
Public Module LevelImages

    ''' <summary>
    ''' The All level shows IconList16.LevelAll; every other level type IconList16.Level1 (the list
    ''' holds no icon per level type).
    ''' </summary>
    Public Function GetLevelImageIndex(ByVal MyLevelType As Integer) As Integer
        If MyLevelType = Connectors.Olap.LevelTypeEnum.All Then Return IconList16.LevelAll
        Return IconList16.Level1
    End Function

End Module
