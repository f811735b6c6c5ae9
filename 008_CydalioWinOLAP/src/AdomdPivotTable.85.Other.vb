' Builds the isolate-by-value submenu for one pivot cell and binds each comparison entry to its
' own click handler. The cell reaches a handler only through the sender's Tag, because the
' delegates carry no other state. The custom entry's handler, IsolateCellCustomClicked, opens the
' isolate dialog, adds Filter functions to the axes and reruns the query.
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Builds seven items in four groups divided by separators. Every item's Tag is the same cell,
    ''' so the handlers can read it back. Measure and Cell.Value must both be set, because their
    ''' caption and value are read for every item's text. For example, caption Sales and value 120
    ''' give "Sales &gt;= 120", "Sales &lt; 120" and "Sales ... ".
    ''' </summary>
    Private Sub PrepareIsolateCellMenus(ByRef MyParentMenu As ToolStripMenuItem, ByVal MyAdomdPivotCell As AdomdPivotCell)
        ' One variable is reused for every item; each New makes a separate item, and the previous
        ' one is already in DropDownItems before the variable is overwritten.
        Dim aTSMI As ToolStripMenuItem
        aTSMI = New ToolStripMenuItem(MyAdomdPivotCell.PivotMeasure.Caption & " >= " & MyAdomdPivotCell.Cell.Value.ToString(), Nothing, New EventHandler(AddressOf IsolateCellMaxMoreClicked))
        ' Tag holds the cell object itself, and IsolateCellCustomClicked accepts it only when its
        ' exact type is AdomdPivotCell.
        aTSMI.Tag = MyAdomdPivotCell
        MyParentMenu.DropDownItems.Add(aTSMI)
        ' This entry's text reads <=, as the counterpart of the >= entry above, and its handler is
        ' the Min partner of that entry's Max handler.
        aTSMI = New ToolStripMenuItem(MyAdomdPivotCell.PivotMeasure.Caption & " <= " & MyAdomdPivotCell.Cell.Value.ToString(), Nothing, New EventHandler(AddressOf IsolateCellMinMoreClicked))
        aTSMI.Tag = MyAdomdPivotCell
        MyParentMenu.DropDownItems.Add(aTSMI)
        MyParentMenu.DropDownItems.Add(New ToolStripSeparator())

        aTSMI = New ToolStripMenuItem(MyAdomdPivotCell.PivotMeasure.Caption & " > " & MyAdomdPivotCell.Cell.Value.ToString(), Nothing, New EventHandler(AddressOf IsolateCellMaxClicked))
        aTSMI.Tag = MyAdomdPivotCell
        MyParentMenu.DropDownItems.Add(aTSMI)
        aTSMI = New ToolStripMenuItem(MyAdomdPivotCell.PivotMeasure.Caption & " < " & MyAdomdPivotCell.Cell.Value.ToString(), Nothing, New EventHandler(AddressOf IsolateCellMinClicked))
        aTSMI.Tag = MyAdomdPivotCell
        MyParentMenu.DropDownItems.Add(aTSMI)
        MyParentMenu.DropDownItems.Add(New ToolStripSeparator())

        aTSMI = New ToolStripMenuItem(MyAdomdPivotCell.PivotMeasure.Caption & " = " & MyAdomdPivotCell.Cell.Value.ToString(), Nothing, New EventHandler(AddressOf IsolateCellEqualClicked))
        aTSMI.Tag = MyAdomdPivotCell
        MyParentMenu.DropDownItems.Add(aTSMI)
        aTSMI = New ToolStripMenuItem(MyAdomdPivotCell.PivotMeasure.Caption & " <> " & MyAdomdPivotCell.Cell.Value.ToString(), Nothing, New EventHandler(AddressOf IsolateCellNotEqualClicked))
        aTSMI.Tag = MyAdomdPivotCell
        MyParentMenu.DropDownItems.Add(aTSMI)
        MyParentMenu.DropDownItems.Add(New ToolStripSeparator())

        ' The custom caption carries no value; the value reaches the dialog later through the cell
        ' in Tag.
        aTSMI = New ToolStripMenuItem(MyAdomdPivotCell.PivotMeasure.Caption & " ... ", Nothing, New EventHandler(AddressOf IsolateCellCustomClicked))
        aTSMI.Tag = MyAdomdPivotCell
        MyParentMenu.DropDownItems.Add(aTSMI)

    End Sub

    ''' <summary>
    ''' Each handler below receives the clicked item as MySender, and that item's Tag is the cell
    ''' set above.
    ''' </summary>
    Private Sub IsolateCellMaxMoreClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub IsolateCellMinMoreClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub IsolateCellMaxClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub IsolateCellMinClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub IsolateCellEqualClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub IsolateCellNotEqualClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub

End Class
