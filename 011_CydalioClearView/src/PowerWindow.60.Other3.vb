' Left out (README): written for another options dialog (CurrentReportElement, MainWindow, FormTableOptions.Prepare/PrepareRibbonBar/ShowChild/CloseChild: names no part holds); the plain version is in PowerWindow.Gaps.vb. Moved line for line from PowerWindow.60.vb.

Imports cfi = Cydalio.Common.FileIO
Imports Cydalio.Common
Imports Cydalio.Common.Parameters
Imports Cydalio.Common.Errors
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView.Repositories
Imports Cydalio.Common.Data
Imports Cydalio.Common.Security
Imports Cydalio.Common.Data.IBaseMeasureDataSource
Imports Cydalio.Common.Data.Common
Imports Cydalio.Win.SQL
Imports Cydalio.DBServer
Imports Cydalio.Win.Connection
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapServer.Constants
Imports Cydalio.Win.Controls.Threading
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls.Editors
Imports C1.C1Excel
Imports Cydalio.Win.Controls.Ribbon
Imports Cydalio.ReportingServices
Imports Cydalio.Common.Enums.Documents
Imports Cydalio.Common.Themes
Imports DateDiff = Cydalio.Common.Data.Common.DateDiff
Imports Cydalio.Common.Enums.Reports

Partial Public Class PowerWindow

    ''' <summary>
    ''' Opens the table options dialog for the pivot table that is the current report element. It
    ''' does nothing when there is no sender or no such pivot. The dialog is built around the pivot
    ''' and the main window, then prepared, given this window's ribbon bar, shown and closed in that
    ''' order. It is disposed whether or not those steps throw.
    ''' </summary>
    Private Sub RSBPivotOptions_Click(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyPivot As Cydalio.Win.OLAP.PivotTable
        Dim MyFormTableOptions As Cydalio.Win.OLAP.Source.FormTableOptions
        If MySender Is Nothing Then Exit Sub

        ' CType passes Nothing through, so an empty current element reaches the exit on the next
        ' line rather than going on to build the dialog.
        MyPivot = CType(Me.CurrentReportElement, Cydalio.Win.OLAP.PivotTable)
        If MyPivot Is Nothing Then Exit Sub

        Dim DialogResult As Boolean = False
        MyFormTableOptions = New Cydalio.Win.OLAP.Source.FormTableOptions(MyPivot, Me.MainWindow)
        Try
            MyFormTableOptions.Prepare()
            MyFormTableOptions.PrepareRibbonBar(Me)
            ' ShowChild's Boolean result is kept in DialogResult; CloseChild runs after it only on
            ' the normal path, while the Finally below disposes the dialog even when Prepare,
            ' PrepareRibbonBar or ShowChild throws.
            DialogResult = MyFormTableOptions.ShowChild()
            MyFormTableOptions.CloseChild()
        Finally
            If MyFormTableOptions IsNot Nothing Then
                MyFormTableOptions.Dispose()
            End If
        End Try
    End Sub

End Class
