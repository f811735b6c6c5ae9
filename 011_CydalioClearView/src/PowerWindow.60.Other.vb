' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.60.vb.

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
    ''' Sets the active MDI child's report filter dimension to the string in the clicked item's Tag.
    ''' Only a sender whose exact type is RibbonButton or RibbonSplitButton gets through; any other
    ''' type falls out of the Select with nothing changed.
    ''' </summary>
    Private Sub OnMenuReplaceReportFilter(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyActiveDocument As IBaseDocument = Nothing
        Dim MyRibbonButton As C1.Win.C1Ribbon.RibbonButton = Nothing, MyRibbonSplitButton As C1.Win.C1Ribbon.RibbonSplitButton = Nothing
        Dim Match As Boolean = False
        If MySender Is Nothing Then Exit Sub

        ' CType gives Nothing when there is no active child, which the next check catches, and it
        ' throws if the child does not implement IBaseDocument.
        MyActiveDocument = CType(Me.ActiveMdiChild, IBaseDocument)

        Match = MyActiveDocument Is Nothing
        If Match Then Exit Sub

        Select Case True
            Case MySender.GetType() Is GetType(RibbonButton)
                MyRibbonButton = CType(MySender, RibbonButton)
                Match = MyRibbonButton.Tag Is Nothing
                If Match Then Exit Sub
                ' A non-string Tag makes this CType throw; a Nothing Tag has already exited above.
                MyActiveDocument.ReportFilterDimensionName = CType(MyRibbonButton.Tag, String)
            Case MySender.GetType() Is GetType(RibbonSplitButton)
                MyRibbonSplitButton = CType(MySender, RibbonSplitButton)
                Match = MyRibbonSplitButton.Tag Is Nothing
                If Match Then Exit Sub
                MyActiveDocument.ReportFilterDimensionName = CType(MyRibbonSplitButton.Tag, String)
        End Select

    End Sub
    ''' <summary>
    ''' Removes the filter dimension named by the sender's Tag from the active MDI child document.
    ''' It exits when there is no sender, no active document, the type check fails or the Tag is
    ''' Nothing.
    ''' </summary>
    Private Sub OnMenuRemoveReportFilter(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyActiveDocument As IBaseDocument = Nothing
        Dim MyRibbonButton As C1.Win.C1Ribbon.RibbonButton = Nothing
        Dim Match As Boolean = False
        If MySender Is Nothing Then Exit Sub

        MyActiveDocument = CType(Me.ActiveMdiChild, IBaseDocument)

        Match = MyActiveDocument Is Nothing
        If Match Then Exit Sub

        Match = Not (MySender.GetType().BaseType Is GetType(RibbonButton))
        If Match Then Exit Sub

        MyRibbonButton = CType(MySender, RibbonButton)

        Match = MyRibbonButton.Tag Is Nothing
        If Match Then Exit Sub

        ' The Tag string is passed as the dimension name, so it must match a name the document
        ' already holds for the removal to take effect.
        MyActiveDocument.RemoveFilterDimensionName(CType(MyRibbonButton.Tag, String))
    End Sub

End Class
