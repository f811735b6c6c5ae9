' Event handlers for a dialog that links pivot parameters to a reference parameter, using a
' parameter tree (tvParameters) and a dependents list (lvDependents). A click in the tree records
' the node in mvarSelectedNode, and a mouse-down in the list records the item in mvarSelectedList.
' The add and delete buttons then act on those two fields. Most handlers finish by calling
' UpdateButtonStatus, so button enabling follows the current selections.
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Framework
Imports Cydalio.Solutions

Partial Public Class DialogLinkedParameters
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Adds the node only when its Tag is exactly a PivotParameter and its name differs from
    ''' ReferenceParameter's name, so the reference parameter is never linked to itself.
    ''' </summary>
    Private Sub OnButtonAddLinkedParameter(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim aSelectedParameter As Cydalio.Solutions.PivotParameter
        Dim bExists As Boolean
        Dim bNotUsed As Boolean
        bExists = mvarSelectedNode IsNot Nothing AndAlso mvarSelectedNode.Tag IsNot Nothing
        If bExists Then
            ' Comparing with GetType and Is matches only the exact type, so a Tag of a derived
            ' type is not added.
            bNotUsed = mvarSelectedNode.Tag.GetType() Is GetType(Cydalio.Solutions.PivotParameter)
            If bNotUsed Then
                aSelectedParameter = CType(mvarSelectedNode.Tag, Cydalio.Solutions.PivotParameter)
                ' String.Equals is ordinal and case-sensitive, so "Rate" and "rate" count as
                ' different names and would be added.
                bNotUsed = Not String.Equals(aSelectedParameter.Name, Me.ReferenceParameter.Name)
                If bNotUsed Then
                    ' BeginUpdate and EndUpdate wrap AddLinkedParameter so the list view holds its
                    ' redraw until the addition is done.
                    Me.lvDependents.BeginUpdate()
                    Me.AddLinkedParameter(aSelectedParameter)
                    Me.lvDependents.EndUpdate()
                End If
            End If
        End If
        Me.UpdateButtonStatus()
    End Sub

    ''' <summary>
    ''' Removes the list item recorded by lvDependents_MouseDown; an exception during removal is
    ''' caught, so execution still reaches the refresh and button update.
    ''' </summary>
    Private Sub OnButtonDeleteLinkedParameter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim bNotUsed As Boolean

        Try
            bNotUsed = mvarSelectedList Is Nothing
            If bNotUsed Then
                ' These early exits leave the sub from inside the Try, skipping the refresh and
                ' UpdateButtonStatus below.
                Exit Sub
            End If
            bNotUsed = Me.lvDependents.Items Is Nothing
            If bNotUsed Then
                Exit Sub
            End If
            bNotUsed = Me.lvDependents.Items.Count <= 0
            If bNotUsed Then
                Exit Sub
            End If
            Me.lvDependents.Items.Remove(mvarSelectedList)
            bNotUsed = Not (mvarSelectedList Is Nothing)
            If bNotUsed Then
                ' Clearing the field means a second delete finds nothing recorded and exits
                ' without touching the list.
                mvarSelectedList = Nothing
            End If
        Catch ex As Exception
        End Try
        Me.lvDependents.Refresh()

        Me.UpdateButtonStatus()
    End Sub


    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' Enter runs OK only while ButtonOK is enabled, so the keyboard follows the same rule as the
    ''' button; Escape runs cancel and F1 runs help, each with a Nothing sender.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim nKeypressed As Windows.Forms.Keys
        Dim bEscapeKey As Boolean
        Dim bEnterKey As Boolean
        nKeypressed = e.KeyCode
        bEnterKey = nKeypressed = System.Windows.Forms.Keys.Enter
        If bEnterKey Then
            bEscapeKey = Not Me.ButtonOK.Enabled
            If bEscapeKey Then
                Exit Sub
            End If
            Me.OnButtonOkClick(Nothing, EventArgs.Empty)
            Exit Sub
        End If
        bEscapeKey = nKeypressed = System.Windows.Forms.Keys.Escape
        If bEscapeKey Then
            Me.OnButtonCancelClick(Nothing, EventArgs.Empty)
            Exit Sub
        End If
        bEscapeKey = nKeypressed = Keys.F1
        If (bEscapeKey) Then
            Me.OnButtonHelpClick(Nothing, EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' GetItemAt finds a candidate item, and the Bounds check then confirms the point lies inside
    ''' it; otherwise Nothing is returned.
    ''' </summary>
    Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer) As ListViewItem
        Dim aHit As ListViewItem
        Dim aRectangle As Rectangle
        Dim bHit As Boolean
        Dim poMouseCoordinates As Drawing.Point
        aHit = Me.lvDependents.GetItemAt(x, y)
        bHit = Not (aHit Is Nothing)
        If bHit Then
            poMouseCoordinates = New Drawing.Point()
            poMouseCoordinates.X = x
            poMouseCoordinates.Y = y
            aRectangle = aHit.Bounds
            bHit = aRectangle.Contains(poMouseCoordinates)
            If bHit Then
                Return aHit
            End If
        End If
        Return Nothing
    End Function

    Private Sub lvDependents_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim aItem As System.Windows.Forms.ListViewItem
        Dim bSelectListNodeAsSelected As Boolean
        ' The selection is cleared first, so a click on empty space or on an untagged item leaves
        ' no item recorded for deletion.
        Me.mvarSelectedList = Nothing
        bSelectListNodeAsSelected = Me.lvDependents.Items Is Nothing
        If bSelectListNodeAsSelected Then
            Me.UpdateButtonStatus()
            Exit Sub
        End If
        bSelectListNodeAsSelected = Me.lvDependents.Items.Count <= 0
        If bSelectListNodeAsSelected Then
            Me.UpdateButtonStatus()
            Exit Sub
        End If
        aItem = Me.NodeHitTest(e.X, e.Y)
        bSelectListNodeAsSelected = aItem Is Nothing
        If bSelectListNodeAsSelected Then
            Me.UpdateButtonStatus()
            Exit Sub
        End If
        bSelectListNodeAsSelected = aItem.Tag Is Nothing
        If bSelectListNodeAsSelected Then
            Me.UpdateButtonStatus()
            Exit Sub
        End If

        Me.mvarSelectedList = aItem
        Me.UpdateButtonStatus()

    End Sub

    Private Sub lvDependents_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The first column gets 95% of the list width, for example 400 pixels gives 380; an
            ' exception here, such as one raised when there are no columns, is caught.
            Me.lvDependents.Columns(0).Width = CInt(Me.lvDependents.Width * 0.95)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub tvParameters_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
        Dim bNoNode As Boolean
        ' Only a node with a non-null Tag is recorded and selected in the tree; any other click
        ' leaves mvarSelectedNode as Nothing.
        Me.mvarSelectedNode = Nothing
        bNoNode = e.Node Is Nothing
        If bNoNode Then
            Me.UpdateButtonStatus()
            Exit Sub
        End If
        bNoNode = e.Node.Tag Is Nothing
        If bNoNode Then
            Me.UpdateButtonStatus()
            Exit Sub
        End If
        Me.tvParameters.SelectedNode = e.Node
        Me.mvarSelectedNode = e.Node
        Me.UpdateButtonStatus()
    End Sub

End Class
