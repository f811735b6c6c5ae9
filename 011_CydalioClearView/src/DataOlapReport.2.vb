' Lets users reorder the report's entries by dragging them within the list, and accepts OLAP
' objects dragged in from elsewhere. ItemDrag starts a move that carries the ListViewItem itself.
' DragOver picks the allowed effect and records the incoming data format in mvarFormatString.
' DragDrop reads that field back to fetch the payload. A Member dropped onto an entry holding a
' Member or CVRangeMember becomes a range in place; any other payload goes to AddPivotItem.
Option Explicit On
Option Strict Off

Imports System.Drawing
Imports System.Windows.Forms

Imports Cydalio.Common
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap

Partial Public Class DataOlapReport
    Inherits ListView
    Implements ISuperToolTip
    Implements IColorSchema
    Implements IImageList

#Region " Private Members "

#End Region

#Region " Event Handlers "
    ''' <summary>
    ''' Tries three outcomes in order: swapping text between two entries of this list, merging a
    ''' dropped Member into a range on the target entry, and finally adding the payload as a new
    ''' pivot item.
    ''' </summary>
    Private Sub DataOlapReport_DragDrop(ByVal MySender As System.Object, _
        ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop

        Dim lvItem As ListViewItem
        Dim lvTarget As ListViewItem
        Dim pt As System.Drawing.Point
        Dim ptDrop As System.Drawing.Point
        Dim dragItem As ListViewItem
        Dim myMember, newMember, curMember, fromMember, toMember As Member
        Dim myCVRange, newCVRange, curCVRange As CVRangeMember

        Dim myData As Object
        Dim bolResult As Boolean
        Dim bolMultipleItems As Boolean

        Try
            ' This format is present only when the drag started in a ListView's ItemDrag, so it
            ' marks a reorder rather than an external drop.
            bolResult = e.Data.GetDataPresent(GetType(ListViewItem).FullName)

            If bolResult Then
                pt = PointToClient(New Point(e.X, e.Y))
                dragItem = CType(e.Data.GetData(GetType(ListViewItem).FullName), ListViewItem)

                ' Comparing hash codes is how a drag from another ListView is told apart; such
                ' drops are ignored entirely.
                bolResult = dragItem.ListView.GetHashCode() = Me.GetHashCode()
                If Not bolResult Then Exit Sub

                lvItem = Me.GetItemAt(pt.X, pt.Y)
                bolResult = lvItem IsNot Nothing
                If Not bolResult Then Exit Sub

                ' The reorder swaps only the entries' text and ends the handler. It never reaches
                ' the pivot logic.
                Me.swapItemText(dragItem, lvItem)
                Exit Sub
            End If
        Catch ex As System.Exception
        End Try

        ' An exception in the reorder block is swallowed and control falls through to here.
        bolResult = IsNothing(Me.Tag)
        If bolResult Then Exit Sub

        ' mvarFormatString was filled by DragOver only when the data offered exactly one format;
        ' otherwise it is empty, and the data lookup is expected to yield Nothing, ending the
        ' drop.
        myData = e.Data.GetData(mvarFormatString)
        bolResult = myData Is Nothing
        If bolResult Then Exit Sub

        Try
            ' Range merging is attempted only while some entry is selected; with no selection
            ' every payload is added as a new item.
            bolMultipleItems = Me.SelectedItems.Count > 0

            If bolMultipleItems Then
                ptDrop = PointToClient(New Point(e.X, e.Y))
                lvTarget = Me.GetItemAt(ptDrop.X, ptDrop.Y)

                If lvTarget IsNot Nothing AndAlso lvTarget.Tag IsNot Nothing Then
                    'test if region is Time Range
                    Select Case True
                        ' The GetType comparisons match the exact type only, so a subclass of
                        ' Member on the tag or in the payload skips merging.
                        Case lvTarget.Tag.GetType() Is GetType(Member)
                            curMember = CType(lvTarget.Tag, Member)

                            If curMember IsNot Nothing AndAlso myData.GetType() Is GetType(Member) Then
                                myMember = CType(myData, Member)
                                ' For example, target holding member A and dropped member B gives
                                ' the range A to B; if IsValid is false, the entry is left
                                ' untouched and B is added as a new item below.
                                newCVRange = New CVRangeMember(curMember, myMember)

                                If newCVRange.IsValid Then
                                    lvTarget.ImageIndex = 89
                                    lvTarget.Text = newCVRange.ToString
                                    lvTarget.Tag = newCVRange
                                    ' After a successful merge, the owner is told to refresh, and
                                    ' AddPivotItem is skipped.
                                    mvarOwner.UpdateData(True)
                                    Exit Sub
                                End If
                            End If

                        Case lvTarget.Tag.GetType() Is GetType(CVRangeMember)
                            curCVRange = CType(lvTarget.Tag, CVRangeMember)
                            ' For an existing range the start member is kept and only the end is
                            ' replaced by the dropped member, so dropping C on A..B yields A..C.
                            fromMember = CType(curCVRange.StartMember, Member)
                            toMember = CType(curCVRange.EndMember, Member)

                            If myData.GetType() Is GetType(Member) Then
                                newMember = CType(myData, Member)
                                myCVRange = New CVRangeMember(fromMember, newMember)

                                If myCVRange.IsValid Then
                                    lvTarget.ImageIndex = 89
                                    lvTarget.Text = myCVRange.ToString
                                    lvTarget.Tag = myCVRange
                                    mvarOwner.UpdateData(True)
                                    Exit Sub
                                End If
                            End If
                    End Select
                End If
            End If
        Catch ex As System.Exception
        End Try

        ' Reached when no merge happened, including when any step above threw.
        AddPivotItem(myData)
    End Sub

    ''' <summary>
    ''' Sets the drag effect while the cursor moves. It also caches the payload format that DragDrop
    ''' depends on.
    ''' </summary>
    Private Sub DataOlapReport_DragOver(ByVal MySender As System.Object, _
       ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        Dim myMember As String
        Dim vResult As Boolean
        Dim bolListItem As Boolean
        Dim lvTarget As ListViewItem
        Dim pt As System.Drawing.Point
        Dim dragItem As ListViewItem
        Dim items As String()

        bolListItem = e.Data.GetDataPresent(GetType(ListViewItem).FullName)

        If bolListItem Then
            pt = PointToClient(New Point(e.X, e.Y))
            dragItem = CType(e.Data.GetData(GetType(ListViewItem).FullName), ListViewItem)

            bolListItem = dragItem Is Nothing
            If bolListItem Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            bolListItem = dragItem.Tag Is Nothing
            If bolListItem Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            bolListItem = dragItem.ListView.GetHashCode() = Me.GetHashCode()
            ' For items from another ListView the effect is left as it was rather than set here.
            If Not bolListItem Then Exit Sub

            lvTarget = Me.GetItemAt(pt.X, pt.Y)
            bolListItem = lvTarget IsNot Nothing
            If Not bolListItem Then Exit Sub

            ' Dropping an entry onto itself is refused; any other entry under the cursor allows a
            ' move.
            vResult = dragItem.Index <> lvTarget.Index
            If vResult Then
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
            End If
            Exit Sub
        End If

        ' Cleared on every external drag-over, so a stale format from an earlier drag cannot be
        ' reused.
        mvarFormatString = String.Empty

        vResult = Not Me.AllowDrop
        If vResult Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        items = CType(e.Data.GetFormats(), String())
        ' Only a single-format payload is remembered; multi-format data leaves the field empty and
        ' DragDrop will find nothing.
        vResult = items IsNot Nothing AndAlso items.Length = 1
        If vResult Then
            mvarFormatString = items(0)
        End If

        vResult = IsNothing(Me.Tag)
        If vResult Then Exit Sub

        ' The Tag is read as a String holding a type's full name; it names which kinds of object
        ' this list accepts.
        myMember = DirectCast(Me.Tag, String)

        ' Every listed type name allows Copy; an unlisted name leaves the effect unchanged.
        Select Case myMember
            Case GetType(Dimension).FullName
                e.Effect = DragDropEffects.Copy
            Case GetType(Hierarchy).FullName
                e.Effect = DragDropEffects.Copy
            Case GetType(Level).FullName
                e.Effect = DragDropEffects.Copy
            Case GetType(Member).FullName
                e.Effect = DragDropEffects.Copy
            Case GetType(Measure).FullName
                e.Effect = DragDropEffects.Copy
            Case GetType(CVMember).FullName
                e.Effect = DragDropEffects.Copy
            'time range members
            Case GetType(CVRangeMember).FullName
                e.Effect = DragDropEffects.Copy
            Case GetType(CVTimeMember).FullName
                e.Effect = DragDropEffects.Copy
            Case GetType(CalculatedMember).FullName
                e.Effect = DragDropEffects.Copy
            Case GetType(CalculatedSet).FullName
                e.Effect = DragDropEffects.Copy
            Case GetType(NamedSet).FullName
                e.Effect = DragDropEffects.Copy
        End Select
    End Sub


    ''' <summary>
    ''' Passing the ListViewItem itself as drag data is what lets DragOver and DragDrop find it
    ''' under its type's full name.
    ''' </summary>
    Private Sub DataOlapReport_ItemDrag(ByVal MySender As System.Object, _
        ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles Me.ItemDrag
        DoDragDrop(e.Item, DragDropEffects.Move)


    End Sub


#End Region



End Class
