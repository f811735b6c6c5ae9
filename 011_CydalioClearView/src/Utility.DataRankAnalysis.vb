' Lets a ListView-derived list take OLAP objects by drag and drop, remove items with the Delete
' key, and build its context menu on demand. DragOver stores the dragged payload's single data
' format in mvarFormatString, and DragDrop then reads the data in that format and hands it to
' AddItem, so each drop relies on the DragOver before it. Both drag handlers stop early when the
' control's Tag is not set. InitialiseControlState can be called more than once because it only
' creates menu objects that are still missing.
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports Cydalio.Common
Imports C1.Win.C1Chart
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors
Imports Cydalio.Win.OLAP
Imports Cydalio.OlapServer

Partial Public Class DataRankAnalysis
    Inherits ListView
    Implements ISuperToolTip
    Implements IColorSchema
    Implements ILicense

#Region "Declarations"

#Region "Boolean Declarations"

#End Region

#Region "Color Declarations"

#End Region

#Region "Control Declarations"


#End Region

#Region "Event Declarations"

#End Region

#End Region

#Region "Event Subs"
    Private Sub DataOlapReport_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        'Process control key
        Select Case e.KeyCode
            Case Keys.Delete
                ' Delete reuses the menu delete handler, called with no sender and empty event
                ' args.
                OnMenuDelete(Nothing, EventArgs.Empty)
        End Select

    End Sub

    Private Sub DataOlapReport_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragOver

        Dim OlapObjects As String()
        Dim DraggedNodeType As String

        ' Cleared on every drag-over so that DragDrop never uses a format left over from an
        ' earlier drag.
        mvarFormatString = String.Empty

        If Not Me.AllowDrop Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        OlapObjects = CType(e.Data.GetFormats(), String())

        ' The format is kept only when the payload offers exactly one; with none or several it
        ' stays empty.
        If OlapObjects IsNot Nothing AndAlso OlapObjects.Length = 1 Then
            'sets the format string for the dragged object
            mvarFormatString = OlapObjects(0)
        End If

        ' Without a Tag the handler leaves the drop effect unchanged.
        If IsNothing(Me.Tag) Then Exit Sub

        DraggedNodeType = DirectCast(Me.Tag, String)

        ' Each branch, including the final one for unknown type names, allows a copy, so any
        ' non-null Tag accepts the drop.
        If DraggedNodeType = GetType(Connectors.Olap.Member).FullName Then
            e.Effect = DragDropEffects.Copy
        ElseIf DraggedNodeType = GetType(Connectors.Olap.Measure).FullName Then
            e.Effect = DragDropEffects.Copy
        ElseIf DraggedNodeType = GetType(Connectors.Olap.Level).FullName Then
            e.Effect = DragDropEffects.Copy
        ElseIf DraggedNodeType = GetType(Connectors.Olap.CalculatedSet).FullName Then
            e.Effect = DragDropEffects.Copy
        ElseIf DraggedNodeType = GetType(Connectors.Olap.NamedSet).FullName Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    Private Sub DataOlapReport_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop

        Dim mvarNewItem As Object

        If IsNothing(Me.Tag) Then Exit Sub

        ' Reads the payload in the format that the last DragOver recorded.
        mvarNewItem = e.Data.GetData(mvarFormatString)

        ' Nothing to add when no data exists in that format.
        If mvarNewItem Is Nothing Then Exit Sub

        AddItem(mvarNewItem)

    End Sub
    Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer) As ListViewItem

        Dim clickRegion As Rectangle
        Dim eachItem As ListViewItem
        Dim clickPoint As Point

        ' GetItemAt finds a candidate item, and the bounds check below confirms that the point
        ' lies inside it; otherwise Nothing is returned.
        eachItem = Me.GetItemAt(x, y)

        'check the item found at the given position
        If Not eachItem Is Nothing Then
            clickPoint = New Point
            clickPoint.X = x
            clickPoint.Y = y
            clickRegion = eachItem.Bounds

            'test to see if the click was within this item's
            'bounding rectangle; if so, we've found our
            'clicked item
            If clickRegion.Contains(clickPoint) = True Then
                Return eachItem
            End If
        End If

        Return Nothing

    End Function
#End Region

#Region "Public Subs"


#End Region

#Region "Methods"
    Friend Sub InitialiseControlState()

        ' The menu and its items are created only when absent, so repeated calls keep the existing
        ' instances.
        If PopupMenu Is Nothing Then
            PopupMenu = New ContextMenuStrip
            PopupMenu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        End If

        'create the menu items if they do not exist
        If Me.MenuSelectAll Is Nothing Then Me.MenuSelectAll = New ToolStripMenuItem("Select All")
        If Me.MenuMoveUp Is Nothing Then Me.MenuMoveUp = New ToolStripMenuItem("Move Up")
        If Me.MenuMoveDown Is Nothing Then Me.MenuMoveDown = New ToolStripMenuItem("Move Down")
        If Me.MenuDelete Is Nothing Then Me.MenuDelete = New ToolStripMenuItem("Delete")

    End Sub


#End Region

End Class
