' Builds the right-click menu for panel headers on this ribbon form. CreatePanelHeaderMenus fills
' the form's existing ContextMenuStrip in display order: an insert submenu of report kinds, a
' separator, two graph entries, a new-window submenu with three targets, and a closing separator.
' The insert entries and the rank quadrant graph entry all send their clicks to one shared
' handler, OnPanelHeaderMenuClick, which gets the clicked item as its sender.
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports Finance = Microsoft.VisualBasic.Financial

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.OlapServer

Imports C1.Win.C1FlexGrid
Imports C1FlexGridPrinter
Imports C1.Win.C1Chart
Imports Lormetro.Client.Net2

Imports Excel = C1.C1Excel
Imports Report = C1.C1Report
Imports C1.C1Report
Imports Cydalio.Common
Imports System.Data.OleDb

Imports Cydalio.Win.SQL
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1Chart3D

Partial Public Class PowerPanels
    Inherits C1RibbonForm

    ''' <summary>
    ''' Declared WithEvents, so any Handles clause in this class follows whichever item is currently
    ''' assigned to the field; the new-window items get no AddHandler call below.
    ''' </summary>
    Private WithEvents MenuNewWindowInSheet As ToolStripMenuItem
    Private WithEvents MenuNewWindowInReport As ToolStripMenuItem
    Private WithEvents MenuNewWindowInWindow As ToolStripMenuItem
    Private WithEvents MenuClear As ToolStripMenuItem

    ''' <summary>
    ''' Me.ContextMenuStrip must be set before this runs, because every top-level item is added to
    ''' it. Each call creates fresh items and appends them, so calling it twice leaves duplicate
    ''' entries, and the fields then point only at the second set.
    ''' </summary>
    Private Sub CreatePanelHeaderMenus()
        ' The insert entry has no click handler of its own; it only opens its drop-down of report
        ' kinds.
        MenuInsert = New ToolStripMenuItem(Messages.EngMsg(2592))
        Me.ContextMenuStrip.Items.Add(MenuInsert)

        ' Every report kind shares OnPanelHeaderMenuClick, so a new kind needs its own field and
        ' AddHandler line to be told apart by sender.
        MenuInsertOlapReport = New ToolStripMenuItem("Olap Report (By Designer)...")
        AddHandler MenuInsertOlapReport.Click, AddressOf Me.OnPanelHeaderMenuClick
        MenuInsert.DropDownItems.Add(MenuInsertOlapReport)

        MenuInsertOlapEditor = New ToolStripMenuItem("Olap Report (By Editor)...")
        AddHandler MenuInsertOlapEditor.Click, AddressOf Me.OnPanelHeaderMenuClick
        MenuInsert.DropDownItems.Add(MenuInsertOlapEditor)

        MenuInsertSegmentation = New ToolStripMenuItem("Segmentation Analysis Report...")
        AddHandler MenuInsertSegmentation.Click, AddressOf Me.OnPanelHeaderMenuClick
        MenuInsert.DropDownItems.Add(MenuInsertSegmentation)

        MenuInsertRankTrend = New ToolStripMenuItem("Rank Trend Analysis Report...")
        AddHandler MenuInsertRankTrend.Click, AddressOf Me.OnPanelHeaderMenuClick
        MenuInsert.DropDownItems.Add(MenuInsertRankTrend)

        MenuInsertSqlQuery = New ToolStripMenuItem("Sql Report...")
        AddHandler MenuInsertSqlQuery.Click, AddressOf Me.OnPanelHeaderMenuClick
        MenuInsert.DropDownItems.Add(MenuInsertSqlQuery)

        MenuInsertDAXQuery = New ToolStripMenuItem("DAX Report...")
        AddHandler MenuInsertDAXQuery.Click, AddressOf Me.OnPanelHeaderMenuClick
        MenuInsert.DropDownItems.Add(MenuInsertDAXQuery)

        MenuInsertWebUrl = New ToolStripMenuItem("Web Page...")
        AddHandler MenuInsertWebUrl.Click, AddressOf Me.OnPanelHeaderMenuClick
        MenuInsert.DropDownItems.Add(MenuInsertWebUrl)

        MenuInsertRSReport = New ToolStripMenuItem("Reporting Services Report...")
        AddHandler MenuInsertRSReport.Click, AddressOf Me.OnPanelHeaderMenuClick
        MenuInsert.DropDownItems.Add(MenuInsertRSReport)

        Me.ContextMenuStrip.Items.Add(New ToolStripSeparator())

        MenuRankQuadrantGraph = New ToolStripMenuItem(Messages.EngMsg(1026))
        AddHandler MenuRankQuadrantGraph.Click, AddressOf Me.OnPanelHeaderMenuClick
        Me.ContextMenuStrip.Items.Add(MenuRankQuadrantGraph)

        ' Unlike the rank quadrant entry above, this item gets no handler here.
        MenuCurrentMemberGraph = New ToolStripMenuItem(Messages.EngMsg(1024))
        Me.ContextMenuStrip.Items.Add(MenuCurrentMemberGraph)

        MenuNewWindow = New ToolStripMenuItem(Messages.EngMsg(343))
        Me.ContextMenuStrip.Items.Add(MenuNewWindow)

        ' The captions are those of the reporting tab's sheet and report panels ("Sheet", "Report").
        MenuNewWindowInSheet = New ToolStripMenuItem("Sheet")
        MenuNewWindow.DropDownItems.Add(MenuNewWindowInSheet)

        ' The concatenation yields the caption "Report Sheet".
        MenuNewWindowInReport = New ToolStripMenuItem("Report" & " " & "Sheet")
        MenuNewWindow.DropDownItems.Add(MenuNewWindowInReport)

        MenuNewWindowInWindow = New ToolStripMenuItem(Messages.EngMsg(440))
        MenuNewWindow.DropDownItems.Add(MenuNewWindowInWindow)

        Me.ContextMenuStrip.Items.Add(New ToolStripSeparator())

    End Sub


End Class
