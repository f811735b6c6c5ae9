' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System.ComponentModel
Imports Cydalio.Data
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.MD.Data
Imports System.Windows.Forms.ToolStripMenuItem

Namespace Win.OLAP
Partial Public Class CubeObjectsSource

' Moved out of CubeObjectsSource.2.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyMember As Connectors.Olap.Member)
        Dim MenuItem, OLD_MenuItem As ToolStripMenuItem
        Dim MyLevel As Connectors.Olap.Level
        Dim MyCVM As Connectors.Olap.CVMember
        Dim EdGroups As Boolean
        Dim Flag As Boolean

        ' Each overload that has a body resets the shared MenuAddToEditor item. It shows the item,
        ' clears its sub-items, tags it with the object and adds it to PopupMenu. Further entries
        ' are added only while the item is Enabled.
        MenuAddToEditor.Visible = True
        MenuAddToEditor.DropDownItems.Clear()
        MenuAddToEditor.Tag = MyMember
        PopupMenu.Items.Add(MenuAddToEditor)
        EdGroups = MenuAddToEditor.Enabled

        If EdGroups Then
            MenuItem = New System.Windows.Forms.ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf OnMenuAddToEditor)
            MenuItem.Tag = MyMember
            MenuAddToEditor.DropDownItems.Add(MenuItem)
        End If

        EdGroups = MenuAddToEditor.Enabled
        If Not EdGroups Then Return

        ' Drill-down entries appear only for a member that is not calculated, has a level, has a
        ' ChildCount above zero and whose level has a child level. If any check fails, only the
        ' caption entry remains.
        Flag = CBool(MyMember.Calculated)
        If Flag Then Return

        Flag = MyMember.Level Is Nothing
        If Flag Then Return

        Flag = MyMember.ChildCount <= 0L
        If Flag Then Return

        Flag = MyMember.Level.ChildLevel Is Nothing
        If Flag Then Return

        MenuAddToEditor.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)

        ' Every drill entry shares OnMenuAddToEditor. Its Tag is a CVMember pairing the member
        ' with a MemberOption, and that Tag is what tells the entries apart.
        MenuItem = New System.Windows.Forms.ToolStripMenuItem("FirstChild", Nothing, AddressOf OnMenuAddToEditor)
        MenuItem.Tag = New CVMember(MyMember, MemberOption.FirstChild)
        MenuAddToEditor.DropDownItems.Add(MenuItem)

        MenuItem = New System.Windows.Forms.ToolStripMenuItem("LastChild", Nothing, AddressOf OnMenuAddToEditor)
        MenuItem.Tag = New CVMember(MyMember, MemberOption.LastChild)
        MenuAddToEditor.DropDownItems.Add(MenuItem)

        MenuItem = New System.Windows.Forms.ToolStripMenuItem(Cydalio.Lng.GetText("Children"), Nothing, AddressOf OnMenuAddToEditor)
        MenuItem.Tag = New CVMember(MyMember, MemberOption.Children)
        MenuAddToEditor.DropDownItems.Add(MenuItem)

        OLD_MenuItem = Nothing
        ' The loop walks down from the member's child level to the deepest level, adding one
        ' Descendants sub-item per level. Each sub-item carries a CVMember whose Level is set. For
        ' example, a member with two levels below it gets a Descendants menu with two entries, in
        ' top-down order.
        MyLevel = MyMember.Level.ChildLevel

        Flag = Not (MyLevel Is Nothing)
        While Flag
            If OLD_MenuItem Is Nothing Then
                OLD_MenuItem = New System.Windows.Forms.ToolStripMenuItem("Descendants")
            End If

            ' The level's ImageIndex is converted with CInt and used to pick the sub-item's icon
            ' from ImageList.
            MenuItem = New System.Windows.Forms.ToolStripMenuItem(MyLevel.Caption, Me.ImageList.Images(CInt(MyLevel.ImageIndex)), AddressOf OnMenuAddToEditor)
            MyCVM = New CVMember(MyMember, MemberOption.Descendants)
            MyCVM.Level = MyLevel
            MenuItem.Tag = MyCVM
            OLD_MenuItem.DropDownItems.Add(MenuItem)

            Flag = Not (MyLevel.ChildLevel Is Nothing)
            If Flag Then
                MyLevel = MyLevel.ChildLevel
            Else
                MyLevel = Nothing
            End If

            Flag = Not (MyLevel Is Nothing)
        End While

        Flag = Not (OLD_MenuItem Is Nothing)
        If Not Flag Then Return

        MenuAddToEditor.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)
        MenuAddToEditor.DropDownItems.Add(OLD_MenuItem)
        MenuAddToEditor.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)

        ' This entry is wired to OnMenuCreateInnerSetFunction through its own Click handler. Its
        ' Tag is the bare member, not a CVMember.
        MenuItem = New System.Windows.Forms.ToolStripMenuItem(Cydalio.Lng.CREATE_INNER_SET_FUNCTION.Text & "...")
        AddHandler MenuItem.Click, AddressOf OnMenuCreateInnerSetFunction
        MenuItem.Tag = MyMember
        MenuAddToEditor.DropDownItems.Add(MenuItem)

        MenuAddToEditor.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)

        ' The closing entry uses ImageList image 8 and MemberOption.Custom.
        MenuItem = New System.Windows.Forms.ToolStripMenuItem(Cydalio.Lng.ADD_TO_QUERY_EDITOR.Text & "...", Me.ImageList.Images(8), AddressOf OnMenuAddToEditor)
        MenuItem.Tag = New CVMember(MyMember, MemberOption.Custom)
        MenuAddToEditor.DropDownItems.Add(MenuItem)

    End Sub
    ''' <summary>
    ''' Overloads with an empty body leave the popup menu untouched: MenuAddToEditor is neither
    ''' shown, cleared nor added.
    ''' </summary>
    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyMeasureGroup As Connectors.Olap.MeasureGroup)


    End Sub
    ''' <summary>
    ''' For a measure, the menu gets only the caption entry, tagged with the measure, and only when
    ''' the item is Enabled.
    ''' </summary>
    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyMember As Connectors.Olap.Measure)
        Dim MenuItem As ToolStripMenuItem
        Dim EdGroups As Boolean

        MenuAddToEditor.Visible = True
        MenuAddToEditor.DropDownItems.Clear()
        MenuAddToEditor.Tag = MyMember
        PopupMenu.Items.Add(MenuAddToEditor)
        EdGroups = MenuAddToEditor.Enabled

        If Not EdGroups Then Return

        MenuItem = New System.Windows.Forms.ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf OnMenuAddToEditor)
        MenuItem.Tag = MyMember
        MenuAddToEditor.DropDownItems.Add(MenuItem)
    End Sub
    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyCalculatedMembers As Connectors.Olap.CalculatedMembers)

    End Sub
    ''' <summary>
    ''' For a calculated member, a caption entry is followed by an Expression entry. The Expression
    ''' entry's Tag is the expression itself, so the handler receives that value rather than the
    ''' object.
    ''' </summary>
    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyMember As Connectors.Olap.CalculatedMember)
        Dim MenuItem As ToolStripMenuItem
        Dim EdGroups As Boolean

        MenuAddToEditor.Visible = True
        MenuAddToEditor.DropDownItems.Clear()
        MenuAddToEditor.Tag = MyMember
        PopupMenu.Items.Add(MenuAddToEditor)
        EdGroups = MenuAddToEditor.Enabled

        If Not EdGroups Then Return

        MenuItem = New System.Windows.Forms.ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf OnMenuAddToEditor)
        MenuItem.Tag = MyMember
        MenuAddToEditor.DropDownItems.Add(MenuItem)

        MenuAddToEditor.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)

        MenuItem = New System.Windows.Forms.ToolStripMenuItem("Expression", Nothing, AddressOf OnMenuAddToEditor)
        MenuItem.Tag = MyMember.Expression
        MenuAddToEditor.DropDownItems.Add(MenuItem)
    End Sub

    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyCalculatedSets As Connectors.Olap.CalculatedSets)

    End Sub
    ''' <summary>
    ''' For a calculated set, the menu gets only the caption entry, as for a measure.
    ''' </summary>
    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyMember As Connectors.Olap.CalculatedSet)
        Dim MenuItem As ToolStripMenuItem
        Dim EdGroups As Boolean

        MenuAddToEditor.Visible = True
        MenuAddToEditor.DropDownItems.Clear()
        MenuAddToEditor.Tag = MyMember
        PopupMenu.Items.Add(MenuAddToEditor)
        EdGroups = MenuAddToEditor.Enabled

        If Not EdGroups Then Return

        MenuItem = New System.Windows.Forms.ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf OnMenuAddToEditor)
        MenuItem.Tag = MyMember
        MenuAddToEditor.DropDownItems.Add(MenuItem)
    End Sub
    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyLevelProperty As Connectors.Olap.LevelProperty)

    End Sub
    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyNamedSetGroups As Connectors.Olap.NamedSetGroups)


    End Sub
    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyNamedSetGroup As Connectors.Olap.NamedSetGroup)

    End Sub
    ''' <summary>
    ''' A named set gets the same two entries as a calculated member: the caption, and then
    ''' Expression tagged with the expression.
    ''' </summary>
    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyMember As Connectors.Olap.NamedSet)
        Dim MenuItem As ToolStripMenuItem
        Dim EdGroups As Boolean

        MenuAddToEditor.Visible = True
        MenuAddToEditor.DropDownItems.Clear()
        MenuAddToEditor.Tag = MyMember
        PopupMenu.Items.Add(MenuAddToEditor)
        EdGroups = MenuAddToEditor.Enabled

        If EdGroups Then
            MenuItem = New System.Windows.Forms.ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf OnMenuAddToEditor)
            MenuItem.Tag = MyMember
            MenuAddToEditor.DropDownItems.Add(MenuItem)

            MenuAddToEditor.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)

            MenuItem = New System.Windows.Forms.ToolStripMenuItem("Expression", Nothing, AddressOf OnMenuAddToEditor)
            MenuItem.Tag = MyMember.Expression
            MenuAddToEditor.DropDownItems.Add(MenuItem)
        End If

    End Sub
    ''' <summary>
    ''' The KPI group, KPI and KPI member overloads are all empty, so those objects leave the menu
    ''' unchanged.
    ''' </summary>
    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyKPIGroup As Connectors.Olap.KPIGroup)


    End Sub
    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyKPI As Connectors.Olap.KPI)

    End Sub

    Protected Overridable Sub PreparePopupMenuForOlapEditor(ByVal MyKPIMember As Connectors.Olap.KPIMember)

    End Sub
End Class
End Namespace
