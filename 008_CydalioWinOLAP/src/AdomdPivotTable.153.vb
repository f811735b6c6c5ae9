' Fills a menu item's drop-down with one entry per level of an OLAP hierarchy, then adds a
' separator and a "Select..." entry for the hierarchy itself. The parent's Tag decides which
' hierarchy is used: a Dimension gives its first hierarchy, a Hierarchy is used as is, and no tag
' or any other type adds nothing. Each level entry keeps its Level in Tag and sends clicks to
' OnLevelClicked. The selector keeps the Hierarchy and sends clicks to OnHierarchyClicked.
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Constants


Partial Public Class AdomdPivotTable
    Inherits PivotTable

    'Utility functions for Menu
    Protected Overrides Sub AddLevels(ByVal ParentNode As ToolStripMenuItem)
        Dim Dimension As Dimension
        Dim Hierarchy As Hierarchy
        Dim ImageIndex As IconList16
        Dim Item As ToolStripMenuItem
        Dim Level As Level
        Dim Selector As ToolStripMenuItem

        Hierarchy = Nothing

        If ParentNode.Tag Is Nothing Then
            Return
        End If

        Select Case True
            ' GetType Is compares exact types, so a subclass of Dimension or Hierarchy matches
            ' neither case and leads to the early return.
            Case ParentNode.Tag.GetType Is GetType(Dimension)
                ' Only the dimension's first hierarchy is listed.
                Dimension = CType(ParentNode.Tag, Dimension)
                '-----Dimension(can have more than one hierarchy)-----
                Hierarchy = Dimension.Hierarchies(0)
            Case ParentNode.Tag.GetType Is GetType(Hierarchy)
                Hierarchy = CType(ParentNode.Tag, Hierarchy)
        End Select

        If Hierarchy Is Nothing Then
            Return
        End If

        ' An empty hierarchy adds neither level entries nor the selector.
        If Hierarchy.Levels.Count <= 0 Then
            Return
        End If

        '------Levels of the hierarchy------
        For Each Level In Hierarchy.Levels

            'Assign an icon to the level
            Select Case Level.LevelNumber
                ' Level 0 gets the All icon and levels 1 to 15 get their own icons; for example,
                ' level 20 falls to Case Else and shares the Level16 icon.
                Case 0
                    ImageIndex = IconList16.LevelAll
                Case 1
                    ImageIndex = IconList16.Level1
                Case 2
                    ImageIndex = IconList16.Level2
                Case 3
                    ImageIndex = IconList16.Level3
                Case 4
                    ImageIndex = IconList16.Level4
                Case 5
                    ImageIndex = IconList16.Level5
                Case 6
                    ImageIndex = IconList16.Level6
                Case 7
                    ImageIndex = IconList16.Level7
                Case 8
                    ImageIndex = IconList16.Level8
                Case 9
                    ImageIndex = IconList16.Level9
                Case 10
                    ImageIndex = IconList16.Level10
                Case 11
                    ImageIndex = IconList16.Level11
                Case 12
                    ImageIndex = IconList16.Level12
                Case 13
                    ImageIndex = IconList16.Level13
                Case 14
                    ImageIndex = IconList16.Level14
                Case 15
                    ImageIndex = IconList16.Level15
                Case Else
                    ImageIndex = IconList16.Level16
            End Select

            Item = New ToolStripMenuItem(DirectCast(Level.Caption, String), Me.GetCurrentReport().IconCollection(ImageIndex), AddressOf Me.OnLevelClicked)
            ' The tooltip is set only when the level has a name that differs from its caption, so
            ' entries whose name equals the caption get no tooltip.
            If Level.Name <> "" AndAlso Not Level.Name.Equals(Level.Caption) Then
                Item.ToolTipText = Level.Name
            End If
            Item.Tag = Level
            ParentNode.DropDownItems.Add(Item)
        Next

        ' The separator and selector are added only when the drop-down holds entries, which keeps
        ' a lone "Select..." from appearing.
        If ParentNode.DropDownItems.Count > 0 Then
            'Add an option to choose the hierarchy
            Selector = New ToolStripMenuItem("Select...", Nothing, AddressOf OnHierarchyClicked)
            Selector.Tag = Hierarchy
            ParentNode.DropDownItems.Add(New ToolStripSeparator)
            ParentNode.DropDownItems.Add(Selector)
        End If

    End Sub

End Class
