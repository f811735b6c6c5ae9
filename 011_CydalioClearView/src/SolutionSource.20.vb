' Adds behaviour to the solution tree, a TreeView whose tooltip, licence and colour-scheme values
' are read from Caller rather than held here. A save handler runs a modal save dialog and, when a
' file is chosen, passes it back through the by-reference data argument and adds it to the tree. A
' menu builder fills a parent menu item with dashboard layout choices for the solution found in
' that item's Tag. Each choice carries its report sheet types for the shared OnNewDashboard click
' handler.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Cydalio.OlapServer
Imports Cydalio.ReportingServices
Imports Cydalio.Repositories
Imports Cydalio.Solutions
Imports Cydalio.Win
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports C1.Win.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Input

Partial Public Class SolutionSource
  Inherits TreeView
  Implements ISuperToolTip, IColorSchema, ILicense

#Region "Fields"

#End Region

#Region "Constructors"
#End Region

#Region "Methods"

  ''' <summary>
  ''' MyData is ByRef, so the caller sees it replaced by the chosen SolutionFile; if the dialog
  ''' yields no file, MyData keeps whatever it held on entry.
  ''' </summary>
  Friend Sub OnSaveObject(ByVal MySender As Object, ByRef MyData As Object, ByRef MySolution As Solution)
    Dim MyPowerPanel As IPowerPanel
    Dim MySolutionFile As SolutionFile
    MyPowerPanel = Me.Caller
    ' The dialog is disposed when the Using block ends, but its SolutionFile is read inside the
    ' block first. MySender must be an IWin32Window, or the CType cast throws.
    Using MyDialog As New DialogSave(MyPowerPanel, MySolution)
      MyDialog.ShowDialog(CType(MySender, IWin32Window))
      MySolutionFile = MyDialog.SolutionFile
      If MySolutionFile IsNot Nothing Then
        MyData = MySolutionFile
        Me.AddFile(MySolutionFile)
      End If
    End Using
  End Sub

#End Region

#Region "Properties"

  Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip
    Get
      Return Me.Caller.C1SuperTooltip
    End Get
  End Property

  ''' <summary>
  ''' Reads pass through to Caller, and assigning a value has no effect here, so the reported value
  ''' always follows Caller.
  ''' </summary>
  Public Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips
    Get
      Return Me.Caller.ShowToolTips
    End Get
    Set(ByVal value As Boolean)
    End Set
  End Property

  Public ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum Implements ILicense.License
    Get
      Return Me.Caller.License
    End Get
  End Property

  ''' <summary>
  ''' Works like ShowToolTips: a set leaves the value read from Caller unchanged.
  ''' </summary>
  Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
    Get
      Return Me.Caller.ColorSchema
    End Get
    Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
    End Set
  End Property

#End Region

#Region "Events"
  ''' <summary>
  ''' Rebuilds the submenu on each call, so calling it again does not add duplicate entries. When
  ''' MyParent has no Tag, or its Tag yields no Solution, the drop-down is left empty.
  ''' </summary>
  Private Sub InitialiseNewDashboardMenus(ByRef MyParent As ToolStripMenuItem)
    Dim MyNewDashBoardMenu1X2 As ToolStripMenuItem
    Dim MyNewDashBoardMenu1X1 As ToolStripMenuItem
    Dim MyNewDashBoardMenu3X2 As ToolStripMenuItem
    Dim MyNewDashBoardMenu2X2 As ToolStripMenuItem
    Dim MyNewDashBoardMenu2X1 As ToolStripMenuItem
    Dim MyNewDashBoardMenu2x3 As ToolStripMenuItem
    Dim MyNewDashBoardMenu3X3 As ToolStripMenuItem
    Dim MySolution As Solution
    Dim MySolutionFolder As SolutionFolder
    If MyParent Is Nothing Then
      Return
    End If
    ' Clearing comes before the Tag checks, so an item whose Tag cannot be resolved still loses
    ' its old entries.
    MyParent.DropDownItems.Clear()
    If MyParent.Tag Is Nothing Then
      Return
    End If
    MySolution = Nothing
    ' A SolutionFolder Tag is resolved to its owning Solution first; the Tag is tried as a
    ' Solution itself only if that gives nothing.
    MySolutionFolder = TryCast(MyParent.Tag, SolutionFolder)
    If MySolutionFolder IsNot Nothing Then
      MySolution = MySolutionFolder.Solution
    End If
    If MySolution Is Nothing Then
      MySolution = TryCast(MyParent.Tag, Solution)
    End If
    If MySolution Is Nothing Then
      Return
    End If

    ' Replace swaps only the word Panels for the localised SR.Panels text and keeps the layout
    ' code and panel count.
    MyNewDashBoardMenu1X1 = New ToolStripMenuItem(Replace("1X1 (2 Panels)", "Panels", SR.Panels))
    ' OnNewDashboard gets no layout argument, so this Tag is how a click knows which sheet types
    ' to create; the six items below follow the same pattern.
    MyNewDashBoardMenu1X1.Tag = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.Dashboard1X1, MySolution)
    AddHandler MyNewDashBoardMenu1X1.Click, AddressOf OnNewDashboard
    MyParent.DropDownItems.Add(MyNewDashBoardMenu1X1)

    MyNewDashBoardMenu1X2 = New ToolStripMenuItem(Replace("1X2 (3 Panels)", "Panels", SR.Panels))
    MyNewDashBoardMenu1X2.Tag = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.Dashboard1X2, MySolution)
    AddHandler MyNewDashBoardMenu1X2.Click, AddressOf OnNewDashboard
    MyParent.DropDownItems.Add(MyNewDashBoardMenu1X2)

    MyNewDashBoardMenu2X1 = New ToolStripMenuItem(Replace("2X1 (3 Panels)", "Panels", SR.Panels))
    MyNewDashBoardMenu2X1.Tag = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.Dashboard2X1, MySolution)
    AddHandler MyNewDashBoardMenu2X1.Click, AddressOf OnNewDashboard
    MyParent.DropDownItems.Add(MyNewDashBoardMenu2X1)

    MyNewDashBoardMenu2X2 = New ToolStripMenuItem(Replace("2X2 (4 Panels)", "Panels", SR.Panels))
    MyNewDashBoardMenu2X2.Tag = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.Dashboard2X2, MySolution)
    AddHandler MyNewDashBoardMenu2X2.Click, AddressOf OnNewDashboard
    MyParent.DropDownItems.Add(MyNewDashBoardMenu2X2)

    MyNewDashBoardMenu2x3 = New ToolStripMenuItem(Replace("2X3 (5 Panels)", "Panels", SR.Panels))
    MyNewDashBoardMenu2x3.Tag = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.Dashboard2X3, MySolution)
    AddHandler MyNewDashBoardMenu2x3.Click, AddressOf OnNewDashboard
    MyParent.DropDownItems.Add(MyNewDashBoardMenu2x3)

    MyNewDashBoardMenu3X2 = New ToolStripMenuItem(Replace("3X2 (5 Panels)", "Panels", SR.Panels))
    MyNewDashBoardMenu3X2.Tag = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.Dashboard3X2, MySolution)
    AddHandler MyNewDashBoardMenu3X2.Click, AddressOf OnNewDashboard
    MyParent.DropDownItems.Add(MyNewDashBoardMenu3X2)

    MyNewDashBoardMenu3X3 = New ToolStripMenuItem(Replace("3X3 (6 Panels)", "Panels", SR.Panels))
    MyNewDashBoardMenu3X3.Tag = PPCommonRoutines.GetReportSheetTypes(CVDashboardLayoutEnum.Dashboard3X3, MySolution)
    AddHandler MyNewDashBoardMenu3X3.Click, AddressOf OnNewDashboard
    MyParent.DropDownItems.Add(MyNewDashBoardMenu3X3)
  End Sub


  Private Sub OnSolutionClient_RegisteredObjectsEvent(ByVal MySender As Server, ByVal MyRegisteredObjectsEnum As SolutionObjectsEnum, ByRef MyData As Object)
    If MyData Is Nothing Then
    End If
  End Sub

#Region "IToolTipProvider"


#End Region

#End Region


End Class 'SolutionSource
