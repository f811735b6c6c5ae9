' Fills a context submenu with comparison choices for one pivot cell, each built from the cell's
' measure caption and value and bound to its own click handler. Each item passes through the same
' AddAdomdDataToMenuItem call before it joins the parent's drop-down, so all handlers get items
' prepared the same way.
Imports System.Windows.Forms
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Exceptions Events"

    ''' <summary>
    ''' Adds seven items under the parent menu in three groups: "&gt;=" and "&lt;=", then "&gt;" and
    ''' "&lt;", then "=" and "&lt;&gt;", then a custom item. Each caption joins the cell's measure
    ''' caption with the cell's value.
    ''' </summary>
    Private Sub PrepareExceptionsMenus(ByRef MyParentMenu As ToolStripMenuItem, ByVal MyAdomdPivotCell As AdomdPivotCell)

        ' One variable is reused for every item, which is safe because each New makes a separate
        ' item and the previous one has already been added.
        Dim menuItem As ToolStripMenuItem

        ' For a measure captioned Sales and a cell value of 100, this caption reads "Sales >=
        ' 100". The handler is bound here, so a click goes straight to
        ' ExceptionCellMaxMoreClicked.
        menuItem = New ToolStripMenuItem(MyAdomdPivotCell.PivotMeasure.Caption + " >= " + CStr(MyAdomdPivotCell.Cell.Value), Nothing, AddressOf Me.ExceptionCellMaxMoreClicked)

        AddAdomdDataToMenuItem(menuItem, MyAdomdPivotCell)

        ' Items are appended after whatever the parent already holds. Nothing is cleared first, so
        ' calling this twice on one parent lists every choice twice.
        MyParentMenu.DropDownItems.Add(menuItem)

        menuItem = New ToolStripMenuItem(MyAdomdPivotCell.PivotMeasure.Caption + " <= " + CStr(MyAdomdPivotCell.Cell.Value), Nothing, AddressOf Me.ExceptionCellMinMoreClicked)

        AddAdomdDataToMenuItem(menuItem, MyAdomdPivotCell)

        MyParentMenu.DropDownItems.Add(menuItem)

        ' Separators split the choices into the groups a user sees.
        MyParentMenu.DropDownItems.Add(New ToolStripSeparator)

        menuItem = New ToolStripMenuItem(MyAdomdPivotCell.PivotMeasure.Caption + " > " + CStr(MyAdomdPivotCell.Cell.Value), Nothing, AddressOf Me.ExceptionCellMaxClicked)

        AddAdomdDataToMenuItem(menuItem, MyAdomdPivotCell)

        MyParentMenu.DropDownItems.Add(menuItem)

        menuItem = New ToolStripMenuItem(MyAdomdPivotCell.PivotMeasure.Caption + " < " + CStr(MyAdomdPivotCell.Cell.Value), Nothing, AddressOf Me.ExceptionCellMinClicked)

        AddAdomdDataToMenuItem(menuItem, MyAdomdPivotCell)

        MyParentMenu.DropDownItems.Add(menuItem)

        MyParentMenu.DropDownItems.Add(New ToolStripSeparator)

        menuItem = New ToolStripMenuItem(MyAdomdPivotCell.PivotMeasure.Caption + " = " + CStr(MyAdomdPivotCell.Cell.Value), Nothing, AddressOf Me.ExceptionCellEqualClicked)

        AddAdomdDataToMenuItem(menuItem, MyAdomdPivotCell)

        MyParentMenu.DropDownItems.Add(menuItem)

        menuItem = New ToolStripMenuItem(MyAdomdPivotCell.PivotMeasure.Caption + " <> " + CStr(MyAdomdPivotCell.Cell.Value), Nothing, AddressOf Me.ExceptionCellNotEqualClicked)

        AddAdomdDataToMenuItem(menuItem, MyAdomdPivotCell)

        MyParentMenu.DropDownItems.Add(menuItem)

        MyParentMenu.DropDownItems.Add(New ToolStripSeparator)

        ' Only the custom item leaves the cell value out of its caption.
        menuItem = New ToolStripMenuItem(MyAdomdPivotCell.PivotMeasure.Caption + " ... ", Nothing, AddressOf Me.ExceptionCellCustomClicked)

        AddAdomdDataToMenuItem(menuItem, MyAdomdPivotCell)

        MyParentMenu.DropDownItems.Add(menuItem)

    End Sub

#End Region

#Region "Collapse and Expand"




#End Region

End Class
