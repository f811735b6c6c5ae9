' Handles the menu command that opens a new window inside a window by passing the current panel's
' first child control to the current sheet's owning report as a NewWindowInWindow event.
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema

#Region " Menu Events "

    ''' <summary>
    ''' The current panel and sheet are read once, so every check and the final call use the same
    ''' pair.
    ''' </summary>
    Private Sub OnMenuNewWindowInWindow(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyControl As SmartPanel = Me.CurrentPanel
        Dim MyReportSheet As CVReportSheet = Me.CurrentSheet
        Dim MyReport As CVMultiReport

        ' If the panel, sheet, owning report or child control is missing, the command returns
        ' without raising anything.
        If MyControl Is Nothing Then
            Return
        End If
        If MyReportSheet Is Nothing Then
            Return
        End If
        MyReport = MyReportSheet.OwnerDocument
        If MyReport Is Nothing Then
            Return
        End If
        ' An empty panel has no control to pass, and indexing Controls(0) would throw.
        If MyControl.Controls.Count = 0 Then
            Return
        End If
        ' Only the first child control is passed; any other controls in the panel are ignored.
        MyReport.OnRaiseCurrentEvent(CVDocumentEvents.NewWindowInWindow, MyControl.Controls(0))
    End Sub

#End Region

#Region " GetIcon "


#End Region

#Region " RunAction "


#End Region

#Region " DisplayError "


#End Region

End Class
