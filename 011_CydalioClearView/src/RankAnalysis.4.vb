' Left out (README): the rank analysis form (the Solutions explorer opens DialogDesignRankAnalysis): nothing that builds creates it.
Imports Cydalio.Win.Connection
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Common

Imports Cydalio.Win.Controls



Partial Public Class RankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Win.OLAP.IPivotTableEvents
    Implements Common.IColorSchema
    Implements Common.IImageList
    Implements Common.ISuperToolTip

#Region " Quadrant Analysis Support "


#End Region

#Region " Report Design Support "



    ''' <summary>
    ''' Returns the item under the point only when the point falls inside that item's label bounds,
    ''' so clicks on the icon or on empty space beside the text return Nothing.
    ''' </summary>
    Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer) As System.Windows.Forms.ListViewItem

        Dim rc As System.Drawing.Rectangle
        Dim newItem As System.Windows.Forms.ListViewItem
        Dim pnt As System.Drawing.Point

        newItem = Me.lvSelectedMembers.GetItemAt(x, y)

        If Not newItem Is Nothing Then
            rc = newItem.GetBounds(System.Windows.Forms.ItemBoundsPortion.Label)

            pnt = New System.Drawing.Point

            pnt.X = x

            pnt.Y = y

            ' For example, with a label rectangle at X 20 and width 80, a click at X 110 returns
            ' the item, while a click at X 10 on the same row returns Nothing.
            If rc.Contains(pnt) Then
                Return newItem
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    Private Sub lvSelectedMembers_MouseDoubleClick(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim newItem As System.Windows.Forms.ListViewItem
        Dim memberType As Type

        If Me.lvSelectedMembers.Items Is Nothing Then Exit Sub
        If Me.lvSelectedMembers.Items.Count <= 0 Then Exit Sub
        newItem = Me.NodeHitTest(e.X, e.Y)

        If newItem Is Nothing Then Exit Sub
        If newItem.Tag Is Nothing Then Exit Sub

        ' The interface is looked up by its simple name, so the tag's type passes if it implements
        ' any interface named like IRSMember; otherwise the lookup yields Nothing and the handler
        ' exits.
        memberType = newItem.Tag.GetType().GetInterface((GetType(Cydalio.BIAnalysis.RankStability.IRSMember).Name))


        If memberType Is Nothing Then Exit Sub

        If memberType.IsInterface Then
            Me.PrepareCurrentMember(newItem.Tag)
        End If


    End Sub


    Private Sub lvSelectedMembers_Resize(ByVal MySender As Object, ByVal e As System.EventArgs)
        Try
            ' Keeps the first column 10 pixels narrower than the list; the empty Catch ignores any
            ' exception, such as when the list has no columns.
            Me.lvSelectedMembers.Columns(0).Width = Me.lvSelectedMembers.Width - 10
        Catch

        End Try

    End Sub




    Private Sub OnRBCancel(ByVal MySender As Object, ByVal e As EventArgs)
    End Sub





#End Region

End Class
