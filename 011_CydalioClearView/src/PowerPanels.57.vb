' Handles smart-panel menu commands that open a panel's sheet in a new window, and supplies small
' icons read from resources embedded in the executing assembly. The three new-window handlers
' follow one path: they find the current smart panel group and the selected smart-panel sheet, go
' from that sheet to its owning multi-report, and ask the report to raise a document event naming
' the target. That target is a sheet, a report or a window. A missing link in this chain, or a
' group with no sheets, ends the handler silently. GetIcon is separate from the handlers and maps
' an icon enum value to a manifest resource name.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection

Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports C1.C1Report
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.C1Excel

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Data
Imports Cydalio.Common.Utilities
Imports Cydalio.DBServer
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Graphs
Imports Cydalio.Win.Controls.Buttons
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Constants
Imports Cydalio.Win.Controls.Buttons.Constants
Imports Cydalio.Win.Controls.Menus.Constants
Imports Cydalio.Win.Controls.Utilities
Imports Cydalio.Win.Controls.Authentication

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Constants
Imports Cydalio.Win.OLAP.Utilities
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Authentication
Imports Cydalio.Win.OLAP.Constants.OLAPListBars

Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Factory
Imports Cydalio.Olap.Enums

Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel
    Implements ISegmentationControlEvents
    Implements ISQLTableEvents

#Region " SMARTPANELS MENU "

    ''' <summary>
    ''' Opens in a sheet. The event argument is the group's first sheet. The selected sheet is used
    ''' only to reach the report that raises the event.
    ''' </summary>
    Private Sub OnMenuNewWindowInSheet(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyPanelGroup As SmartPanel = GetSmartPanelGroup()
        Dim MyReportSheet As CVReportSheet = SelectedSmartPanelSheet()
        Dim MyReport As CVMultiReport

        If MyPanelGroup Is Nothing Then Exit Sub
        If MyReportSheet Is Nothing Then Exit Sub

        ' The report comes from the selected sheet, not from the panel group, so both lookups
        ' above must succeed before an event is raised.
        MyReport = MyReportSheet.OwnerDocument
        If MyReport Is Nothing Then Exit Sub

        ' Guards the Sheet(0) access below, which would fail on an empty group.
        If MyPanelGroup.Sheet.Count = 0 Then Exit Sub

        MyReport.OnRaiseCurrentEvent(CVDocumentEvents.NewWindowsSheet, MyPanelGroup.Sheet(0))

    End Sub

    ''' <summary>
    ''' Same guard sequence as the sheet variant, differing only in raising NewWindowsReport.
    ''' </summary>
    Private Sub OnMenuNewWindowInReport(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyPanelGroup As SmartPanel = GetSmartPanelGroup()
        Dim MyReportSheet As CVReportSheet = SelectedSmartPanelSheet()
        Dim MyReport As CVMultiReport

        If MyPanelGroup Is Nothing Then Exit Sub
        If MyReportSheet Is Nothing Then Exit Sub

        MyReport = MyReportSheet.OwnerDocument
        If MyReport Is Nothing Then Exit Sub

        If MyPanelGroup.Sheet.Count = 0 Then Exit Sub

        MyReport.OnRaiseCurrentEvent(CVDocumentEvents.NewWindowsReport, MyPanelGroup.Sheet(0))

    End Sub

    ''' <summary>
    ''' Same sequence again, raising NewWindowsWindow. The three handlers carry identical guards, so
    ''' a change to one should be mirrored in the others.
    ''' </summary>
    Private Sub OnMenuNewWindowInWindow(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyPanelGroup As SmartPanel = GetSmartPanelGroup()
        Dim MyReportSheet As CVReportSheet = SelectedSmartPanelSheet()
        Dim MyReport As CVMultiReport

        If MyPanelGroup Is Nothing Then Exit Sub
        If MyReportSheet Is Nothing Then Exit Sub

        MyReport = MyReportSheet.OwnerDocument
        If MyReport Is Nothing Then Exit Sub

        If MyPanelGroup.Sheet.Count = 0 Then Exit Sub

        MyReport.OnRaiseCurrentEvent(CVDocumentEvents.NewWindowsWindow, MyPanelGroup.Sheet(0))
    End Sub

    ''' <summary>
    ''' Returns a new Icon read from the embedded resource mapped to the requested entry, or Nothing
    ''' for entries with no mapping here.
    ''' </summary>
    Friend Function GetIcon(ByVal MyIndex As Cydalio.Common.Constants.IconList16) As Icon
        Dim NewIcon As Icon
        Dim MyAssembly As Assembly = Assembly.GetExecutingAssembly
        Dim MyStream As Stream

        ' Each case opens a fresh stream and constructs a new Icon, so every call returns a
        ' separate object. Names must match the embedded manifest names exactly, dotted prefix
        ' included, because GetManifestResourceStream returns Nothing for an unknown name.
        Select Case MyIndex
            Case Cydalio.Common.Constants.IconList16.Solutions
                MyStream = MyAssembly.GetManifestResourceStream("Solutions.ico")
                NewIcon = New Icon(MyStream)
                Return NewIcon

            Case Cydalio.Common.Constants.IconList16.Cube
                MyStream = MyAssembly.GetManifestResourceStream("Olap.Cube.ico")
                NewIcon = New Icon(MyStream)
                Return NewIcon

            Case Cydalio.Common.Constants.IconList16.Filter
                MyStream = MyAssembly.GetManifestResourceStream("Olap.Filter.ico")
                NewIcon = New Icon(MyStream)
                Return NewIcon

            Case Cydalio.Common.Constants.IconList16.Hierarchy
                MyStream = MyAssembly.GetManifestResourceStream("Olap.HeirarchyRegular.ico")
                NewIcon = New Icon(MyStream)
                Return NewIcon

            Case Cydalio.Common.Constants.IconList16.Segmentation
                MyStream = MyAssembly.GetManifestResourceStream("Segmentation.ico")
                NewIcon = New Icon(MyStream)
                Return NewIcon

            Case Cydalio.Common.Constants.IconList16.Comment
                MyStream = MyAssembly.GetManifestResourceStream("PowerPanels.Comment.ico")
                NewIcon = New Icon(MyStream)
                Return NewIcon

            Case Cydalio.Common.Constants.IconList16.GraphDisplay
                MyStream = MyAssembly.GetManifestResourceStream("Graphs.GraphDisplay.ico")
                NewIcon = New Icon(MyStream)
                Return NewIcon

            Case Cydalio.Common.Constants.IconList16.ReportServers
                MyStream = MyAssembly.GetManifestResourceStream("Report.Servers.ico")
                NewIcon = New Icon(MyStream)
                Return NewIcon

            ' Any enum value other than the eight handled above yields Nothing, so callers must
            ' check the result before using it.
            Case Else
                Return Nothing

        End Select
    End Function

#End Region

End Class
