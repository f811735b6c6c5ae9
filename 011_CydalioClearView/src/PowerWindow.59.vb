' Handles an event from RSBPivotGraph2D by passing the PivotGraphQuery stored in its Tag to the
' current sheet's AddPivotGraph2dMore, doing nothing if the tag or sheet is missing.
Imports Microsoft.Win32

Imports System.Data.SqlClient
Imports System.Windows.Forms.VisualStyles.VisualStyleRenderer

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common

Imports Cydalio.ClearView.Documents
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Olap.Data

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Private Methods"



    Private Sub OnRSBPivotGraph2D(ByVal MySender As Object,
                          ByVal e As System.EventArgs)

        Dim MySheet As CVReportSheet
        Dim MyFlag As Boolean

        ' A Nothing Tag must be rejected first, because calling GetType() on it below would throw.
        MyFlag = RSBPivotGraph2D.Tag Is Nothing
        If (MyFlag) Then Exit Sub

        ' This compares exact types, so an instance of a type derived from PivotGraphQuery is
        ' ignored here.
        MyFlag = Not RSBPivotGraph2D.Tag.GetType() Is GetType(PivotGraphQuery)
        If MyFlag Then Exit Sub

        ' With no current sheet, the handler returns without adding anything.
        MySheet = Me.CurrentSheet
        MyFlag = MySheet Is Nothing
        If MyFlag Then Exit Sub

        ' DirectCast cannot fail here because the exact-type check above has already passed.
        MySheet.AddPivotGraph2dMore(DirectCast(RSBPivotGraph2D.Tag, PivotGraphQuery), True)

    End Sub



#End Region

End Class
