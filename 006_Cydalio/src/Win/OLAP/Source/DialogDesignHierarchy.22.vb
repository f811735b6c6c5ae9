' Builds the time-function entries of a member's context menu and handles the opening and closing
' period choices. PrepareTimeFunctions fills a parent menu item, nesting a PeriodsToDate submenu
' with one entry per parent level, and wires each entry to its click handler. The opening and
' closing handlers read the Member from the clicked item's parent Tag, let the user pick a level
' and index in a modal DialogTimePeriods, and wrap the result in a CVMember. That CVMember
' replaces the Tag of mvarSelectedListMember, so that field must be set and already tagged before
' the click.
Namespace Win.OLAP.Source

Partial Public Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip

#Region " Of "

''' <summary>
''' Handles the OpeningPeriod entry; every failed check simply exits, leaving the selected list
''' member unchanged.
''' </summary>
Private Sub OnOpeningPeriodClick(ByVal MySender As Object, ByVal e As EventArgs)

    Dim MenuItem As ToolStripMenuItem

    Dim index As Integer
    Dim MyLevel As Cydalio.Connectors.Olap.Level
    Dim MyMember As Cydalio.Connectors.Olap.Member
    Dim bExists As Boolean

    Dim MyDialog As DialogTimePeriods
    Dim MyCVMemb As Cydalio.Connectors.Olap.CVMember
    Dim MyOption As Cydalio.Olap.Data.MemberOption
    Dim bIsMember, bOK As Boolean

    bOK = (MySender Is Nothing)
    If (bOK) Then Exit Sub

    ' The type test is exact, so a class derived from ToolStripMenuItem is rejected here rather
    ' than cast.
    bOK = Not (MySender.GetType Is GetType(ToolStripMenuItem))
    If (bOK) Then Exit Sub

    MenuItem = CType(MySender, System.Windows.Forms.ToolStripMenuItem)

    bOK = (MenuItem Is Nothing)
    If (bOK) Then Exit Sub

    ' The Member comes from the parent menu item, not from the clicked entry, which carries no Tag
    ' of its own.
    bOK = (MenuItem.OwnerItem Is Nothing)
    If (bOK) Then Exit Sub

    bOK = (MenuItem.OwnerItem.Tag Is Nothing)
    If (bOK) Then Exit Sub

    bIsMember = True

    ' bIsMember is fixed at True, so this passes only when the parent Tag's type is exactly
    ' Member; any other type, including a subclass, ends the handler.
    bOK = (bIsMember = (MenuItem.OwnerItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member)))
    If (Not bOK) Then Exit Sub

    MyMember = DirectCast(MenuItem.OwnerItem.Tag, Cydalio.Connectors.Olap.Member)

    MyLevel = Nothing
    index = 0
    bExists = False

    ' The dialog is disposed in Finally even if Open or ShowDialog throws; only an accepted dialog
    ' sets bExists and copies Index and SelectedLevel.
    MyDialog = New DialogTimePeriods(Me.olapLevel)
    Try

        ' Passes 0 as the starting index, where the closing handler passes 1.
        MyDialog.Open(MyMember, 0)
        MyDialog.ShowDialog(Me)
        bOK = MyDialog.Accepted
        If (bOK) Then
            bExists = True
            index = MyDialog.Index
            MyLevel = MyDialog.SelectedLevel
        End If
    Finally
        bOK = Not (MyDialog Is Nothing)
        If (bOK) Then MyDialog.Dispose()
    End Try

    bOK = bExists
    If (Not bOK) Then Exit Sub

    MyOption = Cydalio.Olap.Data.MemberOption.Period
    ' Any positive index returned by the dialog selects PeriodIndex, while 0 or a negative value
    ' keeps Period; for example an accepted Index of 2 gives PeriodIndex with MyLevel attached.
    bOK = (index > 0)
    If (bOK) Then MyOption = Cydalio.Olap.Data.MemberOption.PeriodIndex

    MyCVMemb = New Cydalio.Connectors.Olap.CVMember(MyMember, MyOption)
    MyCVMemb.Level = MyLevel

    ' Only a list member that already holds a Tag is updated; otherwise the dialog result is
    ' dropped.
    bOK = (Not Me.mvarSelectedListMember Is Nothing) AndAlso (Not Me.mvarSelectedListMember.Tag Is Nothing)
    If (Not bOK) Then Exit Sub

    Me.mvarSelectedListMember.Tag = MyCVMemb

End Sub

''' <summary>
''' Mirrors OnOpeningPeriodClick, differing only in the index handed to the dialog.
''' </summary>
Private Sub OnClosingPeriodClick(ByVal MySender As Object, ByVal e As EventArgs)

    Dim MenuItem As ToolStripMenuItem

    Dim index As Integer
    Dim MyLevel As Cydalio.Connectors.Olap.Level
    Dim MyMember As Cydalio.Connectors.Olap.Member
    Dim bExists As Boolean

    Dim MyDialog As DialogTimePeriods
    Dim MyCVMemb As Cydalio.Connectors.Olap.CVMember
    Dim MyOption As Cydalio.Olap.Data.MemberOption
    Dim bIsMember, bOK As Boolean

    bOK = (MySender Is Nothing)
    If (bOK) Then Exit Sub

    bOK = Not (MySender.GetType Is GetType(ToolStripMenuItem))
    If (bOK) Then Exit Sub

    MenuItem = CType(MySender, System.Windows.Forms.ToolStripMenuItem)

    bOK = (MenuItem Is Nothing)
    If (bOK) Then Exit Sub

    bOK = (MenuItem.OwnerItem Is Nothing)
    If (bOK) Then Exit Sub

    bOK = (MenuItem.OwnerItem.Tag Is Nothing)
    If (bOK) Then Exit Sub

    bIsMember = True

    bOK = (bIsMember = (MenuItem.OwnerItem.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member)))
    If (Not bOK) Then Exit Sub

    MyMember = DirectCast(MenuItem.OwnerItem.Tag, Cydalio.Connectors.Olap.Member)

    MyLevel = Nothing
    ' The initial 1 only reaches the dialog's Open call; after an accepted dialog it is
    ' overwritten by the dialog's Index.
    index = 1
    bExists = False

    MyDialog = New DialogTimePeriods(Me.olapLevel)
    Try

        MyDialog.Open(MyMember, index)
        MyDialog.ShowDialog(Me)
        bOK = MyDialog.Accepted
        If (bOK) Then
            bExists = True
            index = MyDialog.Index
            MyLevel = MyDialog.SelectedLevel
        End If
    Finally
        bOK = Not (MyDialog Is Nothing)
        If (bOK) Then MyDialog.Dispose()
    End Try

    bOK = bExists
    If (Not bOK) Then Exit Sub

    MyOption = Cydalio.Olap.Data.MemberOption.Period
    bOK = (index > 0)
    If (bOK) Then MyOption = Cydalio.Olap.Data.MemberOption.PeriodIndex

    MyCVMemb = New Cydalio.Connectors.Olap.CVMember(MyMember, MyOption)
    MyCVMemb.Level = MyLevel

    bOK = (Not Me.mvarSelectedListMember Is Nothing) AndAlso (Not Me.mvarSelectedListMember.Tag Is Nothing)
    If (Not bOK) Then Exit Sub

    Me.mvarSelectedListMember.Tag = MyCVMemb

End Sub

''' <summary>
''' Overload for a range member, which gets only the ParallelPeriod entry.
''' </summary>
Private Sub PrepareTimeFunctions(ByRef MyMenu As ToolStripMenuItem, ByVal MyOwner As Cydalio.Connectors.Olap.CVRangeMember)

    Dim MenuItem As ToolStripMenuItem

    MenuItem = New ToolStripMenuItem("ParallelPeriod...")
    MenuItem.Tag = MyOwner
    AddHandler MenuItem.Click, AddressOf Me.OnParallelPeriodClick
    MyMenu.DropDownItems.Add(MenuItem)

End Sub

''' <summary>
''' Adds five entries in a fixed order; the first three carry the member in their own Tag, while the
''' last two rely on MyMenu's Tag, which their handlers read through OwnerItem.
''' </summary>
Private Sub PrepareTimeFunctions(ByRef MyMenu As ToolStripMenuItem, ByVal MyOwner As Cydalio.Connectors.Olap.Member)

    Dim MenuItem As ToolStripMenuItem

    MenuItem = New ToolStripMenuItem("PeriodsToDate")
    MenuItem.Tag = MyOwner
    ' Fills the PeriodsToDate submenu before it is attached to MyMenu.
    Call Me.PreparePeriodsToDateMenus(MenuItem, MyOwner)
    MyMenu.DropDownItems.Add(MenuItem)

    MenuItem = New ToolStripMenuItem("ParallelPeriod...")
    MenuItem.Tag = MyOwner
    AddHandler MenuItem.Click, AddressOf Me.OnParallelPeriodClick
    MyMenu.DropDownItems.Add(MenuItem)

    MenuItem = New ToolStripMenuItem("LastPeriods...")
    MenuItem.Tag = MyOwner
    AddHandler MenuItem.Click, AddressOf Me.OnLastPeriodsClick
    MyMenu.DropDownItems.Add(MenuItem)

    MenuItem = New ToolStripMenuItem("OpeningPeriod...")
    AddHandler MenuItem.Click, AddressOf Me.OnOpeningPeriodClick
    MyMenu.DropDownItems.Add(MenuItem)

    MenuItem = New ToolStripMenuItem("ClosingPeriod...")
    AddHandler MenuItem.Click, AddressOf Me.OnClosingPeriodClick
    MyMenu.DropDownItems.Add(MenuItem)

End Sub

''' <summary>
''' Lists one entry per parent level of the owner's level, checking those the owner already holds.
''' </summary>
Private Sub PreparePeriodsToDateMenus(ByRef MyMenu As ToolStripMenuItem, ByVal MyOwner As Cydalio.Connectors.Olap.CVTimeMember)

    Dim bOK As Boolean
    Dim LevelDepth As Cydalio.Connectors.Olap.Level
    Dim Parents As List(Of Cydalio.Connectors.Olap.Level)
    Dim MyMember As ToolStripMenuItem

    ' Clearing first means a rebuild never duplicates entries, and any early exit below leaves the
    ' submenu empty.
    MyMenu.DropDownItems.Clear()

    bOK = (Me.olapHierarchy Is Nothing)
    If (bOK) Then Exit Sub

    bOK = (Me.olapHierarchy.Levels Is Nothing)
    If (bOK) Then Exit Sub

    bOK = (Me.olapHierarchy.Levels.Count <= 0)
    If (bOK) Then Exit Sub

    Parents = MyOwner.Member.Level.Parents

    bOK = (Not Parents Is Nothing) AndAlso (Parents.Count > 0)
    If (Not bOK) Then Exit Sub

    For Each LevelDepth In Parents

        ' The image is looked up by the level's DepthKey text, and each entry carries its Level in
        ' Tag for OnPeriodsToDateClick.
        MyMember = New ToolStripMenuItem(LevelDepth.Name, Me.ImageList16.Images.Item(LevelDepth.DepthKey.ToString), New EventHandler(AddressOf Me.OnPeriodsToDateClick))
        MyMember.Tag = LevelDepth
        MyMenu.DropDownItems.Add(MyMember)

        ' An entry is checked when the owner's Members collection has an item under that level's
        ' UniqueName; an empty collection leaves every entry unchecked.
        bOK = (MyOwner.Members.Count > 0) AndAlso (Not MyOwner.Members.Item(LevelDepth.UniqueName) Is Nothing)
        If (bOK) Then MyMember.Checked = True

    Next LevelDepth

End Sub

#End Region

End Class

End Namespace
