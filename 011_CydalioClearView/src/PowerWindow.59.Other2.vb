' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.59.vb.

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

    Private Sub InitialisePivotOptionsMenus(ByVal MyPivotTable As PivotTable)
        Dim MyFlag As Boolean

        MyFlag = MyPivotTable Is Nothing
        If MyFlag Then Exit Sub

        ' Builds the option items on first use, which must happen before the controls below are
        ' set.
        MyFlag = RibbonPivotOptions.Items.Count = 0
        If MyFlag Then InitialisePivotOptions()

        ' While the tab is hidden, the controls keep their previous state until a later call is
        ' made with the tab visible.
        MyFlag = RibbonPivotTab.Visible
        If Not MyFlag Then Exit Sub

        ' Display mode simple, pivot, table
        MenuPivotDisplaySimple.Pressed = ( _
        MyPivotTable.DisplayMode = PivotDisplayMode.Simple)


        ' The second "=" is a comparison, not an assignment. At most one display toggle ends up
        ' pressed, and none is pressed if DisplayMode is some other value.
        MenuPivotDisplayPivot.Pressed = _
        MyPivotTable.DisplayMode = PivotDisplayMode.Pivot

        MenuPivotDisplayTable.Pressed = _
        MyPivotTable.DisplayMode = PivotDisplayMode.Table

        MenuPivotShowHideHeaders.Checked = MyPivotTable.ShowHideHeaders
        MenuPivotShowHideRows.Checked = MyPivotTable.ShowHideRows
        MenuPivotShowHideColumns.Checked = MyPivotTable.ShowHideColumns

        MenuAutoResizeRows.Checked = MyPivotTable.AutoSizeRows

        MenuAutoResizeColumns.Checked = MyPivotTable.AutoSizeColumns

    End Sub

End Class
