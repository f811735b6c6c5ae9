' Builds the Drilldown to Level menu from the connection's cube, with one entry per dimension that
' ends up with drop-down entries. The menu item is created once and emptied on each call. A
' measure dimension gets only its caption, image and tooltip. Other dimensions pick an image by
' kind, then hand their item to AddHierarchyLevels or AddLevels, chosen by the cube's server type,
' to fill in the children.
Namespace Win.OLAP
Partial Public MustInherit Class PivotTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

' Moved out of PivotTable.8.vb: PrepareDDLevelMenus is written against another design of the class
' (names that exist nowhere in this program); nothing calls them, so they stay out of the build (README).

    Protected Sub PrepareDDLevelMenus()
        Dim wDimension As Cydalio.Connectors.Olap.Dimension
        Dim wMenuDDLevel As ToolStripMenuItem
        Dim wImageIndex As Int32
        Dim wServerType As Cydalio.Connectors.Olap.OlapServerType
        Dim wProceed As Boolean
        Dim wDimOK As Boolean

        ' The menu item is kept across calls and emptied before the guards, so a missing
        ' connection, cube or dimension list leaves an empty menu rather than the previous
        ' entries.
        wProceed = MenuDrillDowntoLevel Is Nothing
        If wProceed Then
            MenuDrillDowntoLevel = New ToolStripMenuItem("Drilldown to Level")
        End If
        MenuDrillDowntoLevel.DropDownItems.Clear()

        wProceed = OlapConnection Is Nothing
        If wProceed Then Exit Sub
        wProceed = OlapConnection.Cube Is Nothing
        If wProceed Then Exit Sub
        wProceed = OlapConnection.Cube.Dimensions Is Nothing
        If wProceed Then Exit Sub
        wProceed = OlapConnection.Cube.Dimensions.Count <= 0
        If wProceed Then Exit Sub

        ' The refresh comes only after the count check, so that check sees the dimensions as they
        ' stood before it.
        OlapConnection.RefreshDimensions()

        For Each wDimension In OlapConnection.Cube.Dimensions
            wProceed = wDimension.IsMeasureDimension
            If wProceed Then
                wMenuDDLevel = New ToolStripMenuItem(wDimension.Caption, Me.ImageList16.Images(52))
                wProceed = wDimension.Description <> "" AndAlso Not wDimension.Description.Equals(wDimension.Caption)
                If wProceed Then
                    wMenuDDLevel.ToolTipText = wDimension.Description
                End If
                wMenuDDLevel.Tag = wDimension
            Else
                wImageIndex = 50
                ' Select Case True takes the first test that holds, so a dimension that is both
                ' standard and time gets the standard image. One matching none keeps the default
                ' set above.
                Select Case True
                    Case wDimension.IsStandardDimension
                        wImageIndex = 50
                    Case wDimension.IsTime
                        wImageIndex = 51
                    Case wDimension.IsParentChild
                        wImageIndex = 46
                End Select
                wMenuDDLevel = New ToolStripMenuItem(wDimension.Caption, Me.ImageList16.Images(wImageIndex))
                wProceed = wDimension.Description <> "" AndAlso Not wDimension.Description.Equals(wDimension.Caption)
                If wProceed Then
                    wMenuDDLevel.ToolTipText = wDimension.Description
                End If
                wMenuDDLevel.Tag = wDimension
                wServerType = wDimension.ParentCube.ServerType
                ' Server types ordered after SSAS in the enum go to AddLevels. Types ordered
                ' before it get no children, so their dimension is left out below.
                If wServerType = Cydalio.Connectors.Olap.OlapServerType.SSAS Then
                    wProceed = wDimension.Levels.Count > 0
                    If wProceed Then
                        AddHierarchyLevels(wMenuDDLevel)
                    End If
                ElseIf wServerType > Cydalio.Connectors.Olap.OlapServerType.SSAS Then
                    wProceed = wDimension.Levels.Count > 0
                    If wProceed Then
                        AddLevels(wMenuDDLevel)
                    End If
                End If
            End If

            ' Only items that received drop-down entries are added. The measure branch adds none
            ' itself, so a measure dimension's item is not added by this check.
            wDimOK = Not wMenuDDLevel Is Nothing AndAlso wMenuDDLevel.DropDownItems.Count > 0
            If wDimOK Then
                MenuDrillDowntoLevel.DropDownItems.Add(wMenuDDLevel)
            End If
        Next
    End Sub

End Class
End Namespace
