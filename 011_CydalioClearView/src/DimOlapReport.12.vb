Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Constants
Imports Cydalio.OlapParser

Partial Public Class DimOlapReport
    Inherits Cydalio.Win.OLAP.CubeObjectsSource

#Region " MENU EVENTS AND PROCEDURES "


    Protected Overrides Sub OnMenuEdit(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyMenu As ToolStripMenuItem
        Dim MyCalculatedMember As CalculatedMember
        Dim MyHierarchy As Hierarchy
        Dim ChangeMade As Boolean
        Dim FormCalculatedMember As Win.OLAP.Source.DialogPivotCalculatedMember
        Dim MyCalculatedSet As CalculatedSet
        Dim MySetHierarchy As Hierarchy
        Dim SetChangeMade As Boolean
        Dim FormCalculatedSet As Win.OLAP.Source.FormCalculatedSet

        If MySender Is Nothing Then Exit Sub
        ' Exact type match, so a subclass of ToolStripMenuItem is ignored here.
        If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Exit Sub

        MyMenu = CType(MySender, ToolStripMenuItem)

        If MyMenu Is Nothing Then Exit Sub
        If MyMenu.Tag Is Nothing Then Exit Sub

        ' Tags are matched by exact type; a subclass of any of these types falls through every
        ' branch and nothing happens. Only calculated members and calculated sets are editable;
        ' the other listed types are accepted but do nothing.
        If MyMenu.Tag.GetType Is GetType(CalculatedMember) Then

            MyCalculatedMember = CType(MyMenu.Tag, CalculatedMember)
            MyHierarchy = CType(CType(MyMenu.Tag, CalculatedMember).Hierarchy, Hierarchy)
            ' Without an owning hierarchy the accepted edit could not be applied, so no dialog is
            ' opened.
            If MyHierarchy Is Nothing Then Exit Sub

            ChangeMade = False

            FormCalculatedMember = New Win.OLAP.Source.DialogPivotCalculatedMember(Me, MyCalculatedMember, Me.ImageList, Me.ColorSchema, Me)

            With FormCalculatedMember

                Try

                    Call .BuildTree(MyCalculatedMember)

                    Call .ShowDialog(Me)

                    If .DialogOk Then
                        ChangeMade = True
                    End If

                Finally
                    ' A form shown with ShowDialog is not disposed when it closes, so it is
                    ' disposed here even if building the tree or showing the dialog throws.
                    If Not FormCalculatedMember Is Nothing Then
                        FormCalculatedMember.Dispose()
                    End If
                End Try

            End With

            ' The hierarchy is updated and ChangesMade raised only after the dialog is accepted
            ' and disposed; a cancel changes nothing and raises nothing.
            If ChangeMade Then
                MyHierarchy.UpdateCalculatedMember(MyCalculatedMember)
                RaiseEvent ChangesMade(Nothing, EventArgs.Empty)
            End If

        ElseIf MyMenu.Tag.GetType Is GetType(CalculatedSet) Then

            MyCalculatedSet = CType(MyMenu.Tag, CalculatedSet)

            MySetHierarchy = CType(CType(MyMenu.Tag, CalculatedSet).Heirarchy, Hierarchy)
            If MySetHierarchy Is Nothing Then Exit Sub

            SetChangeMade = False

            FormCalculatedSet = New Win.OLAP.Source.FormCalculatedSet(Me, MyCalculatedSet, Me.ImageList, Me.ColorSchema, CType(Me, ISuperToolTip))

            Try

                Call FormCalculatedSet.BuildTree(MyCalculatedSet)

                Call FormCalculatedSet.ShowDialog(Me)

                If FormCalculatedSet.Accepted Then
                    SetChangeMade = True
                End If

            Finally
                If Not FormCalculatedSet Is Nothing Then
                    FormCalculatedSet.Dispose()
                End If
            End Try

            If SetChangeMade Then
                MySetHierarchy.UpdateCalculatedSet(MyCalculatedSet)
                RaiseEvent ChangesMade(Nothing, EventArgs.Empty)
            End If

        ElseIf MyMenu.Tag.GetType Is GetType(MeasureGroup) Then

        ElseIf MyMenu.Tag.GetType Is GetType(Measure) Then

        ElseIf MyMenu.Tag.GetType Is GetType(NamedSetGroup) Then

        ElseIf MyMenu.Tag.GetType Is GetType(NamedSet) Then

        End If

    End Sub


    Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyCube As Connectors.Olap.Cube)
        Dim NewMenu As ToolStripMenuItem

        MenuAddToEditor.Visible = True
        ' The same MenuAddToEditor item is reused for every popup, so its old entries are cleared
        ' before it is filled again.
        MenuAddToEditor.DropDownItems.Clear()

        Call PreparationOfMenu(MenuAddToEditor, MyCube)

        PopupMenu.Items.Add(MenuAddToEditor)

        NewMenu = New ToolStripMenuItem(MyCube.Name, Nothing, AddressOf OnMenuAddToEditor)
        Call PreparationOfMenu(NewMenu, MyCube)
        MenuAddToEditor.DropDownItems.Add(NewMenu)

    End Sub

    Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyDimension As Connectors.Olap.Dimension)
        Dim NewMenu As ToolStripMenuItem

        If MyDimension.Hierarchies.Count > 0 Then

            MenuAddToEditor.Visible = True
            MenuAddToEditor.DropDownItems.Clear()

            ' Hierarchies(0) is only reached because of the Count check above.
            Call PreparationOfMenu(MenuAddToEditor, MyDimension.Hierarchies(0))
            PopupMenu.Items.Add(MenuAddToEditor)

            NewMenu = New ToolStripMenuItem(MyDimension.Name, Nothing, AddressOf OnMenuAddToEditor)
            Call PreparationOfMenu(NewMenu, MyDimension)
            MenuAddToEditor.DropDownItems.Add(NewMenu)

            ' The Options entry is offered only for a dimension with a single hierarchy, and it
            ' targets that first hierarchy.
            If MenuAddToEditor.HasDropDownItems AndAlso MyDimension.HasSingleHierarchy Then
                MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)

                NewMenu = New ToolStripMenuItem(My.Resources.MenuOptions & "...", Nothing, AddressOf OnMenuAddToEditor)
                Call PreparationOfMenu(NewMenu, MyDimension.Hierarchies(0))
                MenuAddToEditor.DropDownItems.Add(NewMenu)
            End If

        End If

    End Sub

    Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyHierarchy As Connectors.Olap.Hierarchy)
        Dim NewMenu As ToolStripMenuItem
        Dim MeasureGroup As Boolean

        MenuAddToEditor.Visible = True
        MenuAddToEditor.DropDownItems.Clear()

        Call PreparationOfMenu(MenuAddToEditor, MyHierarchy)
        PopupMenu.Items.Add(MenuAddToEditor)

        MeasureGroup = MyHierarchy.IsMeasureGroup

        If MeasureGroup Then

            ' Entries are added only when preparation has already put items in the submenu;
            ' otherwise the submenu is left as preparation built it.
            If MenuAddToEditor.HasDropDownItems Then
                NewMenu = New ToolStripMenuItem(My.Resources.MenuOptions & "...", Nothing, AddressOf OnMenuAddToEditor)
                Call PreparationOfMenu(NewMenu, MyHierarchy)
                MenuAddToEditor.DropDownItems.Add(NewMenu)
            End If

        Else

            If MenuAddToEditor.HasDropDownItems Then
                NewMenu = New ToolStripMenuItem(MyHierarchy.Name, Nothing, AddressOf OnMenuAddToEditor)
                Call PreparationOfMenu(NewMenu, MyHierarchy)
                MenuAddToEditor.DropDownItems.Add(NewMenu)

                ' Levels are listed only when there are two or more, between two separators.
                If MyHierarchy.Levels.Count > 1 Then
                    MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)

                    For Each MyLevel As Connectors.Olap.Level In MyHierarchy.Levels
                        ' ImageIndex must be within the image list, or the indexer throws.
                        NewMenu = New ToolStripMenuItem(MyLevel.Name, Me.ImageList.Images(CInt(MyLevel.ImageIndex)), AddressOf OnMenuAddToEditor)
                        Call PreparationOfMenu(NewMenu, MyLevel)
                        MenuAddToEditor.DropDownItems.Add(NewMenu)
                    Next MyLevel

                    MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)
                End If

                NewMenu = New ToolStripMenuItem(My.Resources.MenuOptions & "...", Nothing, AddressOf OnMenuAddToEditor)
                ' This entry carries a ParserHierarchy built from the hierarchy, not the hierarchy
                ' itself.
                Call PreparationOfMenu(NewMenu, New ParserHierarchy(MyHierarchy))
                MenuAddToEditor.DropDownItems.Add(NewMenu)
            End If

        End If

    End Sub

    Protected Overrides Sub PreparePopupMenuForOlapEditor(ByVal MyLevel As Connectors.Olap.Level)
        Dim NewMenu As ToolStripMenuItem

        MenuAddToEditor.Visible = True
        MenuAddToEditor.DropDownItems.Clear()

        Call PreparationOfMenu(MenuAddToEditor, MyLevel)

        PopupMenu.Items.Add(MenuAddToEditor)

        ' If preparation added nothing, the item stays visible with no extra entries.
        If Not MenuAddToEditor.HasDropDownItems Then Exit Sub

        NewMenu = New ToolStripMenuItem(MyLevel.Name, Me.ImageList.Images(CInt(MyLevel.ImageIndex)), AddressOf OnMenuAddToEditor)

        Call PreparationOfMenu(NewMenu, MyLevel)
        MenuAddToEditor.DropDownItems.Add(NewMenu)

        MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)

        NewMenu = New ToolStripMenuItem(My.Resources.MenuCreateSet & "...")             ' A ver si no pongo imagen

        Call PreparationOfMenu(NewMenu, MyLevel)

        ' This entry has no constructor handler, so its click goes only to
        ' OnMenuCreateInnerSetFunction and not to OnMenuAddToEditor.
        AddHandler NewMenu.Click, AddressOf CType(Me, DimOlapReport).OnMenuCreateInnerSetFunction

        MenuAddToEditor.DropDownItems.Add(NewMenu)


        MenuAddToEditor.DropDownItems.Add(New ToolStripSeparator)

        ' The image list must hold at least nine images, or Images(8) throws.
        NewMenu = New ToolStripMenuItem(My.Resources.MenuOptions & "...", Me.ImageList.Images(8), AddressOf OnMenuAddToEditor)
        ' This entry carries a ParserLevel built from the level, not the level itself.
        Call PreparationOfMenu(NewMenu, New ParserLevel(MyLevel))
        MenuAddToEditor.DropDownItems.Add(NewMenu)
    End Sub


#End Region

End Class
