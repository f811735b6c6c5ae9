' Fills the report's right-click PopupMenu for one selected CVMember, choosing the entries by the
' exact runtime type of the OLAP object it wraps: Member, Level, Hierarchy or CVRangeMember.
' Navigation entries carry a new CVMember in their Tag, built from the selected member plus either
' a MemberOption or a target Level, and OnMenuReplaceMember reads it back when clicked. Inner-set
' entries pass the selected CVMember itself to OnMenuCreateInnerSetFunction, while search entries
' pass a Level or Hierarchy to OnMenuSearchMembers. Only members with no Children get entries, and
' the Self option hands off to PrepareMemberMenus or PrepareLevelMenus.
Imports System.Data.SqlClient

Imports System.Drawing.Drawing2D

Imports Lormetro.Client.net2
Imports Lormetro.Core.net2

Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1FlexGrid
Imports Cydalio.Data
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Command
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls.CSharp.Forms

Imports PowerPanels.Repositories


Partial Public Class DataOlapReport
    Inherits ListView
    Implements ISuperToolTip, IColorSchema, IImageList

#Region "Menus"

    ''' <summary>
    ''' Rebuilds PopupMenu from scratch for the given member; every early exit leaves the menu empty
    ''' rather than returning a value, so callers should show PopupMenu only after this returns.
    ''' </summary>
    Private Sub PrepareSelectedMemberMenus(ByRef MyMember As CVMember)
        Dim MemberItem As Member
        Dim MemberLevel As Level
        Dim DescendantsMenu As ToolStripMenuItem
        Dim MenuItem As ToolStripMenuItem
        Dim LevelItem As Level
        Dim CurrentLevel As Level
        Dim LevelDescendantsMenu As ToolStripMenuItem
        Dim LevelMenuItem As ToolStripMenuItem
        Dim HierarchyItem As Hierarchy
        Dim HierarchyMenuItem As ToolStripMenuItem
        Dim RangeLevel As Level
        Dim RangeMember As CVRangeMember
        Dim RangeDescendantsMenu As ToolStripMenuItem
        Dim RangeMenuItem As ToolStripMenuItem
        Dim LastChildMember As CVMember
        Dim SearchLevel As Level

        ' Clearing first means stale entries from the previously selected member never survive,
        ' even when one of the exits below is taken.
        PopupMenu.Items.Clear()

        ' A member with no underlying OLAP object gets an empty menu.
        If MyMember.OlapObject Is Nothing Then
            Exit Sub
        End If

        ' Only leaf members of the report layout are offered navigation; Select Case True runs the
        ' first Case whose condition is True.
        If MyMember.Children.Count = 0 Then
            Select Case True
                ' GetType() Is GetType(...) matches the exact type only, so an object whose
                ' runtime type merely derives from Member, Level, Hierarchy or CVRangeMember falls
                ' through every Case and gets no entries.
                Case MyMember.OlapObject.GetType() Is GetType(Member)
                    MemberItem = MyMember.OlapObject
                    If MyMember.MyMemberOption = MemberOption.Self Then
                        PrepareMemberMenus(MemberItem)
                    Else
                        ' Navigation starts from the member's own level, or from DescendantLevel
                        ' when the member was expanded as Descendants, so new entries point below
                        ' what is already shown.
                        MemberLevel = MemberItem.Level
                        If MyMember.MyMemberOption = MemberOption.Descendants Then
                            MemberLevel = MyMember.DescendantLevel
                        End If

                        ' With no level below the starting level there is nothing to navigate to,
                        ' and the menu stays empty.
                        If MemberLevel IsNot Nothing AndAlso MemberLevel.ChildLevel IsNot Nothing Then
                            MemberLevel = MemberLevel.ChildLevel
                            If MemberLevel Is Nothing Then
                                Exit Sub
                            End If

                            ' Prev/Next entries appear only when the child level holds more than
                            ' one member, since a lone member has no sibling to step to.
                            If MemberLevel.MemberCount > 1 Then
                                MenuItem = New ToolStripMenuItem("PrevMember", Me.ParentReport.Icons.GetImage(82), New EventHandler(AddressOf OnMenuReplaceMember))
                                MenuItem.Tag = New CVMember(MyMember, MemberOption.PrevMember)
                                PopupMenu.Items.Add(MenuItem)

                                MenuItem = New ToolStripMenuItem("NextMember", Me.ParentReport.Icons.GetImage(82), New EventHandler(AddressOf OnMenuReplaceMember))
                                MenuItem.Tag = New CVMember(MyMember, MemberOption.NextMember)
                                PopupMenu.Items.Add(MenuItem)
                            End If

                            ' The separator is added only when Prev/Next were added, so the menu
                            ' never opens with a separator.
                            If PopupMenu.Items.Count > 0 Then
                                PopupMenu.Items.Add(New ToolStripSeparator)
                            End If

                            ' FirstChild, LastChild and Children are always offered once a child
                            ' level exists; each Tag is a fresh CVMember wrapping MyMember with
                            ' the chosen option.
                            MenuItem = New ToolStripMenuItem("FirstChild", Me.ParentReport.Icons.GetImage(82), New EventHandler(AddressOf OnMenuReplaceMember))
                            MenuItem.Tag = New CVMember(MyMember, MemberOption.FirstChild)
                            PopupMenu.Items.Add(MenuItem)

                            MenuItem = New ToolStripMenuItem("LastChild", Me.ParentReport.Icons.GetImage(82), New EventHandler(AddressOf OnMenuReplaceMember))
                            MenuItem.Tag = New CVMember(MyMember, MemberOption.LastChild)
                            PopupMenu.Items.Add(MenuItem)

                            MenuItem = New ToolStripMenuItem(Translate("Children"), Me.ParentReport.Icons.GetImage(82), New EventHandler(AddressOf OnMenuReplaceMember))
                            MenuItem.Tag = New CVMember(MyMember, MemberOption.Children)
                            PopupMenu.Items.Add(MenuItem)

                            PopupMenu.Items.Add(New ToolStripSeparator)

                            ' SearchLevel keeps the child level, but the Descendants walk starts
                            ' one level deeper. Example with Year > Quarter > Month > Day and a
                            ' Year member: the child level is Quarter, Descendants lists Month and
                            ' Day, and search targets Quarter.
                            DescendantsMenu = Nothing
                            SearchLevel = MemberLevel
                            MemberLevel = MemberLevel.ChildLevel
                            Do While MemberLevel IsNot Nothing
                                ' The submenu is created lazily, so when the child level is the
                                ' bottom level the loop never runs and the Descendants, inner-set
                                ' and search entries are all skipped, leaving the separator added
                                ' above as the last item.
                                If DescendantsMenu Is Nothing Then
                                    DescendantsMenu = New ToolStripMenuItem("Descendants")
                                End If

                                ' Uses the CVMember constructor that takes a target Level; the
                                ' icon comes from that level's hierarchy ImageIndex.
                                MenuItem = New ToolStripMenuItem(MemberLevel.Caption, Me.ParentReport.Icons.GetImage(MemberLevel.Hierarchy.ImageIndex), New EventHandler(AddressOf OnMenuReplaceMember))
                                MenuItem.Tag = New CVMember(MyMember, MemberLevel)
                                DescendantsMenu.DropDownItems.Add(MenuItem)

                                ' The walk ends after adding the deepest level, the one whose
                                ' ChildLevel is Nothing.
                                If MemberLevel.ChildLevel IsNot Nothing Then
                                    MemberLevel = MemberLevel.ChildLevel
                                Else
                                    MemberLevel = Nothing
                                End If
                            Loop

                            If DescendantsMenu IsNot Nothing Then
                                PopupMenu.Items.Add(DescendantsMenu)
                                PopupMenu.Items.Add(New ToolStripSeparator)

                                ' This entry wires its Click handler with AddHandler instead of
                                ' the constructor argument, and its Tag is the selected CVMember
                                ' itself rather than a derived one.
                                MenuItem = New ToolStripMenuItem(My.Resources.CreateInnerSet & "...")
                                AddHandler MenuItem.Click, New EventHandler(AddressOf OnMenuCreateInnerSetFunction)
                                MenuItem.Tag = MyMember
                                PopupMenu.Items.Add(MenuItem)
                                PopupMenu.Items.Add(New ToolStripSeparator)

                                ' The search entry's Tag is a Level here, so OnMenuSearchMembers
                                ' must accept that type.
                                MenuItem = New ToolStripMenuItem(My.Resources.SearchMembers & "...", Me.ParentReport.Icons.GetImage(8), New EventHandler(AddressOf OnMenuSearchMembers))
                                MenuItem.Tag = SearchLevel
                                PopupMenu.Items.Add(MenuItem)
                            End If
                        End If
                    End If

                ' Level objects get the same layout as members, but Self delegates to
                ' PrepareLevelMenus.
                Case MyMember.OlapObject.GetType() Is GetType(Level)
                    LevelItem = MyMember.OlapObject
                    If MyMember.MyMemberOption = MemberOption.Self Then
                        PrepareLevelMenus(LevelItem)
                    Else
                        CurrentLevel = LevelItem
                        If MyMember.MyMemberOption = MemberOption.Descendants Then
                            CurrentLevel = MyMember.DescendantLevel
                        End If

                        ' As with members, navigation is offered only when a level exists below
                        ' the starting one.
                        If CurrentLevel IsNot Nothing AndAlso CurrentLevel.ChildLevel IsNot Nothing Then
                            CurrentLevel = CurrentLevel.ChildLevel
                            If CurrentLevel Is Nothing Then
                                Exit Sub
                            End If

                            If CurrentLevel.MemberCount > 1 Then
                                LevelMenuItem = New ToolStripMenuItem("PrevMember", Me.ParentReport.Icons.GetImage(82), New EventHandler(AddressOf OnMenuReplaceMember))
                                LevelMenuItem.Tag = New CVMember(MyMember, MemberOption.PrevMember)
                                PopupMenu.Items.Add(LevelMenuItem)

                                LevelMenuItem = New ToolStripMenuItem("NextMember", Me.ParentReport.Icons.GetImage(82), New EventHandler(AddressOf OnMenuReplaceMember))
                                LevelMenuItem.Tag = New CVMember(MyMember, MemberOption.NextMember)
                                PopupMenu.Items.Add(LevelMenuItem)
                            End If

                            If PopupMenu.Items.Count > 0 Then
                                PopupMenu.Items.Add(New ToolStripSeparator)
                            End If

                            LevelMenuItem = New ToolStripMenuItem("FirstChild", Me.ParentReport.Icons.GetImage(82), New EventHandler(AddressOf OnMenuReplaceMember))
                            LevelMenuItem.Tag = New CVMember(MyMember, MemberOption.FirstChild)
                            PopupMenu.Items.Add(LevelMenuItem)

                            LevelMenuItem = New ToolStripMenuItem("LastChild", Me.ParentReport.Icons.GetImage(82), New EventHandler(AddressOf OnMenuReplaceMember))
                            LevelMenuItem.Tag = New CVMember(MyMember, MemberOption.LastChild)
                            PopupMenu.Items.Add(LevelMenuItem)

                            LevelMenuItem = New ToolStripMenuItem(Translate("Children"), Me.ParentReport.Icons.GetImage(82), New EventHandler(AddressOf OnMenuReplaceMember))
                            LevelMenuItem.Tag = New CVMember(MyMember, MemberOption.Children)
                            PopupMenu.Items.Add(LevelMenuItem)

                            PopupMenu.Items.Add(New ToolStripSeparator)

                            ' Unlike the Member case, this walk starts at the child level itself.
                            ' Example with a Year level: the child level is Quarter, and
                            ' Descendants lists Quarter, Month and Day.
                            LevelDescendantsMenu = Nothing
                            SearchLevel = CurrentLevel
                            ' The same lazy submenu rule applies, but because the walk starts at
                            ' the child level, which is never Nothing here, the Descendants
                            ' submenu is always built in this branch.
                            Do While CurrentLevel IsNot Nothing
                                If LevelDescendantsMenu Is Nothing Then
                                    LevelDescendantsMenu = New ToolStripMenuItem("Descendants")
                                End If

                                LevelMenuItem = New ToolStripMenuItem(CurrentLevel.Caption, Me.ParentReport.Icons.GetImage(CurrentLevel.Hierarchy.ImageIndex), New EventHandler(AddressOf OnMenuReplaceMember))
                                LevelMenuItem.Tag = New CVMember(MyMember, CurrentLevel)
                                LevelDescendantsMenu.DropDownItems.Add(LevelMenuItem)

                                If CurrentLevel.ChildLevel IsNot Nothing Then
                                    CurrentLevel = CurrentLevel.ChildLevel
                                Else
                                    CurrentLevel = Nothing
                                End If
                            Loop

                            If LevelDescendantsMenu IsNot Nothing Then
                                PopupMenu.Items.Add(LevelDescendantsMenu)
                                PopupMenu.Items.Add(New ToolStripSeparator)

                                LevelMenuItem = New ToolStripMenuItem(My.Resources.CreateInnerSet & "...")
                                AddHandler LevelMenuItem.Click, New EventHandler(AddressOf OnMenuCreateInnerSetFunction)
                                LevelMenuItem.Tag = MyMember
                                PopupMenu.Items.Add(LevelMenuItem)
                                PopupMenu.Items.Add(New ToolStripSeparator)

                                LevelMenuItem = New ToolStripMenuItem(My.Resources.SearchMembers & "...", Me.ParentReport.Icons.GetImage(8), New EventHandler(AddressOf OnMenuSearchMembers))
                                LevelMenuItem.Tag = SearchLevel
                                PopupMenu.Items.Add(LevelMenuItem)
                            End If
                        End If
                    End If

                ' A hierarchy gets entries only for the Self option, and only inner-set and
                ' search; any other option leaves the menu empty.
                Case MyMember.OlapObject.GetType() Is GetType(Hierarchy)
                    HierarchyItem = MyMember.OlapObject
                    If MyMember.MyMemberOption = MemberOption.Self Then
                        HierarchyMenuItem = New ToolStripMenuItem(My.Resources.CreateInnerSet & "...")
                        AddHandler HierarchyMenuItem.Click, New EventHandler(AddressOf OnMenuCreateInnerSetFunction)
                        HierarchyMenuItem.Tag = MyMember
                        PopupMenu.Items.Add(HierarchyMenuItem)
                        PopupMenu.Items.Add(New ToolStripSeparator)

                        ' The search Tag here is a Hierarchy rather than a Level, so
                        ' OnMenuSearchMembers receives either type.
                        HierarchyMenuItem = New ToolStripMenuItem(My.Resources.SearchMembers & "...", Me.ParentReport.Icons.GetImage(8), New EventHandler(AddressOf OnMenuSearchMembers))
                        HierarchyMenuItem.Tag = HierarchyItem
                        PopupMenu.Items.Add(HierarchyMenuItem)
                    End If

                ' A range member needs to be valid, have a level, and have a level below that;
                ' failing any of these leaves the menu empty.
                Case MyMember.OlapObject.GetType() Is GetType(CVRangeMember)
                    RangeMember = MyMember.OlapObject
                    If Not RangeMember.IsValid Then
                        Exit Sub
                    End If
                    If RangeMember.Level Is Nothing Then
                        Exit Sub
                    End If
                    If RangeMember.Level.ChildLevel Is Nothing Then
                        Exit Sub
                    End If

                    RangeLevel = RangeMember.Level.ChildLevel
                    If RangeLevel IsNot Nothing Then
                        ' Ranges get only Children, and only when the child level has more than
                        ' one member; they get no Prev/Next, FirstChild/LastChild, separators,
                        ' inner-set or search entries.
                        If RangeLevel.MemberCount > 1 Then
                            RangeMenuItem = New ToolStripMenuItem(Translate("Children"), Me.ParentReport.Icons.GetImage(82), New EventHandler(AddressOf OnMenuReplaceMember))
                            RangeMenuItem.Tag = New CVMember(MyMember, MemberOption.Children)
                            PopupMenu.Items.Add(RangeMenuItem)
                        End If

                        RangeDescendantsMenu = Nothing
                        ' This walk starts at the child level, as in the Level case, so
                        ' Descendants includes it.
                        Do While RangeLevel IsNot Nothing
                            If RangeDescendantsMenu Is Nothing Then
                                RangeDescendantsMenu = New ToolStripMenuItem("Descendants")
                            End If

                            RangeMenuItem = New ToolStripMenuItem(RangeLevel.Caption, Me.ParentReport.Icons.GetImage(RangeLevel.Hierarchy.ImageIndex), New EventHandler(AddressOf OnMenuReplaceMember))
                            RangeMenuItem.Tag = New CVMember(MyMember, RangeLevel)
                            RangeDescendantsMenu.DropDownItems.Add(RangeMenuItem)

                            If RangeLevel.ChildLevel IsNot Nothing Then
                                RangeLevel = RangeLevel.ChildLevel
                            Else
                                RangeLevel = Nothing
                            End If
                        Loop

                        If RangeDescendantsMenu IsNot Nothing Then
                            PopupMenu.Items.Add(RangeDescendantsMenu)
                        End If
                    End If
            End Select
        Else
            ' The Else branch guarantees Count is at least 1, so the index is valid. Whether or
            ' not the last child exists, nothing is added, and a member with children always ends
            ' with the menu empty.
            LastChildMember = MyMember.Children(MyMember.Children.Count - 1)
            If LastChildMember Is Nothing Then
                Exit Sub
            End If
        End If

    End Sub

#End Region

End Class
