' Builds the navigation menu for a selected OLAP member. When a target menu item is passed, the
' choices go into its dropdown and call OnMenuAddMember; otherwise they fill the form's PopupMenu
' and call OnMenuReplaceMember. Most items carry a CVMember tag that pairs the member with a
' MemberOption, and the click handler reads that tag to decide what to add or replace. Sibling
' items come first, then three early exits, then child, descendant-level, set and search items.
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1FlexGrid

Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Controls
Imports C1.Win.C1Command

Namespace Win.OLAP.Source
Partial Public Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip
#Region "Members"

    ''' <summary>
    ''' MyMenu chooses the branch: a non-Nothing item gets its dropdown rebuilt, while Nothing
    ''' rebuilds the shared PopupMenu. Both branches clear their target before adding, so each call
    ''' replaces the previous contents.
    ''' </summary>
    Private Sub PrepareSelectedMemberMenus(ByRef MyMember As Member, ByRef MyMenu As System.Windows.Forms.ToolStripMenuItem)
        If MyMenu Is Nothing = False Then
            ' Any exception stops the build and is written to the trace, and the items added up to
            ' that point stay in the menu.
            Try
                MyMenu.DropDownItems.Clear()
                Dim MyLevel As Level
                Dim MyMenuItem As System.Windows.Forms.ToolStripMenuItem
                Dim MyMenuDescendants As System.Windows.Forms.ToolStripMenuItem
                Dim MyCVMember As CVMember

                ' The member itself is always the first dropdown entry, labelled with its caption.
                MyMenuItem = New System.Windows.Forms.ToolStripMenuItem(MyMember.Caption, ImageList16.Images(82), AddressOf OnMenuAddMember)
                MyMenuItem.Tag = New CVMember(MyMember, MemberOption.Member)
                MyMenu.DropDownItems.Add(MyMenuItem)

                '---
                '--- Add Previous and Next Sibling
                '---
                If MyMember.Metadata.MemberCount > 1 Then
                    ' The separator and the two sibling items are added only when MemberCount
                    ' exceeds one.
                    MyMenu.DropDownItems.Add(New ToolStripSeparator())

                    MyMenuItem = New System.Windows.Forms.ToolStripMenuItem("PrevMember", ImageList16.Images(82), AddressOf OnMenuAddMember)
                    MyMenuItem.Tag = New CVMember(MyMember, MemberOption.PreviousSibling)
                    MyMenu.DropDownItems.Add(MyMenuItem)

                    MyMenuItem = New System.Windows.Forms.ToolStripMenuItem("NextMember", ImageList16.Images(82), AddressOf OnMenuAddMember)
                    MyMenuItem.Tag = New CVMember(MyMember, MemberOption.NextSibling)
                    MyMenu.DropDownItems.Add(MyMenuItem)
                End If

                If MyMember.Metadata Is Nothing Then
                    ' Each exit leaves the items built so far in place. For example, a member with
                    ' MemberCount 3 and no children ends with the member item, a separator,
                    ' PrevMember and NextMember.
                    Exit Sub
                End If
                If MyMember.ChildCount <= 0 Then
                    Exit Sub
                End If
                If MyMember.Metadata.Parent Is Nothing Then
                    Exit Sub
                End If

                '---
                '--- Add Scissor bar
                '---
                If MyMenu.DropDownItems.Count = 1 Then
                    ' Count is 1 only when the sibling block was skipped, so this adds the single
                    ' separator after the member item. With siblings the count is already 4 and no
                    ' second separator is added.
                    MyMenu.DropDownItems.Add(New ToolStripSeparator())
                End If

                MyMenuItem = New System.Windows.Forms.ToolStripMenuItem("FirstChild", ImageList16.Images(82), AddressOf OnMenuAddMember)
                MyMenuItem.Tag = New CVMember(MyMember, MemberOption.FirstChild)
                MyMenu.DropDownItems.Add(MyMenuItem)

                MyMenuItem = New System.Windows.Forms.ToolStripMenuItem("LastChild", ImageList16.Images(82), AddressOf OnMenuAddMember)
                MyMenuItem.Tag = New CVMember(MyMember, MemberOption.LastChild)
                MyMenu.DropDownItems.Add(MyMenuItem)

                '---
                '--- Add Children Members
                '---
                MyMenuItem = New System.Windows.Forms.ToolStripMenuItem(Translate("Children"), ImageList16.Images(82), AddressOf OnMenuAddMember)
                MyMenuItem.Tag = New CVMember(MyMember, MemberOption.Children)
                MyMenu.DropDownItems.Add(MyMenuItem)

                '---
                '--- Add Scissor bar
                '---
                MyMenu.DropDownItems.Add(New ToolStripSeparator())

                '---
                '--- Add Descendant Members
                '---
                MyMenuDescendants = Nothing
                MyLevel = CType(MyMember.Metadata.Parent, Level)
                Do While MyLevel Is Nothing = False
                    If MyMenuDescendants Is Nothing Then
                        ' The submenu is created on the first pass only. Every later level is
                        ' appended to the same submenu.
                        MyMenuDescendants = New System.Windows.Forms.ToolStripMenuItem("Descendants")
                    End If
                    ' The icon index comes from the level's Metadata.Type. Each entry is one
                    ' level, starting at Metadata.Parent and following Level.Parent upward.
                    MyMenuItem = New System.Windows.Forms.ToolStripMenuItem(MyLevel.Caption, ImageList16.Images(MyLevel.Metadata.Type), AddressOf OnMenuAddMember)
                    MyCVMember = New CVMember(MyMember, MemberOption.Descendants)
                    ' Level is set after construction because the Descendants option needs the
                    ' chosen level as well as the member.
                    MyCVMember.Level = MyLevel
                    MyMenuItem.Tag = MyCVMember
                    MyMenuDescendants.DropDownItems.Add(MyMenuItem)
                    If MyLevel.Parent Is Nothing = False Then
                        MyLevel = CType(MyLevel.Parent, Level)
                    Else
                        ' Clearing MyLevel when there is no parent ends the walk at the top level.
                        MyLevel = Nothing
                    End If
                Loop

                ' The loop always runs, so this holds whenever the code gets this far. The
                ' descendants, set and search items appear exactly when the member has children
                ' and a metadata parent.
                If MyMenuDescendants Is Nothing = False Then
                    MyMenu.DropDownItems.Add(MyMenuDescendants)

                    '---
                    '--- Add Scissor bar
                    '---
                    MyMenu.DropDownItems.Add(New ToolStripSeparator())

                    MyMenuItem = New System.Windows.Forms.ToolStripMenuItem(My.Resources.Common_Set & "...")
                    ' Unlike the other items, the tag is the plain Member rather than a CVMember,
                    ' and the handler is attached through AddHandler. OnMenuCreateInnerSetFunction
                    ' therefore receives a Member.
                    MyMenuItem.Tag = MyMember
                    AddHandler MyMenuItem.Click, AddressOf OnMenuCreateInnerSetFunction
                    MyMenu.DropDownItems.Add(MyMenuItem)

                    '---
                    '--- Add Scissor bar
                    '---
                    MyMenu.DropDownItems.Add(New ToolStripSeparator())

                    MyMenuItem = New System.Windows.Forms.ToolStripMenuItem(My.Resources.Sentence_Search & "...", ImageList16.Images(8), AddressOf OnMenuSearchMembers)
                    ' The search item also carries the plain Member, so OnMenuSearchMembers works
                    ' from the member rather than from an option.
                    MyMenuItem.Tag = MyMember
                    MyMenu.DropDownItems.Add(MyMenuItem)
                End If
            Catch ex As Exception
                System.Diagnostics.Trace.TraceError(ex.ToString())
            End Try
        Else
            Try
                ' Clearing PopupMenu discards whatever the previous call built.
                PopupMenu.Items.Clear()
                Dim MyLevel As Level
                Dim MyMenuItem As System.Windows.Forms.ToolStripMenuItem
                Dim MyMenuDescendants As System.Windows.Forms.ToolStripMenuItem
                Dim MyCVMember As CVMember

                '---
                '--- Add Time Functions
                '---
                If MyMember.Dimension.IsTimeDimension Then
                    ' The Time Functions item appears only for time dimensions, and
                    ' PrepareTimeFunctions fills its dropdown. Unlike the dropdown branch, this
                    ' branch has no leading item for the member itself.
                    MyMenuItem = New System.Windows.Forms.ToolStripMenuItem("Time Functions")
                    MyMenuItem.Tag = MyMember
                    PrepareTimeFunctions(MyMenuItem, MyMember)
                    PopupMenu.Items.Add(MyMenuItem)
                End If

                '---
                '--- Add Previous and Next Sibling
                '---
                If MyMember.Metadata.MemberCount > 1 Then
                    ' A count of 1 here means only the Time Functions item exists, so a separator
                    ' is placed before the siblings. For a non-time member the count is 0 and the
                    ' siblings start the menu with no separator.
                    If PopupMenu.Items.Count = 1 Then
                        PopupMenu.Items.Add(New ToolStripSeparator())
                    End If

                    MyMenuItem = New System.Windows.Forms.ToolStripMenuItem("PrevMember", ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                    MyMenuItem.Tag = New CVMember(MyMember, MemberOption.PreviousSibling)
                    PopupMenu.Items.Add(MyMenuItem)

                    MyMenuItem = New System.Windows.Forms.ToolStripMenuItem("NextMember", ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                    MyMenuItem.Tag = New CVMember(MyMember, MemberOption.NextSibling)
                    PopupMenu.Items.Add(MyMenuItem)
                End If

                If MyMember.Metadata Is Nothing Then
                    ' As in the dropdown branch, these exits keep the time and sibling items
                    ' already added.
                    Exit Sub
                End If
                If MyMember.ChildCount <= 0 Then
                    Exit Sub
                End If
                If MyMember.Metadata.Parent Is Nothing Then
                    Exit Sub
                End If

                '---
                '--- Add Scissor bar
                '---
                If PopupMenu.Items.Count = 1 Then
                    ' For example, a time member with MemberCount 1 has only Time Functions at
                    ' this point, so the count is 1 and a separator is added. A non-time member
                    ' with siblings has a count of 2, so none is added.
                    PopupMenu.Items.Add(New ToolStripSeparator())
                End If

                ' From here the items mirror the dropdown branch, but they call
                ' OnMenuReplaceMember so the chosen result replaces the current member.
                MyMenuItem = New System.Windows.Forms.ToolStripMenuItem("FirstChild", ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                MyMenuItem.Tag = New CVMember(MyMember, MemberOption.FirstChild)
                PopupMenu.Items.Add(MyMenuItem)

                MyMenuItem = New System.Windows.Forms.ToolStripMenuItem("LastChild", ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                MyMenuItem.Tag = New CVMember(MyMember, MemberOption.LastChild)
                PopupMenu.Items.Add(MyMenuItem)

                '---
                '--- Add Children Members
                '---
                MyMenuItem = New System.Windows.Forms.ToolStripMenuItem(Translate("Children"), ImageList16.Images(82), AddressOf OnMenuReplaceMember)
                MyMenuItem.Tag = New CVMember(MyMember, MemberOption.Children)
                PopupMenu.Items.Add(MyMenuItem)

                '---
                '--- Add Scissor bar
                '---
                PopupMenu.Items.Add(New ToolStripSeparator())

                '---
                '--- Add Descendant Members
                '---
                MyMenuDescendants = Nothing
                MyLevel = CType(MyMember.Metadata.Parent, Level)
                Do While MyLevel Is Nothing = False
                    If MyMenuDescendants Is Nothing Then
                        MyMenuDescendants = New System.Windows.Forms.ToolStripMenuItem("Descendants")
                    End If
                    MyMenuItem = New System.Windows.Forms.ToolStripMenuItem(MyLevel.Caption, ImageList16.Images(MyLevel.Metadata.Type), AddressOf OnMenuReplaceMember)
                    MyCVMember = New CVMember(MyMember, MemberOption.Descendants)
                    MyCVMember.Level = MyLevel
                    MyMenuItem.Tag = MyCVMember
                    MyMenuDescendants.DropDownItems.Add(MyMenuItem)
                    If MyLevel.Parent Is Nothing = False Then
                        MyLevel = CType(MyLevel.Parent, Level)
                    Else
                        MyLevel = Nothing
                    End If
                Loop

                If MyMenuDescendants Is Nothing = False Then
                    ' The descendants submenu, set item and search item are added together, and
                    ' only after at least one level was walked.
                    PopupMenu.Items.Add(MyMenuDescendants)

                    '---
                    '--- Add Scissor bar
                    '---
                    PopupMenu.Items.Add(New ToolStripSeparator())

                    MyMenuItem = New System.Windows.Forms.ToolStripMenuItem(My.Resources.Common_Set & "...")
                    MyMenuItem.Tag = MyMember
                    ' The set and search handlers are the same ones used by the dropdown branch,
                    ' so only the member-navigation items differ between the two modes.
                    AddHandler MyMenuItem.Click, AddressOf OnMenuCreateInnerSetFunction
                    PopupMenu.Items.Add(MyMenuItem)

                    '---
                    '--- Add Scissor bar
                    '---
                    PopupMenu.Items.Add(New ToolStripSeparator())

                    MyMenuItem = New System.Windows.Forms.ToolStripMenuItem(My.Resources.Sentence_Search & "...", ImageList16.Images(8), AddressOf OnMenuSearchMembers)
                    MyMenuItem.Tag = MyMember
                    PopupMenu.Items.Add(MyMenuItem)
                End If
            Catch ex As Exception
                ' An exception is logged and the PopupMenu keeps the items added before it.
                System.Diagnostics.Trace.TraceError(ex.ToString())
            End Try
        End If
    End Sub
#End Region
End Class
End Namespace
