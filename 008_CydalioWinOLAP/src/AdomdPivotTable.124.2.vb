' Builds the level menu for a dimension or hierarchy node in an ADOMD-backed pivot table,
' overriding PivotTable's AddLevels. The node is first resolved to a hierarchy. Each of that
' hierarchy's levels becomes a child item with an icon chosen by its level type, and a separator
' and a "Select..." entry close the list. Level items carry their Level in Tag and call
' OnLevelClicked, while "Select..." carries the Hierarchy and calls OnHierarchyClicked, so those
' handlers learn what was picked from the clicked item's Tag.
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' The menu is left unchanged when the node is null, resolves to no hierarchy, or resolves to a
    ''' hierarchy with no levels.
    ''' </summary>
    Protected Overrides Sub AddLevels(ByVal ParentNode As System.Windows.Forms.ToolStripMenuItem)
        Dim h As Cydalio.Connectors.Olap.Hierarchy = Nothing
        If ParentNode Is Nothing Then Return

        ' Matching compares exact runtime types, so a subclass of Dimension or Hierarchy fits
        ' neither case and h stays Nothing. A dimension node always expands only its hierarchy at
        ' index 0.
        Select Case True
            Case ParentNode.GetType Is GetType(Cydalio.Connectors.Olap.Dimension)
                With CType(ParentNode, Cydalio.Connectors.Olap.Dimension)
                    h = .Hierarchies(0)
                End With
            Case ParentNode.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                h = CType(ParentNode, Cydalio.Connectors.Olap.Hierarchy)
        End Select

        If h Is Nothing Then Return
        If h.Levels.Count <= 0 Then Return

        Dim icon As Cydalio.Common.Constants.IconList16
        Dim item_ As ToolStripMenuItem
        For Each lev_ As Cydalio.Connectors.Olap.Level In h.Levels
            ' The level type picks the icon id that indexes ImageList128 when the item is built.
            Select Case lev_.LevelType
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_MEASURE
                    icon = Cydalio.Common.Constants.IconList16.Measure
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_REGULAR
                    icon = Cydalio.Common.Constants.IconList16.Time_Tabel_Normal
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_TIME_DAYS
                    icon = Cydalio.Common.Constants.IconList16.Time_Table_Days
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_TIME_HALF_YEAR
                    icon = Cydalio.Common.Constants.IconList16.Time_Table_Half_Years
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_TIME_HOURS
                    icon = Cydalio.Common.Constants.IconList16.Time_Table_Hours
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_TIME_MINUTES
                    icon = Cydalio.Common.Constants.IconList16.Time_Table_Minutes
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_TIME_MONTHS
                    icon = Cydalio.Common.Constants.IconList16.Time_Table_Months
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_TIME_QUARTERS
                    icon = Cydalio.Common.Constants.IconList16.Time_Table_Quarters
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_TIME_SECONDS
                    icon = Cydalio.Common.Constants.IconList16.Time_Table_Seconds
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_TIME_UNDEFINED
                    icon = Cydalio.Common.Constants.IconList16.Time_Table_Undefined
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_TIME_WEEKS
                    icon = Cydalio.Common.Constants.IconList16.Time_Table_Weeks
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_TIME_YEARS
                    icon = Cydalio.Common.Constants.IconList16.Time_Table_Years
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_GEO_BLOCK
                    icon = Cydalio.Common.Constants.IconList16.Geo_Block
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_GEO_BUILDING
                    icon = Cydalio.Common.Constants.IconList16.Geo_Building
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_GEO_CITY
                    icon = Cydalio.Common.Constants.IconList16.Geo_City
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_GEO_COUNTRY
                    icon = Cydalio.Common.Constants.IconList16.Geo_Country
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_GEO_COUNTY
                    icon = Cydalio.Common.Constants.IconList16.Geo_County
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_GEO_POSTALCODE
                    icon = Cydalio.Common.Constants.IconList16.Geo_Postal_Code
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_GEO_REGION
                    icon = Cydalio.Common.Constants.IconList16.Geo_State
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_GEO_STREET
                    icon = Cydalio.Common.Constants.IconList16.Geo_Street
                Case ADOMDClient.MDLevelTypeEnum.MDLEVEL_TYPE_GEO_UNKNOWN
                    icon = Cydalio.Common.Constants.IconList16.Geo_Unknown
            End Select
            ' By default the item shows the level's Name, and clicking it calls OnLevelClicked.
            item_ = New ToolStripMenuItem(lev_.Name, Me.ImageList128.Images(icon), New EventHandler(AddressOf Me.OnLevelClicked))
            ' The caption replaces the name only when it is nonempty and differs from it. Visual
            ' Basic treats a Nothing string as equal to "", so a Nothing caption stops here before
            ' Equals is called on it.
            If Not lev_.Caption = "" AndAlso Not lev_.Caption.Equals(lev_.Name) Then
                item_.Text = lev_.Caption
            End If
            ' Tag hands the Level object itself to OnLevelClicked.
            item_.Tag = lev_
            ParentNode.DropDownItems.Add(item_)
        Next

        ' The separator and "Select..." are appended after this call's level items, so they appear
        ' below them.
        If ParentNode.DropDownItems.Count > 0 Then
            Dim sel_item As ToolStripMenuItem
            ' This item is tagged with the resolved hierarchy rather than the node, so for a
            ' dimension node it refers to the hierarchy at index 0.
            sel_item = New ToolStripMenuItem("Select...", Nothing, New EventHandler(AddressOf Me.OnHierarchyClicked))
            sel_item.Tag = h
            ParentNode.DropDownItems.Add(New ToolStripSeparator)
            ParentNode.DropDownItems.Add(sel_item)
        End If
    End Sub
End Class
