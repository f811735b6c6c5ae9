' Left out (README): written for another window designer (header menus MenuPanelTools/MenuPanelGraphs, CPHeaderClickEventArgs.ClickedPanel, DockingManager1 and stylist panes: names no part holds); the plain version is in PowerWindow.Gaps.vb. Moved line for line from PowerWindow.51.vb.

Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerWindow

  ''' <summary>
  ''' This rebuilds the clicked panel's header context menu each time it is requested. It sets the
  ''' item images, then requires a current panel, a current sheet, a multi-report document and a
  ''' clicked panel. It then clears the old items and adds new ones in a fixed order. Their enabled
  ''' state follows the ribbon's Copy and Paste buttons and whether the current panel already holds
  ''' a control.
  ''' </summary>
  Friend Sub PreparePanelHeaderMenus(ByVal e As Cydalio.Win.Controls.CPHeaderClickEventArgs) Implements ISmartPanel.PreparePanelHeaderMenus
    Dim MySender As Cydalio.Win.Controls.SmartPanel
    Dim MyReportSheet As CVReportSheet
    Dim MyMultiReport As CVMultiReport
    Dim MyPivotTable As PivotTable
    Dim MyFlag As Boolean
    Dim MyTrue As Boolean

    ' The images are assigned after CreatePanelHeaderMenus, so they land on the items that call
    ' provides.
    CreatePanelHeaderMenus()

    MenuCopy.Image = My.Resources.ImageCopy
    MenuPaste.Image = My.Resources.ImagePaste
    MenuPanelTools.Image = My.Resources.ImageTools
    MenuPanelGraphs.Image = My.Resources.ImageGraphs
    MenuRankQuadrantGraph.Image = My.Resources.ImageRankQuadrantGraph
    MenuCurrentMemberGraph.Image = My.Resources.ImageCurrentMemberGraph
    MenuNewWindow.Image = My.Resources.ImageNewWindow
    MenuPanelExport.Image = My.Resources.ImageExport
    MenuPanelPrint.Image = My.Resources.ImagePrint
    MenuPanelRefresh.Image = My.Resources.ImageRefresh
    MenuPanelDelete.Image = My.Resources.ImageDelete
    MenuToolsCurrentCell.Image = My.Resources.ImageCurrentCell
    MenuNewWindow.Image = My.Resources.ImageNewWindow
    MenuInsert.Image = My.Resources.ImageInsert

    MySender = Me.CurrentPanel
    MyReportSheet = Me.CurrentSheet

    ' If any required object is missing, the method exits before Clear, so the menu keeps its
    ' previous items.
    MyFlag = (MySender Is Nothing)
    If (MyFlag = True) Then Exit Sub

    MyFlag = (MyReportSheet Is Nothing)
    If (MyFlag = True) Then Exit Sub

    MyMultiReport = CType(MyReportSheet.Document, CVMultiReport)
    MyFlag = (MyMultiReport Is Nothing)
    If (MyFlag = True) Then Exit Sub

    MyFlag = (e.ClickedPanel Is Nothing)
    If (MyFlag = True) Then Exit Sub

    'Reset the header menu
    e.ClickedPanel.PanelHeaderMenu.Items.Clear()
    ' Tools and Graphs are disabled and emptied here, so they appear only if PreparePanelSubMenus
    ' enables them again.
    MenuPanelTools.Enabled = False
    MenuPanelTools.DropDownItems.Clear()
    MenuPanelGraphs.Enabled = False
    MenuPanelGraphs.DropDownItems.Clear()
    MenuInsert.DropDownItems.Clear()
    MenuRankQuadrantGraph.Enabled = False
    MenuCurrentMemberGraph.DropDownItems.Clear()
    MenuCurrentMemberGraph.Enabled = False

    MenuCopy.Enabled = RibbonButtonCopy.Enabled
    MenuPaste.Enabled = RibbonButtonPaste.Enabled
    ' Delete needs at least one control in the panel. New Window follows Copy's enabled state.
    MenuPanelDelete.Enabled = (MySender.Controls.Count > 0)
    MenuNewWindow.Enabled = MenuCopy.Enabled

    e.ClickedPanel.PanelHeaderMenu.Items.Add(MenuCopy)
    e.ClickedPanel.PanelHeaderMenu.Items.Add(MenuPaste)

    MyFlag = (MySender.Controls.Count > 0)
    If (MyFlag = True) Then
      ' Only a control whose direct base type is PivotTable qualifies. A plain PivotTable or a
      ' deeper subclass does not. The current-cell item is added only when that table has a
      ' current cell.
      MyTrue = (MySender.Controls(0).GetType.BaseType Is GetType(PivotTable))
      If (MyTrue = True) Then
        MyPivotTable = CType(MySender.Controls(0), PivotTable)
        MyTrue = Not (MyPivotTable.CurrentCell Is Nothing)
        If (MyTrue = True) Then
          e.ClickedPanel.PanelHeaderMenu.Items.Add(MenuToolsCurrentCell)
        End If
      End If
    End If

    ' Paste is allowed only into an empty panel. For example, with ribbon Paste enabled and one
    ' control in the panel, Paste ends disabled.
    MenuPaste.Enabled = (MenuPaste.Enabled AndAlso MySender.Controls.Count = 0)

    PreparePanelSubMenus()

    ' Tools and Graphs are added together after one separator when either of them is enabled.
    MyTrue = (MenuPanelTools.Enabled OrElse MenuPanelGraphs.Enabled)
    If (MyTrue = True) Then
      e.ClickedPanel.PanelHeaderMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator)
      e.ClickedPanel.PanelHeaderMenu.Items.Add(MenuPanelTools)
      e.ClickedPanel.PanelHeaderMenu.Items.Add(MenuPanelGraphs)
    End If

    ' Rank Quadrant and Current Member share one separator. Current Member gets its own separator
    ' only when Rank Quadrant is left out.
    MyTrue = MenuRankQuadrantGraph.Enabled
    If (MyTrue = True) Then
      e.ClickedPanel.PanelHeaderMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator)
      e.ClickedPanel.PanelHeaderMenu.Items.Add(MenuRankQuadrantGraph)

      MyTrue = MenuCurrentMemberGraph.Enabled
      If (MyTrue = True) Then
        e.ClickedPanel.PanelHeaderMenu.Items.Add(MenuCurrentMemberGraph)
      End If
    Else
      MyTrue = MenuCurrentMemberGraph.Enabled
      If (MyTrue = True) Then
        e.ClickedPanel.PanelHeaderMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        e.ClickedPanel.PanelHeaderMenu.Items.Add(MenuCurrentMemberGraph)
      End If
    End If

    ' The tail items are always added, even when disabled: New Window, Insert and Delete, each
    ' preceded by a separator.
    e.ClickedPanel.PanelHeaderMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator)
    e.ClickedPanel.PanelHeaderMenu.Items.Add(MenuNewWindow)
    e.ClickedPanel.PanelHeaderMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator)
    e.ClickedPanel.PanelHeaderMenu.Items.Add(MenuInsert)
    e.ClickedPanel.PanelHeaderMenu.Items.Add(New System.Windows.Forms.ToolStripSeparator)
    e.ClickedPanel.PanelHeaderMenu.Items.Add(MenuPanelDelete)

    MenuPaste.Enabled = (MenuPaste.Enabled AndAlso MySender.Controls.Count = 0)
    ' Insert is enabled only for an empty panel when this window is its own ParentWindow.
    MenuInsert.Enabled = (MySender.Controls.Count = 0 AndAlso ParentWindow Is Me)

    'Insert Menu
    MyTrue = MenuInsert.Enabled
    ' The submenu is filled only when Insert is enabled. It was cleared earlier, so repeated opens
    ' don't duplicate its entries.
    If (MyTrue = True) Then
      MenuInsert.DropDownItems.Add(MenuInsertOlapReport)
      MenuInsert.DropDownItems.Add(MenuInsertOlapEditor)
      MenuInsert.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)
      MenuInsert.DropDownItems.Add(MenuInsertSegmentation)
      MenuInsert.DropDownItems.Add(MenuInsertRankTrend)
      MenuInsert.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)
      MenuInsert.DropDownItems.Add(MenuInsertSqlQuery)
      MenuInsert.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)
      MenuInsert.DropDownItems.Add(MenuInsertWebUrl)
      MenuInsert.DropDownItems.Add(MenuInsertRSReport)
    End If

  End Sub

End Class
