Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Right-click menus "

    ''' <summary>
    ''' A right-click on the grid: on a data cell, the cell's menu (OnShowPopupMenuForCell, which
    ''' shows itself); on a header holding a measure, the measure's menu (OnShowPopupMenuForMeasure);
    ''' on a column header holding a member, the member's menu (OnShowPopupMenuForMember); on a row
    ''' header holding a member, the menu of that row's members (OnShowPopupMenuForMembers: isolate,
    ''' remove, drill), shown at the mouse when it has items.
    ''' </summary>
    Protected Overrides Sub OnGridRightMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.IsBusy OrElse Me.MouseRow < 0 OrElse Me.MouseCol < 0 Then Exit Sub
        Dim MyRow As Integer = Me.MouseRow, MyCol As Integer = Me.MouseCol
        Me.PopupMenu.Items.Clear()
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member = TryCast(Me.GetUserData(MyRow, MyCol), Microsoft.AnalysisServices.AdomdClient.Member)
        If TypeOf Me.GetUserData(MyRow, MyCol) Is Microsoft.AnalysisServices.AdomdClient.Cell Then
            Me.OnShowPopupMenuForCell(MyRow, MyCol, e, Me.PopupMenu, True)
        ElseIf MyMember IsNot Nothing AndAlso (MyRow < Me.Rows.Fixed OrElse MyCol < Me.Cols.Fixed) AndAlso MyMember.LevelName = "[Measures].[MeasuresLevel]" Then
            Me.OnShowPopupMenuForMeasure(MyRow, MyCol, MyMember, e)
        ElseIf MyMember IsNot Nothing AndAlso MyRow < Me.Rows.Fixed Then
            Me.OnShowPopupMenuForMember(MyRow, MyCol, MyMember, e)
        ElseIf MyMember IsNot Nothing AndAlso MyCol < Me.Cols.Fixed Then
            Me.OnShowPopupMenuForMembers(MyRow, Me.PopupMenu, True)
            If Me.PopupMenu.Items.Count > 0 Then Me.PopupMenu.Show(Me, e.Location)
        End If
    End Sub

    ''' <summary>
    ''' A column header member's menu (plain, for .135's OnShowPopupMenuForMember over a layout and
    ''' parser model nothing fills): isolate the member (or more members in the dialog); for a member
    ''' with children, the drill menus; for one below its hierarchy's top, collapse it (or its whole
    ''' level) into its parent; its hierarchy's members picked again in the design hierarchy dialog;
    ''' and, when its axis shows another hierarchy too, its hierarchy moved to the filter with the
    ''' member as its filter; rows and columns changed over; the cube's actions on the member. Shown at the mouse.
    ''' </summary>
    Private Sub OnShowPopupMenuForMember(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByVal e As System.Windows.Forms.MouseEventArgs)
        If MyMember Is Nothing Then Exit Sub
        Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, MyMember)
        Dim MyAxis As Cydalio.Olap.Data.PivotAxisIndex = Me.GetTableAxisIndex(MyMember)
        If MyHierarchy Is Nothing OrElse MyAxis = Cydalio.Olap.Data.PivotAxisIndex.None Then Exit Sub
        Me.PopupMenu.Items.Add(Me.GetIsolateMenu(MyMember))
        If MyMember.ChildCount > 0 Then
            Me.PopupMenu.Items.Add(New ToolStripSeparator)
            Dim MyMenus As ToolStripMenuItem() = {New ToolStripMenuItem(My.Resources.DrillToLevel) With {.Tag = MyMember}, New ToolStripMenuItem(My.Resources.DrillToNextLevel) With {.Tag = MyMember}, New ToolStripMenuItem(My.Resources.GoToChild) With {.Tag = MyMember},
                New ToolStripMenuItem(My.Resources.DrillToLevelWithParent) With {.Tag = MyMember}, New ToolStripMenuItem(My.Resources.DrillToNextLevelWithParent) With {.Tag = MyMember}, New ToolStripMenuItem(My.Resources.GoToChildWithParent) With {.Tag = MyMember}}
            Me.PrepareInternalExpandLevelsMenu(MyMember, MyMenus(0))
            Me.PrepareInternalExpandNextLevelsMenu(MyMember, MyMenus(1))
            Me.PrepareInternalExpandSetLevelsMenu(MyMember, MyMenus(2))
            Me.PrepareInternalExpandLevelsExtMenu(MyMember, MyMenus(3))
            Me.PrepareInternalExpandNextLevelsExtMenu(MyMember, MyMenus(4))
            Me.PrepareInternalExpandSetLevelsExtMenu(MyMember, MyMenus(5))
            For Each MyMenu As ToolStripMenuItem In MyMenus
                If MyMenu.DropDownItems.Count > 0 Then Me.PopupMenu.Items.Add(MyMenu)
            Next
        End If
        If MyMember.Parent IsNot Nothing Then
            Me.PopupMenu.Items.Add(New ToolStripSeparator)
            Me.PopupMenu.Items.Add(New ToolStripMenuItem("Collapse " & MyMember.Caption, Nothing, AddressOf OnMenuInternalCollapseMember) With {.Tag = MyMember})
            Me.PopupMenu.Items.Add(New ToolStripMenuItem("Collapse Level", Nothing, AddressOf OnMenuInternalCollapseSet) With {.Tag = MyMember})
        End If
        Me.PopupMenu.Items.Add(New ToolStripSeparator)
        Me.PopupMenu.Items.Add(New ToolStripMenuItem("Add/Remove Members...", Nothing, AddressOf OnAddRemoveMembers) With {.Tag = MyHierarchy})
        If Me.GetAxisParser(MyAxis).ParserHierarchies.Count > 1 Then Me.PopupMenu.Items.Add(New ToolStripMenuItem("Move to Filter", Nothing, AddressOf OnMoveMemberToFilter) With {.Tag = MyMember})
        If mvarParserBuilder.IsChangesAxisEnabled Then Me.PopupMenu.Items.Add(New ToolStripMenuItem("Change Axis", Nothing, AddressOf OnChangeAxis))
        Dim MyActions As Cydalio.Connectors.Olap.Actions = Me.Cube.GetActions(MyMember.UniqueName, Cydalio.Connectors.Olap.ActionCoordinateTypeEnum.LevelMembers, Cydalio.Connectors.Olap.ActionInvocationTypeEnum.All)
        If MyActions IsNot Nothing AndAlso MyActions.Count > 0 Then
            Dim MyActionsMenu As New ToolStripMenuItem("Actions...")
            For Each MyAction As Cydalio.Connectors.Olap.Action In MyActions
                MyActionsMenu.DropDownItems.Add(New ToolStripMenuItem(MyAction.Caption, Nothing, AddressOf OnRunAction) With {.Tag = MyAction})
            Next
            Me.PopupMenu.Items.Add(New ToolStripSeparator)
            Me.PopupMenu.Items.Add(MyActionsMenu)
        End If
        Me.PopupMenu.Show(Me, e.Location)
    End Sub

    ''' <summary>
    ''' A measure header's menu (plain, for .108.2's OnShowPopupMenuForMeasure over a layout model
    ''' nothing fills): isolate the measure (or more in the dialog), add one of the cube's other
    ''' measures after the shown ones, and change rows and columns over. Shown at the mouse.
    ''' </summary>
    Private Sub OnShowPopupMenuForMeasure(ByVal MyMouseRow As Integer, ByVal MyMouseCol As Integer, ByVal MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim MyParser As Cydalio.OlapParser.Parser = Me.GetMeasuresParser()
        If MyMember Is Nothing OrElse MyParser Is Nothing Then Exit Sub
        Me.PopupMenu.Items.Add(Me.GetIsolateMenu(MyMember))
        Dim MyAddMenu As New ToolStripMenuItem("Add Measure")
        For Each MyMeasure As Cydalio.Connectors.Olap.Measure In Me.Cube.Measures
            If Not MyParser.ParserObjects.Cast(Of Cydalio.OlapParser.ParserObject).Any(Function(O) O.UniqueName = MyMeasure.UniqueName) Then MyAddMenu.DropDownItems.Add(New ToolStripMenuItem(MyMeasure.Caption, Nothing, AddressOf OnAddMeasure) With {.Tag = MyMeasure})
        Next
        If MyAddMenu.DropDownItems.Count > 0 Then
            Me.PopupMenu.Items.Add(New ToolStripSeparator)
            Me.PopupMenu.Items.Add(MyAddMenu)
        End If
        If mvarParserBuilder.IsChangesAxisEnabled Then
            Me.PopupMenu.Items.Add(New ToolStripSeparator)
            Me.PopupMenu.Items.Add(New ToolStripMenuItem("Change Axis", Nothing, AddressOf OnChangeAxis))
        End If
        Me.PopupMenu.Show(Me, e.Location)
    End Sub

    ''' <summary>The isolate submenu of a header member or measure: the member alone, or more members in the dialog.</summary>
    Private Function GetIsolateMenu(ByVal MyMember As Microsoft.AnalysisServices.AdomdClient.Member) As ToolStripMenuItem
        Dim MyMenu As New ToolStripMenuItem(My.Resources.OnlyInColumn)
        MyMenu.DropDownItems.Add(New ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf IsolateMember) With {.Tag = MyMember})
        MyMenu.DropDownItems.Add(New ToolStripSeparator)
        MyMenu.DropDownItems.Add(New ToolStripMenuItem(My.Resources.ManageInColumn & "...", Nothing, AddressOf IsolateMemberMore) With {.Tag = MyMember})
        Return MyMenu
    End Function

    ''' <summary>The collapse item of a member's menu: its shown siblings and their descendants give way to its parent; the table runs again.</summary>
    Private Sub OnMenuInternalCollapseMember(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.CollapseMember(TryCast(TryCast(MySender, ToolStripItem)?.Tag, Microsoft.AnalysisServices.AdomdClient.Member), False)
    End Sub

    ''' <summary>The collapse-level item of a member's menu: each shown member of its level gives way to its parent; the table runs again.</summary>
    Private Sub OnMenuInternalCollapseSet(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.CollapseMember(TryCast(TryCast(MySender, ToolStripItem)?.Tag, Microsoft.AnalysisServices.AdomdClient.Member), True)
    End Sub

    ''' <summary>
    ''' The add/remove members item of a member's menu: the members its hierarchy's axis holds,
    ''' picked again in the design hierarchy dialog (GetAddRemoveMembers), take their place; the
    ''' table runs again.
    ''' </summary>
    Private Sub OnAddRemoveMembers(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = TryCast(TryCast(MySender, ToolStripItem)?.Tag, Cydalio.Connectors.Olap.Hierarchy)
        If MyHierarchy Is Nothing OrElse mvarParserBuilder Is Nothing Then Exit Sub
        Dim MyAxis As Cydalio.Olap.Data.PivotAxisIndex = Me.GetTableAxisIndex(MyHierarchy)
        If MyAxis <> Cydalio.Olap.Data.PivotAxisIndex.None Then Me.SetAxisObjects(MyHierarchy, MyAxis, Me.GetAddRemoveMembers(MyHierarchy))
    End Sub

    ''' <summary>
    ''' The move-to-filter item of a member's menu: the member's hierarchy leaves its axis and takes
    ''' the member alone as its filter; the table runs again.
    ''' </summary>
    Private Sub OnMoveMemberToFilter(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member = TryCast(TryCast(MySender, ToolStripItem)?.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
        If MyMember Is Nothing OrElse mvarParserBuilder Is Nothing Then Exit Sub
        Dim MyCube As Cydalio.Connectors.Olap.Cube = Me.Cube
        Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = AdomdHelper.GetParentHeirarchy(MyCube, MyMember)
        Dim MyAxis As Cydalio.Olap.Data.PivotAxisIndex = Me.GetTableAxisIndex(MyMember)
        Dim MyCubeMember As Cydalio.Connectors.Olap.Member = MyCube.MemberFromUniqueName(MyMember.UniqueName)
        If MyHierarchy Is Nothing OrElse MyCubeMember Is Nothing OrElse MyAxis = Cydalio.Olap.Data.PivotAxisIndex.None Then Exit Sub
        Me.GetAxisParser(MyAxis).RemoveHierarchy(MyHierarchy)
        Me.GetAxisParser(MyAxis).PrepareMdx(MyAxis, False)
        mvarParserBuilder.FilterParser.RemoveHierarchy(MyHierarchy)
        mvarParserBuilder.FilterParser.AddParserObject(New Cydalio.OlapParser.ParserObject(MyCubeMember))
        Me.ExecuteFilterAxis()
    End Sub

    ''' <summary>The change-axis item of a member's or measure's menu: rows and columns change places.</summary>
    Private Sub OnChangeAxis(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.DoThisOperation(PivotTableOperations.ChangeAxis, Nothing)
    End Sub

    ''' <summary>The add-measure items of a measure's menu: the measure joins the shown ones on their axis; the table runs again.</summary>
    Private Sub OnAddMeasure(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyMeasure As Cydalio.Connectors.Olap.Measure = TryCast(TryCast(MySender, ToolStripItem)?.Tag, Cydalio.Connectors.Olap.Measure)
        Dim MyParser As Cydalio.OlapParser.Parser = Me.GetMeasuresParser()
        If MyMeasure Is Nothing OrElse MyParser Is Nothing Then Exit Sub
        MyParser.AddParserObject(New Cydalio.OlapParser.ParserObject(MyMeasure))
        MyParser.PrepareMdx(If(MyParser Is mvarParserBuilder.ColumnParser, Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn, Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow), False)
        Dim MyMdxCommand As String = CStr(mvarParserBuilder)
        If Not String.IsNullOrEmpty(MyMdxCommand) Then Me.ExecuteQuery(MyMdxCommand, False)
    End Sub

    ''' <summary>
    ''' A hierarchy's ribbon menu (the window's Pivot Data Row Axis and Column Axis groups): its axis shows it alone
    ''' (isolate), loses it (remove), or shows it one place up or left (top-left) or down or right (bottom-right); the
    ''' table runs its builder again, a step of its history.
    ''' </summary>
    Private Sub DoHierarchyOperation(ByVal MyOperation As PivotTableOperations, ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy)
        Dim MyAxis As Cydalio.Olap.Data.PivotAxisIndex = Me.GetTableAxisIndex(MyHierarchy)
        If MyAxis = Cydalio.Olap.Data.PivotAxisIndex.None Then Exit Sub
        Dim MyParser As Cydalio.OlapParser.Parser = Me.GetAxisParser(MyAxis)
        Select Case MyOperation
            Case PivotTableOperations.IsolateHierarchy
                MyParser.IsolateHierarchy(MyHierarchy)
            Case PivotTableOperations.RemoveHierarchy
                MyParser.RemoveHierarchy(MyHierarchy)
            Case Else
                Dim MyNames As New Cydalio.Common.Strings.CVStrings
                For Each MyParserHierarchy As Cydalio.OlapParser.ParserHierarchy In MyParser.ParserHierarchies
                    MyNames.Add(MyParserHierarchy.UniqueName)
                Next
                Dim MyIndex As Integer = MyNames.IndexOf(MyHierarchy.UniqueName)
                Dim MyPlace As Integer = If(MyOperation = PivotTableOperations.PositionTopLeft, MyIndex - 1, MyIndex + 1)
                If MyIndex < 0 OrElse MyPlace < 0 OrElse MyPlace >= MyNames.Count Then Exit Sub
                MyNames(MyIndex) = MyNames(MyPlace)
                MyNames(MyPlace) = MyHierarchy.UniqueName
                MyParser.OrganizeHierarchies(MyNames)
        End Select
        MyParser.PrepareMdx(MyAxis, False)
        Me.ExecuteQuery(mvarParserBuilder)
    End Sub

    ''' <summary>The parser of the table's query for an axis: the columns' or the rows'.</summary>
    Private Function GetAxisParser(ByVal MyAxis As Cydalio.Olap.Data.PivotAxisIndex) As Cydalio.OlapParser.Parser
        Return If(MyAxis = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn, mvarParserBuilder.ColumnParser, mvarParserBuilder.RowParser)
    End Function

    ''' <summary>The parser of the table's query that shows the measures (the columns' or the rows'); Nothing when neither does.</summary>
    Private Function GetMeasuresParser() As Cydalio.OlapParser.Parser
        If mvarParserBuilder Is Nothing Then Return Nothing
        For Each MyParser As Cydalio.OlapParser.Parser In {mvarParserBuilder.ColumnParser, mvarParserBuilder.RowParser}
            If MyParser.ParserObjects.Cast(Of Cydalio.OlapParser.ParserObject).Any(Function(O) TypeOf O.ServerObject Is Cydalio.Connectors.Olap.Measure) Then Return MyParser
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' An action of the cell's or a member's menu goes to the host (RunAction), which opens a URL
    ''' action's page and a drill-through action's rows (FormDrillThrough, with their Excel export).
    ''' </summary>
    Private Sub OnRunAction(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyAction As Cydalio.Connectors.Olap.Action = TryCast(TryCast(MySender, ToolStripItem)?.Tag, Cydalio.Connectors.Olap.Action)
        If MyAction Is Nothing Then Exit Sub
        Me.OnPropertyChanged(Me, PivotTableEvents.RunAction, MyAction)
    End Sub

    ''' <summary>
    ''' A member's drill-to-level menu: the member itself (its children), then one item for each
    ''' level below its own (its descendants there), then its top and bottom N children.
    ''' </summary>
    Private Sub PrepareInternalExpandLevelsMenu(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByRef MyMenu As ToolStripMenuItem)
        Dim MyLevel As Cydalio.Connectors.Olap.Level = AdomdHelper.GetParentLevel(Me.Cube, MyMember)
        If MyLevel Is Nothing OrElse MyLevel.Next Is Nothing Then Exit Sub
        MyMenu.DropDownItems.Add(New ToolStripMenuItem(MyMember.Caption, Nothing, AddressOf ExpandMemberClicked) With {.Tag = MyMember})
        MyMenu.DropDownItems.Add(New ToolStripSeparator)
        MyLevel = MyLevel.Next
        Do While MyLevel IsNot Nothing
            MyMenu.DropDownItems.Add(New ToolStripMenuItem(MyLevel.Caption, Nothing, AddressOf ExpandMemberDescendantLevelClicked) With {.Tag = MyLevel})
            MyLevel = MyLevel.Next
        Loop
        MyMenu.DropDownItems.Add(New ToolStripSeparator)
        MyMenu.DropDownItems.Add(New ToolStripMenuItem("Top N member(s)", Nothing, AddressOf ExpandMemberTopClicked) With {.Tag = MyMember})
        MyMenu.DropDownItems.Add(New ToolStripMenuItem("Bottom N member(s)", Nothing, AddressOf ExpandMemberBottomClicked) With {.Tag = MyMember})
    End Sub

    ''' <summary>The image at an index of an image list; Nothing without the list or past its end.</summary>
    Private Shared Function buildImage(ByVal MyImageList As ImageList, ByVal MyIndex As Integer) As Image
        If MyImageList Is Nothing OrElse MyIndex < 0 OrElse MyIndex >= MyImageList.Images.Count Then Return Nothing
        Return MyImageList.Images(MyIndex)
    End Function

#End Region

#Region " Member operations "

    ''' <summary>
    ''' A member of the result (the popup menus' isolate and remove items) on the axis showing its
    ''' hierarchy: isolate keeps it alone there, remove keeps the hierarchy's other shown members;
    ''' the table runs again. Isolate more opens the isolate-more dialog.
    ''' </summary>
    Private Sub DoMemberOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)
        If MyOperation = PivotTableOperations.IsolateMemberMore Then
            Me.IsolateMembersMore()
            Exit Sub
        End If
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member = TryCast(MyObject, Microsoft.AnalysisServices.AdomdClient.Member)
        If MyMember Is Nothing OrElse mvarParserBuilder Is Nothing Then Exit Sub
        Dim MyAxis As Cydalio.Olap.Data.PivotAxisIndex = Me.GetTableAxisIndex(MyMember)
        Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, MyMember)
        If MyHierarchy Is Nothing OrElse MyAxis = Cydalio.Olap.Data.PivotAxisIndex.None Then Exit Sub
        Dim IsIsolated As Boolean = MyOperation = PivotTableOperations.IsolateMember
        Me.SetAxisMembers(MyHierarchy, MyAxis, Me.GetShownMembers(MyHierarchy, MyAxis).Where(Function(M) (M.UniqueName = MyMember.UniqueName) = IsIsolated).Select(Function(M) M.UniqueName))
    End Sub

    ''' <summary>
    ''' The isolate-more dialog (the menus' "Manage in Column..." and "More..." items): each
    ''' hierarchy of the table's rows and columns with its shown members, and each filter
    ''' hierarchy with its filter members, all checked; the members left checked take their
    ''' hierarchies' places and the table runs again.
    ''' </summary>
    Private Sub IsolateMembersMore()
        If mvarParserBuilder Is Nothing Then Exit Sub
        Dim MyCube As Cydalio.Connectors.Olap.Cube = Me.Cube
        Using MyDialog As New Cydalio.Win.OLAP.Source.DialogIsolateMembersMore(Me.ColorSchema, Me.ImageList16)
            For Each MyParser As Cydalio.OlapParser.Parser In {mvarParserBuilder.RowParser, mvarParserBuilder.ColumnParser, mvarParserBuilder.FilterParser}
                For Each MyParserHierarchy As Cydalio.OlapParser.ParserHierarchy In MyParser.ParserHierarchies
                    Dim MyMembers As New Cydalio.Connectors.Olap.Members
                    If MyParser Is mvarParserBuilder.FilterParser Then
                        For Each MyParserObject As Cydalio.OlapParser.ParserObject In MyParser.ParserObjects
                            If TypeOf MyParserObject.ServerObject Is Cydalio.Connectors.Olap.Member AndAlso MyParserObject.ParserHierarchy IsNot Nothing AndAlso MyParserObject.ParserHierarchy.UniqueName = MyParserHierarchy.UniqueName Then MyMembers.Add(CType(MyParserObject.ServerObject, Cydalio.Connectors.Olap.Member))
                        Next
                    Else
                        For Each MyMember As Microsoft.AnalysisServices.AdomdClient.Member In Me.GetShownMembers(MyParserHierarchy.Hierarchy, If(MyParser Is mvarParserBuilder.RowParser, Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow, Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn))
                            Dim MyCubeMember As Cydalio.Connectors.Olap.Member = MyCube.MemberFromUniqueName(MyMember.UniqueName)
                            If MyCubeMember IsNot Nothing Then MyMembers.Add(MyCubeMember)
                        Next
                    End If
                    If MyMembers.Count = 0 Then Continue For
                    If MyParser Is mvarParserBuilder.RowParser Then
                        MyDialog.InitialiseRowMembers(MyParserHierarchy.Hierarchy, MyMembers, MyParser.CalculatedMembers(MyParserHierarchy))
                    ElseIf MyParser Is mvarParserBuilder.ColumnParser Then
                        MyDialog.InitialiseColumnMembers(MyParserHierarchy.Hierarchy, MyMembers, MyParser.CalculatedMembers(MyParserHierarchy))
                    Else
                        MyDialog.InitialiseFilterMembers(MyParserHierarchy.Hierarchy, MyMembers, MyParser.CalculatedMembers(MyParserHierarchy))
                    End If
                Next
            Next
            MyDialog.ShowDialog(Me)
            If MyDialog.DialogOk AndAlso MyDialog.UpdateParserBuilder(mvarParserBuilder) Then
                Dim MyMdxCommand As String = CStr(mvarParserBuilder)
                If Not String.IsNullOrEmpty(MyMdxCommand) Then Me.ExecuteQuery(MyMdxCommand, False)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' A drill item of the popup menus: its member (its Tag, else its owner item's Tag: a level
    ''' item's member) goes down to the level of its Tag (its children without one); MyKeepMember
    ''' keeps the member before them (the "with parent" items), MyWholeSet drills every shown
    ''' member of its level (the "go to child" items), and a function name (TopCount, BottomCount)
    ''' picks the top or bottom of its children in the functions dialog.
    ''' </summary>
    Private Sub OnDrillMenuClicked(ByVal MySender As Object, ByVal MyKeepMember As Boolean, Optional ByVal MyWholeSet As Boolean = False, Optional ByVal MyFunctionName As String = Nothing)
        Dim MyItem As ToolStripItem = TryCast(MySender, ToolStripItem)
        If MyItem Is Nothing OrElse MyItem.Tag Is Nothing Then Exit Sub
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member = TryCast(MyItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
        If MyMember Is Nothing AndAlso MyItem.OwnerItem IsNot Nothing Then MyMember = TryCast(MyItem.OwnerItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
        Dim MyFunction As Cydalio.OlapParser.ParserFunction = Nothing
        If MyFunctionName IsNot Nothing Then
            MyFunction = Me.GetParserFunction(MyFunctionName)
            If MyFunction Is Nothing Then Exit Sub
        End If
        Me.DrillMember(MyMember, TryCast(MyItem.Tag, Cydalio.Connectors.Olap.Level), MyKeepMember, MyWholeSet, MyFunction)
    End Sub

    ''' <summary>
    ''' Drills a member of the result down on the axis showing its hierarchy: the member (every
    ''' shown member of its level for its set) is followed by its descendants at the level (its
    ''' children without one) and keeps its place only when MyKeepMember. With a function, the
    ''' hierarchy holds only the member's drilled set, the function applied to it. The table runs again.
    ''' </summary>
    Private Sub DrillMember(ByVal MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByVal MyLevel As Cydalio.Connectors.Olap.Level, ByVal MyKeepMember As Boolean, Optional ByVal MyWholeSet As Boolean = False, Optional ByVal MyFunction As Cydalio.OlapParser.ParserFunction = Nothing)
        If MyMember Is Nothing OrElse mvarParserBuilder Is Nothing Then Exit Sub
        Dim MyAxis As Cydalio.Olap.Data.PivotAxisIndex = Me.GetTableAxisIndex(MyMember)
        Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, MyMember)
        If MyHierarchy Is Nothing OrElse MyAxis = Cydalio.Olap.Data.PivotAxisIndex.None Then Exit Sub
        Dim MyMembers As New List(Of String)
        For Each MyShown As Microsoft.AnalysisServices.AdomdClient.Member In Me.GetShownMembers(MyHierarchy, MyAxis)
            Dim IsDrilled As Boolean = If(MyWholeSet, MyShown.LevelName = MyMember.LevelName, MyShown.UniqueName = MyMember.UniqueName)
            If Not IsDrilled AndAlso MyFunction IsNot Nothing Then Continue For
            If MyKeepMember OrElse Not IsDrilled Then MyMembers.Add(MyShown.UniqueName)
            If IsDrilled Then MyMembers.AddRange(Me.GetDescendants(Me.Cube.MemberFromUniqueName(MyShown.UniqueName), MyLevel))
        Next
        Me.SetAxisMembers(MyHierarchy, MyAxis, MyMembers, MyFunction)
    End Sub

    ''' <summary>The unique names of a member's descendants at a level (its children when no deeper level is given), in the cube's order.</summary>
    Private Function GetDescendants(ByVal MyMember As Cydalio.Connectors.Olap.Member, ByVal MyLevel As Cydalio.Connectors.Olap.Level) As List(Of String)
        Dim MyResult As New List(Of String)
        If MyMember Is Nothing Then Return MyResult
        For Each MyChild As Cydalio.Connectors.Olap.Member In Me.Cube.Members(MyMember)
            If MyLevel Is Nothing OrElse MyChild.LevelDepth >= MyLevel.Depth Then MyResult.Add(MyChild.UniqueName) Else MyResult.AddRange(Me.GetDescendants(MyChild, MyLevel))
        Next
        Return MyResult
    End Function

    ''' <summary>
    ''' The members of a hierarchy the shown result holds on an axis of the table's query (columns:
    ''' the cell set's first axis, rows: its second), each once, in their order.
    ''' </summary>
    Private Function GetShownMembers(ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy, ByVal MyAxis As Cydalio.Olap.Data.PivotAxisIndex) As List(Of Microsoft.AnalysisServices.AdomdClient.Member)
        Dim MyMembers As New List(Of Microsoft.AnalysisServices.AdomdClient.Member)
        Dim MyIndex As Integer = If(MyAxis = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn, 0, 1)
        If mvarCellSet Is Nothing OrElse mvarCellSet.Axes.Count <= MyIndex Then Return MyMembers
        For Each MyPosition As Microsoft.AnalysisServices.AdomdClient.Position In mvarCellSet.Axes(MyIndex).Positions
            For Each MyMember As Microsoft.AnalysisServices.AdomdClient.Member In MyPosition.Members
                If Not MyMembers.Exists(Function(M) M.UniqueName = MyMember.UniqueName) AndAlso AdomdHelper.GetParentHeirarchyUniqueName(Me.Cube, MyMember) = MyHierarchy.UniqueName Then MyMembers.Add(MyMember)
            Next
        Next
        Return MyMembers
    End Function

    ''' <summary>
    ''' The cube's measures and members of the given unique names (each once) take their hierarchy's place on an
    ''' axis of the table's query (a function given is applied to them); no member, no change.
    ''' </summary>
    Private Sub SetAxisMembers(ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy, ByVal MyAxis As Cydalio.Olap.Data.PivotAxisIndex, ByVal MyUniqueNames As IEnumerable(Of String), Optional ByVal MyFunction As Cydalio.OlapParser.ParserFunction = Nothing)
        Dim MyObjects As New Cydalio.OlapParser.ParserObjects
        For Each MyUniqueName As String In MyUniqueNames.Distinct()
            Dim MyMember As Object = If(CObj(Me.Cube.Measures(MyUniqueName)), Me.Cube.MemberFromUniqueName(MyUniqueName))
            If MyMember IsNot Nothing Then MyObjects.Add(New Cydalio.OlapParser.ParserObject(MyMember))
        Next
        Me.SetAxisObjects(MyHierarchy, MyAxis, MyObjects, MyFunction)
    End Sub

    ''' <summary>
    ''' The given objects take their hierarchy's place on an axis of the table's query (a function
    ''' given is applied to them), the axis is prepared again and the table runs, a step of its history; no object, no change.
    ''' </summary>
    Private Sub SetAxisObjects(ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy, ByVal MyAxis As Cydalio.Olap.Data.PivotAxisIndex, ByVal MyObjects As Cydalio.OlapParser.ParserObjects, Optional ByVal MyFunction As Cydalio.OlapParser.ParserFunction = Nothing)
        If MyObjects Is Nothing OrElse MyObjects.Count = 0 Then Exit Sub
        Dim MyParser As Cydalio.OlapParser.Parser = If(MyAxis = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn, mvarParserBuilder.ColumnParser, mvarParserBuilder.RowParser)
        MyParser.ReplaceHierarchy(MyHierarchy, MyObjects)
        If MyFunction IsNot Nothing Then MyParser.ParserHierarchies(MyHierarchy.UniqueName).ParserFunctions.Add(MyFunction)
        MyParser.PrepareMdx(MyAxis, False)
        Me.ExecuteQuery(mvarParserBuilder)
    End Sub

#End Region

#Region " Keys "

    ''' <summary>
    ''' The filter dialog of a hierarchy the table's query shows on its rows or columns (Ctrl+F):
    ''' its filter members dialog, and the members picked there take its place on that axis; the
    ''' table runs again. Nothing for a hierarchy on no axis, or when the dialog is cancelled.
    ''' </summary>
    Private Sub FilterDialog(ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy)
        Dim MyAxis As Cydalio.Olap.Data.PivotAxisIndex = Me.GetTableAxisIndex(MyHierarchy)
        If MyAxis = Cydalio.Olap.Data.PivotAxisIndex.None Then Exit Sub
        Using MyDialog As New Cydalio.Win.OLAP.Source.DialogSelectFilterMembers(MyHierarchy, Me.ColorSchema, True)
            MyDialog.MultiSelect = True
            MyDialog.Initialise(Nothing)
            MyDialog.ShowDialog()
            If MyDialog.DialogOk Then Me.SetAxisObjects(MyHierarchy, MyAxis, MyDialog.ParserObjects)
        End Using
    End Sub

    ''' <summary>Whether the rows leave out their empty members (the table shows no empty values in its rows).</summary>
    Private ReadOnly Property NullSuppression() As Boolean
        Get
            Return Not Me.ShowEmptyValuesInRows
        End Get
    End Property

    ''' <summary>The rows show their empty members, or leave them out again (Ctrl+Y).</summary>
    Private Sub ToggleNullAlways()
        Me.ShowEmptyValuesInRows = Not Me.ShowEmptyValuesInRows
    End Sub

    ''' <summary>Whether the selected cell holds a member of the rows or columns that has a parent to go up to.</summary>
    Private ReadOnly Property CanDrill() As Boolean
        Get
            Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member = TryCast(Me.GetUserData(Me.Row, Me.Col), Microsoft.AnalysisServices.AdomdClient.Member)
            Return MyMember IsNot Nothing AndAlso MyMember.Parent IsNot Nothing AndAlso Me.GetTableAxisIndex(MyMember) <> Cydalio.Olap.Data.PivotAxisIndex.None
        End Get
    End Property

    ''' <summary>
    ''' The selected member's hierarchy goes one level up on its axis (Ctrl+Z): each shown member
    ''' of the selected member's level gives way to its parent (once); the table runs again.
    ''' </summary>
    Private Sub DrillUp()
        Me.CollapseMember(TryCast(Me.GetUserData(Me.Row, Me.Col), Microsoft.AnalysisServices.AdomdClient.Member), True)
    End Sub

    ''' <summary>
    ''' A shown member collapses into its parent on its axis: with MyWholeSet each shown member of
    ''' its level gives way to its parent, else its shown siblings and their descendants do (once);
    ''' the table runs again. Nothing for a member without a parent or on no axis.
    ''' </summary>
    Private Sub CollapseMember(ByVal MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByVal MyWholeSet As Boolean)
        If MyMember Is Nothing OrElse MyMember.Parent Is Nothing OrElse mvarParserBuilder Is Nothing Then Exit Sub
        Dim MyAxis As Cydalio.Olap.Data.PivotAxisIndex = Me.GetTableAxisIndex(MyMember)
        Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, MyMember)
        If MyHierarchy Is Nothing OrElse MyAxis = Cydalio.Olap.Data.PivotAxisIndex.None Then Exit Sub
        Dim MyParentName As String = MyMember.Parent.UniqueName
        Me.SetAxisMembers(MyHierarchy, MyAxis, Me.GetShownMembers(MyHierarchy, MyAxis).Select(Function(M) If(MyWholeSet, If(M.LevelName = MyMember.LevelName AndAlso M.Parent IsNot Nothing, M.Parent.UniqueName, M.UniqueName), If(IsDescendantOf(M, MyParentName), MyParentName, M.UniqueName))))
    End Sub

    ''' <summary>Whether a member lies below the member of the given unique name.</summary>
    Private Shared Function IsDescendantOf(ByVal MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByVal MyAncestorName As String) As Boolean
        Dim MyParent As Microsoft.AnalysisServices.AdomdClient.Member = MyMember.Parent
        Do While MyParent IsNot Nothing
            If MyParent.UniqueName = MyAncestorName Then Return True
            MyParent = MyParent.Parent
        Loop
        Return False
    End Function

#End Region

#Region " Drill items "

    Private Sub DDCellClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyMembers As AdomdMembers = TryCast(TryCast(MySender, ToolStripItem)?.Tag, AdomdMembers)
        If MyMembers Is Nothing Then Exit Sub
        For Each MyMember As Microsoft.AnalysisServices.AdomdClient.Member In MyMembers
            If MyMember.LevelName <> "[Measures].[MeasuresLevel]" Then Me.DrillMember(MyMember, Nothing, True)
        Next
    End Sub

    Private Sub ExpandMemberClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, False)
    End Sub

    Private Sub ExpandMemberWithChildrenClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, True)
    End Sub

    Private Sub ExpandMemberDescendantLevelClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, False)
    End Sub

    Private Sub ExpandMemberDescendantLevelExt(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, True)
    End Sub

    Private Sub OnMenuInternalExpandLevel(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, False)
    End Sub

    Private Sub OnMenuInternalExpandLevelExt(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, True)
    End Sub

    Private Sub OnMenuInternalExpandNextLevel(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, False)
    End Sub

    Private Sub OnMenuInternalExpandNextLevelExt(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, True)
    End Sub

    Private Sub ExpandSetMenuClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, False, True)
    End Sub

    Private Sub ExpandSetMenuClickedExt(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, True, True)
    End Sub

    Private Sub ExpandSetDescendantLevel(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, False, True)
    End Sub

    Private Sub ExpandSetDescendantLevelExt(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, True, True)
    End Sub

    Private Sub ExpandMemberTopClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, False, False, "TopCount")
    End Sub

    Private Sub ExpandMemberBottomClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, False, False, "BottomCount")
    End Sub

    Private Sub ExpandMemberTopWithChildrenClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, True, False, "TopCount")
    End Sub

    Private Sub ExpandMemberBottomWithChildrenClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.OnDrillMenuClicked(MySender, True, False, "BottomCount")
    End Sub

#End Region

End Class
