' Builds the right-click menu for a member already placed in the hierarchy design, choosing the
' items by the runtime type of the wrapped object: a plain member, a level, a hierarchy or a range
' member. The single public entry clears PopupMenu first, then fills it with replace items that
' all share OnMenuReplaceMember and differ only by a CVMember stored in their Tag, each pairing
' the clicked member with a navigation option or a target level. Members and levels shown as the
' selected member itself are handed to a two-argument overload instead. Inner set function and
' member search items are appended after the level submenu.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Namespace Win.OLAP.Source
Partial Public Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip


#Region " Show Existing Member "
    ''' <summary>
    ''' MyMember is the clicked design entry; its Member property holds the OLAP object and its
    ''' MemberOption holds how that object is currently used. The menu is only populated when the
    ''' entry has no children of its own.
    ''' </summary>
    Private Sub PrepareSelectedMemberMenus(ByRef MyMember As Cydalio.Connectors.Olap.CVMember)

        ' Locals are grouped by the Select Case branch that uses them, and each branch touches
        ' only its own group.
        Dim SelectedMember As Member
        Dim ParentLevel As Level
        Dim mnuParent, mnuChild As System.Windows.Forms.ToolStripMenuItem


        Dim SelectedMemberLevel, SelectedMemberParentLevel As Level
        Dim mnuParentMember, mnuSelectedMember As System.Windows.Forms.ToolStripMenuItem


        Dim ParentHierarchy As Hierarchy
        Dim mnuHierarchy As System.Windows.Forms.ToolStripMenuItem

        Dim MyLevel As Level

        Dim MyRangeMember As CVRangeMember
        Dim mnuRanges, mnuRangeChild As System.Windows.Forms.ToolStripMenuItem

        Dim ChildMember As CVMember

        ' Clearing comes before any early exit, so an entry with no Member leaves an empty menu
        ' instead of items left over from the previous click.
        Me.PopupMenu.Items.Clear()

        If MyMember.Member Is Nothing Then Exit Sub

        ' An entry with a nonzero Children count skips the whole Select Case and gets no menu
        ' items.
        If MyMember.Children.Count = 0 Then

            ' Select Case True runs the first Case whose test is True. Each test compares exact
            ' runtime types with Is, so a subclass of Member, Level, Hierarchy or CVRangeMember
            ' matches none of them and the menu stays empty.
            Select Case True

                Case MyMember.Member.GetType Is GetType(Cydalio.Connectors.Olap.Member)

                    SelectedMember = CType(MyMember.Member, Member)

                    ' An entry used as the selected member itself is passed to the two-argument
                    ' overload, which builds its menu instead. Exit Sub then keeps the navigation
                    ' items below from being added to it.
                    If MyMember.MemberOption = MemberOption.SelectedMember Then
                        Me.PrepareSelectedMemberMenus(SelectedMember, Nothing)
                        Exit Sub
                    End If

                    ParentLevel = CType(SelectedMember.Level, Level)
                    ' For the Ancestor option the starting level is the level stored on the
                    ' CVMember, not the member's own level.
                    If MyMember.MemberOption = MemberOption.Ancestor Then
                        ParentLevel = CType(MyMember.Level, Level)
                    End If

                    If ParentLevel IsNot Nothing AndAlso Parent.ParentLevel IsNot Nothing Then

                        ParentLevel = CType(Parent.ParentLevel, Level)
                        If ParentLevel Is Nothing Then Exit Sub

                        ' Previous and next are offered only when the level has more than one
                        ' member. With a single member, neither item could lead anywhere else.
                        If ParentLevel.MemberCount > 1 Then
                            '#Prev member
                            mnuChild = New ToolStripMenuItem("PrevMember", ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                            ' Every replace item shares OnMenuReplaceMember, so the CVMember in
                            ' Tag, wrapping MyMember with the chosen option, is the only thing
                            ' that tells these items apart.
                            mnuChild.Tag = New CVMember(MyMember, MemberOption.PrevMember)
                            Me.PopupMenu.Items.Add(mnuChild)

                            '#Next member
                            mnuChild = New ToolStripMenuItem("NextMember", ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                            mnuChild.Tag = New CVMember(MyMember, MemberOption.NextMember)
                            Me.PopupMenu.Items.Add(mnuChild)
                        End If

                        If Me.PopupMenu.Items.Count = 1 Then Me.PopupMenu.Items.Add(New ToolStripSeparator())

                        '#First / Last child
                        mnuChild = New ToolStripMenuItem("FirstChild", ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                        mnuChild.Tag = New CVMember(MyMember, MemberOption.FirstChild)
                        Me.PopupMenu.Items.Add(mnuChild)

                        mnuChild = New ToolStripMenuItem("LastChild", ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                        mnuChild.Tag = New CVMember(MyMember, MemberOption.LastChild)
                        Me.PopupMenu.Items.Add(mnuChild)

                        '#Children
                        mnuChild = New ToolStripMenuItem(Translate("Children"), ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                        mnuChild.Tag = New CVMember(MyMember, MemberOption.Children)
                        Me.PopupMenu.Items.Add(mnuChild)

                        Me.PopupMenu.Items.Add(New ToolStripSeparator())

                        '#Parent levels
                        mnuParent = Nothing
                        ParentLevel = CType(Parent.ParentLevel, Level)
                        Do While ParentLevel IsNot Nothing
                            If mnuParent Is Nothing Then
                                ' The Descendants submenu is created lazily on the first pass, so
                                ' it is never added when there is no level to list.
                                mnuParent = New ToolStripMenuItem("Descendants")
                            End If

                            mnuChild = New ToolStripMenuItem(ParentLevel.Display, ImageList16.Images(ParentLevel.ColorIndex), AddressOf OnMenuReplaceMember)
                            ' The level-based CVMember overload ties the descendant target to the
                            ' level this item is for.
                            mnuChild.Tag = New CVMember(MyMember, ParentLevel)
                            mnuParent.DropDownItems.Add(mnuChild)

                            If Parent.ParentLevel IsNot Nothing Then
                                ParentLevel = CType(Parent.ParentLevel, Level)
                            Else
                                ParentLevel = Nothing
                            End If
                        Loop

                        ' The inner set function and search items appear only after a non-empty
                        ' Descendants submenu.
                        If mnuParent IsNot Nothing Then
                            Me.PopupMenu.Items.Add(mnuParent)
                            Me.PopupMenu.Items.Add(New ToolStripSeparator())

                            '#Extra
                            mnuChild = New ToolStripMenuItem(GetInnerSetFunctionText() & "...")
                            ' This Tag holds MyMember itself rather than a new wrapper. The item
                            ' is built without an image or handler, so Click is wired separately
                            ' with AddHandler.
                            mnuChild.Tag = MyMember
                            AddHandler mnuChild.Click, AddressOf OnMenuCreateInnerSetFunction
                            Me.PopupMenu.Items.Add(mnuChild)
                            Me.PopupMenu.Items.Add(New ToolStripSeparator())

                            mnuChild = New ToolStripMenuItem(GetSearchMembersText() & "...", ImageList16.Images(8), AddressOf OnMenuSearchMembers)
                            ' Search is scoped to the member's own level, not to any level from
                            ' the Descendants list.
                            mnuChild.Tag = CType(SelectedMember.Level, Level)
                            Me.PopupMenu.Items.Add(mnuChild)
                        End If

                    End If


                Case MyMember.Member.GetType Is GetType(Cydalio.Connectors.Olap.Level)

                    ' In this branch the wrapped object is a Level, selected as a whole.
                    SelectedMemberLevel = CType(MyMember.Member, Level)

                    If MyMember.MemberOption = MemberOption.SelectedMember Then
                        Me.PrepareSelectedMemberMenus(SelectedMemberLevel, Nothing)
                        Exit Sub
                    End If

                    SelectedMemberParentLevel = SelectedMemberLevel
                    If MyMember.MemberOption = MemberOption.Ancestor Then
                        SelectedMemberParentLevel = CType(MyMember.Level, Level)
                    End If

                    If SelectedMemberParentLevel IsNot Nothing AndAlso SelectedMemberParentLevel.Parent IsNot Nothing Then

                        SelectedMemberParentLevel = CType(SelectedMemberParentLevel.Parent, Level)

                        ' Prev and next depend on the parent level's MemberCount, as in the member
                        ' branch.
                        If SelectedMemberParentLevel.MemberCount > 1 Then
                            '#Prev member
                            mnuSelectedMember = New ToolStripMenuItem("PrevMember", ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                            mnuSelectedMember.Tag = New CVMember(MyMember, MemberOption.PrevMember)
                            Me.PopupMenu.Items.Add(mnuSelectedMember)

                            '#Next member
                            mnuSelectedMember = New ToolStripMenuItem("NextMember", ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                            mnuSelectedMember.Tag = New CVMember(MyMember, MemberOption.NextMember)
                            Me.PopupMenu.Items.Add(mnuSelectedMember)
                        End If

                        If SelectedMemberParentLevel Is Nothing Then Exit Sub

                        If Me.PopupMenu.Items.Count = 1 Then Me.PopupMenu.Items.Add(New ToolStripSeparator())

                        '#First / Last child
                        mnuSelectedMember = New ToolStripMenuItem("FirstChild", ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                        mnuSelectedMember.Tag = New CVMember(MyMember, MemberOption.FirstChild)
                        Me.PopupMenu.Items.Add(mnuSelectedMember)

                        mnuSelectedMember = New ToolStripMenuItem("LastChild", ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                        mnuSelectedMember.Tag = New CVMember(MyMember, MemberOption.LastChild)
                        Me.PopupMenu.Items.Add(mnuSelectedMember)

                        '#Children
                        mnuSelectedMember = New ToolStripMenuItem(Translate("Children"), ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                        mnuSelectedMember.Tag = New CVMember(MyMember, MemberOption.Children)
                        Me.PopupMenu.Items.Add(mnuSelectedMember)

                        Me.PopupMenu.Items.Add(New ToolStripSeparator())

                        '#Parent levels
                        mnuParentMember = Nothing
                        ' The loop climbs the Parent chain and adds one item per level, nearest
                        ' first. For example, with levels Year, Quarter and Month and Month
                        ' selected, the submenu lists Quarter and then Year, and the loop ends
                        ' when Year's Parent is Nothing.
                        Do While SelectedMemberParentLevel IsNot Nothing
                            If mnuParentMember Is Nothing Then
                                mnuParentMember = New ToolStripMenuItem("Descendants")
                            End If

                            mnuSelectedMember = New ToolStripMenuItem(SelectedMemberParentLevel.Display, ImageList16.Images(SelectedMemberParentLevel.ColorIndex), AddressOf OnMenuReplaceMember)
                            ' Each item carries the level it names, so choosing one rebuilds the
                            ' entry against that level.
                            mnuSelectedMember.Tag = New CVMember(MyMember, SelectedMemberParentLevel)
                            mnuParentMember.DropDownItems.Add(mnuSelectedMember)

                            If SelectedMemberParentLevel.Parent IsNot Nothing Then
                                SelectedMemberParentLevel = CType(SelectedMemberParentLevel.Parent, Level)
                            Else
                                SelectedMemberParentLevel = Nothing
                            End If
                        Loop

                        If mnuParentMember IsNot Nothing Then
                            Me.PopupMenu.Items.Add(mnuParentMember)
                            Me.PopupMenu.Items.Add(New ToolStripSeparator())

                            '#Extra
                            mnuSelectedMember = New ToolStripMenuItem(GetInnerSetFunctionText() & "...")
                            mnuSelectedMember.Tag = MyMember
                            AddHandler mnuSelectedMember.Click, AddressOf OnMenuCreateInnerSetFunction
                            Me.PopupMenu.Items.Add(mnuSelectedMember)
                            Me.PopupMenu.Items.Add(New ToolStripSeparator())

                            mnuSelectedMember = New ToolStripMenuItem(GetSearchMembersText() & "...", ImageList16.Images(8), AddressOf OnMenuSearchMembers)
                            ' Search uses the originally selected level, since
                            ' SelectedMemberParentLevel has been walked to Nothing by this point.
                            mnuSelectedMember.Tag = SelectedMemberLevel
                            Me.PopupMenu.Items.Add(mnuSelectedMember)
                        End If

                    End If


                ' A hierarchy gets no navigation items at all. Only a hierarchy used as the
                ' selected member gets the inner set function and search items, and with any other
                ' option the menu stays empty.
                Case MyMember.Member.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)

                    ParentHierarchy = CType(MyMember.Member, Hierarchy)

                    If MyMember.MemberOption = MemberOption.SelectedMember Then
                        mnuHierarchy = New ToolStripMenuItem(GetInnerSetFunctionText() & "...")
                        mnuHierarchy.Tag = MyMember
                        AddHandler mnuHierarchy.Click, AddressOf OnMenuCreateInnerSetFunction
                        Me.PopupMenu.Items.Add(mnuHierarchy)
                        Me.PopupMenu.Items.Add(New ToolStripSeparator())

                        mnuHierarchy = New ToolStripMenuItem(GetSearchMembersText() & "...", ImageList16.Images(8), AddressOf OnMenuSearchMembers)
                        ' The search Tag is the hierarchy itself, unlike the other branches, which
                        ' pass a Level.
                        mnuHierarchy.Tag = ParentHierarchy
                        Me.PopupMenu.Items.Add(mnuHierarchy)
                    End If


                Case MyMember.Member.GetType Is GetType(Cydalio.Connectors.Olap.CVRangeMember)

                    MyRangeMember = CType(MyMember.Member, CVRangeMember)

                    ' A range member needs to be valid and have both a level and a parent level.
                    ' If any check fails, the menu stays empty.
                    If Not MyRangeMember.IsValid Then Exit Sub
                    If MyRangeMember.Level Is Nothing Then Exit Sub
                    If MyRangeMember.Level.Parent Is Nothing Then Exit Sub

                    ' As with levels, the walk starts one step above the range's own level.
                    MyLevel = CType(MyRangeMember.Level.Parent, Level)

                    If MyLevel IsNot Nothing Then

                        ' A range gets only the Children item and the Descendants submenu: no
                        ' previous, next, first or last items and no search. Children is offered
                        ' only when the parent level has more than one member.
                        If MyLevel.MemberCount > 1 Then
                            '#Children
                            mnuRangeChild = New ToolStripMenuItem(Translate("Children"), ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                            mnuRangeChild.Tag = New CVMember(MyMember, MemberOption.Children)
                            Me.PopupMenu.Items.Add(mnuRangeChild)
                        End If

                        '#Parent levels
                        mnuRanges = Nothing
                        Do While MyLevel IsNot Nothing
                            If mnuRanges Is Nothing Then
                                mnuRanges = New ToolStripMenuItem("Descendants")
                            End If

                            mnuRangeChild = New ToolStripMenuItem(MyLevel.Display, ImageList16.Images(MyLevel.ColorIndex), AddressOf OnMenuReplaceMember)
                            mnuRangeChild.Tag = New CVMember(MyMember, MyLevel)
                            mnuRanges.DropDownItems.Add(mnuRangeChild)

                            If MyLevel.Parent IsNot Nothing Then
                                MyLevel = CType(MyLevel.Parent, Level)
                            Else
                                MyLevel = Nothing
                            End If
                        Loop

                        ' No separator follows here because nothing else is added after the
                        ' submenu in this branch.
                        If mnuRanges IsNot Nothing Then Me.PopupMenu.Items.Add(mnuRanges)

                    End If

            End Select

        Else

            ' Count is at least one in this branch, since the zero case went to the Select Case,
            ' so index Count - 1 always addresses the last child.
            ChildMember = MyMember.Children(MyMember.Children.Count - 1)
            If ChildMember Is Nothing Then Exit Sub

        End If

    End Sub
#End Region

End Class
End Namespace
