' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from DataOlapReport.4.vb.

Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Partial Public Class DataOlapReport

    ''' <summary>
    ''' Builds the popup menu for a selected hierarchy, member or level through three overloads of
    ''' PrepareSelectedMemberMenus, and each overload first clears PopupMenu so it holds only this
    ''' selection's commands. The hierarchy and level overloads add the same two commands, inner set
    ''' function and member search. The member overload also adds time functions and child and
    ''' descendant choices. Each command stores the object it acts on in its Tag, either the
    ''' selection itself or a new CVMember built from it, and its click goes to
    ''' OnMenuCreateInnerSetFunction, OnMenuSearchMembers or OnMenuReplaceMember.
    ''' </summary>
    Private Sub PrepareSelectedMemberMenus(ByVal MyHierarchy As Hierarchy)
        Dim LocMenu As ToolStripMenuItem

        Me.PopupMenu.Items.Clear()

        LocMenu = New ToolStripMenuItem(My.Resources.InnerSetFunction & "...")
        AddHandler LocMenu.Click, AddressOf OnMenuCreateInnerSetFunction
        LocMenu.Tag = MyHierarchy
        Me.PopupMenu.Items.Add(LocMenu)

        Me.PopupMenu.Items.Add(New ToolStripSeparator)

        LocMenu = New ToolStripMenuItem(My.Resources.SearchMembers & "...", Me.ImageList.Images(8), AddressOf OnMenuSearchMembers)
        LocMenu.Tag = MyHierarchy
        Me.PopupMenu.Items.Add(LocMenu)
    End Sub

    Private Sub PrepareSelectedMemberMenus(ByVal MyMember As Member)
        Dim LocMenu As ToolStripMenuItem
        Dim LocMenu2 As ToolStripMenuItem
        Dim LocLevel As Level
        Dim LocCVMember As CVMember

        Me.PopupMenu.Items.Clear()

        ' A Nothing member leaves the menu empty.
        If MyMember Is Nothing Then
            Return
        End If

        ' The time functions submenu comes first and stays in the menu even when one of the checks
        ' below ends the method early.
        If MyMember.Dimension.IsTimeDimension Then
            LocMenu2 = New ToolStripMenuItem("Time Functions")
            LocMenu2.Tag = MyMember
            PrepareTimeFunctions(LocMenu2, MyMember)
            Me.PopupMenu.Items.Add(LocMenu2)
        End If

        ' A member without a level, without children or whose level has no child level gets only
        ' the time functions, if any.
        If MyMember.Level Is Nothing Then
            Return
        End If

        If MyMember.ChildCount <= 0 Then
            Return
        End If

        If MyMember.Level.ChildLevel Is Nothing Then
            Return
        End If

        ' The count is 1 only when the time functions submenu was added, so the separator appears
        ' only when there is something above the child commands.
        If Me.PopupMenu.Items.Count = 1 Then
            Me.PopupMenu.Items.Add(New ToolStripSeparator)
        End If

        'add first and last members
        LocMenu2 = New ToolStripMenuItem("FirstChild", Me.ImageList.Images(82), AddressOf OnMenuReplaceMember)
        ' Each child command carries a new CVMember that wraps the member with a MemberOption, and
        ' all three go to OnMenuReplaceMember.
        LocMenu2.Tag = New CVMember(MyMember, MemberOption.FirstChildren)
        Me.PopupMenu.Items.Add(LocMenu2)

        LocMenu2 = New ToolStripMenuItem("LastChild", Me.ImageList.Images(82), AddressOf OnMenuReplaceMember)
        LocMenu2.Tag = New CVMember(MyMember, MemberOption.LastChildren)
        Me.PopupMenu.Items.Add(LocMenu2)

        LocMenu2 = New ToolStripMenuItem(Translate("Children"), Me.ImageList.Images(82), AddressOf OnMenuReplaceMember)
        LocMenu2.Tag = New CVMember(MyMember, MemberOption.Children)
        Me.PopupMenu.Items.Add(LocMenu2)

        Me.PopupMenu.Items.Add(New ToolStripSeparator)

        LocMenu = Nothing
        ' Walks down the chain of child levels and adds one Descendants entry per level; a member
        ' whose level has two levels below it gets two entries, nearest level first.
        LocLevel = MyMember.Level.ChildLevel
        Do While Not LocLevel Is Nothing
            If LocMenu Is Nothing Then
                LocMenu = New ToolStripMenuItem("Descendants")
            End If

            LocMenu2 = New ToolStripMenuItem(LocLevel.ToString, Me.ImageList.Images(LocLevel.Dimension.Type), AddressOf OnMenuReplaceMember)
            LocCVMember = New CVMember(MyMember, MemberOption.Descendants)
            ' Each entry's CVMember records its own level, so the entries differ only in that
            ' level.
            LocCVMember.Level = LocLevel
            LocMenu2.Tag = LocCVMember
            LocMenu.DropDownItems.Add(LocMenu2)

            If Not LocLevel.ChildLevel Is Nothing Then
                LocLevel = LocLevel.ChildLevel
            Else
                LocLevel = Nothing
            End If
        Loop

        ' LocMenu is never Nothing here, because the child level was checked above and the loop
        ' therefore ran at least once.
        If Not LocMenu Is Nothing Then
            Me.PopupMenu.Items.Add(LocMenu)
            Me.PopupMenu.Items.Add(New ToolStripSeparator)

            LocMenu2 = New ToolStripMenuItem(My.Resources.InnerSetFunction & "...")
            AddHandler LocMenu2.Click, AddressOf OnMenuCreateInnerSetFunction
            LocMenu2.Tag = MyMember
            Me.PopupMenu.Items.Add(LocMenu2)

            Me.PopupMenu.Items.Add(New ToolStripSeparator)

            LocMenu2 = New ToolStripMenuItem(My.Resources.SearchMembers & "...", Me.ImageList.Images(8), AddressOf OnMenuSearchMembers)
            LocMenu2.Tag = MyMember
            Me.PopupMenu.Items.Add(LocMenu2)
        End If
    End Sub

    Private Sub PrepareSelectedMemberMenus(ByVal MyLevel As Level)
        Dim LocMenu As ToolStripMenuItem

        Me.PopupMenu.Items.Clear()

        LocMenu = New ToolStripMenuItem(My.Resources.InnerSetFunction & "...")
        AddHandler LocMenu.Click, AddressOf OnMenuCreateInnerSetFunction
        LocMenu.Tag = MyLevel
        Me.PopupMenu.Items.Add(LocMenu)

        Me.PopupMenu.Items.Add(New ToolStripSeparator)

        LocMenu = New ToolStripMenuItem(My.Resources.SearchMembers & "...", Me.ImageList.Images(8), AddressOf OnMenuSearchMembers)
        LocMenu.Tag = MyLevel
        Me.PopupMenu.Items.Add(LocMenu)
    End Sub

End Class
