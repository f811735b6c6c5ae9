' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them), resting on names of another design.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Partial Public Class DialogDesignRankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "   Creat Inner Set Menu"
    ''' <summary>
    ''' Fills the given menu with thirteen set-function items in five groups of 3, 2, 3, 2 and 3,
    ''' split by separators, all wired to OnMenuCreateInnerSetFunction. Each item's text is passed
    ''' unchanged to FormFunctions as the function to edit, so renaming an item changes what the
    ''' dialog receives. Any exception while building is swallowed, which can leave the menu partly
    ''' filled.
    ''' </summary>
    Private Sub PrepareInnerSetFunction(ByRef MyMenu As ToolStripMenuItem)
        Try
            Dim ChildMenu As New ToolStripMenuItem("Top Count")
            AddHandler ChildMenu.Click, AddressOf OnMenuCreateInnerSetFunction
            MyMenu.DropDownItems.Add(ChildMenu)

            ChildMenu = New ToolStripMenuItem("Top Percent")
            AddHandler ChildMenu.Click, AddressOf OnMenuCreateInnerSetFunction
            MyMenu.DropDownItems.Add(ChildMenu)

            ChildMenu = New ToolStripMenuItem("Top Sum")
            AddHandler ChildMenu.Click, AddressOf OnMenuCreateInnerSetFunction
            MyMenu.DropDownItems.Add(ChildMenu)
            MyMenu.DropDownItems.Add(New ToolStripSeparator)

            ChildMenu = New ToolStripMenuItem("Remove")
            AddHandler ChildMenu.Click, AddressOf OnMenuCreateInnerSetFunction
            MyMenu.DropDownItems.Add(ChildMenu)

            ChildMenu = New ToolStripMenuItem("Filter")
            AddHandler ChildMenu.Click, AddressOf OnMenuCreateInnerSetFunction
            MyMenu.DropDownItems.Add(ChildMenu)
            MyMenu.DropDownItems.Add(New ToolStripSeparator)

            ChildMenu = New ToolStripMenuItem("Order")
            AddHandler ChildMenu.Click, AddressOf OnMenuCreateInnerSetFunction
            MyMenu.DropDownItems.Add(ChildMenu)

            ChildMenu = New ToolStripMenuItem("Hierarchize")
            AddHandler ChildMenu.Click, AddressOf OnMenuCreateInnerSetFunction
            MyMenu.DropDownItems.Add(ChildMenu)

            ChildMenu = New ToolStripMenuItem("Order Alphabetically(ABC)")
            AddHandler ChildMenu.Click, AddressOf OnMenuCreateInnerSetFunction
            MyMenu.DropDownItems.Add(ChildMenu)
            MyMenu.DropDownItems.Add(New ToolStripSeparator)

            ChildMenu = New ToolStripMenuItem("Head")
            AddHandler ChildMenu.Click, AddressOf OnMenuCreateInnerSetFunction
            MyMenu.DropDownItems.Add(ChildMenu)

            ChildMenu = New ToolStripMenuItem("Tail")
            AddHandler ChildMenu.Click, AddressOf OnMenuCreateInnerSetFunction
            MyMenu.DropDownItems.Add(ChildMenu)
            MyMenu.DropDownItems.Add(New ToolStripSeparator)

            ChildMenu = New ToolStripMenuItem("Bottom Count")
            AddHandler ChildMenu.Click, AddressOf OnMenuCreateInnerSetFunction
            MyMenu.DropDownItems.Add(ChildMenu)

            ChildMenu = New ToolStripMenuItem("Bottom Percent")
            AddHandler ChildMenu.Click, AddressOf OnMenuCreateInnerSetFunction
            MyMenu.DropDownItems.Add(ChildMenu)

            ChildMenu = New ToolStripMenuItem("Bottom Sum")
            AddHandler ChildMenu.Click, AddressOf OnMenuCreateInnerSetFunction
            MyMenu.DropDownItems.Add(ChildMenu)

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs when one of those items is clicked: it opens FormFunctions for the clicked function,
    ''' and if the user applies a set function, it wraps that function's CVText in a new CVMember
    ''' built from the owning menu's Tag and adds it to Data.
    ''' </summary>
    Private Sub OnMenuCreateInnerSetFunction(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Return
        ' The check compares exact types, so a class derived from ToolStripMenuItem is rejected
        ' here.
        If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Return

        Dim OutMenu As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)
        If OutMenu Is Nothing Then Return
        If OutMenu.Text = "" Then Exit Sub
        ' OwnerItem is the menu that PrepareInnerSetFunction filled; its Tag must hold the
        ' Hierarchy, Level or Member that the new set is built on, or the click does nothing.
        If OutMenu.OwnerItem Is Nothing Then Return
        If OutMenu.OwnerItem.Tag Is Nothing Then Return
        Dim MyInnerSet As ParserFunction = Nothing
        Dim MyNewMember As CVMember = Nothing
        ' The dialog gets the cube, the caller and the clicked text as the function name; Using
        ' disposes it once its result has been read.
        Using user As New FormFunctions(Me.Cube, Me.Caller, Nothing, OutMenu.Text, "", "")
            user.VisualStyle = Me.ColorSchema.VisualStyle
            user.ShowDialog(Me)
            ' A cancelled dialog leaves MyInnerSet as Nothing, so no member is built or added.
            If user.IsApplied Then MyInnerSet = user.MySetFunction
            If Not MyInnerSet Is Nothing Then
                ' Tags are matched by exact type, so a tag of any other type, including a derived
                ' one, leaves MyNewMember as Nothing.
                If OutMenu.OwnerItem.Tag.GetType Is GetType(Hierarchy) Then
                    Dim MyHierarchy As Hierarchy = CType(OutMenu.OwnerItem.Tag, Hierarchy)
                    MyNewMember = New CVMember(MyHierarchy)
                    MyNewMember.MdxText = MyInnerSet.CVText
                    MyNewMember.MemberOption = MemberOption.Mdx
                End If
                If OutMenu.OwnerItem.Tag.GetType Is GetType(Level) Then
                    Dim MyLevel As Level = CType(OutMenu.OwnerItem.Tag, Level)
                    MyNewMember = New CVMember(MyLevel)
                    MyNewMember.MdxText = MyInnerSet.CVText
                    MyNewMember.MemberOption = MemberOption.Mdx
                End If
                If OutMenu.OwnerItem.Tag.GetType Is GetType(Member) Then
                    Dim MyMember As Member = CType(OutMenu.OwnerItem.Tag, Member)
                    ' The member is first built with Expand, which is then replaced by Mdx; the
                    ' caption is copied so the new item shows the source member's name.
                    MyNewMember = New CVMember(MyMember, MemberOption.Expand)
                    MyNewMember.Caption = MyMember.Caption
                    MyNewMember.MdxText = MyInnerSet.CVText
                    MyNewMember.MemberOption = MemberOption.Mdx
                End If
            End If
        End Using

        ' An item is added only when the dialog was applied and one of the three tag branches
        ' matched.
        If Not MyNewMember Is Nothing Then Me.Data.AddItem(MyNewMember)

    End Sub
#End Region


End Class
