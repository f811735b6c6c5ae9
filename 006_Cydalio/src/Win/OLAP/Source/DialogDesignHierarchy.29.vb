' Fills the dialog's popup menu with commands suited to the member the user has selected, and adds
' members to the member list from a search dialog. The menu builders clear PopupMenu and rebuild
' it each time, and store the member, or a CVMember wrapping it, in each item's Tag so the click
' handlers can tell which member and option were chosen. The two overloads of
' PrepareSelectedMemberMenus handle time members and range members. OnMenuFind runs a modal search
' and turns its accepted conditions into a checked entry in ListViewMembers.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Win.Controls.Editors

Namespace Win.OLAP.Source
Partial Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip

#Region " Select Members Inner Set Menus "
    ''' <summary>
    ''' Builds the menu for a time member. Select Case True runs only the first true case, so a
    ''' member with children never reaches the Descendants branch, and gets the Time Functions item
    ''' only when it has no descendants.
    ''' </summary>
    Private Sub PrepareSelectedMemberMenus(ByVal MyMember As CVTimeMember)
        ' Any exception is swallowed, so the menu may be left with only the items added before the
        ' failure.
        Try

            Dim MyItem As ToolStripMenuItem
            Dim MyParallelItem As ToolStripMenuItem
            Dim MyPeriodsItem As ToolStripMenuItem

            PopupMenu.Items.Clear()

            Select Case True
                Case MyMember.Children.Count > 0

                    If MyMember.Descendants.Count = 0 Then
                        '<<Time Functions>>
                        MyItem = New ToolStripMenuItem("Time Functions")
                        ' The parent item's Tag holds the member so the ParallelPeriod handler can
                        ' find it from the clicked sub-item's owner.
                        MyItem.Tag = MyMember

                        MyParallelItem = New ToolStripMenuItem("ParallelPeriod...")
                        AddHandler MyParallelItem.Click, AddressOf OnParallelPeriodClick
                        MyItem.DropDownItems.Add(MyParallelItem)

                        PopupMenu.Items.Add(MyItem)
                    End If

                Case MyMember.Descendants.Count > 0

                    MyItem = New ToolStripMenuItem("Aggregate")
                    AddHandler MyItem.Click, AddressOf OnMenuAggregate
                    MyItem.Tag = MyMember
                    ' The check mark shows whether the member already uses a parallel period.
                    MyItem.Checked = (MyMember.ParallelPeriodOption = ParallelPeriodOption.UsingParallelPeriod)

                    ' PeriodsToDate is offered only when no parallel period is in use, followed by
                    ' a separator that keeps it apart from Aggregate.
                    If Not MyItem.Checked Then
                        MyPeriodsItem = New ToolStripMenuItem("PeriodsToDate")
                        MyPeriodsItem.Tag = MyMember
                        PreparePeriodsToDateMenus(MyPeriodsItem, MyMember)
                        PopupMenu.Items.Add(MyPeriodsItem)
                        PopupMenu.Items.Add(New ToolStripSeparator)
                    End If

                    PopupMenu.Items.Add(MyItem)
            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the menu for a range member: optional Time Functions, then Aggregate, then Children,
    ''' a Descendants submenu per lower level and an inner set function entry, with separators
    ''' between groups.
    ''' </summary>
    Private Sub PrepareSelectedMemberMenus(ByVal MyMember As CVRangeMember)
        Try

            Dim MyItem As ToolStripMenuItem
            Dim MenuDescendants As ToolStripMenuItem
            Dim MyLevel As Level
            Dim MyQualifiedMember As CVMember

            '-------------------------------------------------------------
            PopupMenu.Items.Clear()
            '<<Time Functions >>
            '-------------------------------------------------------------
            If MyMember.Dimension.IsTimeDimension Then
                MyItem = New ToolStripMenuItem("Time Functions")
                MyItem.Tag = MyMember
                PrepareTimeFunctions(MyItem, MyMember)
                PopupMenu.Items.Add(MyItem)
            End If

            ' A leaf member that already uses a parallel period gets an Aggregate item shown
            ' checked.
            If MyMember.ParallelPeriodOption = ParallelPeriodOption.UsingParallelPeriod AndAlso _
                MyMember.Children.Count = 0 Then

                If PopupMenu.Items.Count > 0 Then
                    PopupMenu.Items.Add(New ToolStripSeparator)
                End If

                MyItem = New ToolStripMenuItem("Aggregate")
                AddHandler MyItem.Click, AddressOf OnMenuAggregate
                MyItem.Tag = MyMember
                PopupMenu.Items.Add(MyItem)
                MyItem.Checked = (MyMember.ParallelPeriodOption = ParallelPeriodOption.UsingParallelPeriod)
            End If

            If MyMember.IsAggregatable AndAlso _
                MyMember.ParallelPeriodOption = ParallelPeriodOption.None AndAlso _
                MyMember.Children.Count = 0 Then

                ' A separator is added only when exactly one item is present. For example, in a
                ' time dimension the Time Functions item makes the count 1, so Aggregate is set
                ' apart from it.
                If PopupMenu.Items.Count = 1 Then
                    PopupMenu.Items.Add(New ToolStripSeparator)
                End If

                MyItem = New ToolStripMenuItem("Aggregate")
                AddHandler MyItem.Click, AddressOf OnMenuAggregate
                MyItem.Tag = MyMember
                PopupMenu.Items.Add(MyItem)

                ' The three early returns leave the menu ending at Aggregate when there is no
                ' level, no child members, or no level below this one.
                If MyMember.Level Is Nothing Then
                    Return
                End If

                If MyMember.Member.ChildCount <= 0 Then
                    Return
                End If

                If MyMember.Level.Next Is Nothing Then
                    Return
                End If

                MyLevel = Nothing

                ' The count is at least 1 here because Aggregate was just added, so this separator
                ' is always added.
                If PopupMenu.Items.Count > 0 Then
                    PopupMenu.Items.Add(New ToolStripSeparator)
                End If

                MyLevel = CType(MyMember.Level.Next, Level)

                '---------------------------------------------------------------------
                '<< Children Inner Set >>
                '---------------------------------------------------------------------
                MyItem = New ToolStripMenuItem("Children", ImageList16.Images.Item(82), AddressOf OnMenuReplaceMember)
                ' The Tag wraps the member with the Children option, which OnMenuReplaceMember
                ' reads to replace the selected member.
                MyItem.Tag = New CVMember(MyMember, MemberOption.Children)
                PopupMenu.Items.Add(MyItem)

                PopupMenu.Items.Add(New ToolStripSeparator)

                '---------------------------------------------------------------------
                '<<Level Descendants >>
                '---------------------------------------------------------------------
                MenuDescendants = Nothing

                ' Walks from the level just below the member down to the last level and adds one
                ' Descendants entry per level. For example, a member at Year with Quarter and
                ' Month below gets two entries, each tagged with a Descendants CVMember fixed to
                ' that level.
                Do While MyLevel IsNot Nothing

                    If MenuDescendants Is Nothing Then
                        MenuDescendants = New ToolStripMenuItem("Descendants")
                    End If

                    MyItem = New ToolStripMenuItem(MyLevel.Caption, ImageList16.Images.Item(GetLevelImageIndex(MyLevel.LevelType)), AddressOf OnMenuReplaceMember)
                    MyQualifiedMember = New CVMember(MyMember, MemberOption.Descendants)
                    MyQualifiedMember.Level = MyLevel
                    MyItem.Tag = MyQualifiedMember
                    MenuDescendants.DropDownItems.Add(MyItem)

                    If MyLevel.Next IsNot Nothing Then
                        MyLevel = CType(MyLevel.Next, Level)
                    Else
                        MyLevel = Nothing
                    End If
                Loop

                ' The loop always runs at least once because MyLevel was set from a non-null
                ' Level.Next, so this branch always runs.
                If MenuDescendants IsNot Nothing Then
                    PopupMenu.Items.Add(MenuDescendants)
                    PopupMenu.Items.Add(New ToolStripSeparator)

                    ' The caption comes from InnerSetFunctionsCaption, with an ellipsis because
                    ' the click opens further input.
                    MyItem = New ToolStripMenuItem(InnerSetFunctionsCaption() & "...")
                    MyItem.Tag = MyMember
                    AddHandler MyItem.Click, AddressOf OnMenuCreateInnerSetFunction
                    PopupMenu.Items.Add(MyItem)
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " find menu "
    ''' <summary>
    ''' Opens the complex member search for the current hierarchy and adds the accepted conditions
    ''' to ListViewMembers as one checked item.
    ''' </summary>
    Private Sub OnMenuFind(ByVal MySender As Object, _
       ByVal e As System.EventArgs)

        Dim MyDialogSearch As DialogSearchMembersComplex = Nothing

        If Me.Hierarchy Is Nothing Then
            Return
        End If

        ' The dialog is created before the Try so the Finally block can always dispose it.
        MyDialogSearch = New DialogSearchMembersComplex(Me.Hierarchy, Me.Cube, False)

        Try

            Dim MyFilterOption As FilterOptionEnum
            Dim MySearchCriteria As SearchConditions
            Dim MyComplexCondition As CVMember
            Dim MyItem As System.Windows.Forms.ListViewItem

            'Set Initial Value
            MyFilterOption = FilterOptionEnum.xcvNone

            ' If the dialog is not accepted, the filter option stays xcvNone and no item is added.
            MyDialogSearch.ShowDialog(Me)

            If MyDialogSearch.Accepted Then
                'selected Filter Option
                MyFilterOption = MyDialogSearch.FilterOption
            End If

            Select Case MyFilterOption

                ' A simple filter with conditions adds a condition item. With no conditions, it
                ' adds the whole hierarchy instead, using a different image.
                Case FilterOptionEnum.xcvSimple

                    'contains search conditions
                    MySearchCriteria = MyDialogSearch.SearchCriteria

                    If MySearchCriteria IsNot Nothing AndAlso MySearchCriteria.Count > 0 Then
                        MyComplexCondition = New CVMember(Me.Hierarchy)
                        MyComplexCondition.SearchConditions = MySearchCriteria

                        MyItem = New System.Windows.Forms.ListViewItem
                        MyItem.ImageIndex = 84
                        MyItem.Text = Me.Hierarchy.Caption
                        MyItem.Tag = MyComplexCondition
                        MyItem.Checked = True
                        Me.ListViewMembers.Items.Add(MyItem)
                    Else
                        MyItem = New System.Windows.Forms.ListViewItem
                        MyItem.ImageIndex = 58
                        MyItem.Text = Me.Hierarchy.Caption
                        MyItem.Tag = Me.Hierarchy
                        MyItem.Checked = True
                        Me.ListViewMembers.Items.Add(MyItem)
                    End If

                ' And, Or and Not filters add an item only when there are conditions. With none,
                ' the list is left unchanged.
                Case FilterOptionEnum.xcvAnd, FilterOptionEnum.xcvOr, FilterOptionEnum.xcvNot

                    'contains search conditions
                    MySearchCriteria = MyDialogSearch.SearchCriteria

                    If MySearchCriteria IsNot Nothing AndAlso MySearchCriteria.Count > 0 Then
                        MyComplexCondition = New CVMember(Me.Hierarchy)
                        MyComplexCondition.SearchConditions = MySearchCriteria

                        MyItem = New System.Windows.Forms.ListViewItem
                        MyItem.ImageIndex = 84
                        MyItem.Text = Me.Hierarchy.Caption
                        MyItem.Tag = MyComplexCondition
                        MyItem.Checked = True
                        Me.ListViewMembers.Items.Add(MyItem)
                    End If

            End Select

        Finally

            ' The modal dialog is disposed whether or not the search succeeded or threw an
            ' exception.
            If Not MyDialogSearch Is Nothing Then
                MyDialogSearch.Dispose()
            End If

        End Try
    End Sub
#End Region

End Class
End Namespace
