' Builds the context menu for a selected OLAP member and handles its Aggregate command. One
' overload of PrepareSelectedMemberMenus serves range members. It offers time functions, an
' aggregate toggle, and Children and Descendants replacements found by walking down the level
' chain. The other overload serves time members and offers ParallelPeriod, PeriodsToDate and
' aggregate choices. Both rebuild the shared PopupMenu from scratch and pass the member to each
' item through its Tag, which the click handlers read back; OnMenuAggregate flips ParallelPeriod,
' refreshes the selected list item's text and asks the owner to update its data.
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports System.Windows.Forms

Imports C1.Win.C1FlexGrid


Partial Public Class DataOlapReport : Inherits ListView : Implements ISuperToolTip, IColorSchema, IImageList

#Region "Declaration"

#End Region

#Region "Members"

#Region "Popup Menu"

  ''' <summary>
  ''' Rebuilds PopupMenu for a range member; an exception stops the build silently and keeps
  ''' whatever items were already added.
  ''' </summary>
  Private Sub PrepareSelectedMemberMenus(ByVal MyMember As Connectors.Olap.CVRangeMember)

    Dim MyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Dim MyDescendantsMenu As System.Windows.Forms.ToolStripMenuItem
    Dim MyLevel As Connectors.Olap.Level
    Dim MyCVMember As Connectors.Olap.CVMember

    Try

      PopupMenu.Items.Clear()

      ' Time functions

      If MyMember.Dimension.IsTimeDimension Then

        MyMenuItem = New ToolStripMenuItem("Time Functions")
        MyMenuItem.Tag = MyMember
        PrepareTimeFunctions(MyMenuItem, MyMember)
        PopupMenu.Items.Add(MyMenuItem)

      End If

      ' Aggregated member

      If MyMember.ParallelPeriod = Olap.Data.ParallelPeriodOption.PP_Aggregate AndAlso MyMember.Functions.Count = 0 Then

        ' This branch needs ParallelPeriod to be PP_Aggregate and the next needs None, so at most
        ' one Aggregate item is ever added, and only this one shows as checked.
        If PopupMenu.Items.Count > 0 Then

          PopupMenu.Items.Add(New ToolStripSeparator)

        End If

        MyMenuItem = New ToolStripMenuItem("Aggregate")
        AddHandler MyMenuItem.Click, AddressOf OnMenuAggregate
        MyMenuItem.Tag = MyMember
        PopupMenu.Items.Add(MyMenuItem)
        MyMenuItem.Checked = (MyMember.ParallelPeriod = Olap.Data.ParallelPeriodOption.PP_Aggregate)

      End If

      ' Set Range member Children, Descendants, Aggregate

      If MyMember.CanAggregate AndAlso MyMember.ParallelPeriod = Olap.Data.ParallelPeriodOption.None AndAlso MyMember.Functions.Count = 0 Then

        ' A separator is added only when exactly one item comes before it, which at this point can
        ' only be the Time Functions entry.
        If PopupMenu.Items.Count = 1 Then

          PopupMenu.Items.Add(New ToolStripSeparator)

        End If

        MyMenuItem = New ToolStripMenuItem("Aggregate")
        AddHandler MyMenuItem.Click, AddressOf OnMenuAggregate
        MyMenuItem.Tag = MyMember
        PopupMenu.Items.Add(MyMenuItem)

        ' These three early exits leave just the Aggregate entry when the member has no level, has
        ' no child members, or sits on a level without a child level.
        If MyMember.Level Is Nothing Then Exit Sub

        If MyMember.Member.ChildCount <= 0 Then Exit Sub

        If MyMember.Level.ChildLevel Is Nothing Then Exit Sub

        MyLevel = Nothing

        If PopupMenu.Items.Count > 0 Then

          PopupMenu.Items.Add(New ToolStripSeparator)

        End If

        MyLevel = MyMember.Level.ChildLevel

        ' The tag is a new CVMember that wraps the range member with the Children option;
        ' OnMenuReplaceMember receives this tag when the item is clicked.
        MyMenuItem = New ToolStripMenuItem(Translate("Children"), Me.SmallImageList.Images(82), AddressOf OnMenuReplaceMember)
        MyMenuItem.Tag = New Connectors.Olap.CVMember(MyMember, Olap.Data.MemberOption.Children)
        PopupMenu.Items.Add(MyMenuItem)

        PopupMenu.Items.Add(New ToolStripSeparator)

        MyDescendantsMenu = Nothing

        ' Walks from the child level down through each deeper level and adds one Descendants entry
        ' per level. For example, if the member's level has child level A, which has child level
        ' B, the submenu gets A then B, each tagged with a Descendants CVMember whose Level is
        ' that level.
        Do While MyLevel IsNot Nothing

          If MyDescendantsMenu Is Nothing Then

            MyDescendantsMenu = New ToolStripMenuItem("Descendants")

          End If

          MyMenuItem = New ToolStripMenuItem(MyLevel.Caption, Me.SmallImageList.Images(MyLevel.Dimension.ImageIndex), AddressOf OnMenuReplaceMember)

          MyCVMember = New Connectors.Olap.CVMember(MyMember, Olap.Data.MemberOption.Descendants)
          MyCVMember.Level = MyLevel

          MyMenuItem.Tag = MyCVMember

          MyDescendantsMenu.DropDownItems.Add(MyMenuItem)

          ' The loop ends once a level has no ChildLevel.
          If MyLevel.ChildLevel IsNot Nothing Then

            MyLevel = MyLevel.ChildLevel

          Else

            MyLevel = Nothing

          End If

        Loop

        ' The child level was checked before the loop, so the loop runs at least once and the
        ' submenu exists here; the inner-set function item is placed after it.
        If MyDescendantsMenu IsNot Nothing Then

          PopupMenu.Items.Add(MyDescendantsMenu)

          PopupMenu.Items.Add(New ToolStripSeparator)

          MyMenuItem = New ToolStripMenuItem(InnerSetFunctionCaption() & "...")
          AddHandler MyMenuItem.Click, AddressOf OnMenuCreateInnerSetFunction
          MyMenuItem.Tag = MyMember
          PopupMenu.Items.Add(MyMenuItem)

        End If

      End If

    Catch ex As Exception

    End Try

  End Sub

  ''' <summary>
  ''' Select Case True takes the first true case. A member with functions never gets the Aggregate
  ''' item even if it has children, and a member with neither functions nor children gets an empty
  ''' menu.
  ''' </summary>
  Private Sub PrepareSelectedMemberMenus(ByVal MyMember As Connectors.Olap.CVTimeMember)

    Dim MyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Dim MyParallelPeriodMenu As System.Windows.Forms.ToolStripMenuItem
    Dim MyPeriodsToDateMenu As System.Windows.Forms.ToolStripMenuItem

    Try

      PopupMenu.Items.Clear()

      Select Case True

        Case MyMember.Functions.Count > 0

          ' The ParallelPeriod entry is offered only for a member that has functions and no
          ' children.
          If MyMember.Children.Count = 0 Then

            MyMenuItem = New ToolStripMenuItem("Time Functions")
            MyMenuItem.Tag = MyMember

            MyParallelPeriodMenu = New ToolStripMenuItem("ParallelPeriod...")
            MyParallelPeriodMenu.Tag = MyMember
            AddHandler MyParallelPeriodMenu.Click, AddressOf OnParallelPeriodClick

            MyMenuItem.DropDownItems.Add(MyParallelPeriodMenu)
            PopupMenu.Items.Add(MyMenuItem)

          End If

        Case MyMember.Children.Count > 0

          MyMenuItem = New ToolStripMenuItem("Aggregate")
          AddHandler MyMenuItem.Click, AddressOf OnMenuAggregate
          MyMenuItem.Tag = MyMember
          MyMenuItem.Checked = (MyMember.ParallelPeriod = Olap.Data.ParallelPeriodOption.PP_Aggregate)

          ' PeriodsToDate and its separator appear only while the member is not aggregated, and
          ' they are placed above the Aggregate item.
          If Not MyMenuItem.Checked Then

            MyPeriodsToDateMenu = New ToolStripMenuItem("PeriodsToDate")
            MyPeriodsToDateMenu.Tag = MyMember
            PreparePeriodsToDateMenus(MyPeriodsToDateMenu, MyMember)
            PopupMenu.Items.Add(MyPeriodsToDateMenu)

            PopupMenu.Items.Add(New ToolStripSeparator)

          End If

          PopupMenu.Items.Add(MyMenuItem)

      End Select

    Catch ex As Exception

    End Try

  End Sub

#End Region

#Region "Popup Menu item event"

  ''' <summary>
  ''' Click handler shared by every Aggregate item; the tag's type decides which member type is
  ''' toggled.
  ''' </summary>
  Private Sub OnMenuAggregate(ByVal MySender As Object, ByVal e As EventArgs)

    Dim mySenderMenu As System.Windows.Forms.ToolStripMenuItem
    Dim MyMember As Connectors.Olap.CVTimeMember
    Dim MyCVRangeMember As Connectors.Olap.CVRangeMember

    If MySender Is Nothing Then Exit Sub

    ' This is an exact type comparison, so a subclass of ToolStripMenuItem is rejected; the tag
    ' checks below match their member types exactly in the same way.
    If MySender.GetType IsNot GetType(ToolStripMenuItem) Then Exit Sub

    mySenderMenu = DirectCast(MySender, ToolStripMenuItem)

    If mySenderMenu Is Nothing Then Exit Sub

    If mySenderMenu.Tag Is Nothing Then Exit Sub

    Select Case True

      Case mySenderMenu.Tag.GetType Is GetType(Connectors.Olap.CVTimeMember)

        ' Toggle Time member aggregation

        MyMember = DirectCast(mySenderMenu.Tag, Connectors.Olap.CVTimeMember)

        ' Toggles only between PP_Aggregate and None; any other ParallelPeriod value is left
        ' unchanged.
        If MyMember.ParallelPeriod = Olap.Data.ParallelPeriodOption.PP_Aggregate Then

          MyMember.ParallelPeriod = Olap.Data.ParallelPeriodOption.None

        ElseIf MyMember.ParallelPeriod = Olap.Data.ParallelPeriodOption.None Then

          MyMember.ParallelPeriod = Olap.Data.ParallelPeriodOption.PP_Aggregate

        End If

        ' The selected list entry is given the member's caption again after the change.
        If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.Tag IsNot Nothing Then

          mvarSelectedListMember.Text = DirectCast(mySenderMenu.Tag, Connectors.Olap.CVTimeMember).Caption

        End If

      Case mySenderMenu.Tag.GetType Is GetType(Connectors.Olap.CVRangeMember)

        ' Toggle Range member aggregation

        MyCVRangeMember = DirectCast(mySenderMenu.Tag, Connectors.Olap.CVRangeMember)

        If MyCVRangeMember.ParallelPeriod = Olap.Data.ParallelPeriodOption.PP_Aggregate Then

          MyCVRangeMember.ParallelPeriod = Olap.Data.ParallelPeriodOption.None

        ElseIf MyCVRangeMember.ParallelPeriod = Olap.Data.ParallelPeriodOption.None Then

          MyCVRangeMember.ParallelPeriod = Olap.Data.ParallelPeriodOption.PP_Aggregate

        End If

        If mvarSelectedListMember IsNot Nothing AndAlso mvarSelectedListMember.Tag IsNot Nothing Then

          mvarSelectedListMember.Text = DirectCast(mySenderMenu.Tag, Connectors.Olap.CVRangeMember).Caption

        End If

    End Select

    ' Runs for any non-null tag, even one that matches neither case, so the owner refreshes with
    ' False after every click that passes the guards.
    mvarOwner.UpdateData(False)

  End Sub

#End Region


#End Region


End Class
