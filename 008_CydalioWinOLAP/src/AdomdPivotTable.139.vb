' Builds a context menu from the OLAP members that GetDrillDownElements_Row returns for a grid row
' index. OnShowPopupMenuForMembers fills a caller-supplied ContextMenuStrip in place. For every
' member it adds an "only in column" entry and a "filter out" entry. For members that have
' children it also adds a drill-through entry and six drill submenus, whose per-member items are
' filled by the PrepareInternalExpand helpers. Each clickable item carries in its Tag either the
' single member it acts on or the whole member list.
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid

Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Connectors.Olap

Imports C1Chart = C1.Win.C1Chart

Imports Cydalio.Olap.Data

Imports Cydalio.Solutions.Reporting.C1
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions.Reporting.Olap

Imports Cydalio.Win.OLAP.AdomdHelper

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' MyIndex is the row passed to GetDrillDownElements_Row, and MyPopupMenu is filled in place.
    ''' The menu is rebuilt from scratch on every call, so the same strip can be reused for
    ''' different rows.
    ''' </summary>
    Friend Sub OnShowPopupMenuForMembers(ByVal MyIndex As Integer, Optional ByRef MyPopupMenu As ContextMenuStrip = Nothing, Optional ByVal MyShowPopupMenu As Boolean = False)
        Dim MemberList As AdomdMembers
        Dim DrillThroughMenu As ToolStripMenuItem
        Dim DrillToLevelMenu As ToolStripMenuItem
        Dim DrillToNextLevelMenu As ToolStripMenuItem
        Dim DrillToSetLevelMenu As ToolStripMenuItem
        Dim DrillToLevelExtMenu As ToolStripMenuItem
        Dim DrillToNextLevelExtMenu As ToolStripMenuItem
        Dim DrillToSetLevelExtMenu As ToolStripMenuItem
        Dim IsolateMenu As ToolStripMenuItem
        Dim RemoveMenu As ToolStripMenuItem
        Dim ItemMenu As ToolStripMenuItem
        Dim MoreMenu As ToolStripMenuItem
        Dim IsHierarchy As Boolean
        Dim CurrentMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mdxCube As Cydalio.Connectors.Olap.Cube

        ' Without a target strip there is nothing to fill, so the method returns before touching
        ' anything.
        If MyPopupMenu Is Nothing Then Exit Sub

        ' Clearing happens before the member lookup. A row without members therefore leaves the
        ' caller with an empty menu rather than the previous row's items.
        MyPopupMenu.Items.Clear()

        MemberList = GetDrillDownElements_Row(MyIndex, False)

        ' A Nothing result and an empty list both count as "no hierarchy" and end the method after
        ' the clear.
        If MemberList Is Nothing Then
            IsHierarchy = False
        Else
            IsHierarchy = MemberList.Count > 0
        End If

        If Not IsHierarchy Then Exit Sub

        ' These two submenus are created unconditionally. Because the member list is non-empty
        ' past this point, each ends up with at least one member entry.
        IsolateMenu = New ToolStripMenuItem(My.Resources.OnlyInColumn)
        RemoveMenu = New ToolStripMenuItem(My.Resources.FilterOut)
        ' The drill menus start as Nothing and are created lazily, only when the first member with
        ' children is met. If no member has children they stay Nothing and are left out of the
        ' strip.
        DrillThroughMenu = Nothing
        DrillToLevelMenu = Nothing
        DrillToNextLevelMenu = Nothing
        DrillToSetLevelMenu = Nothing
        DrillToLevelExtMenu = Nothing
        DrillToNextLevelExtMenu = Nothing
        DrillToSetLevelExtMenu = Nothing

        For Each CurrentMember In MemberList

            Dim AxisIndex As PivotAxisIndex = GetTableAxisIndex(CurrentMember)
            mdxCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
            Dim Hierarchy As Cydalio.Connectors.Olap.Hierarchy = AdomdHelper.GetParentHeirarchy(mdxCube, CurrentMember)

            ' The isolate and remove entries each get their own ToolStripMenuItem. One item
            ' instance cannot sit in two DropDownItems collections at once.
            MoreMenu = New ToolStripMenuItem(CurrentMember.Caption)
            MoreMenu.Tag = CurrentMember
            AddHandler MoreMenu.Click, AddressOf IsolateMember
            IsolateMenu.DropDownItems.Add(MoreMenu)

            MoreMenu = New ToolStripMenuItem(CurrentMember.Caption)
            MoreMenu.Tag = CurrentMember
            AddHandler MoreMenu.Click, AddressOf RemoveMember
            RemoveMenu.DropDownItems.Add(MoreMenu)

            ' Only members that report children get drill entries. Leaf members appear solely
            ' under isolate and remove.
            If CurrentMember.ChildCount > 0 Then

                ' A single drill-through item is shared by the whole popup and is tagged with the
                ' full member list, not with the current member.
                If DrillThroughMenu Is Nothing Then
                    DrillThroughMenu = New ToolStripMenuItem(My.Resources.DrillThrough)
                    DrillThroughMenu.Tag = MemberList
                    AddHandler DrillThroughMenu.Click, AddressOf DDCellClicked
                End If

                If DrillToLevelMenu Is Nothing Then
                    DrillToLevelMenu = New ToolStripMenuItem(My.Resources.DrillToLevel)
                End If
                ' Each drill variant gets a fresh item for this member, tagged with it and passed
                ' with the member to the matching PrepareInternalExpand helper before being added.
                ' The six helpers correspond one-to-one with the six submenus below.
                ItemMenu = New ToolStripMenuItem(CurrentMember.Caption)
                ItemMenu.Tag = CurrentMember
                PrepareInternalExpandLevelsMenu(CurrentMember, ItemMenu)
                DrillToLevelMenu.DropDownItems.Add(ItemMenu)

                If DrillToNextLevelMenu Is Nothing Then
                    DrillToNextLevelMenu = New ToolStripMenuItem(My.Resources.DrillToNextLevel)
                End If
                ItemMenu = New ToolStripMenuItem(CurrentMember.Caption)
                ItemMenu.Tag = CurrentMember
                PrepareInternalExpandNextLevelsMenu(CurrentMember, ItemMenu)
                DrillToNextLevelMenu.DropDownItems.Add(ItemMenu)

                If DrillToSetLevelMenu Is Nothing Then
                    DrillToSetLevelMenu = New ToolStripMenuItem(My.Resources.GoToChild)
                End If
                ItemMenu = New ToolStripMenuItem(CurrentMember.Caption)
                ItemMenu.Tag = CurrentMember
                PrepareInternalExpandSetLevelsMenu(CurrentMember, ItemMenu)
                DrillToSetLevelMenu.DropDownItems.Add(ItemMenu)

                If DrillToLevelExtMenu Is Nothing Then
                    DrillToLevelExtMenu = New ToolStripMenuItem(My.Resources.DrillToLevelWithParent)
                End If
                ItemMenu = New ToolStripMenuItem(CurrentMember.Caption)
                ItemMenu.Tag = CurrentMember
                PrepareInternalExpandLevelsExtMenu(CurrentMember, ItemMenu)
                DrillToLevelExtMenu.DropDownItems.Add(ItemMenu)

                If DrillToNextLevelExtMenu Is Nothing Then
                    DrillToNextLevelExtMenu = New ToolStripMenuItem(My.Resources.DrillToNextLevelWithParent)
                End If
                ItemMenu = New ToolStripMenuItem(CurrentMember.Caption)
                ItemMenu.Tag = CurrentMember
                PrepareInternalExpandNextLevelsExtMenu(CurrentMember, ItemMenu)
                DrillToNextLevelExtMenu.DropDownItems.Add(ItemMenu)

                If DrillToSetLevelExtMenu Is Nothing Then
                    DrillToSetLevelExtMenu = New ToolStripMenuItem(My.Resources.GoToChildWithParent)
                End If
                ItemMenu = New ToolStripMenuItem(CurrentMember.Caption)
                ItemMenu.Tag = CurrentMember
                PrepareInternalExpandSetLevelsExtMenu(CurrentMember, ItemMenu)
                DrillToSetLevelExtMenu.DropDownItems.Add(ItemMenu)

            End If

        Next

        ' After the member entries, a separator and a "Manage…" item are appended. That item is
        ' tagged with the full member list and routed to IsolateMemberMore.
        If IsolateMenu.DropDownItems.Count > 0 Then
            IsolateMenu.DropDownItems.Add(New ToolStripSeparator())
            MoreMenu = New ToolStripMenuItem(My.Resources.ManageInColumn & "...")
            MoreMenu.Tag = MemberList
            AddHandler MoreMenu.Click, AddressOf IsolateMemberMore
            IsolateMenu.DropDownItems.Add(MoreMenu)
        End If

        ' The remove submenu mirrors the isolate submenu, but its "Manage…" item goes to
        ' RemoveMemberMore.
        If RemoveMenu.DropDownItems.Count > 0 Then
            RemoveMenu.DropDownItems.Add(New ToolStripSeparator())
            MoreMenu = New ToolStripMenuItem(My.Resources.ManageInColumn & "...")
            MoreMenu.Tag = MemberList
            AddHandler MoreMenu.Click, AddressOf RemoveMemberMore
            RemoveMenu.DropDownItems.Add(MoreMenu)
        End If

        ' The top-level order is fixed: isolate, remove, then the optional drill-through and drill
        ' groups, each group opened by a separator.
        MyPopupMenu.Items.Add(IsolateMenu)
        MyPopupMenu.Items.Add(RemoveMenu)

        ' Drill-through exists only when at least one member had children.
        If DrillThroughMenu IsNot Nothing Then
            MyPopupMenu.Items.Add(New ToolStripSeparator())
            MyPopupMenu.Items.Add(DrillThroughMenu)
        End If

        If DrillToLevelMenu IsNot Nothing Then
            MyPopupMenu.Items.Add(New ToolStripSeparator())
            MyPopupMenu.Items.Add(DrillToLevelMenu)
            ' "Manage…" is added only when the submenu holds two or more member items. For
            ' example, with Year and Quarter both having children the count is 2 and the entry
            ' appears; with only Year it is 1 and it does not.
            If DrillToLevelMenu.DropDownItems.Count > 1 Then
                MoreMenu = New ToolStripMenuItem(My.Resources.ManageInColumn & "...")
                MoreMenu.Tag = MemberList
                AddHandler MoreMenu.Click, AddressOf DDMemberMoreClicked
                DrillToLevelMenu.DropDownItems.Add(New ToolStripSeparator())
                DrillToLevelMenu.DropDownItems.Add(MoreMenu)
            End If
        End If

        ' No separator is inserted here, so next-level and set-level join the DrillToLevel group.
        ' All three are created by the same first child-bearing member, so they are either all
        ' present or all absent.
        If DrillToNextLevelMenu IsNot Nothing Then
            MyPopupMenu.Items.Add(DrillToNextLevelMenu)
            If DrillToNextLevelMenu.DropDownItems.Count > 1 Then
                MoreMenu = New ToolStripMenuItem(My.Resources.ManageInColumn & "...")
                MoreMenu.Tag = MemberList
                AddHandler MoreMenu.Click, AddressOf DDLevelMoreClicked
                DrillToNextLevelMenu.DropDownItems.Add(New ToolStripSeparator())
                DrillToNextLevelMenu.DropDownItems.Add(MoreMenu)
            End If
        End If

        ' The set-level "Manage…" entry is wired to DDSetMoreClicked, while the next-level one
        ' uses DDLevelMoreClicked and the level one uses DDMemberMoreClicked.
        If DrillToSetLevelMenu IsNot Nothing Then
            MyPopupMenu.Items.Add(DrillToSetLevelMenu)
            If DrillToSetLevelMenu.DropDownItems.Count > 1 Then
                MoreMenu = New ToolStripMenuItem(My.Resources.ManageInColumn & "...")
                MoreMenu.Tag = MemberList
                AddHandler MoreMenu.Click, AddressOf DDSetMoreClicked
                DrillToSetLevelMenu.DropDownItems.Add(New ToolStripSeparator())
                DrillToSetLevelMenu.DropDownItems.Add(MoreMenu)
            End If
        End If

        ' The "with parent" variants form a second group behind their own separator. They repeat
        ' the three drill kinds using the Ext helpers and the WithParent handlers.
        If DrillToLevelExtMenu IsNot Nothing Then
            MyPopupMenu.Items.Add(New ToolStripSeparator())
            MyPopupMenu.Items.Add(DrillToLevelExtMenu)
            If DrillToLevelExtMenu.DropDownItems.Count > 1 Then
                MoreMenu = New ToolStripMenuItem(My.Resources.ManageInColumn & "...")
                MoreMenu.Tag = MemberList
                AddHandler MoreMenu.Click, AddressOf DDMemberMoreWithParentClicked
                DrillToLevelExtMenu.DropDownItems.Add(New ToolStripSeparator())
                DrillToLevelExtMenu.DropDownItems.Add(MoreMenu)
            End If
        End If

        ' Like its non-Ext counterpart, this item follows DrillToLevelExtMenu without a separator,
        ' and its "Manage…" entry requires at least two member items.
        If DrillToNextLevelExtMenu IsNot Nothing Then
            MyPopupMenu.Items.Add(DrillToNextLevelExtMenu)
            If DrillToNextLevelExtMenu.DropDownItems.Count > 1 Then
                MoreMenu = New ToolStripMenuItem(My.Resources.ManageInColumn & "...")
                MoreMenu.Tag = MemberList
                AddHandler MoreMenu.Click, AddressOf DDLevelMoreWithParentClicked
                DrillToNextLevelExtMenu.DropDownItems.Add(New ToolStripSeparator())
                DrillToNextLevelExtMenu.DropDownItems.Add(MoreMenu)
            End If
        End If

        ' This is the last group member. Its "Manage…" entry goes to DDSetMoreWithParentClicked
        ' under the same more-than-one rule.
        If DrillToSetLevelExtMenu IsNot Nothing Then
            MyPopupMenu.Items.Add(DrillToSetLevelExtMenu)
            If DrillToSetLevelExtMenu.DropDownItems.Count > 1 Then
                MoreMenu = New ToolStripMenuItem(My.Resources.ManageInColumn & "...")
                MoreMenu.Tag = MemberList
                AddHandler MoreMenu.Click, AddressOf DDSetMoreWithParentClicked
                DrillToSetLevelExtMenu.DropDownItems.Add(New ToolStripSeparator())
                DrillToSetLevelExtMenu.DropDownItems.Add(MoreMenu)
            End If
        End If

    End Sub

End Class
