' Gives the window dialog-style closing. The OK and Cancel handlers close the form and record the
' outcome in mvarDialogOk, True for OK and False for Cancel. A key handler sends Escape, F1 and
' Enter to the cancel, help and OK handlers by calling them directly.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient


Imports C1.Common
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Collections
Imports Cydalio.Common.ExceptionManagement
Imports Cydalio.Common.Utilities
Imports Cydalio.Common.Filters
Imports Cydalio.Common.Printing

Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Constants
Imports Cydalio.Win.Controls.Collections

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Collections
Imports Cydalio.Win.OLAP.Utilities
Imports Cydalio.Win.OLAP.Constants
Imports Cydalio.Win.OLAP.Printing
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.Constants
Imports Cydalio.BIAnalysis.Regression
Imports Cydalio.BIAnalysis.Correlation
Imports Cydalio.BIAnalysis.Timeseries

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


    ''' <summary>
    ''' Closes the form and then stores True in mvarDialogOk so the outcome reads as accepted. The
    ''' Enter key also reaches this handler, with a Nothing sender, so it must not rely on MySender.
    ''' </summary>
    Protected Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
        mvarDialogOk = True
    End Sub

    ''' <summary>
    ''' Same as the OK handler but stores False, so any reader of mvarDialogOk sees the dialog as
    ''' cancelled. The Escape key also reaches this handler.
    ''' </summary>
    Protected Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
        mvarDialogOk = False
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub OnMe_KeyDown(ByVal MySender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim myKeyCode As Keys = e.KeyCode
        ' Only Escape, F1 and Enter are acted on. Other keys fall through, and e.Handled is never
        ' set.
        If myKeyCode = Keys.Escape Then
            ' The handlers are called directly with Nothing and EventArgs.Empty instead of through
            ' a button, so each one must work without a real sender or event data.
            OnButtonCancelClick(Nothing, System.EventArgs.Empty)
        ElseIf myKeyCode = Keys.F1 Then
            OnButtonHelpClick(Nothing, System.EventArgs.Empty)
        ElseIf myKeyCode = Keys.Enter Then
            OnButtonOkClick(Nothing, System.EventArgs.Empty)
        End If
    End Sub

End Class
