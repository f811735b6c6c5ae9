' Handles drops onto the selected-members list view of a hierarchy design dialog. Dragging a
' ListViewItem within the same list reorders it through InsertItem. Dropping a Member onto an item
' tagged with a Member or CVRangeMember turns that item into a range ending at the dropped member.
' A drop that reaches neither of these outcomes is passed to ProcessDroppedData. InsertItem clones
' the source item, inserts the clone beside the destination and removes the original; on a
' downward move it also sends items sharing the source's UniqueName to the end.
Imports Microsoft.Win32
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart3D
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid.Classic

Namespace Win.OLAP.Source

    Partial Public Class DialogDesignHierarchy
        Inherits C1RibbonForm
        Implements IColorSchema, ISuperToolTip

        Private Sub lvSelectedMembers_DragDrop(ByVal MySender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
            Dim lviTarget As ListViewItem
            Dim p As Point
            Dim lviSource As ListViewItem

            Try
                If e.Data.GetDataPresent(GetType(ListViewItem).FullName) Then
                    '
                    ' Move within list or trash
                    '
                    p = lvSelectedMembers.PointToClient(New Point(e.X, e.Y))
                    lviSource = CType(e.Data.GetData(GetType(ListViewItem).FullName), ListViewItem)
                    ' Comparing the two list views' hash codes confirms the dragged item came from
                    ' this same list; an item dragged from any other list is ignored.
                    If lviSource.ListView.GetHashCode = lvSelectedMembers.GetHashCode Then
                        lviTarget = lvSelectedMembers.GetItemAt(p.X, p.Y)
                        If lviTarget IsNot Nothing Then
                            InsertItem(lviSource, lviTarget)
                        End If
                    End If
                    ' Return runs whenever ListViewItem data is present, even with no hit item, so
                    ' such drops never reach ProcessDroppedData; only an exception above falls
                    ' through.
                    Return
                End If
            Catch ex As Exception

            End Try

            '
            ' Processing selection
            '
            Try
                If lvSelectedMembers.Items.Count > 0 Then
                    Dim pt As Point
                    Dim lvi As ListViewItem
                    Dim s As Object
                    Dim m1, m2, mTo As Member
                    Dim cv, lv1 As CVRangeMember

                    pt = lvSelectedMembers.PointToClient(New Point(e.X, e.Y))
                    lvi = lvSelectedMembers.GetItemAt(pt.X, pt.Y)
                    ' Exit Try skips the range logic and lands on ProcessDroppedData, so a drop on
                    ' empty space or an untagged item is handled as a plain add.
                    If lvi Is Nothing Then Exit Try
                    If lvi.Tag Is Nothing Then Exit Try

                    Select Case True
                        ' The GetType Is test matches the exact runtime type only, and Select Case
                        ' True takes the first case that holds.
                        Case lvi.Tag.GetType Is GetType(Member)
                            m1 = CType(lvi.Tag, Member)
                            If m1 Is Nothing Then Exit Try
                            s = e.Data.GetData(mvarFormatString)
                            If s Is Nothing Then Exit Try
                            If s.GetType IsNot GetType(Member) Then Exit Try
                            m2 = CType(s, Member)
                            ' The target's member becomes the range start and the dropped member
                            ' its end; if the range is not valid, the drop falls through to
                            ' ProcessDroppedData.
                            cv = New CVRangeMember(m1, m2)
                            If cv.IsValid Then
                                lvi.ImageIndex = 89
                                lvi.Text = cv.Caption
                                lvi.Tag = cv
                                Return
                            End If

                        Case lvi.Tag.GetType Is GetType(CVRangeMember)
                            lv1 = CType(lvi.Tag, CVRangeMember)
                            ' The existing range keeps its start, and the dropped member replaces
                            ' its end. For example, dropping C on the range A..B gives A..C; mTo
                            ' is read but not used.
                            m1 = lv1.FromMember
                            mTo = lv1.ToMember
                            s = e.Data.GetData(mvarFormatString)
                            If s Is Nothing Then Exit Try
                            If s.GetType IsNot GetType(Member) Then Exit Try
                            m2 = CType(s, Member)
                            cv = New CVRangeMember(m1, m2)
                            If cv.IsValid Then
                                lvi.ImageIndex = 89
                                lvi.Text = cv.Caption
                                lvi.Tag = cv
                                Return
                            End If
                    End Select
                End If
            Catch ex2 As Exception

            End Try

            ' The data stored under mvarFormatString is passed as is and may be Nothing.
            ProcessDroppedData(e.Data.GetData(mvarFormatString))
        End Sub

        Private Sub InsertItem(ByVal MySource As ListViewItem, ByVal MyDestination As ListViewItem)
            Dim myLVI As ListViewItem
            Dim myBo As IBaseObject, mi As Integer, mj As Integer
            Dim myLV As ListView, myBO1 As IBaseObject
            Dim myType As Type
            Dim myBO2 As IBaseObject
            Dim mvs As ListViewItem(), n As Integer
            Dim mvi As ListViewItem, i As Integer

            If MySource Is Nothing Then
                Return
            End If
            If MyDestination Is Nothing Then
                Return
            End If
            If MySource.Tag Is Nothing Then
                Return
            End If
            If MyDestination.Tag Is Nothing Then
                Return
            End If

            ' The clone is taken first because the original item is removed from the list after
            ' the clone is inserted.
            myLVI = CType(MySource.Clone, ListViewItem)

            ' Both tags must implement IBaseObject, otherwise nothing moves.
            myType = MySource.Tag.GetType.GetInterface(GetType(IBaseObject).FullName)
            If myType Is Nothing Then
                Return
            End If
            If Not myType.IsInterface Then
                Return
            End If

            myType = MyDestination.Tag.GetType.GetInterface(GetType(IBaseObject).FullName)
            If myType Is Nothing Then
                Return
            End If
            If Not myType.IsInterface Then
                Return
            End If

            myBo = CType(MySource.Tag, IBaseObject)
            myBO1 = CType(MyDestination.Tag, IBaseObject)
            myLV = MySource.ListView

            ' Searching where MySource should be placed
            mi = MyDestination.Index
            mj = MySource.Index
            ' With source 5 and destination 2, the clone goes in at 2 ahead of the target. With
            ' source 1 and destination 4, it goes in at 5; removing the original then shifts the
            ' destination to 3 and the clone to 4, just after it.
            If MySource.Index > MyDestination.Index Then
                mi = MyDestination.Index
            Else
                mi = MyDestination.Index + 1
            End If

            MyDestination.ListView.Items.Insert(mi, myLVI)
            myLV.Items.Remove(MySource)

            ' MyDestination.Index is read after the removal, so this condition means the item
            ' moved downward onto an item with a different UniqueName.
            If mj < MyDestination.Index AndAlso myBo.UniqueName <> myBO1.UniqueName Then
                ' Moving related items
                ReDim mvs(myLV.Items.Count)
                n = 0
                For Each mvi In myLV.Items
                    myBO2 = CType(mvi.Tag, IBaseObject)
                    If myBO2.UniqueName = myBo.UniqueName AndAlso mvi.GetHashCode <> myLVI.GetHashCode Then
                        mvs(n) = mvi
                        n = n + 1
                    End If
                Next

                ' Removing and re-adding each matching item moves it to the end of the list,
                ' keeping the items in their original relative order.
                For i = 0 To n - 1
                    myLV.Items.Remove(mvs(i))
                    myLV.Items.Add(mvs(i))
                Next
            End If
        End Sub

    End Class
End Namespace
