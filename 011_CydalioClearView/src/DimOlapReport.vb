Option Strict Off
Option Explicit On

Imports Cydalio.Logging
Imports ppln = PowerPanels.PowerPanelsNames
Imports Cydalio.Win.OLAP.Documents
Imports Cydalio.Connectors.Olap

Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap.Constants.DefaultValue
Imports PowerPanels
Imports Cydalio.CustomException
Imports Cydalio.Common

Partial Public Class DimOlapReport
    Inherits CubeObjectsSource

    Private mvarCaller As IPowerPanel

#Region " Context Menu Generation "

    ''' <summary>
    ''' MyData is passed ByRef, but this method only reads it.
    ''' </summary>
    Private Sub PrepareContextMenuForOlapReport(ByVal MyParserBuilder As Cydalio.OlapParser.ParserBuilder, ByRef MyData As Object)
        If PopupMenu Is Nothing Then
            PopupMenu = New ContextMenuStrip
            ' The menu takes its family and size from this control's font, but the style is always
            ' Regular and the unit is always points.
            PopupMenu.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        End If

        ' Each item is created only once and then kept. The Rows, Columns and Filter items start
        ' with empty text.
        If MenuAddToRows Is Nothing Then
            MenuAddToRows = New ToolStripMenuItem("")
        End If
        If MenuAddToColumns Is Nothing Then
            MenuAddToColumns = New ToolStripMenuItem("")
        End If
        If MenuAddToFilter Is Nothing Then
            MenuAddToFilter = New ToolStripMenuItem("")
        End If
        If MenuAddToSubcube Is Nothing Then
            MenuAddToSubcube = New ToolStripMenuItem("Add to Subcube Area")
        End If
        If MenuBrowseKPIs Is Nothing Then
            MenuBrowseKPIs = New ToolStripMenuItem("Browse KPIs...")
        End If

        ' These items are fields reused across every menu opening. Hiding them here means each
        ' Prepare method only has to show the ones that fit the new selection.
        MenuAddToRows.Visible = False
        MenuAddToColumns.Visible = False
        MenuAddToFilter.Visible = False
        MenuAddToSubcube.Visible = False
        MenuBrowseKPIs.Visible = False

        ' Tags are cleared so no item still carries the object from the previous selection.
        MenuAddToRows.Tag = Nothing
        MenuAddToColumns.Tag = Nothing
        MenuAddToFilter.Tag = Nothing
        MenuAddToSubcube.Tag = Nothing
        MenuBrowseKPIs.Tag = Nothing

        ' The menu is emptied before the null checks, so a missing selection or parser leaves an
        ' empty menu instead of the previous object's items.
        PopupMenu.Items.Clear()

        If MyData Is Nothing Then
            Exit Sub
        End If
        If MyParserBuilder Is Nothing Then
            Exit Sub
        End If

        ' Types are compared exactly with Is, not with TypeOf, so a subclass of any listed type
        ' matches no case. An unlisted type also falls through, and the menu stays empty.
        Select Case True
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Dimension)
                PrepareDimensionMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.Dimension))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                PrepareHierarchyMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.Hierarchy))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Level)
                PrepareLevelMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.Level))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Member)
                PrepareMemberMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.Member))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.MeasureGroup)
                PrepareMeasureGroupMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.MeasureGroup))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
                PrepareMeasureMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.Measure))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMembers)
                PrepareCalculatedMembersMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.CalculatedMembers))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                Call PrepareCalculatedMemberMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.CalculatedMember))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedSets)
                Call PrepareCalculatedSetsMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.CalculatedSets))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                PrepareCalculatedSetMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.CalculatedSet))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.LevelProperty)
                PrepareLevelPropertyMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.LevelProperty))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSetGroups)
                PrepareNamedSetGroupsMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.NamedSetGroups))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSetGroup)
                PrepareNamedSetGroupMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.NamedSetGroup))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSet)
                Call PrepareNamedSetMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.NamedSet))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.KPIGroup)
                PrepareKPIGroupMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.KPIGroup))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.KPI)
                PrepareKPIMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.KPI))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.KPIMember)
                PrepareKPIMemberMenus(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.KPIMember))
        End Select

    End Sub

#End Region

End Class
