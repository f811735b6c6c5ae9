' Handles context-menu actions for an OLAP pivot table and builds its sort submenu. The remove and
' move-to-filter handlers take the clicked ToolStripMenuItem, read the Name of its Tag, and pass
' it to DoMenuOperation with the matching operation. PrepareSortMenus fills a parent menu with
' eight sort items, each tagged with a CVSortEnum value and wired to OnMenuSort, then stores the
' given index in mvarSortIndex. The two sort properties create their CVSort objects on first read.
Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    Private Sub RemoveHeirarchy(ByVal MySender As Object, ByVal e As EventArgs)
        Dim mnu As ToolStripMenuItem
        ' GetType Is tests for the exact type, so a subclass of ToolStripMenuItem is skipped. In
        ' that case mnu stays Nothing, and the next test catches it.
        If MySender IsNot Nothing AndAlso MySender.GetType Is GetType(ToolStripMenuItem) Then
            mnu = MySender
        End If
        ' Only a Tag whose exact type is Hierarchy triggers removal. Any other tag does nothing,
        ' and Name is resolved at run time on the Object-typed Tag.
        If mnu IsNot Nothing AndAlso mnu.Tag IsNot Nothing AndAlso mnu.Tag.GetType Is GetType(Hierarchy) Then Me.DoMenuOperation(PivotTableOperations.RemoveHierarchy, mnu.Tag.Name)
    End Sub

    Private Sub RemoveMember(ByVal sender As Object, ByVal e As EventArgs)
        Dim mnu As ToolStripMenuItem
        If sender IsNot Nothing AndAlso sender.GetType Is GetType(ToolStripMenuItem) Then
            mnu = sender
        End If
        ' Unlike RemoveHeirarchy, this does not check the Tag's type. Any non-Nothing tag is
        ' accepted, and its Name is looked up through late binding, so the tag must expose a Name
        ' member.
        If mnu IsNot Nothing AndAlso mnu.Tag IsNot Nothing Then _
        DoMenuOperation(PivotTableOperations.RemoveMember, mnu.Tag.Name)
    End Sub

    Private Sub RemoveMemberMore(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub OnMoveMemberToFilter(ByVal MySender As Object, ByVal e As EventArgs)
        Dim mnu As ToolStripMenuItem
        If MySender IsNot Nothing AndAlso MySender.GetType Is GetType(ToolStripMenuItem) Then
            mnu = MySender
        End If
        ' This uses the same guard as RemoveMember, but with the MoveMemberToFilter operation.
        If mnu IsNot Nothing AndAlso mnu.Tag IsNot Nothing Then _
        DoMenuOperation(PivotTableOperations.MoveMemberToFilter, mnu.Tag.Name)
    End Sub


#Region " Sorting Properties "

    Protected ReadOnly Property ColCVSort() As CVSort
        Get
            ' The object is created on first access with CVSort(0), so callers never get Nothing.
            ' RowCVSort below follows the same pattern.
            If mvarColCVSort Is Nothing Then mvarColCVSort = New CVSort(0)
            Return mvarColCVSort
        End Get
    End Property

    Protected ReadOnly Property RowCVSort() As CVSort
        Get
            If mvarRowCVSort Is Nothing Then mvarRowCVSort = New CVSort(0)
            Return mvarRowCVSort
        End Get
    End Property

#End Region

    Private Sub PrepareSortMenus(ByVal MyMember As AdomdPivotMember, ByVal MyParentMenu As ToolStripMenuItem, ByVal MyIndex As Integer)
        ' All eight items differ only in their text and their Tag value, and they share the
        ' OnMenuSort handler.
        Dim mnuSortAZ As New ToolStripMenuItem(Me.Sort_AZ)
        mnuSortAZ.Tag = CVSortEnum.SortMemberNameAZ
        Dim mnuSortZA As New ToolStripMenuItem(Me.Sort_ZA)
        mnuSortZA.Tag = CVSortEnum.SortMemberNameZA
        Dim mnuSortByValueAZ As New ToolStripMenuItem(Me.SortByValue_AZ)
        mnuSortByValueAZ.Tag = CVSortEnum.SortByValueAZ
        Dim mnuSortByValueZA As New ToolStripMenuItem(Me.SortByValue_ZA)
        mnuSortByValueZA.Tag = CVSortEnum.SortByValueZA

        ' The four combined orders reuse the Sort_AZ and Sort_ZA texts with a direction suffix.
        ' For example, the AscDesc item reads as the Sort_AZ text followed by "(Z to A)".
        Dim mnuSortByValueAscAsc As New ToolStripMenuItem(Me.Sort_AZ + " (A to Z)")
        mnuSortByValueAscAsc.Tag = CVSortEnum.SortByValueAscAsc
        Dim mnuSortByValueAscDesc As New ToolStripMenuItem(Me.Sort_AZ + " (Z to A)")
        mnuSortByValueAscDesc.Tag = CVSortEnum.SortByValueAscDesc
        Dim mnuSortByValueDescAsc As New ToolStripMenuItem(Me.Sort_ZA + " (A to Z)")
        mnuSortByValueDescAsc.Tag = CVSortEnum.SortByValueDescAsc
        Dim mnuSortByValueDescDesc As New ToolStripMenuItem(Me.Sort_ZA + " (Z to A)")
        mnuSortByValueDescDesc.Tag = CVSortEnum.SortByValueDescDesc


        AddHandler mnuSortAZ.Click, AddressOf OnMenuSort
        AddHandler mnuSortZA.Click, AddressOf OnMenuSort
        AddHandler mnuSortByValueAZ.Click, AddressOf OnMenuSort
        AddHandler mnuSortByValueZA.Click, AddressOf OnMenuSort
        AddHandler mnuSortByValueAscAsc.Click, AddressOf OnMenuSort
        AddHandler mnuSortByValueAscDesc.Click, AddressOf OnMenuSort
        AddHandler mnuSortByValueDescAsc.Click, AddressOf OnMenuSort
        AddHandler mnuSortByValueDescDesc.Click, AddressOf OnMenuSort

        ' Items are appended, not replaced, so calling this twice on the same parent adds
        ' duplicates. The separators split the items into groups: name sorts, value sorts, then
        ' the two Asc and the two Desc pairs.
        MyParentMenu.DropDownItems.Add(mnuSortAZ)
        MyParentMenu.DropDownItems.Add(mnuSortZA)
        MyParentMenu.DropDownItems.Add(New ToolStripSeparator)
        MyParentMenu.DropDownItems.Add(mnuSortByValueAZ)
        MyParentMenu.DropDownItems.Add(mnuSortByValueZA)
        MyParentMenu.DropDownItems.Add(New ToolStripSeparator)
        MyParentMenu.DropDownItems.Add(mnuSortByValueAscAsc)
        MyParentMenu.DropDownItems.Add(mnuSortByValueAscDesc)
        MyParentMenu.DropDownItems.Add(New ToolStripSeparator)
        MyParentMenu.DropDownItems.Add(mnuSortByValueDescAsc)
        MyParentMenu.DropDownItems.Add(mnuSortByValueDescDesc)

        mvarSortIndex = MyIndex
    End Sub

End Class
