' Builds the drop-down entries of the pivot table's member-expansion context menus for a member
' returned by ADOMD.NET. Each builder looks up the member's level in Me.Slices by its level name,
' then follows the ChildLevel chain one step at a time, adding one entry per descendant level.
' Entries are tagged with either the member or a Level, so the wired click handlers can recover
' their target. The plain and Ext variants differ only in which handlers they wire. Every builder
' catches and discards exceptions, so a failure leaves whatever entries were already added.
Imports Cydalio.Common
Imports Cydalio.Connectors.Extension
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Members Expanding ..."
    ''' <summary>
    ''' Fills MyMenu with an entry for the member itself, one entry per level below the member's
    ''' level, and Top N / Bottom N entries. Example: a member on Year in a Year, Quarter, Month
    ''' chain yields member, separator, Quarter, Month, separator, Top N, Bottom N.
    ''' </summary>
    Private Sub PrepareInternalExpandLevelsMenu(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByRef MyMenu As ToolStripMenuItem)

        Dim MyMenuOp As ToolStripMenuItem
        Dim MyLevel As Cydalio.Connectors.Olap.Level
        Dim IsAll As Boolean
        Try
            MyLevel = Nothing
            ' A member at depth zero or less jumps past every Add, so MyMenu gets no entries and
            ' its visibility is left unchanged.
            IsAll = (MyMember.Depth <= 0)

            If IsAll Then Exit Try

            MyLevel = Me.Slices.Item(MyMember.LevelName)
            ' An unknown level or one with no child level returns with no entries, since there is
            ' nothing below to expand into.
            If MyLevel Is Nothing Then Exit Sub
            If MyLevel.ChildLevel Is Nothing Then Exit Sub
            MyLevel = MyLevel.ChildLevel

            ' This entry carries the member in Tag, while the level entries below carry a Level,
            ' so each handler has to read Tag as the type wired for it.
            MyMenuOp = New ToolStripMenuItem(Level.Name(MyMember), Tools.ImageList.Images(82), AddressOf ExpandMemberClicked)
            MyMenuOp.Tag = MyMember
            MyMenu.DropDownItems.Add(MyMenuOp)

            MyMenu.DropDownItems.Add(New ToolStripSeparator)

            ' Walks down ChildLevel until it is Nothing, so the last level entry is the lowest
            ' level of the hierarchy.
            Do While Not MyLevel Is Nothing
                MyMenuOp = New ToolStripMenuItem(Level.Name(MyLevel), Tools.ImageList.Images(Level.ImageIndex(MyLevel.LevelType)), AddressOf ExpandMemberDescendantLevelClicked)
                MyMenuOp.Tag = MyLevel
                MyMenu.DropDownItems.Add(MyMenuOp)

                If Not MyLevel.ChildLevel Is Nothing Then
                    MyLevel = MyLevel.ChildLevel
                Else
                    MyLevel = Nothing
                End If
            Loop

            MyMenu.DropDownItems.Add(New ToolStripSeparator)

            ' Top and Bottom entries carry the member, not a level, in Tag.
            MyMenuOp = New ToolStripMenuItem("Top N member(s)", Nothing, AddressOf ExpandMemberTopClicked)
            MyMenuOp.Tag = MyMember
            MyMenu.DropDownItems.Add(MyMenuOp)

            MyMenuOp = New ToolStripMenuItem("Bottom N member(s)", Nothing, AddressOf ExpandMemberBottomClicked)
            MyMenuOp.Tag = MyMember
            MyMenu.DropDownItems.Add(MyMenuOp)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same layout and exit rules as PrepareInternalExpandLevelsMenu, but every entry is wired to
    ''' the WithChildren or Ext handlers.
    ''' </summary>
    Private Sub PrepareInternalExpandLevelsExtMenu(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByRef MyMenu As ToolStripMenuItem)

        Dim MyMenuOp As ToolStripMenuItem
        Dim MyLevel As Cydalio.Connectors.Olap.Level
        Dim IsAll As Boolean
        Try
            MyLevel = Nothing
            ' Depth zero or less adds nothing here either, and the menu's visibility is not
            ' touched.
            IsAll = (MyMember.Depth <= 0)

            If IsAll Then Exit Try

            MyLevel = Me.Slices.Item(MyMember.LevelName)
            If MyLevel Is Nothing Then Exit Sub
            If MyLevel.ChildLevel Is Nothing Then Exit Sub
            MyLevel = MyLevel.ChildLevel

            MyMenuOp = New ToolStripMenuItem(Level.Name(MyMember), Tools.ImageList.Images(82), AddressOf ExpandMemberWithChildrenClicked)
            MyMenuOp.Tag = MyMember
            MyMenu.DropDownItems.Add(MyMenuOp)

            MyMenu.DropDownItems.Add(New ToolStripSeparator)

            Do While Not MyLevel Is Nothing
                MyMenuOp = New ToolStripMenuItem(Level.Name(MyLevel), Tools.ImageList.Images(Level.ImageIndex(MyLevel.LevelType)), AddressOf ExpandMemberDescendantLevelExt)
                MyMenuOp.Tag = MyLevel
                MyMenu.DropDownItems.Add(MyMenuOp)

                If Not MyLevel.ChildLevel Is Nothing Then
                    MyLevel = MyLevel.ChildLevel
                Else
                    MyLevel = Nothing
                End If
            Loop

            MyMenu.DropDownItems.Add(New ToolStripSeparator)

            ' The Top and Bottom entries again carry the member in Tag.
            MyMenuOp = New ToolStripMenuItem("Top N member(s)", Nothing, AddressOf ExpandMemberTopWithChildrenClicked)
            MyMenuOp.Tag = MyMember
            MyMenu.DropDownItems.Add(MyMenuOp)

            MyMenuOp = New ToolStripMenuItem("Bottom N member(s)", Nothing, AddressOf ExpandMemberBottomWithChildrenClicked)
            MyMenuOp.Tag = MyMember
            MyMenu.DropDownItems.Add(MyMenuOp)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lists the levels below the member's level, each label showing the count from
    ''' Level.PreviousMemberCount, and hides MyMenu when no entry was added.
    ''' </summary>
    Private Sub PrepareInternalExpandNextLevelsMenu(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByRef MyMenu As ToolStripMenuItem)

        Dim MyMenuOp As ToolStripMenuItem
        Dim MyLevel As Cydalio.Connectors.Olap.Level
        Dim IsAll As Boolean
        Dim MyServerType As Cydalio.Connectors.Olap.OlapServerType
        Try
            MyLevel = Nothing
            IsAll = (MyMember.Depth <= 0)

            If IsAll Then Exit Try

            MyLevel = Me.Slices.Item(MyMember.LevelName)
            If MyLevel.ChildLevel Is Nothing Then Exit Try
            MyLevel = MyLevel.ChildLevel

            ' The server type of the cube owning the first child level decides its entry: Unknown
            ' tags the member and wires OnMenuInternalExpandLevel, any higher value tags the level
            ' and wires OnMenuInternalExpandNextLevel, and a lower value adds no entry for that
            ' level while deeper levels are still listed.
            MyServerType = MyLevel.Cube.ServerType

            If MyServerType = Cydalio.Connectors.Olap.OlapServerType.Unknown Then
                MyMenuOp = New ToolStripMenuItem(Level.Name(MyLevel) & " ( " & Level.PreviousMemberCount(MyLevel).ToString & " Members)", Tools.ImageList.Images(Level.ImageIndex(MyLevel.LevelType)), AddressOf OnMenuInternalExpandLevel)
                MyMenuOp.Tag = MyMember
                MyMenu.DropDownItems.Add(MyMenuOp)
            ElseIf MyServerType > Cydalio.Connectors.Olap.OlapServerType.Unknown Then
                MyMenuOp = New ToolStripMenuItem(Level.Name(MyLevel) & " ( " & Level.PreviousMemberCount(MyLevel).ToString & " Members)", Tools.ImageList.Images(Level.ImageIndex(MyLevel.LevelType)), AddressOf OnMenuInternalExpandNextLevel)
                MyMenuOp.Tag = MyLevel
                MyMenu.DropDownItems.Add(MyMenuOp)
            End If

            ' When the first child level is the lowest level, the menu holds at most that one
            ' entry.
            If MyLevel.ChildLevel Is Nothing Then Exit Try
            MyLevel = MyLevel.ChildLevel

            ' Deeper levels are always tagged with their Level and use
            ' OnMenuInternalExpandNextLevel, whatever the server type.
            Do While Not MyLevel Is Nothing
                MyMenuOp = New ToolStripMenuItem(Level.Name(MyLevel) & " ( " & Level.PreviousMemberCount(MyLevel).ToString & " Members)", Tools.ImageList.Images(Level.ImageIndex(MyLevel.LevelType)), AddressOf OnMenuInternalExpandNextLevel)
                MyMenuOp.Tag = MyLevel
                MyMenu.DropDownItems.Add(MyMenuOp)

                If Not MyLevel.ChildLevel Is Nothing Then
                    MyLevel = MyLevel.ChildLevel
                Else
                    MyLevel = Nothing
                End If
            Loop

        Catch ex As Exception
        End Try
        ' Placed after End Try so it runs on every exit, including Exit Try and a caught
        ' exception; an empty menu is hidden instead of shown with no entries.
        MyMenu.Visible = (MyMenu.DropDownItems.Count > 0)
    End Sub

    ''' <summary>
    ''' Mirrors PrepareInternalExpandNextLevelsMenu with the Ext handlers, including the same
    ''' server-type choice for the first child level and the hiding of an empty menu.
    ''' </summary>
    Private Sub PrepareInternalExpandNextLevelsExtMenu(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByRef MyMenu As ToolStripMenuItem)

        Dim MyMenuOp As ToolStripMenuItem
        Dim MyLevel As Cydalio.Connectors.Olap.Level
        Dim IsAll As Boolean
        Dim MyServerType As Cydalio.Connectors.Olap.OlapServerType
        Try
            MyLevel = Nothing
            IsAll = (MyMember.Depth <= 0)

            If IsAll Then Exit Try

            MyLevel = Me.Slices.Item(MyMember.LevelName)
            If MyLevel.ChildLevel Is Nothing Then Exit Try
            MyLevel = MyLevel.ChildLevel

            ' Unknown tags the member for OnMenuInternalExpandLevelExt, a higher value tags the
            ' level for OnMenuInternalExpandNextLevelExt, and a lower value skips this level's
            ' entry.
            MyServerType = MyLevel.Cube.ServerType

            If MyServerType = Cydalio.Connectors.Olap.OlapServerType.Unknown Then
                MyMenuOp = New ToolStripMenuItem(Level.Name(MyLevel) & " ( " & Level.PreviousMemberCount(MyLevel).ToString & " Members)", Tools.ImageList.Images(Level.ImageIndex(MyLevel.LevelType)), AddressOf OnMenuInternalExpandLevelExt)
                MyMenuOp.Tag = MyMember
                MyMenu.DropDownItems.Add(MyMenuOp)
            ElseIf MyServerType > Cydalio.Connectors.Olap.OlapServerType.Unknown Then
                MyMenuOp = New ToolStripMenuItem(Level.Name(MyLevel) & " ( " & Level.PreviousMemberCount(MyLevel).ToString & " Members)", Tools.ImageList.Images(Level.ImageIndex(MyLevel.LevelType)), AddressOf OnMenuInternalExpandNextLevelExt)
                MyMenuOp.Tag = MyLevel
                MyMenu.DropDownItems.Add(MyMenuOp)
            End If

            If MyLevel.ChildLevel Is Nothing Then Exit Try
            MyLevel = MyLevel.ChildLevel

            ' Each deeper level gets an entry tagged with its Level and wired to
            ' OnMenuInternalExpandNextLevelExt.
            Do While Not MyLevel Is Nothing
                MyMenuOp = New ToolStripMenuItem(Level.Name(MyLevel) & " ( " & Level.PreviousMemberCount(MyLevel).ToString & " Members)", Tools.ImageList.Images(Level.ImageIndex(MyLevel.LevelType)), AddressOf OnMenuInternalExpandNextLevelExt)
                MyMenuOp.Tag = MyLevel
                MyMenu.DropDownItems.Add(MyMenuOp)

                If Not MyLevel.ChildLevel Is Nothing Then
                    MyLevel = MyLevel.ChildLevel
                Else
                    MyLevel = Nothing
                End If
            Loop

        Catch ex As Exception
        End Try
        ' As in the non-Ext builder, visibility follows whether any entry was added before the Try
        ' block ended.
        MyMenu.Visible = (MyMenu.DropDownItems.Count > 0)
    End Sub

#End Region

End Class
