' Builds the popup-menu entries for a member in an OLAP report's query result. It adds a
' search-axis-members item, and when the member has children it adds Descendants and
' FirstChild/LastChild submenus. The member's own axis, looked up through QueryEngine, decides
' which entries are enabled and which member limit applies. The parser builder's axis for the
' current-member option decides how the children level is found. DetermineLevelSubmenu,
' AddMembersContextMenu and AddMembersTimeLevelContextMenu fill the lists, and entries go into the
' shared PopupMenu, MenuAddToSubcube and MenuAddToRows menus, which are used unchecked and so must
' exist before this runs.
Imports Cydalio.Win.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap
Imports Cydalio.Olap.Data

Partial Public Class DimOlapReport
    Inherits CubeObjectsSource

#Region " query result popup menu "

    ''' <summary>
    ''' A Nothing member marks the menu as built for the current member; in this method that only
    ''' adds a leading separator before the search item.
    ''' </summary>
    Private Overloads Sub PreparePopupMenuForOlapReport(ByVal MyParserBuilder As ParserBuilder, ByVal MyMember As Connectors.Olap.Member)
        Dim bCurrentMember As Boolean = MyMember Is Nothing
        Dim AxisIndex, CurrentMemberAxisIndex As PivotAxisIndex
        Dim NewItem As ToolStripMenuItem
        Dim bAxisAvailable As Boolean
        Dim MyLevel, MenuLastValueLevel As Connectors.Olap.Level
        Dim MyCVMember As Connectors.Olap.CVMember
        Dim bLevelSubMenuExists, bMenuRequired As Boolean
        Dim FirstAncestorList, LastAncestorList, MyLevelDescendantsList As ToolStripMenuItem
        Dim CurrentLevel As Connectors.Olap.Level
        ' Two member limits for the children lists: 5 is passed when the option axis is Rows and
        ' the children level is in the time definition, 8 in every other case. For example, a
        ' children level on a row time axis gets 5 per list, and the same level on Columns gets 8.
        Const MaxMembersForSubMenu As Integer = 5
        Const MaxAxisMembersSubMenu As Integer = 8
        ' AxisIndex is where the current-member option sits in the parser builder, while
        ' CurrentMemberAxisIndex is where this member sits; the first chooses the level lookup and
        ' limit, the second enables entries.
        AxisIndex = MyParserBuilder.GetAxisIndexOfOption(MenuCurrentMember)
        CurrentMemberAxisIndex = QueryEngine.GetAxisIndex(MyMember)

        ' Axis Menus
        ' If the user chose to search an axis member then it needs to be above the other items
        bMenuRequired = False
        ' The search item is created before anything else so it is added above the level-based
        ' entries.
        NewItem = New ToolStripMenuItem(_DimSearchAxisMembers, Nothing, AddressOf OnMenuSearchMembers)
        CurrentLevel = QueryEngine.GetLevel(MyMember)
        If bCurrentMember Then
            PopupMenu.Items.Add(New ToolStripSeparator)
        End If
        'ClearView Request PP-229 AND PP-198 - Ignore AllDatekey
        If CurrentMemberAxisIndex <> PivotAxisIndex.None AndAlso CurrentMemberAxisIndex <> PivotAxisIndex.AxisIndexSubcube Then bMenuRequired = True
        bAxisAvailable = False
        ' Both branches add the search item, so it appears whatever axis the member is on, and
        ' bMenuRequired is True afterwards either way.
        If bMenuRequired Then
            PopupMenu.Items.Add(NewItem)
        Else
            bMenuRequired = True
            PopupMenu.Items.Add(NewItem)
        End If
        ' This separator divides the search item from the drill entries that follow.
        PopupMenu.Items.Add(New ToolStripSeparator)
        ' Descendants and children entries are only built for members that have children.
        If (QueryEngine.HasChildren(MyMember)) Then
            'ClearView Request CV-570: Allow Drill down Data for members irrespective of the current axis
            If QueryEngine.IsDescendantsAvailable(MyMember, CurrentLevel) Then
                NewItem = New ToolStripMenuItem(_OlapReportSubcubeDescendants)
                MyLevel = QueryEngine.GetLevel(MyMember)
                If Not MyLevel Is Nothing Then
                    Dim MyLevelName As String = QueryEngine.GetLevelMenuCaption(MyLevel, [CurrentAxisIndex]:=CurrentMemberAxisIndex)
                    MyCVMember = New Connectors.Olap.CVMember(MyMember, MemberOption.Descendants)

                    ' For an All member the descendants level comes from GetParserDescendantsLevel
                    ' rather than the All level itself, and the caption carries that level's
                    ' method text after a tab.
                    If MyLevel.Name = Query.AllLabel Then
                        Dim Temp As Connectors.Olap.Level = QueryEngine.GetParserDescendantsLevel(MyMember)
                        Dim TempLevelName As String = QueryEngine.GetLevelMenuCaption(Temp, [CurrentAxisIndex]:=CurrentMemberAxisIndex)
                        NewItem = New ToolStripMenuItem(_OlapReportSubcubeDescendants & vbTab & BuildLevelMethodText(Temp, DescendantsMethodText))
                        'ClearView Request PP-750: Issue when an all member and a corresponding descendant member were dropped on the subcube axis, only one of them was retained.
                        bLevelSubMenuExists = DetermineLevelSubmenu(Temp, NewItem, MyCVMember, MaxMembersForSubMenu, CurrentMemberAxisIndex, MaxAxisMembersSubMenu, bAxisAvailable)

                        'ClearView Request PP-1039: Modify "As Filter" verbiage
                    ElseIf (CurrentMemberAxisIndex = PivotAxisIndex.AxisIndexFilter) Then
                        ' A member on the filter axis gets the same captioned entry, built from
                        ' its own level.
                        NewItem = New ToolStripMenuItem(_OlapReportSubcubeDescendants & vbTab & BuildLevelMethodText(MyLevel, DescendantsMethodText))
                        bLevelSubMenuExists = DetermineLevelSubmenu(MyLevel, NewItem, MyCVMember, MaxMembersForSubMenu, CurrentMemberAxisIndex, MaxAxisMembersSubMenu, bAxisAvailable)
                    Else
                        'ClearView Request PP-229 Move Descendants sub menu to Axis menus
                        NewItem = New ToolStripMenuItem(_OlapReportSubcubeDescendants)
                        ' Any other member gets a plain caption, disabled when the member is on no
                        ' axis.
                        NewItem.Enabled = CurrentMemberAxisIndex <> PivotAxisIndex.None
                        bLevelSubMenuExists = DetermineLevelSubmenu(MyLevel, NewItem, MyCVMember, MaxMembersForSubMenu, CurrentMemberAxisIndex, MaxAxisMembersSubMenu, bAxisAvailable)

                    End If
                    ' Whichever branch ran, its Descendants entry goes under the add-to-subcube
                    ' menu.
                    MenuAddToSubcube.DropDownItems.Add(NewItem)
                End If
            End If

            ' MemberChildren menu
            'ClearView Request CV-822 CXO SRCH: Change Children to Attributes
            NewItem = New ToolStripMenuItem(_OlapReportSubcubeChildren & vbTab & _Attributes)
            'ClearView Request PP-229 Move Children sub menu to Axis menus
            NewItem.Enabled = CurrentMemberAxisIndex <> PivotAxisIndex.None
            ' This runs inside the HasChildren check above, so the result here is True.
            If QueryEngine.HasChildren(MyMember) Then
                bMenuRequired = True
            Else
                bMenuRequired = False
            End If


            'ClearView Request PP-750:Hide the children axis menu if current member is on the column/row axis
            'The issue is when switching between time keys the attributes doesn't get cleared when the TimeColumn unselects the columns
            If bMenuRequired = True AndAlso (CurrentMemberAxisIndex = PivotAxisIndex.Columns OrElse CurrentMemberAxisIndex = PivotAxisIndex.Rows) Then
                ' Members on Columns or Rows lose the children entries at this point.
                bMenuRequired = False
            End If

            If bMenuRequired Then
                ' With the option on Columns the member's own level is checked, otherwise its
                ' children level; a Nothing result cancels the children entries.
                If (AxisIndex = PivotAxisIndex.Columns) Then
                    MyLevel = QueryEngine.GetLevel(MyMember)
                Else
                    MyLevel = QueryEngine.GetParserChildrenLevel(MyMember)
                End If
                bMenuRequired = (Not MyLevel Is Nothing)
            End If
            If bMenuRequired Then
                FirstAncestorList = CreateListMenu(True)
                LastAncestorList = CreateListMenu(False)
                ' The children level is read again whichever level was checked above, so both
                ' lists are filled from the children level.
                MyLevel = QueryEngine.GetParserChildrenLevel(MyMember)
                If Not MyLevel Is Nothing Then


                    'IRT-251: Display fewer than 5 members in column OLAP report after selecting row attribute
                    If (AxisIndex = PivotAxisIndex.Rows) AndAlso QueryEngine.IsParserLevelInTimeDefn(MyLevel) Then
                        ' Complex time levels use the time-specific filler; the Boolean argument
                        ' picks the first-member list (True) or the last-member list (False).
                        If QueryEngine.IsParserComplexTimeLevel(MyLevel) Then
                            ' Each fill call reassigns bLevelSubMenuExists, and the value is
                            ' replaced again further down before it is read.
                            bLevelSubMenuExists = AddMembersTimeLevelContextMenu(CType(FirstAncestorList, ToolStripMenuItem), MyMember, MyLevel, True, AxisIndex, MaxMembersForSubMenu)
                            bLevelSubMenuExists = AddMembersTimeLevelContextMenu(CType(LastAncestorList, ToolStripMenuItem), MyMember, MyLevel, False, AxisIndex, MaxMembersForSubMenu)
                        Else
                            bLevelSubMenuExists = AddMembersContextMenu(CType(FirstAncestorList, ToolStripMenuItem), MyMember, MyLevel, True, AxisIndex, MaxMembersForSubMenu)
                            bLevelSubMenuExists = AddMembersContextMenu(CType(LastAncestorList, ToolStripMenuItem), MyMember, MyLevel, False, AxisIndex, MaxMembersForSubMenu)
                        End If
                    Else
                        If QueryEngine.IsParserComplexTimeLevel(MyLevel) Then
                            bLevelSubMenuExists = AddMembersTimeLevelContextMenu(CType(FirstAncestorList, ToolStripMenuItem), MyMember, MyLevel, True, AxisIndex, MaxAxisMembersSubMenu)
                            bLevelSubMenuExists = AddMembersTimeLevelContextMenu(CType(LastAncestorList, ToolStripMenuItem), MyMember, MyLevel, False, AxisIndex, MaxAxisMembersSubMenu)
                        Else

                            bLevelSubMenuExists = AddMembersContextMenu(CType(FirstAncestorList, ToolStripMenuItem), MyMember, MyLevel, True, AxisIndex, MaxAxisMembersSubMenu)
                            bLevelSubMenuExists = AddMembersContextMenu(CType(LastAncestorList, ToolStripMenuItem), MyMember, MyLevel, False, AxisIndex, MaxAxisMembersSubMenu)
                        End If
                    End If
                    'ClearView Request PP-229 Move Children sub menu to Axis menus
                    ParentMenu = New ToolStripMenuItem("FirstChild", Nothing, AddressOf OnMenuAddToSubcube)
                    ' Each list is wrapped in a FirstChild or LastChild entry under the
                    ' add-to-subcube menu, enabled only when the member is on an axis.
                    ParentMenu.DropDownItems.Add(FirstAncestorList)
                    ParentMenu.Enabled = CurrentMemberAxisIndex <> PivotAxisIndex.None
                    MenuAddToSubcube.DropDownItems.Add(ParentMenu)
                    ParentMenu = New ToolStripMenuItem("LastChild", Nothing, AddressOf OnMenuAddToSubcube)
                    ParentMenu.DropDownItems.Add(LastAncestorList)
                    ParentMenu.Enabled = CurrentMemberAxisIndex <> PivotAxisIndex.None
                    MenuAddToSubcube.DropDownItems.Add(ParentMenu)
                    ' The row copies of these entries depend on MenuLastValueLevel holding a
                    ' level.
                    bLevelSubMenuExists = (MenuLastValueLevel IsNot Nothing)
                    ' Row entries are only offered for members not on the subcube axis.
                    If CurrentMemberAxisIndex <> PivotAxisIndex.AxisIndexSubcube AndAlso bLevelSubMenuExists Then
                        ' These entries reuse the same list objects and route clicks to
                        ' OnMenuAddToRows instead of OnMenuAddToSubcube.
                        ParentMenu = New ToolStripMenuItem("FirstChild", Nothing, AddressOf OnMenuAddToRows)
                        ParentMenu.DropDownItems.Add(FirstAncestorList)
                        'ClearView Request PP-229 Move Children sub menu to Axis menus
                        ParentMenu.Enabled = CurrentMemberAxisIndex <> PivotAxisIndex.None
                        MenuAddToRows.DropDownItems.Add(ParentMenu)
                        ParentMenu = New ToolStripMenuItem("LastChild", Nothing, AddressOf OnMenuAddToRows)
                        ParentMenu.DropDownItems.Add(LastAncestorList)
                        ParentMenu.Enabled = CurrentMemberAxisIndex <> PivotAxisIndex.None
                        MenuAddToRows.DropDownItems.Add(ParentMenu)
                        AxisIndex = PivotAxisIndex.Rows
                    End If
                End If
            End If
        End If
    End Sub

#End Region
End Class
