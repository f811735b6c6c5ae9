' Hides closed pages in the right-hand docking tab instead of removing them, keeps the right dock
' command visible only while it has a visible page to show, and finds documents and report sheets
' among the main fill tab pages by panel identifier. Because closing is cancelled after the page
' is hidden, the right tab's page set never shrinks through its close button, and later selection
' skips over hidden pages. Both lookups scan the fill pages in order, treat only pages whose type
' implements IBaseDocument as documents, and return the first match or Nothing.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports C1.Win.C1Report
Imports C1.C1Excel
Imports C1.Win.C1Command


Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Connection
Imports Cydalio.ReportingServices
Imports Cydalio.OlapServer

Imports PowerPanels.Repositories
Imports PowerPanels.LibraryReports

Imports Cydalio.Win.Controls

Partial Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar

    Implements Cydalio.Win.OLAP.IRankTrendTableEvents

    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents

    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IPivotGraph3DEvents
    Implements Cydalio.Win.OLAP.IPivotGraphEvents

    Implements ISmartPanel

    Implements IExplorers


    Implements Cydalio.Common.ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects

    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.ISuperToolTip

    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema

    Private Sub DockingTabRight_TabPageClosed(ByVal MySender As Object, ByVal e As C1.Win.C1Command.TabPageEventArgs)
        If DockingTabRight.TabPages.Count > 0 Then
            ' The count is already known to be positive in this branch, so this always makes the
            ' dock visible.
            CommandDockRight.Visible = Not (DockingTabRight.TabPages.Count = 0)

            Dim MyPage As C1DockingTabPage
            ' Selects the first visible page; if every page is hidden the dock stays visible and
            ' the selection is left unchanged.
            For Each MyPage In DockingTabRight.TabPages
                If MyPage.Visible = True Then
                    DockingTabRight.SelectedTab = MyPage
                    Exit For
                End If
            Next
        Else
            CommandDockRight.Visible = False
        End If
    End Sub

    Private Sub DockingTabRight_TabPageClosing(ByVal MySender As Object, ByVal e As C1.Win.C1Command.TabPageCancelEventArgs)
        ' Hiding and then cancelling keeps the page object in the collection so it can be shown
        ' again later; ShowFirstVisibleTab runs before the cancel, so it already sees this page as
        ' hidden.
        e.TabPage.Visible = False
        ShowFirstVisibleTab(DockingTabRight)
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Always toggles CommandDockRight whichever tab is passed; with three pages where only the
    ''' second is visible, the second is shown and the dock stays, and with all three hidden the
    ''' dock is hidden.
    ''' </summary>
    Private Sub ShowFirstVisibleTab(ByVal MyDockingTab As C1.Win.C1Command.C1DockingTab)
        If MyDockingTab.Pages.Count > 0 Then
            CommandDockRight.Visible = True

            Dim MyPage As C1DockingTabPage

            For Each MyPage In MyDockingTab.Pages
                If MyPage.Visible = True Then
                    MyPage.Show()
                    Exit Sub
                End If
            Next
            CommandDockRight.Visible = False

        Else
            CommandDockRight.Visible = False

        End If
    End Sub

#Region "Get Document by Panel ID , 12/20/2006"
    Friend Function GetDocumentByPanelID(ByVal MyId As String) As IBaseDocument
        Dim MyDocument As IBaseDocument
        Dim MyInterface As System.Type

        Dim MyPage As C1DockingTabPage

        If DockingTabFill.TabPages.Count > 0 Then
            For Each MyPage In DockingTabFill.TabPages
                ' The lookup by full name returns Nothing for page types that do not implement
                ' IBaseDocument, so those pages are skipped.
                MyInterface = MyPage.GetType.GetInterface(GetType(IBaseDocument).FullName)

                If MyInterface IsNot Nothing AndAlso MyInterface.IsInterface Then
                    ' Option Strict Off lets this implicit conversion from page to interface
                    ' compile.
                    MyDocument = MyPage
                    If MyDocument.IsPanelPresent(MyId) Then
                        Return MyDocument
                    End If
                End If

            Next
        End If
        ' No fill pages, or no document holding the panel, gives Nothing, so callers must check
        ' the result.
        Return Nothing


    End Function

    Friend Function GetSheetByPanelID(ByVal MyId As String) As CVReportSheet
        Dim MyPage As C1DockingTabPage
        Dim MyInterface As System.Type

        Dim MyDocument As IBaseDocument
        Dim MySheet As CVReportSheet

        If DockingTabFill.TabPages.Count > 0 Then
            For Each MyPage In DockingTabFill.TabPages
                MyInterface = MyPage.GetType.GetInterface(GetType(IBaseDocument).FullName)

                If MyInterface IsNot Nothing AndAlso MyInterface.IsInterface Then
                    MyDocument = MyPage
                    If MyDocument.IsPanelPresent(MyId) Then
                        ' A document that reports the panel but returns no sheet does not end the
                        ' search, so later pages are still tried.
                        MySheet = MyDocument.GetSheetByPanelID(MyId)
                        If MySheet IsNot Nothing Then
                            Return MySheet
                        End If
                    End If

                End If
            Next
        End If
        Return Nothing


    End Function

#End Region

End Class
