' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System.ComponentModel
Imports C1.Win.C1Command
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports System.Windows.Forms

Namespace BIAnalysis.Segmentation
Partial Public MustInherit Class SegmentationControl

' Moved out of SegmentationControl.7.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

    Protected Overridable Sub PrepareDescendantLevelMenus()

        Dim MyDim As Dimension
        Dim pDSelector As ToolStripMenuItem
        Dim iIcone As Integer
        Dim MyServerType As OlapServerType

        ' The menu is emptied before any guard is checked, so every call rebuilds it from scratch
        ' and an early exit leaves it empty rather than stale.
        DescendantLevelMenu.Items.Clear()

        If Cube Is Nothing Then Exit Sub
        If Cube.Dimensions Is Nothing Then Exit Sub
        If Cube.Dimensions.Count <= 0 Then Exit Sub
        ' SADescendantHierarchies is the shared list that OnSAContainerMouseUp fills on each right
        ' click; with no entries no hierarchy below could match, so the dimensions are not walked.
        If SADescendantHierarchies.Count <= 0 Then Exit Sub

        For Each MyDim In Cube.Dimensions

            ' A measure dimension gets an item with its own image and tooltip, but this branch
            ' adds no sub-items to it, so it reaches the menu only if its drop-down is non-empty
            ' at the check at the end of the loop.
            If MyDim.IsMeasure = True Then
                pDSelector = New ToolStripMenuItem(MyDim.Name, AppDefaultImageList.Images(52))

                ' The tooltip is set only when it adds something: a dimension named Sales with the
                ' description Sales gets none.
                If MyDim.Description <> "" AndAlso String.Equals(MyDim.Description, MyDim.Name) = False Then
                    pDSelector.ToolTipText = MyDim.Description
                End If
                SetProperty2(pDSelector, MyDim)
            Else
                ' Select Case True takes the first flag that is set, in the order time, account,
                ' virtual; a dimension flagged both time and virtual gets 50, and one with none of
                ' the flags keeps the default 50.
                iIcone = 50

                Select Case True

                    Case MyDim.IsTime
                        iIcone = 50

                    Case MyDim.IsAccount
                        iIcone = 51

                    Case MyDim.IsVirtual
                        iIcone = 46

                End Select

                pDSelector = New ToolStripMenuItem(MyDim.Name, AppDefaultImageList.Images(iIcone))

                If MyDim.Description <> "" AndAlso String.Equals(MyDim.Description, MyDim.Name) = False Then
                    pDSelector.ToolTipText = MyDim.Description
                End If
                SetProperty2(pDSelector, MyDim)

                ' The server type picks the shape of the sub-menu: AnalysisServices nests
                ' hierarchies under hierarchy groups, types after it in the enum get a flat
                ' hierarchy list, and types before it get no sub-items at all.
                MyServerType = MyDim.Connection.ServerType

                If MyServerType = OlapServerType.AnalysisServices Then
                    If MyDim.Hierarchies.Count > 0 Then AddHierarchyGroups(pDSelector)
                ElseIf MyServerType > OlapServerType.AnalysisServices Then
                    If MyDim.Hierarchies.Count > 0 Then AddHierarchies(pDSelector)
                End If
            End If

            ' Only items that ended up with at least one sub-item are shown, so a dimension none
            ' of whose hierarchies appears in SADescendantHierarchies is left out.
            If pDSelector Is Nothing = False AndAlso pDSelector.DropDownItems.Count > 0 Then
                DescendantLevelMenu.Items.Add(pDSelector)
            End If

        Next MyDim

    End Sub

' Moved out of the piece: members that nothing calls (their callers sit in pending .Other pieces), written against another design
' of the class (names that exist nowhere in this program).
    Private Sub AddHierarchyGroups(ByVal MyMenu As ToolStripMenuItem)

        Dim MyDim As Dimension
        Dim MyHier As Hierarchy
        Dim pHSelector As ToolStripMenuItem
        Dim iIcone As Integer
        Dim MyHierGroup As HierarchyGroup
        Dim pHGSelector As ToolStripMenuItem
        Dim iIcone2 As Integer
        Dim bEnabled As Boolean
        Dim bEnabled2 As Boolean
        Dim iY As Integer

        If MyMenu Is Nothing = True Then Exit Sub
        If MyMenu.Tag Is Nothing Then Exit Sub
        ' The Tag must hold an object whose runtime type is exactly Dimension; GetType Is compares
        ' types for identity, so an instance of a derived class also ends the method here.
        If (MyMenu.Tag.GetType Is GetType(Dimension)) = False Then Exit Sub

        MyDim = CType(MyMenu.Tag, Dimension)

        ' The Catch below does nothing: an exception stops the build at that point, and the items
        ' already added to MyMenu stay.
        Try
            ' Groups are walked only when the dimension has a non-empty group list; the flat pass
            ' further down runs either way.
            bEnabled = ((MyDim.HierarchyGroups Is Nothing = False AndAlso MyDim.HierarchyGroups.Count > 0))

            If bEnabled = True Then
                For Each MyHierGroup In MyDim.HierarchyGroups

                    pHGSelector = New ToolStripMenuItem(MyHierGroup.Name, AppDefaultImageList.Images(9))
                    SetProperty2(pHGSelector, MyHierGroup)

                    If MyHierGroup.Hierarchies.Count > 0 Then
                        For Each MyHier In MyHierGroup.Hierarchies
                            ' bEnabled2 is reused with changing meanings; here True means the
                            ' hierarchy was not found among the descendant hierarchies, and only a
                            ' found one goes on.
                            bEnabled2 = SADescendantHierarchies.Find(MyHier.Key) Is Nothing

                            If bEnabled2 = False Then
                                ' A hierarchy is placed under a group only when its DisplayFolder
                                ' equals the group name, so a hierarchy listed in a group with
                                ' another folder name is skipped in this pass.
                                bEnabled2 = String.Equals(MyHier.DisplayFolder, MyHierGroup.Name)

                                If bEnabled2 = True Then
                                    iIcone2 = 57
                                    ' The origin value minus one picks the image: 0 gives 57, 1
                                    ' gives 55, 2 gives 56, and any other value keeps 57; an
                                    ' origin of 2 gives iY 1 and so index 55.
                                    iY = CInt(MyHier.HierarchyOrigin) - 1

                                    Select Case iY

                                        Case 0
                                            iIcone2 = 57

                                        Case 1
                                            iIcone2 = 55

                                        Case 2
                                            iIcone2 = 56

                                    End Select

                                    pHSelector = New ToolStripMenuItem(MyHier.Name, AppDefaultImageList.Images(iIcone2))
                                    bEnabled2 = (String.IsNullOrEmpty(MyHier.Description) = False AndAlso String.Equals(MyHier.Description, MyHier.Name) = False)
                                    If bEnabled2 = True Then pHSelector.ToolTipText = MyHier.Description
                                    SetProperty2(pHSelector, MyHier)
                                    ' Find is called again to get the matching
                                    ' SADescendantHierarchy, whose levels become the sub-items of
                                    ' this hierarchy item.
                                    AddDescendantLevels(pHSelector, SADescendantHierarchies.Find(MyHier.Key))

                                    bEnabled2 = (pHSelector.DropDownItems.Count > 0)
                                    If bEnabled2 = True Then pHGSelector.DropDownItems.Add(pHSelector)
                                End If
                            End If

                        Next MyHier
                    End If

                    ' A group item joins the dimension's menu only when at least one of its
                    ' hierarchies produced levels, so empty groups never appear.
                    bEnabled2 = (pHGSelector.DropDownItems.Count > 0)
                    If bEnabled2 = True Then MyMenu.DropDownItems.Add(pHGSelector)
                Next MyHierGroup
            End If

            ' This second pass adds the hierarchies that belong to no group directly under the
            ' dimension item, so grouped hierarchies handled above are not listed twice.
            For Each MyHier In MyDim.Hierarchies
                bEnabled2 = SADescendantHierarchies.Find(MyHier.Key) Is Nothing

                If bEnabled2 = False Then
                    bEnabled2 = MyHier.HierarchyGroup Is Nothing

                    If bEnabled2 = True Then
                        iIcone = 57
                        iY = CInt(MyHier.HierarchyOrigin) - 1

                        Select Case iY

                            Case 0
                                iIcone = 57

                            Case 1
                                iIcone = 55

                            Case 2
                                iIcone = 56

                        End Select

                        pHSelector = New ToolStripMenuItem(MyHier.Name, AppDefaultImageList.Images(iIcone))
                        bEnabled2 = (String.IsNullOrEmpty(MyHier.Description) = False AndAlso String.Equals(MyHier.Description, MyHier.Name) = False)
                        If bEnabled2 = True Then pHSelector.ToolTipText = MyHier.Description
                        SetProperty2(pHSelector, MyHier)
                        AddDescendantLevels(pHSelector, SADescendantHierarchies.Find(MyHier.Key))

                        bEnabled2 = (pHSelector.DropDownItems.Count > 0)
                        If bEnabled2 = True Then MyMenu.DropDownItems.Add(pHSelector)
                    End If
                End If

            Next MyHier

        Catch ex As Exception
        End Try

    End Sub

End Class
End Namespace
