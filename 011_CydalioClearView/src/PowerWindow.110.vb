' Gives the ribbon form three kinds of behaviour: document set-up when the form is shown, query
' history navigation, and status bar output. On the first Shown event, each docked tab page that
' is also an IBaseDocument is passed to OnShowAnalytics. The history buttons move the segmentation
' control's query history, matched by button reference or, failing that, by caption. The
' IStatusBar members set the form cursor and show progress as status text plus a two-state
' progress bar.
#Region " Option Statements "

Option Explicit On
Option Strict Off

#End Region

#Region " Imports Statements "

Imports System.Data.SqlClient
Imports System.IO.IsolatedStorage
Imports System.ComponentModel
Imports C1.Common
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Report
Imports C1.C1Report
Imports C1.C1Excel
Imports Cydalio.Common
Imports Cydalio.Common.Chart
Imports Cydalio.Common.Constants
Imports Cydalio.Common.GUI
Imports Cydalio.Common.Diagnostics
Imports Cydalio.Common.Configuration
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Cydalio.Shapefile
Imports Cydalio.ReportingServices
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Utils
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL

#End Region

Partial Public Class PowerWindow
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

#Region " Private Member Declarations "

#End Region

#Region " Private Event Procedures "

    Private Sub PivotTableWindow_Shown(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The flag is set before the loop, so any later Shown event returns here and documents are
        ' never handed to OnShowAnalytics twice.
        If mvarIsShown Then Exit Sub
        mvarIsShown = True
        If Me.DockingTabFill.TabPages.Count > 0 Then
            For Each tbp As C1.Win.C1Command.C1DockingTabPage In Me.DockingTabFill.TabPages
                ' GetInterface looks the interface up by its simple name, so a tab page whose type
                ' does not carry IBaseDocument gets Nothing here and is skipped.
                Dim objInterface As System.Type = tbp.GetType.GetInterface(GetType(IBaseDocument).Name)
                If objInterface IsNot Nothing AndAlso objInterface.IsInterface Then
                    Dim objDocument As IBaseDocument = CType(tbp, IBaseDocument)
                    OnShowAnalytics(objDocument)
                End If
            Next
        End If
    End Sub



    Private Sub OnHistoryClick(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Exit Sub
        Dim objQueryHistory As IQueryHistory = Nothing
        ' The history moved is the current segmentation's, the query that keeps one.
        Select Case True
            ' Select Case True runs the first case that is true, and this is the only case, so
            ' with no segmentation control the method returns at the next check.
            Case Me.SegmentationControl IsNot Nothing
                objQueryHistory = Me.SegmentationControl
        End Select
        If objQueryHistory Is Nothing Then Exit Sub

        Select Case True
            ' The sender is first compared by reference against the four ribbon buttons this form
            ' owns.
            Case MySender Is RBHistoryPrevious
                Call objQueryHistory.MovePrevious()
            Case MySender Is RBHistoryNext
                Call objQueryHistory.MoveNext()
            Case MySender Is RBHistoryFirst
                Call objQueryHistory.MoveFirst()
            Case MySender Is RBHistoryLast
                Call objQueryHistory.MoveLast()
            ' A different RibbonButton with the same caption, such as a second copy of a history
            ' button, is then matched by its Text. A caption that matches none of the four does
            ' nothing.
            Case Else
                ' This is an exact type test, so a sender whose type derives from RibbonButton
                ' does not match and nothing moves.
                If MySender.GetType() Is GetType(C1.Win.C1Ribbon.RibbonButton) Then
                    Select Case CType(MySender, C1.Win.C1Ribbon.RibbonButton).Text
                        Case RBHistoryPrevious.Text
                            Call objQueryHistory.MovePrevious()
                        Case RBHistoryNext.Text
                            Call objQueryHistory.MoveNext()
                        Case RBHistoryFirst.Text
                            Call objQueryHistory.MoveFirst()
                        Case RBHistoryLast.Text
                            Call objQueryHistory.MoveLast()
                    End Select
                End If
        End Select
    End Sub

#End Region

#Region " Private Subroutines "


#End Region

#Region " Implements IStatsBar"

    Public Sub SetCursor(ByVal MyCursor As System.Windows.Forms.Cursor) Implements IStatusBar.SetCursor
        Me.Cursor = MyCursor
    End Sub

    ''' <summary>
    ''' The bar has only two levels: 0 or 50. For example, SetPanelProgress("Loading") shows the
    ''' text at 50, SetPanelProgress() clears the text and sets 0, and passing False for
    ''' MySetProgressBar always gives 0.
    ''' </summary>
    Public Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True) Implements IStatusBar.SetPanelProgress
        Me.SBPanelStatus.Text = MyText

        If MySetProgressBar Then
            If Me.SBPanelStatus.Text = "" Then
                SBProgressBar.Value = 0
            Else
                SBProgressBar.Value = 50
            End If
        Else
            SBProgressBar.Value = 0
        End If
        ' Update repaints the form at once, so the new text and bar show even while the UI thread
        ' stays busy with the work that follows.
        Me.Update()
    End Sub

#End Region

End Class 'PowerWindow
