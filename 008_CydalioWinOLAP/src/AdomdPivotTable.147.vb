' Builds pivot-table context-menu items and turns clicks on them into commands. A move-to-filter
' handler reads a PivotTableCommand from the clicked item's Tag and raises the PivotTableCommand
' event. Sort menus are built by PrepareSortMenus, which tags each item with a CVSort and routes
' every click to OnMenuSort. The column and row sort states are created lazily, and mbMenuSort
' gates whether any sort items are added. mvarSortIndex keeps the index of the last member for
' which the sort menus were built.
Imports Microsoft.AnalysisServices.AdomdClient
Imports System.ComponentModel
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Resources

Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region "Context Menu"

    ''' <summary>
    ''' Raises PivotTableCommand with MoveSelectedMemberToFilter, forwarding From, PreviousTo,
    ''' PreviousFrom and Member from the tagged command and -1 for the index argument. It returns
    ''' quietly when there is no sender or the item has no Tag.
    ''' </summary>
    Private Sub OnMoveMemberToFilter(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim myMenu As ToolStripMenuItem
        Dim myBoolean As Boolean
        Dim myCMe As PivotTableCommand

        If MySender Is Nothing Then myBoolean = True
        If myBoolean Then Return
        ' GetType Is compares exact types, so a subclass of ToolStripMenuItem is rejected as well.
        If Not MySender.GetType Is GetType(ToolStripMenuItem) Then myBoolean = True
        If myBoolean Then Return

        myMenu = CType(MySender, ToolStripMenuItem)
        If myMenu Is Nothing Then Return
        If myMenu.Tag Is Nothing Then Return
        ' CType throws if the Tag holds anything other than a PivotTableCommand.
        myCMe = CType(myMenu.Tag, PivotTableCommand)
        RaiseEvent PivotTableCommand(Me, PivotTableOperations.MoveSelectedMemberToFilter, myCMe.From, myCMe.PreviousTo, myCMe.PreviousFrom, -1, myCMe.Member, Nothing)
    End Sub

#End Region

#Region " Cube Values Sort "

    ''' <summary>
    ''' Created as NONSORTED on first read, so callers never get Nothing. RowCVSort below follows
    ''' the same pattern.
    ''' </summary>
    Protected ReadOnly Property ColCVSort() As CVSort
        Get
            If mvarColCVSort Is Nothing Then
                mvarColCVSort = New CVSort(CVSortEnum.NONSORTED)
            End If
            Return mvarColCVSort
        End Get
    End Property

    Protected ReadOnly Property RowCVSort() As CVSort
        Get
            If mvarRowCVSort Is Nothing Then
                mvarRowCVSort = New CVSort(CVSortEnum.NONSORTED)
            End If
            Return mvarRowCVSort
        End Get
    End Property

    ''' <summary>
    ''' Adds sort items to MyParentMenu. Each item's Tag carries the CVSort that OnMenuSort receives
    ''' when the item is clicked.
    ''' </summary>
    Private Sub PrepareSortMenus(ByVal MyMember As AdomdPivotMember, ByVal MyParentMenu As ToolStripMenuItem, ByVal MyIndex As Integer)
        Dim mySortAZMenu As ToolStripMenuItem
        Dim mySortZAMenu As ToolStripMenuItem
        Dim bSortAZMenu As ToolStripMenuItem
        Dim bSortZAMenu As ToolStripMenuItem
        Dim uSortAZMenu As ToolStripMenuItem
        Dim uSortZAMenu As ToolStripMenuItem

        If Me.mbMenuSort = False Then Return
        If MyMember Is Nothing Then Return

        ' The Z-to-A item always uses the fixed Menu_SortDC label, while the A-to-Z item uses the
        ' member caption.
        bSortZAMenu = New ToolStripMenuItem(Labels.Menu_SortDC)
        AddHandler bSortZAMenu.Click, AddressOf Me.OnMenuSort
        bSortAZMenu = New ToolStripMenuItem(MyMember.Caption & " (A to Z)")
        AddHandler bSortAZMenu.Click, AddressOf Me.OnMenuSort

        ' This is an exact type test, so only AdomdPivotMeasure itself gets the column (IsRow
        ' False) variants.
        If MyMember.GetType Is GetType(AdomdPivotMeasure) Then
            ' For example, if the column sort is already on index 2 and a measure at index 2 is
            ' shown, the menu offers the BREAKDC pair plus an ASC_UNBREAK item added ahead of
            ' them. Any other index gets plain ASC and DESC.
            If Me.ColCVSort.MemberIndex >= 0 AndAlso Me.ColCVSort.MemberIndex = MyIndex AndAlso Me.ColCVSort.IsRow = False Then
                bSortAZMenu.Tag = New CVSort(CVSortEnum.ASC_BREAKDC, MyIndex, False)
                bSortZAMenu.Tag = New CVSort(CVSortEnum.DESC_BREAKDC, MyIndex, False)
                uSortAZMenu = New ToolStripMenuItem(MyMember.Caption)
                AddHandler uSortAZMenu.Click, AddressOf Me.OnMenuSort
                uSortAZMenu.Tag = New CVSort(CVSortEnum.ASC_UNBREAK, MyIndex, False)
                MyParentMenu.DropDownItems.Add(uSortAZMenu)
            Else
                bSortAZMenu.Tag = New CVSort(CVSortEnum.ASC, MyIndex, False)
                bSortZAMenu.Tag = New CVSort(CVSortEnum.DESC, MyIndex, False)
            End If
            MyParentMenu.DropDownItems.Add(bSortZAMenu)
            MyParentMenu.DropDownItems.Add(bSortAZMenu)
        Else
            ' Non-measure members are sorted as rows (IsRow True). They get three pairs, BREAK,
            ' plain and UNBREAK, with separators before the first and second pairs.
            bSortZAMenu.Tag = New CVSort(CVSortEnum.DESC_BREAK, MyIndex, True)
            bSortAZMenu.Tag = New CVSort(CVSortEnum.ASC_BREAK, MyIndex, True)
            mySortZAMenu = New ToolStripMenuItem(GetMemberCaption(MyMember) & " (Z to A)")
            mySortAZMenu = New ToolStripMenuItem(GetMemberCaption(MyMember) & " (A to Z)")
            uSortZAMenu = New ToolStripMenuItem(GetMemberCaption(MyMember))
            uSortAZMenu = New ToolStripMenuItem(GetMemberCaption(MyMember))
            mySortZAMenu.Tag = New CVSort(CVSortEnum.DESC, MyIndex, True)
            mySortAZMenu.Tag = New CVSort(CVSortEnum.ASC, MyIndex, True)
            uSortZAMenu.Tag = New CVSort(CVSortEnum.DESC_UNBREAK, MyIndex, True)
            uSortAZMenu.Tag = New CVSort(CVSortEnum.ASC_UNBREAK, MyIndex, True)
            AddHandler mySortZAMenu.Click, AddressOf Me.OnMenuSort
            AddHandler mySortAZMenu.Click, AddressOf Me.OnMenuSort
            AddHandler uSortZAMenu.Click, AddressOf Me.OnMenuSort
            AddHandler uSortAZMenu.Click, AddressOf Me.OnMenuSort

            MyParentMenu.DropDownItems.Add(New ToolStripSeparator)
            MyParentMenu.DropDownItems.Add(bSortZAMenu)
            MyParentMenu.DropDownItems.Add(bSortAZMenu)
            MyParentMenu.DropDownItems.Add(New ToolStripSeparator)
            MyParentMenu.DropDownItems.Add(mySortZAMenu)
            MyParentMenu.DropDownItems.Add(mySortAZMenu)
            MyParentMenu.DropDownItems.Add(uSortZAMenu)
            MyParentMenu.DropDownItems.Add(uSortAZMenu)
        End If
        ' Set on both branches whenever the method gets this far, even when the column-sort
        ' condition did not match.
        mvarSortIndex = MyIndex


    End Sub

#End Region


End Class
