' Builds the context menu for the row-header members of an ADOMD-backed pivot table. The one
' method fetches the drill-down members for a row index. Each member gets an Isolate entry and a
' Remove entry. Members with children also get entries in six expansion groups, whose per-member
' submenus are filled by the PrepareInternalExpand helpers. Every clickable item stores either one
' Member or the whole member collection in its Tag, and the attached click handler reads it from
' there.
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports Cydalio.Win.OLAP.Helpers
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.Adomd
Imports Cydalio.Connectors.Tabular.Adomd
Imports Cydalio.Win.ADOMD.Helpers

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

    ''' <summary>
    ''' Rebuilds MyPopupMenu in place and does nothing when no menu is passed. The menu is cleared
    ''' before the member lookup, so an index with no members leaves the caller with an empty menu
    ''' rather than stale items from the last call.
    ''' </summary>
    Friend Overloads Sub OnShowPopupMenuForMembers(ByVal MyIndex As Integer, Optional ByRef MyPopupMenu As ContextMenuStrip = Nothing, Optional ByVal MyShowPopupMenu As Boolean = False)
        Dim MyRowElements As AdomdMembers = Nothing
        Dim MyDrillDownElementsMenu As ToolStripMenuItem = Nothing
        Dim MyLevelsMenu As ToolStripMenuItem = Nothing
        Dim MyParentLevelsMenu As ToolStripMenuItem = Nothing
        Dim MyMembersMenu As ToolStripMenuItem = Nothing
        Dim MyParentMembersMenu As ToolStripMenuItem = Nothing
        Dim MyDrillDownElementsSetMenu As ToolStripMenuItem = Nothing
        Dim MyParentSetMenu As ToolStripMenuItem = Nothing
        Dim MyIsolateMenu As ToolStripMenuItem = Nothing
        Dim MyExpandMenu As ToolStripMenuItem = Nothing
        Dim MyRemoveMenu As ToolStripMenuItem = Nothing
        Dim MyMemberMenu As ToolStripMenuItem = Nothing
        Dim MyCubeObj As Cydalio.Connectors.Olap.Cube = Nothing

        If MyPopupMenu Is Nothing Then
            Return
        End If
        MyPopupMenu.Items.Clear()

        ' A null or empty result ends the method here, after the clear. No Isolate or Remove
        ' parents are added in that case.
        MyRowElements = GetDrillDownElements_Row(MyIndex, False)
        If MyRowElements Is Nothing Then
            Return
        End If
        If MyRowElements.Count <= 0 Then
            Return
        End If

        ' Isolate and Remove are created up front because every member contributes to them. The
        ' six expansion groups start as Nothing and are created lazily, so a group that is still
        ' Nothing after the loop means no member had children.
        MyIsolateMenu = New ToolStripMenuItem(String.Empty)
        MyRemoveMenu = New ToolStripMenuItem(String.Empty)
        MyDrillDownElementsMenu = Nothing
        MyMembersMenu = Nothing
        MyLevelsMenu = Nothing
        MyDrillDownElementsSetMenu = Nothing
        MyParentMembersMenu = Nothing
        MyParentLevelsMenu = Nothing
        MyParentSetMenu = Nothing

        For Each MyMember As Microsoft.AnalysisServices.AdomdClient.Member In MyRowElements
            Dim MyAxisIndex As Cydalio.Olap.Data.PivotAxisIndex = GetTableAxisIndex(MyMember)
            MyCubeObj = Me.GetCubeObject
            Dim ParentHeirarchyObject As Cydalio.Connectors.Olap.Hierarchy = AdomdHelper.GetParentHeirarchy(MyCubeObj, MyMember)

            ' Isolate
            MyMemberMenu = New ToolStripMenuItem(MyMember.Name)
            ' The Tag carries the single Member so the shared IsolateMember handler knows which
            ' entry was clicked. RemoveMember below relies on the same pattern.
            MyMemberMenu.Tag = MyMember
            AddHandler MyMemberMenu.Click, AddressOf IsolateMember
            MyIsolateMenu.DropDownItems.Add(MyMemberMenu)

            ' Remove
            MyMemberMenu = New ToolStripMenuItem(MyMember.Name)
            MyMemberMenu.Tag = MyMember
            AddHandler MyMemberMenu.Click, AddressOf RemoveMember
            MyRemoveMenu.DropDownItems.Add(MyMemberMenu)

            ' Only members with children get expansion entries. For example, with two members
            ' where only the second has children, Isolate and Remove each get two entries, and
            ' each of the six groups gets exactly one entry, for the second member.
            If MyMember.ChildCount > 0 Then
                ' Drill-down Elements
                If MyDrillDownElementsMenu Is Nothing Then
                    MyDrillDownElementsMenu = New ToolStripMenuItem("Drill-down Elements")
                    ' Unlike the other groups, Drill-down Elements is a single clickable item with
                    ' no per-member entries. Its Tag holds the whole collection, so DDCellClicked
                    ' receives every member of the row.
                    MyDrillDownElementsMenu.Tag = MyRowElements
                    AddHandler MyDrillDownElementsMenu.Click, AddressOf DDCellClicked
                End If

                ' Members
                If MyMembersMenu Is Nothing Then
                    MyMembersMenu = New ToolStripMenuItem("Members")
                End If
                MyExpandMenu = New ToolStripMenuItem(MyMember.Name)
                MyExpandMenu.Tag = MyMember
                ' The helper fills this per-member item's own dropdown. The item is then nested
                ' under Members, giving three menu levels: group, member, expansion choices.
                PrepareInternalExpandLevelsMenu(MyMember, MyExpandMenu)
                MyMembersMenu.DropDownItems.Add(MyExpandMenu)

                ' Levels
                If MyLevelsMenu Is Nothing Then
                    MyLevelsMenu = New ToolStripMenuItem("Levels")
                End If
                MyExpandMenu = New ToolStripMenuItem(MyMember.Name)
                MyExpandMenu.Tag = MyMember
                PrepareInternalExpandNextLevelsMenu(MyMember, MyExpandMenu)
                MyLevelsMenu.DropDownItems.Add(MyExpandMenu)

                ' Drill-down Elements Set
                If MyDrillDownElementsSetMenu Is Nothing Then
                    MyDrillDownElementsSetMenu = New ToolStripMenuItem("Drill-down Elements Set")
                End If
                MyExpandMenu = New ToolStripMenuItem(MyMember.Name)
                MyExpandMenu.Tag = MyMember
                PrepareInternalExpandSetLevelsMenu(MyMember, MyExpandMenu)
                MyDrillDownElementsSetMenu.DropDownItems.Add(MyExpandMenu)

                ' Members with Parent
                If MyParentMembersMenu Is Nothing Then
                    MyParentMembersMenu = New ToolStripMenuItem("Drill-down Explorer Parent")
                End If
                MyExpandMenu = New ToolStripMenuItem(MyMember.Name)
                MyExpandMenu.Tag = MyMember
                PrepareInternalExpandLevelsExtMenu(MyMember, MyExpandMenu)
                MyParentMembersMenu.DropDownItems.Add(MyExpandMenu)

                ' Levels with Parent
                If MyParentLevelsMenu Is Nothing Then
                    MyParentLevelsMenu = New ToolStripMenuItem("Parent")
                End If
                MyExpandMenu = New ToolStripMenuItem(MyMember.Name)
                MyExpandMenu.Tag = MyMember
                PrepareInternalExpandNextLevelsExtMenu(MyMember, MyExpandMenu)
                MyParentLevelsMenu.DropDownItems.Add(MyExpandMenu)

                ' Set with Parent
                If MyParentSetMenu Is Nothing Then
                    MyParentSetMenu = New ToolStripMenuItem("Explorer")
                End If
                MyExpandMenu = New ToolStripMenuItem(MyMember.Name)
                MyExpandMenu.Tag = MyMember
                PrepareInternalExpandSetLevelsExtMenu(MyMember, MyExpandMenu)
                MyParentSetMenu.DropDownItems.Add(MyExpandMenu)
            End If
        Next

        ' Whenever the loop ran, this holds, because the collection was checked to be non-empty. A
        ' separator and a "..." item bound to the full collection are appended after the
        ' per-member entries. Remove receives the same treatment below.
        If MyIsolateMenu.DropDownItems.Count > 0 Then
            MyIsolateMenu.DropDownItems.Add(New ToolStripSeparator)
            MyMemberMenu = New ToolStripMenuItem(String.Empty & "...")
            MyMemberMenu.Tag = MyRowElements
            AddHandler MyMemberMenu.Click, AddressOf IsolateMemberMore
            MyIsolateMenu.DropDownItems.Add(MyMemberMenu)
        End If

        If MyRemoveMenu.DropDownItems.Count > 0 Then
            MyRemoveMenu.DropDownItems.Add(New ToolStripSeparator)
            MyMemberMenu = New ToolStripMenuItem(String.Empty & "...")
            MyMemberMenu.Tag = MyRowElements
            AddHandler MyMemberMenu.Click, AddressOf RemoveMemberMore
            MyRemoveMenu.DropDownItems.Add(MyMemberMenu)
        End If

        ' Isolate and Remove always come first and are added even though their own text is empty.
        MyPopupMenu.Items.Add(MyIsolateMenu)
        MyPopupMenu.Items.Add(MyRemoveMenu)

        If MyDrillDownElementsMenu IsNot Nothing Then
            MyPopupMenu.Items.Add(New ToolStripSeparator)
            MyPopupMenu.Items.Add(MyDrillDownElementsMenu)
        End If

        ' Members, Levels and Drill-down Elements Set are created under the same ChildCount
        ' condition, so they are either all Nothing or all present. That is why the other two are
        ' checked only inside this block, which adds one separator in front of all three.
        If MyMembersMenu IsNot Nothing Then
            MyPopupMenu.Items.Add(New ToolStripSeparator)
            MyPopupMenu.Items.Add(MyMembersMenu)
            ' The count is read before the separator is added. The "..." item therefore appears
            ' only when at least two members have children: one expandable member gives a single
            ' entry, while two give two entries, then a separator, then "...".
            If MyMembersMenu.DropDownItems.Count > 1 Then
                MyMemberMenu = New ToolStripMenuItem(String.Empty & "...")
                MyMemberMenu.Tag = MyRowElements
                AddHandler MyMemberMenu.Click, AddressOf DDMemberMoreClicked
                MyMembersMenu.DropDownItems.Add(New ToolStripSeparator)
                MyMembersMenu.DropDownItems.Add(MyMemberMenu)
            End If

            If MyLevelsMenu IsNot Nothing Then
                MyPopupMenu.Items.Add(MyLevelsMenu)
                ' Same rule as for Members: the "..." entry bound to the whole collection appears
                ' only when the group lists more than one member.
                If MyLevelsMenu.DropDownItems.Count > 1 Then
                    MyMemberMenu = New ToolStripMenuItem(String.Empty & "...")
                    MyMemberMenu.Tag = MyRowElements
                    AddHandler MyMemberMenu.Click, AddressOf DDLevelMoreClicked
                    MyLevelsMenu.DropDownItems.Add(New ToolStripSeparator)
                    MyLevelsMenu.DropDownItems.Add(MyMemberMenu)
                End If
            End If

            ' Drill-down Elements Set follows the same "..." rule, with DDSetMoreClicked receiving
            ' the collection.
            If MyDrillDownElementsSetMenu IsNot Nothing Then
                MyPopupMenu.Items.Add(MyDrillDownElementsSetMenu)
                If MyDrillDownElementsSetMenu.DropDownItems.Count > 1 Then
                    MyMemberMenu = New ToolStripMenuItem(String.Empty & "...")
                    MyMemberMenu.Tag = MyRowElements
                    AddHandler MyMemberMenu.Click, AddressOf DDSetMoreClicked
                    MyDrillDownElementsSetMenu.DropDownItems.Add(New ToolStripSeparator)
                    MyDrillDownElementsSetMenu.DropDownItems.Add(MyMemberMenu)
                End If
            End If
        End If

        ' The three parent-variant groups mirror the block above. They are created together under
        ' the same condition, preceded by one separator, and each gets a "..." entry only above
        ' one member entry.
        If MyParentMembersMenu IsNot Nothing Then
            MyPopupMenu.Items.Add(New ToolStripSeparator)
            MyPopupMenu.Items.Add(MyParentMembersMenu)
            If MyParentMembersMenu.DropDownItems.Count > 1 Then
                MyMemberMenu = New ToolStripMenuItem(String.Empty & "...")
                MyMemberMenu.Tag = MyRowElements
                AddHandler MyMemberMenu.Click, AddressOf DDMemberMoreWithParentClicked
                MyParentMembersMenu.DropDownItems.Add(New ToolStripSeparator)
                MyParentMembersMenu.DropDownItems.Add(MyMemberMenu)
            End If

            If MyParentLevelsMenu IsNot Nothing Then
                MyPopupMenu.Items.Add(MyParentLevelsMenu)
                ' The parent Levels group adds its "..." entry under the same more-than-one rule,
                ' wired to DDLevelMoreWithParentClicked.
                If MyParentLevelsMenu.DropDownItems.Count > 1 Then
                    MyMemberMenu = New ToolStripMenuItem(String.Empty & "...")
                    MyMemberMenu.Tag = MyRowElements
                    AddHandler MyMemberMenu.Click, AddressOf DDLevelMoreWithParentClicked
                    MyParentLevelsMenu.DropDownItems.Add(New ToolStripSeparator)
                    MyParentLevelsMenu.DropDownItems.Add(MyMemberMenu)
                End If
            End If

            ' The Explorer group closes the menu. Its "..." entry hands the full collection to
            ' DDSetMoreWithParentClicked.
            If MyParentSetMenu IsNot Nothing Then
                MyPopupMenu.Items.Add(MyParentSetMenu)
                If MyParentSetMenu.DropDownItems.Count > 1 Then
                    MyMemberMenu = New ToolStripMenuItem(String.Empty & "...")
                    MyMemberMenu.Tag = MyRowElements
                    AddHandler MyMemberMenu.Click, AddressOf DDSetMoreWithParentClicked
                    MyParentSetMenu.DropDownItems.Add(New ToolStripSeparator)
                    MyParentSetMenu.DropDownItems.Add(MyMemberMenu)
                End If
            End If
        End If
    End Sub

End Class
