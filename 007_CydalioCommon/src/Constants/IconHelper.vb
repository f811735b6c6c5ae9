' Maps a numeric depth to one of the IconList16 level icons, either as an Integer or as the
' IconList16 value itself. Both functions use the same table: depth 0 gives LevelAll, 1 through 15
' give the matching LevelN, and any other number gives Level16. A change to one table has to be
' copied into the other, or the two results will disagree.
Imports Microsoft.VisualBasic

Namespace Constants
    Public Class IconHelper

        ''' <summary>
        ''' Gives the icon for a depth as an Integer. The number is the one behind the IconList16
        ''' member picked by the same table as GetLevelOlapIcon.
        ''' </summary>
        Public Shared Function GetLevelIconIndex(ByVal MyDepth As Integer) As Integer
            ' Level16 is the default kept for every depth without a case. Depth 16 and
            ' out-of-range input such as -1 or 20 all come back as Level16.
            Dim IconListValue As IconList16 = IconList16.Level16

            ' The cases are not in numeric order, but each depth appears only once, so their order
            ' does not change the result.
            Select Case MyDepth
                Case 3
                    IconListValue = IconList16.Level3
                Case 4
                    IconListValue = IconList16.Level4
                Case 10
                    IconListValue = IconList16.Level10
                Case 15
                    IconListValue = IconList16.Level15
                Case 0
                    IconListValue = IconList16.LevelAll
                Case 11
                    IconListValue = IconList16.Level11
                Case 9
                    IconListValue = IconList16.Level9
                Case 1
                    IconListValue = IconList16.Level1
                Case 14
                    IconListValue = IconList16.Level14
                Case 2
                    IconListValue = IconList16.Level2
                Case 6
                    IconListValue = IconList16.Level6
                Case 5
                    IconListValue = IconList16.Level5
                Case 13
                    IconListValue = IconList16.Level13
                Case 12
                    IconListValue = IconList16.Level12
                Case 7
                    IconListValue = IconList16.Level7
                Case 8
                    IconListValue = IconList16.Level8
                ' This branch is empty, so unmatched depths keep the Level16 default set above.
                Case Else
            End Select
            ' Assigning to the function name sets its return value, and the IconList16 member is
            ' converted to Integer here.
            GetLevelIconIndex = IconListValue
        End Function

        ''' <summary>
        ''' Uses the same mapping as GetLevelIconIndex but returns the IconList16 member itself. For
        ''' example, depth 0 yields LevelAll and depth 7 yields Level7.
        ''' </summary>
        Public Shared Function GetLevelOlapIcon(ByVal MyDepth As Integer) As IconList16
            Dim IconListValue As IconList16 = IconList16.Level16

            Select Case MyDepth
                Case 5
                    IconListValue = IconList16.Level5
                Case 14
                    IconListValue = IconList16.Level14
                Case 4
                    IconListValue = IconList16.Level4
                Case 6
                    IconListValue = IconList16.Level6
                Case 1
                    IconListValue = IconList16.Level1
                Case 13
                    IconListValue = IconList16.Level13
                Case 0
                    IconListValue = IconList16.LevelAll
                Case 10
                    IconListValue = IconList16.Level10
                Case 2
                    IconListValue = IconList16.Level2
                Case 9
                    IconListValue = IconList16.Level9
                Case 11
                    IconListValue = IconList16.Level11
                Case 12
                    IconListValue = IconList16.Level12
                Case 3
                    IconListValue = IconList16.Level3
                Case 7
                    IconListValue = IconList16.Level7
                Case 8
                    IconListValue = IconList16.Level8
                Case 15
                    IconListValue = IconList16.Level15
                Case Else
            End Select
            GetLevelOlapIcon = IconListValue
        End Function
    End Class
End Namespace
