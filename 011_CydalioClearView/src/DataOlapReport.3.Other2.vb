' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from DataOlapReport.3.vb.

Imports Cydalio.OLAPServer
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Exceptions
Imports Cydalio.Resources
Imports C1.Win.C1Command
Imports Cydalio.Connectors
Imports System.Xml.Serialization

Partial Public Class DataOlapReport

    ''' <summary>
    ''' Moves a dragged list item next to a drop target, creates the popup menu and its commands
    ''' when they are missing, and sets the list's text and back colours from the default colour
    ''' scheme. A move clones the source item, inserts the clone beside the destination, removes the
    ''' original, and may then regroup items that share the moved object's UniqueName. It ends by
    ''' calling UpdateData(True) on the owner. InitialiseControlState creates only the menu objects
    ''' that are still Nothing, so calling it again keeps any existing menu and its items.
    ''' </summary>
    Private Sub InsertItem(ByVal MySource As ListViewItem, ByVal MyDestination As ListViewItem)
        Dim mi As ListViewItem
        Dim LevelNext As IBaseObject
        Dim ToIndex As Integer
        Dim FromIndex As Integer
        Dim MyListViewDestination As ListView
        Dim LevelCurrent As IBaseObject
        Dim LevelItem As IBaseObject
        Dim TempItems() As ListViewItem
        Dim Count As Integer
        Dim ItemCurrent As ListViewItem
        Dim I As Integer

        mi = CType(MySource.Clone, ListViewItem)
        LevelCurrent = CType(MySource.Tag, IBaseObject)
        LevelNext = CType(MyDestination.Tag, IBaseObject)
        ' The source's list is read before the source is removed, because a removed item no longer
        ' belongs to any list.
        MyListViewDestination = MySource.ListView
        ToIndex = MyDestination.Index
        FromIndex = MySource.Index
        '
        'Implement the move
        '
        If MySource.Index > MyDestination.Index Then
            ToIndex = MyDestination.Index
        Else
            ToIndex = MyDestination.Index + 1
        End If
        ' The clone goes in before the original comes out, so ToIndex counts the original as still
        ' in its place.
        MyDestination.ListView.Items.Insert(ToIndex, mi)
        MyListViewDestination.Items.Remove(MySource)

        ' Only a downward move onto an item whose object has a different UniqueName regroups the
        ' list.
        If FromIndex < MyDestination.Index AndAlso LevelCurrent.UniqueName <> LevelNext.UniqueName Then
            '
            'Remove all items of the moved object then re-add them in the new order
            '
            ReDim TempItems(MyListViewDestination.Items.Count)
            Count = 0
            For Each ItemCurrent In MyListViewDestination.Items
                LevelItem = CType(ItemCurrent.Tag, IBaseObject)
                ' Hash codes keep the clone out of the group, so it stays where it was dropped
                ' while the other items with the same UniqueName are collected.
                If LevelItem.UniqueName = LevelCurrent.UniqueName AndAlso ItemCurrent.GetHashCode <> mi.GetHashCode Then
                    TempItems(Count) = ItemCurrent
                    Count += 1
                End If
            Next
            ' Removing and re-adding each collected item sends it to the end of the list, and the
            ' items keep their relative order.
            For I = 0 To Count - 1
                MyListViewDestination.Items.Remove(TempItems(I))
                MyListViewDestination.Items.Add(TempItems(I))
            Next
        End If

        mvarOwner.UpdateData(True)
    End Sub
    Friend Sub InitialiseControlState()
        '
        'Save reference to listview menues
        '
        If PopupMenu Is Nothing Then
            ' The menu and its font are set up only once; later calls reuse the existing menu.
            PopupMenu = New ContextMenuStrip
            PopupMenu.Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
        End If

        If SelectAll Is Nothing Then SelectAll = New ToolStripMenuItem("Select All")
        If ShiftLeft Is Nothing Then ShiftLeft = New ToolStripMenuItem(ShiftLeftMenuItem)
        If ShiftRight Is Nothing Then ShiftRight = New ToolStripMenuItem(ShiftRightMenuItem)
        If RemoveMemberMenu Is Nothing Then RemoveMemberMenu = New ToolStripMenuItem(RemoveMenuItem)
    End Sub
    Public Sub AdjustColorSchema()
        ' Any scheme not listed leaves both colours unchanged; Black and Silver give the same grey
        ' text on the toolbar background.
        Select Case DefaultColorScheme
            Case ColorSchemaEnum.Yellow
                Me.ForeColor = YellowForeColor
                Me.BackColor = DataOlapReportBackGround

            Case ColorSchemaEnum.Blue
                Me.BackColor = DataOlapReportAlternateBackGround
                Me.ForeColor = BlueForeColor

            Case ColorSchemaEnum.Black
                Me.ForeColor = Color.FromArgb(128, 128, 128)
                Me.BackColor = ToolBarBackGround

            Case ColorSchemaEnum.Grey
                Me.BackColor = DataOlapReportBackGround
                Me.ForeColor = GreyForeColor

            Case ColorSchemaEnum.Green
                Me.BackColor = DataOlapReportAlternateBackGround
                Me.ForeColor = GreenForeColor

            Case ColorSchemaEnum.Silver
                Me.ForeColor = Color.FromArgb(128, 128, 128)
                Me.BackColor = ToolBarBackGround

        End Select
    End Sub

End Class
