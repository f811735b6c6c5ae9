' These methods fill the drop-down of a context-menu item with expansion choices for a clicked
' ADOMD member. Each one checks that the member has children, then asks AdomdHelper.GetParentLevel
' for a level of the cube and walks that level's Next chain. It adds one ToolStripMenuItem for
' each level after the returned one, and the item's Tag carries either the member or the Level for
' the click handler to read. The Set variants put a member-caption entry and a separator first,
' and the member-with-children variant adds Top N and Bottom N entries at the end. Exceptions are
' swallowed, so any items already added stay in the menu.
Imports Cydalio.API.Solutions
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable
  Inherits Olap.PivotTable


  ''' <summary>
  ''' Builds the set-expansion submenu and wires it to the Ext handlers. A member with no children,
  ''' or a returned level with no Next, leaves the menu without items, and MyMenu.Enabled is not
  ''' changed here.
  ''' </summary>
  Private Sub PrepareInternalExpandSetLevelsExtMenu(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByRef MyMenu As ToolStripMenuItem)


    Try
      Dim MyLevel As Cydalio.Connectors.Olap.Level = Nothing

      Dim MyItem As ToolStripMenuItem


      ' Exit Sub inside the Try leaves the method at once, so nothing after the Try runs.
      If MyMember.ChildCount <= 0 Then
        Exit Sub
      Else

        MyLevel = AdomdHelper.GetParentLevel(Me.Cube, MyMember)

        If MyLevel Is Nothing Then
          Exit Sub
        ElseIf MyLevel.[Next] Is Nothing Then
          Exit Sub
        End If

        MyLevel = MyLevel.[Next]

        ' The member entry always uses image index 80, while each level entry uses its Depth as
        ' the index into ImageList16.
        MyItem = New ToolStripMenuItem(MyMember.Caption, buildImage(Me.ImageList16, 80), AddressOf ExpandSetMenuClickedExt)
        MyItem.Tag = MyMember
        MyMenu.DropDownItems.Add(MyItem)

        MyMenu.DropDownItems.Add(New ToolStripSeparator)

        ' The walk goes down the Next chain until it reaches Nothing. For example, if the returned
        ' level is followed by A and then B, the menu becomes: caption, separator, A, B.
        Do While (MyLevel Is Nothing = False)

          MyItem = New ToolStripMenuItem(MyLevel.Name, buildImage(Me.ImageList16, MyLevel.Depth), AddressOf ExpandSetDescendantLevelExt)
          MyItem.Tag = MyLevel

          MyMenu.DropDownItems.Add(MyItem)

          If MyLevel.[Next] Is Nothing Then
            MyLevel = Nothing
          Else
            MyLevel = MyLevel.[Next]
          End If
        Loop


      End If


    Catch ex As Exception
    End Try


  End Sub

  ''' <summary>
  ''' Builds a "next levels" submenu whose labels include member counts. Unlike the Set builders, it
  ''' decides MyMenu.Enabled at the end, whatever path the method takes.
  ''' </summary>
  Private Sub PrepareInternalExpandNextLevelsMenu(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByRef MyMenu As ToolStripMenuItem)

    Dim MyLevel As Cydalio.Connectors.Olap.Level
    Dim MyServerType As Cydalio.Connectors.Olap.OlapServerType
    Dim MyItem As ToolStripMenuItem

    Try
      MyLevel = Nothing

      If MyMember.ChildCount <= 0 Then
        ' Exit Try jumps past the Catch to the Enabled assignment, so a childless member gives an
        ' empty, disabled menu.
        Exit Try
      End If

      ' No Nothing check follows here. A Nothing result throws when Next is read, the Catch
      ' absorbs it, and the menu is disabled.
      MyLevel = AdomdHelper.GetParentLevel(Me.Cube, MyMember)

      If MyLevel.[Next] Is Nothing Then
        Exit Try
      End If

      MyLevel = MyLevel.[Next]

      ' The server type is read from the first level below the returned one, and it only decides
      ' how that first entry is wired.
      MyServerType = MyLevel.Server.ServerType

      ' For Analysis Services, the first entry is tagged with the member itself and goes to
      ' OnMenuInternalExpandLevel. For other server types above zero, it is tagged with the Level.
      ' A type of zero or less adds no first entry, but the deeper levels are still listed.
      If MyServerType = Cydalio.Connectors.Olap.OlapServerType.AnalysisServices Then
        MyItem = New ToolStripMenuItem(
         MyLevel.Name & " ( " & MyLevel.MemberCount.ToString & " Members)",
         buildImage(Me.ImageList16, MyLevel.Depth),
         AddressOf OnMenuInternalExpandLevel)
        MyItem.Tag = MyMember
        MyMenu.DropDownItems.Add(MyItem)
      ElseIf MyServerType > 0 Then
        MyItem = New ToolStripMenuItem(
         MyLevel.Name & " ( " & MyLevel.MemberCount.ToString & " Members)",
         buildImage(Me.ImageList16, MyLevel.Depth),
         AddressOf OnMenuInternalExpandNextLevel)
        MyItem.Tag = MyLevel
        MyMenu.DropDownItems.Add(MyItem)
      End If

      ' Every deeper level is tagged with its Level and sent to OnMenuInternalExpandNextLevel,
      ' whatever the server type.
      If MyLevel.[Next] Is Nothing Then
        Exit Try
      End If

      MyLevel = MyLevel.[Next]

      Do While MyLevel Is Nothing = False

        ' The label joins the name and count. For example, a level "Month" with MemberCount 12
        ' gives "Month ( 12 Members)".
        MyItem = New ToolStripMenuItem(
         MyLevel.Name & " ( " & MyLevel.MemberCount.ToString & " Members)",
         buildImage(Me.ImageList16, MyLevel.Depth),
         AddressOf OnMenuInternalExpandNextLevel)
        MyItem.Tag = MyLevel
        MyMenu.DropDownItems.Add(MyItem)

        If MyLevel.[Next] Is Nothing Then
          MyLevel = Nothing
        Else
          MyLevel = MyLevel.[Next]
        End If
      Loop

    Catch ex As Exception
    End Try

    ' The menu is enabled only if at least one entry was added. This runs after an early exit or a
    ' caught exception as well.
    MyMenu.Enabled = (MyMenu.DropDownItems.Count > 0)

  End Sub

  ''' <summary>
  ''' Same flow as the non-Ext builder above, except that it wires OnMenuInternalExpandLevelExt and
  ''' OnMenuInternalExpandNextLevelExt.
  ''' </summary>
  Private Sub PrepareInternalExpandNextLevelsExtMenu(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByRef MyMenu As ToolStripMenuItem)

    Dim MyLevel As Cydalio.Connectors.Olap.Level
    Dim MyServerType As Cydalio.Connectors.Olap.OlapServerType
    Dim MyItem As ToolStripMenuItem

    Try
      MyLevel = Nothing

      If MyMember.ChildCount <= 0 Then
        Exit Try
      End If

      MyLevel = AdomdHelper.GetParentLevel(Me.Cube, MyMember)

      If MyLevel.[Next] Is Nothing Then
        Exit Try
      End If

      MyLevel = MyLevel.[Next]

      MyServerType = MyLevel.Server.ServerType

      If MyServerType = Cydalio.Connectors.Olap.OlapServerType.AnalysisServices Then
        MyItem = New ToolStripMenuItem(
         MyLevel.Name & " ( " & MyLevel.MemberCount.ToString & " Members)",
         buildImage(Me.ImageList16, MyLevel.Depth),
         AddressOf OnMenuInternalExpandLevelExt)
        MyItem.Tag = MyMember
        MyMenu.DropDownItems.Add(MyItem)
      ElseIf MyServerType > 0 Then
        MyItem = New ToolStripMenuItem(
         MyLevel.Name & " ( " & MyLevel.MemberCount.ToString & " Members)",
         buildImage(Me.ImageList16, MyLevel.Depth),
         AddressOf OnMenuInternalExpandNextLevelExt)
        MyItem.Tag = MyLevel
        MyMenu.DropDownItems.Add(MyItem)
      End If

      If MyLevel.[Next] Is Nothing Then
        Exit Try
      End If

      MyLevel = MyLevel.[Next]

      Do While MyLevel Is Nothing = False

        MyItem = New ToolStripMenuItem(
         MyLevel.Name & " ( " & MyLevel.MemberCount.ToString & " Members)",
         buildImage(Me.ImageList16, MyLevel.Depth),
         AddressOf OnMenuInternalExpandNextLevelExt)
        MyItem.Tag = MyLevel
        MyMenu.DropDownItems.Add(MyItem)

        If MyLevel.[Next] Is Nothing Then
          MyLevel = Nothing
        Else
          MyLevel = MyLevel.[Next]
        End If
      Loop

    Catch ex As Exception
    End Try

    MyMenu.Enabled = (MyMenu.DropDownItems.Count > 0)

  End Sub

  ''' <summary>
  ''' Builds the member-with-children submenu. The caption entry and the Top/Bottom entries carry
  ''' the member, and each level entry carries its Level for ExpandMemberDescendantLevelExt.
  ''' </summary>
  Private Sub PrepareInternalExpandLevelsExtMenu(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByRef MyMenu As ToolStripMenuItem)

    Dim MyItem As ToolStripMenuItem

    Try
      Dim MyLevel As Cydalio.Connectors.Olap.Level = Nothing
      If MyMember.ChildCount <= 0 Then

        ' This path leaves without touching MyMenu.Enabled.
        Exit Sub

      Else

        MyLevel = AdomdHelper.GetParentLevel(Me.Cube, MyMember)

        If MyLevel Is Nothing Then
          Exit Sub
        ElseIf MyLevel.[Next] Is Nothing Then
          Exit Sub
        End If

        MyLevel = MyLevel.[Next]

        MyItem = New ToolStripMenuItem(MyMember.Caption, buildImage(Me.ImageList16, 80), AddressOf ExpandMemberWithChildrenClicked)
        MyItem.Tag = MyMember
        MyMenu.DropDownItems.Add(MyItem)

        MyMenu.DropDownItems.Add(New ToolStripSeparator)

        Do While MyLevel Is Nothing = False

          MyItem = New ToolStripMenuItem(MyLevel.Name, buildImage(Me.ImageList16, MyLevel.Depth), AddressOf ExpandMemberDescendantLevelExt)
          MyItem.Tag = MyLevel

          MyMenu.DropDownItems.Add(MyItem)

          If MyLevel.[Next] Is Nothing Then
            MyLevel = Nothing
          Else
            MyLevel = MyLevel.[Next]
          End If
        Loop

        ' The Top N and Bottom N entries are added only after at least one level entry, because
        ' the earlier exits skip this whole block.
        MyMenu.DropDownItems.Add(New ToolStripSeparator)

        MyItem = New ToolStripMenuItem("Top N member(s)", Nothing, AddressOf ExpandMemberTopWithChildrenClicked)
        MyItem.Tag = MyMember
        MyMenu.DropDownItems.Add(MyItem)

        MyItem = New ToolStripMenuItem("Bottom N member(s)", Nothing, AddressOf ExpandMemberBottomWithChildrenClicked)
        MyItem.Tag = MyMember
        MyMenu.DropDownItems.Add(MyItem)

      End If


    Catch ex As Exception
    End Try

  End Sub


  ''' <summary>
  ''' Non-Ext counterpart of the first Set builder, wired to ExpandSetMenuClicked and
  ''' ExpandSetDescendantLevel, with the same exit rules.
  ''' </summary>
  Private Sub PrepareInternalExpandSetLevelsMenu(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByRef MyMenu As ToolStripMenuItem)

    Try
      Dim MyLevel As Cydalio.Connectors.Olap.Level = Nothing
      Dim MyItem As ToolStripMenuItem

      If MyMember.ChildCount <= 0 Then

        Exit Sub

      Else

        MyLevel = AdomdHelper.GetParentLevel(Me.Cube, MyMember)

        If MyLevel Is Nothing Then
          Exit Sub
        ElseIf MyLevel.[Next] Is Nothing Then
          Exit Sub
        End If

        MyLevel = MyLevel.[Next]

        MyItem = New ToolStripMenuItem(MyMember.Caption, buildImage(Me.ImageList16, 80), AddressOf ExpandSetMenuClicked)
        MyItem.Tag = MyMember

        MyMenu.DropDownItems.Add(MyItem)

        MyMenu.DropDownItems.Add(New ToolStripSeparator)

        ' Each level item's Tag holds the Level, so ExpandSetDescendantLevel receives the target
        ' level and not the member.
        Do While MyLevel Is Nothing = False

          MyItem = New ToolStripMenuItem(MyLevel.Name, buildImage(Me.ImageList16, MyLevel.Depth), AddressOf ExpandSetDescendantLevel)
          MyItem.Tag = MyLevel

          MyMenu.DropDownItems.Add(MyItem)

          If MyLevel.[Next] Is Nothing Then
            MyLevel = Nothing
          Else
            MyLevel = MyLevel.[Next]
          End If
        Loop

      End If


    Catch ex As Exception
    End Try

  End Sub

End Class
