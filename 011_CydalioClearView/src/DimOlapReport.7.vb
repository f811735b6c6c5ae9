' Fills the shared PopupMenu with context-menu entries for the OLAP object the user acted on, and
' picks the entries through overloads of PreparePopupMenuForOlapReport chosen by the object's
' type. For a calculated member or calculated set, the overload asks the parser builder which axis
' already holds the object's address. It then enables only the "add to" targets that are free or
' already hold it. Each enabled target gets one submenu item whose Tag carries the object for the
' click handler. Container nodes for calculated sets and named sets get Create and Refresh entries
' instead. The overloads only append to PopupMenu and never clear it.
#Region " Imports "
Imports C1.Win.C1Command
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.OlapServer

#Const USE_NEW_CREATORS = True
#If USE_NEW_CREATORS Then
Imports Cydalio.Win.OLAP.Source
#End If
#End Region

#Region " Menu "
Partial Public Class DimOlapReport
    Inherits CubeObjectsSource

#Region " Private Methods "
    ''' <summary>
    ''' Builds the menu for a single calculated member: Rows, Columns and Filter targets, then Edit
    ''' and Delete. It returns without adding anything if either argument is Nothing.
    ''' </summary>
    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As OlapParser.ParserBuilder, _
                ByVal MyMember As Connectors.Olap.CalculatedMember)
        Dim MySubMenu As ToolStripMenuItem
        Dim CurrentAxis As Olap.Data.PivotAxisIndex
        If MyMember Is Nothing Then Return
        If MyParserBuilder Is Nothing Then Return
        ' The axis found here drives all three Enabled flags. PivotNotFound enables every target.
        ' A member found on PivotXAxis gives Columns True, but Rows and Filter False, because that
        ' axis is neither PivotNotFound nor their own axis.
        CurrentAxis = LocateMemberIntoCurrentAxis(MyParserBuilder, MyMember.Address)
        MenuAddToRows.Enabled = CurrentAxis = Olap.Data.PivotAxisIndex.PivotNotFound OrElse _
                                CurrentAxis = Olap.Data.PivotAxisIndex.PivotYAxis
        MenuAddToColumns.Enabled = CurrentAxis = Olap.Data.PivotAxisIndex.PivotNotFound OrElse _
                                   CurrentAxis = Olap.Data.PivotAxisIndex.PivotXAxis
        MenuAddToFilter.Enabled = CurrentAxis = Olap.Data.PivotAxisIndex.PivotNotFound OrElse _
                                  CurrentAxis = Olap.Data.PivotAxisIndex.PivotFilterAxis
        ' MenuAddToRows, MenuAddToColumns and MenuAddToFilter are reused fields, not new items.
        ' Their drop-down lists must be emptied on each call, or submenus from earlier openings
        ' would pile up under them.
        MenuAddToRows.DropDownItems.Clear()
        MenuAddToColumns.DropDownItems.Clear()
        MenuAddToFilter.DropDownItems.Clear()
        MenuAddToRows.Tag = MyMember
        MenuAddToColumns.Tag = MyMember
        MenuAddToFilter.Tag = MyMember
        ' Parent items are added even when disabled, so the user sees every target greyed out
        ' rather than missing.
        PopupMenu.Items.Add(MenuAddToRows)
        PopupMenu.Items.Add(MenuAddToColumns)
        PopupMenu.Items.Add(MenuAddToFilter)
        ' Each enabled target gets one child labelled with the member's name. The child's Tag
        ' holds the member, so the handler can read which object the click refers to.
        If MenuAddToRows.Enabled Then
            MySubMenu = New ToolStripMenuItem(MyMember.Name, Nothing, _
                                            New EventHandler(AddressOf Me.OnMenuAddToRows))
            MySubMenu.Tag = MyMember
            MenuAddToRows.DropDownItems.Add(MySubMenu)
        End If
        If MenuAddToColumns.Enabled Then
            MySubMenu = New ToolStripMenuItem(MyMember.Name, Nothing, _
                                            New EventHandler(AddressOf Me.OnMenuAddToColumns))
            MySubMenu.Tag = MyMember
            MenuAddToColumns.DropDownItems.Add(MySubMenu)
        End If
        If MenuAddToFilter.Enabled Then
            MySubMenu = New ToolStripMenuItem(MyMember.Name, Nothing, _
                                            New EventHandler(AddressOf Me.OnMenuAddToFilter))
            MySubMenu.Tag = MyMember
            MenuAddToFilter.DropDownItems.Add(MySubMenu)
        End If
        ' Edit is wired to OnMenuEditMember, while Delete uses the same OnMenuDelete handler as
        ' the calculated-set overload. Both carry the member in their Tag.
        PopupMenu.Items.Add(New ToolStripSeparator)
        MySubMenu = New ToolStripMenuItem(Resources.Edit & "...", Nothing, _
                                    New EventHandler(AddressOf Me.OnMenuEditMember))
        MySubMenu.Tag = MyMember
        PopupMenu.Items.Add(MySubMenu)
        PopupMenu.Items.Add(New ToolStripSeparator)
        MySubMenu = New ToolStripMenuItem(Resources.Delete, _
                        VCToolbarImages.Images(VCIToolbarImage.Delete), _
                            New EventHandler(AddressOf Me.OnMenuDelete))
        MySubMenu.Tag = MyMember
        PopupMenu.Items.Add(MySubMenu)
    End Sub

    ''' <summary>
    ''' For the calculated-sets container node, adds "New calculated set" and Refresh, each tagged
    ''' with the container. OnMenuCreate and OnMenuRefresh are also used by the named-set-groups
    ''' overload, and only the Tag differs between the two.
    ''' </summary>
    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As OlapParser.ParserBuilder, _
                                                ByVal MyMember As Connectors.Olap.CalculatedSets)
        Dim MySubMenu As ToolStripMenuItem
        If MyMember Is Nothing Then Return
        If MyParserBuilder Is Nothing Then Return
        MySubMenu = New ToolStripMenuItem(Resources.NewCalculatedSet, Nothing, _
                                    New EventHandler(AddressOf Me.OnMenuCreate))
        MySubMenu.Tag = MyMember
        PopupMenu.Items.Add(MySubMenu)
        PopupMenu.Items.Add(New ToolStripSeparator)
        MySubMenu = New ToolStripMenuItem(Resources.Refresh, _
                 VCToolbarImages.Images(VCIToolbarImage.Refresh), _
                     New EventHandler(AddressOf Me.OnMenuRefresh))
        MySubMenu.Tag = MyMember
        PopupMenu.Items.Add(MySubMenu)
    End Sub

    ''' <summary>
    ''' Same structure as the calculated-member overload, plus a Subcube target and OnMenuEditSet
    ''' for editing.
    ''' </summary>
    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As OlapParser.ParserBuilder, _
                                                  ByVal MyMember As Connectors.Olap.CalculatedSet)
        Dim MySubMenu As ToolStripMenuItem
        Dim CurrentAxis As Olap.Data.PivotAxisIndex
        Dim CurrentSubcubeAxis As Olap.Data.PivotAxisIndex
        If MyMember Is Nothing Then Return
        If MyParserBuilder Is Nothing Then Return
        CurrentAxis = LocateMemberIntoCurrentAxis(MyParserBuilder, MyMember.Address)
        MenuAddToRows.Enabled = CurrentAxis = Olap.Data.PivotAxisIndex.PivotNotFound OrElse _
                                CurrentAxis = Olap.Data.PivotAxisIndex.PivotYAxis
        MenuAddToColumns.Enabled = CurrentAxis = Olap.Data.PivotAxisIndex.PivotNotFound OrElse _
                                   CurrentAxis = Olap.Data.PivotAxisIndex.PivotXAxis
        MenuAddToFilter.Enabled = CurrentAxis = Olap.Data.PivotAxisIndex.PivotNotFound OrElse _
                                  CurrentAxis = Olap.Data.PivotAxisIndex.PivotFilterAxis
        ' Subcube availability comes from a separate lookup and does not depend on the other three
        ' targets. For example, a set on PivotYAxis and absent from the subcube enables Rows and
        ' Subcube, while Columns and Filter stay disabled.
        CurrentSubcubeAxis = LocateMemberIntoSubcubeAxis(MyParserBuilder, MyMember.Address)
        MenuAddToSubcube.Enabled = CurrentSubcubeAxis = Olap.Data.PivotAxisIndex.PivotNotFound OrElse _
                                   CurrentSubcubeAxis = Olap.Data.PivotAxisIndex.PivotSubcubeAxis
        MenuAddToRows.DropDownItems.Clear()
        MenuAddToColumns.DropDownItems.Clear()
        MenuAddToFilter.DropDownItems.Clear()
        ' The subcube parent is also a reused field, so its children and Tag are reset along with
        ' the others.
        MenuAddToSubcube.DropDownItems.Clear()
        MenuAddToRows.Tag = MyMember
        MenuAddToColumns.Tag = MyMember
        MenuAddToFilter.Tag = MyMember
        MenuAddToSubcube.Tag = MyMember
        PopupMenu.Items.Add(MenuAddToRows)
        PopupMenu.Items.Add(MenuAddToColumns)
        PopupMenu.Items.Add(MenuAddToFilter)
        ' A separator sets Subcube apart from the three axis targets in the displayed menu.
        PopupMenu.Items.Add(New ToolStripSeparator)
        PopupMenu.Items.Add(MenuAddToSubcube)
        If MenuAddToRows.Enabled Then
            MySubMenu = New ToolStripMenuItem(MyMember.Name, Nothing, _
                                               New EventHandler(AddressOf Me.OnMenuAddToRows))
            MySubMenu.Tag = MyMember
            MenuAddToRows.DropDownItems.Add(MySubMenu)
        End If
        If MenuAddToColumns.Enabled Then
            MySubMenu = New ToolStripMenuItem(MyMember.Name, Nothing, _
                                               New EventHandler(AddressOf Me.OnMenuAddToColumns))
            MySubMenu.Tag = MyMember
            MenuAddToColumns.DropDownItems.Add(MySubMenu)
        End If
        ' Children are created in the order Rows, Columns, Subcube, Filter, which differs from the
        ' display order. Each child goes into its own parent's list, so this order has no visible
        ' effect.
        If MenuAddToSubcube.Enabled Then
            MySubMenu = New ToolStripMenuItem(MyMember.Name, Nothing, _
                                                New EventHandler(AddressOf Me.OnMenuAddToSubcube))
            MySubMenu.Tag = MyMember
            MenuAddToSubcube.DropDownItems.Add(MySubMenu)
        End If
        If MenuAddToFilter.Enabled Then
            MySubMenu = New ToolStripMenuItem(MyMember.Name, Nothing, _
                                               New EventHandler(AddressOf Me.OnMenuAddToFilter))
            MySubMenu.Tag = MyMember
            MenuAddToFilter.DropDownItems.Add(MySubMenu)
        End If
        PopupMenu.Items.Add(New ToolStripSeparator)
        ' Edit for a set goes to OnMenuEditSet instead of OnMenuEditMember.
        MySubMenu = New ToolStripMenuItem(Resources.Edit & "...", Nothing, _
                                    New EventHandler(AddressOf Me.OnMenuEditSet))
        MySubMenu.Tag = MyMember
        PopupMenu.Items.Add(MySubMenu)
        PopupMenu.Items.Add(New ToolStripSeparator)
        ' Delete shares OnMenuDelete with calculated members. The tagged object is what identifies
        ' what to remove.
        MySubMenu = New ToolStripMenuItem(Resources.Delete, _
                        VCToolbarImages.Images(VCIToolbarImage.Delete), _
                            New EventHandler(AddressOf Me.OnMenuDelete))
        MySubMenu.Tag = MyMember
        PopupMenu.Items.Add(MySubMenu)
    End Sub

    ''' <summary>
    ''' A level property passes the same argument checks, but the overload adds no entries, so
    ''' PopupMenu is left as it was.
    ''' </summary>
    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As OlapParser.ParserBuilder, _
                                                ByVal MyMember As Connectors.Olap.LevelProperty)
        If MyMember Is Nothing Then Return
        If MyParserBuilder Is Nothing Then Return
    End Sub

    ''' <summary>
    ''' Mirrors the calculated-sets overload for the named-set container, labelled with
    ''' Resources.NewNamedSet. Create and Refresh carry the container object in their Tag.
    ''' </summary>
    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As OlapParser.ParserBuilder, _
                                                ByVal MyMember As Connectors.Olap.NamedSetGroups)
        Dim MySubMenu As ToolStripMenuItem
        If MyMember Is Nothing Then Return
        If MyParserBuilder Is Nothing Then Return
        MySubMenu = New ToolStripMenuItem(Resources.NewNamedSet, Nothing, _
                                             New EventHandler(AddressOf Me.OnMenuCreate))
        MySubMenu.Tag = MyMember
        PopupMenu.Items.Add(MySubMenu)
        PopupMenu.Items.Add(New ToolStripSeparator)
        MySubMenu = New ToolStripMenuItem(Resources.Refresh, _
                                   VCToolbarImages.Images(VCIToolbarImage.Refresh), _
                                       New EventHandler(AddressOf Me.OnMenuRefresh))
        MySubMenu.Tag = MyMember
        PopupMenu.Items.Add(MySubMenu)
    End Sub
#End Region
End Class
#End Region
