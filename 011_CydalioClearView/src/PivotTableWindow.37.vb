' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports System.Data.SqlClient
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection.FormLogin
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Command
Imports PowerPanels.Repositories
Imports PowerPanels.Core
Imports Cydalio.BIAnalysis.Segmentation
Imports System.ComponentModel
Imports Cydalio.DBServer
Imports Cydalio.BIAnalysis
Imports Cydalio.Win.OLAP.Map
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.OLAP.CustomDialogs

Partial Public Class PivotTableWindow
    Inherits C1RibbonForm
    Implements IStatusBar
    Implements ISegmentationControlEvents
    Implements IDistributionAnalysisEvents
    Implements IPivotTableEvents
    Implements IColorSchema
    Implements ILocalization
    Implements ISuperToolTip
    Implements IImageList

#Region " Declaration "

#End Region

#Region " The Ribbon Events "

#Region " Table Style "

    ''' <summary>
    ''' Chooses what to do by which ribbon control raised the event. The ten gallery buttons assign
    ''' a built-in table style, the save button stores the current PivotStyle as a named solution,
    ''' and the load button applies a stored one. Nothing happens when the sender or PivotTable is
    ''' Nothing.
    ''' </summary>
    Private Sub OnRGTTableStyle(MySender As Object, e As EventArgs)
        Dim blnSave As Boolean, strLocation As String, strName As String, frm As DialogSavePivotStyle, _
            solStyle As SolutionPivotStyle, dlgStyle As DialogLoadPivotStyle
        Dim MyPowerPanel As IPowerPanel
        If MySender Is Nothing Then Exit Sub
        If PivotTable Is Nothing Then Exit Sub
        ' Buttons map one step down: RGT_TableStyle1 gives Default, and RGT_TableStyleN gives
        ' Style(N-1), so RGT_TableStyle4 gives Style3.
        If MySender Is RGT_TableStyle1 Then
            PivotTable.PivotTableStyle = PivotTableDefaultStyles.Default
        ElseIf MySender Is RGT_TableStyle2 Then
            PivotTable.PivotTableStyle = PivotTableDefaultStyles.Style1
        ElseIf MySender Is RGT_TableStyle3 Then
            PivotTable.PivotTableStyle = PivotTableDefaultStyles.Style2
        ElseIf MySender Is RGT_TableStyle4 Then
            PivotTable.PivotTableStyle = PivotTableDefaultStyles.Style3
        ElseIf MySender Is RGT_TableStyle5 Then
            PivotTable.PivotTableStyle = PivotTableDefaultStyles.Style4
        ElseIf MySender Is RGT_TableStyle6 Then
            PivotTable.PivotTableStyle = PivotTableDefaultStyles.Style5
        ElseIf MySender Is RGT_TableStyle7 Then
            PivotTable.PivotTableStyle = PivotTableDefaultStyles.Style6
        ElseIf MySender Is RGT_TableStyle8 Then
            PivotTable.PivotTableStyle = PivotTableDefaultStyles.Style7
        ElseIf MySender Is RGT_TableStyle9 Then
            PivotTable.PivotTableStyle = PivotTableDefaultStyles.Style8
        ElseIf MySender Is RGT_TableStyle10 Then
            PivotTable.PivotTableStyle = PivotTableDefaultStyles.Style9
        ElseIf MySender Is RBTableStyleSave Then
            ' These start empty so that a cancelled dialog leaves strName empty, and the check
            ' below then exits without saving.
            strName = ""
            strLocation = ""
            blnSave = False
            MyPowerPanel = PowerPanel
            frm = New DialogSavePivotStyle(MyPowerPanel)
            Try
                ShowDialogForm(frm, Me)
                If frm.Save Then
                    strName = frm.PivotStyle
                    blnSave = frm.Overwrite
                    strLocation = frm.Category
                End If
            Finally
                ' The dialog is disposed even if showing it throws. Its values must therefore be
                ' copied before this point.
                If frm IsNot Nothing Then frm.Dispose()
            End Try

            If String.IsNullOrEmpty(strName) Then Exit Sub
            ' With overwrite chosen, the stored style of that name is deleted before the new one
            ' is saved. If SavePivotStyle returns False, the method exits quietly and reports
            ' nothing.
            If blnSave Then PowerPanel.Solutions.DeletePivotStyle(strName)
            If Not PowerPanel.Solutions.SavePivotStyle(strName, PivotTable.PivotStyle, strLocation) Then Exit Sub
        ElseIf MySender Is RBTableStyleLoad Then
            solStyle = Nothing
            MyPowerPanel = PowerPanel
            dlgStyle = New DialogLoadPivotStyle(MyPowerPanel)
            Try
                ' The list of stored styles is filled before the dialog is shown, so the user has
                ' entries to pick from.
                dlgStyle.LoadStyles()
                ShowDialogForm(dlgStyle, Me)
                If dlgStyle.Selected Then
                    solStyle = dlgStyle.SelectedSolution
                End If
            Finally
                If dlgStyle IsNot Nothing Then dlgStyle.Dispose()
            End Try
            ' solStyle stays Nothing when the dialog is cancelled or nothing is selected, and then
            ' the table's current style is left alone.
            If solStyle Is Nothing Then Exit Sub
            PivotTable.PivotStyle = solStyle
        End If
    End Sub

#End Region

#Region " Pivot Style "

    ''' <summary>
    ''' Shows the style picker for the current table and turns the chosen style into a cell style.
    ''' The choice is kept in RTCBPivotStyle.Tag and its name is shown in that box. The cell style
    ''' is then passed to ApplyPivotStyle.
    ''' </summary>
    Private Sub OnPivotStyleMore(MySender As Object, e As EventArgs)
        Dim cellstyle As C1.Win.C1FlexGrid.CellStyle, tbl As Cydalio.Win.OLAP.PivotTable, solStyle As Object, _
            strStyle As String, frm As DialogSelectPivotStyle, strName As String
        If MySender Is Nothing Then Exit Sub
        tbl = PivotTable
        If tbl Is Nothing Then Exit Sub
        solStyle = Nothing
        frm = New DialogSelectPivotStyle(tbl)
        Try
            ShowDialogForm(frm, Me)
            If frm.Applied Then
                solStyle = frm.SelectedPivotStyle()
            End If
        Finally
            If frm IsNot Nothing Then frm.Dispose()
        End Try
        If solStyle Is Nothing Then Exit Sub
        cellstyle = tbl.GetPivotCellStyle(solStyle)
        strStyle = String.Empty
        ' When the chosen style gives no cell style, the Tag falls back to PivotTableStyles.None,
        ' and the cell style and name come from that instead.
        If cellstyle Is Nothing Then
            RTCBPivotStyle.Tag = PivotTableStyles.None
            cellstyle = tbl.GetPivotCellStyle(RTCBPivotStyle.Tag)
            strStyle = tbl.GetPivotStyleName(RTCBPivotStyle.Tag)
        Else
            RTCBPivotStyle.Tag = solStyle
            strStyle = tbl.GetPivotStyleName(solStyle)
        End If
        ' "(none)" remains the label whenever the style name is empty. If there is still no cell
        ' style, the method exits here without applying anything, even though the Tag was already
        ' changed above.
        RTCBPivotStyle.Text = "(none)"
        If cellstyle Is Nothing Then Exit Sub
        If Not String.IsNullOrEmpty(strStyle) Then
            strName = strStyle
            ' Long names are cut to fit the box. A 25-character name shows its first 20 characters
            ' plus "...", 23 characters in all. A name of exactly 20 characters is shown whole.
            If strName.Length > 20 Then
                RTCBPivotStyle.Text = strName.Substring(0, Math.Min(20, strName.Length)) & "..."
            Else
                RTCBPivotStyle.Text = strStyle
            End If
        End If
        ApplyPivotStyle(cellstyle)
    End Sub

#End Region

#End Region

#Region " IColorSchema Implementation "

#End Region

#Region " ILocalization Implementation "

#End Region

#Region " IRibbon Implementation "

#End Region

#Region " ISuperTooltip Implementation "

#End Region

#Region " IImageList Implementation "

#End Region

End Class
