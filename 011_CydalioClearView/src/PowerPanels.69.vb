#If Not CLIENTPORTAL Then

#Region " Imports "

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1Report
Imports C1.C1Excel
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Report.ReportView
Imports C1.Win.C1FlexGrid
Imports C1.C1Pdf
Imports C1.Util

Imports Lormetro.Core
Imports Lormetro.Core.DBServerEx
Imports Lormetro.Core.CodeCommon
Imports Lormetro.Core.EnumsCommon
Imports Lormetro.Core.ClientServerCommon
Imports Lormetro.Client.ClientCore
Imports Lormetro.Client.ClientUtil

Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.ControlUtils
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.SQL
Imports Cydalio.Solutions
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Common
Imports Cydalio.BIAnalysis.Segmentation

Imports CVEnumsCommon = Cydalio.Solutions.CVEnumsCommon
Imports CVClientServerCommon = Cydalio.Solutions.CVClientServerCommon
Imports CVDataCore = Cydalio.Solutions.CVDataCore
Imports CVClientUtils = Cydalio.Solutions.CVClientUtils
Imports CVClientCore = Cydalio.Solutions.CVClientCore
Imports Cydalio.Win.Controls.ControlUtils.ControlUtility

#End Region

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents, _
    IDistributionAnalysisEvents, _
    IDAXTableEvents, _
    IRankTrendTableEvents, _
    IPowerPanel, _
    ISegmentationControlEvents, _
    ISQLTableEvents
    
#Region " Pivot Popup Menus "

    Private MenuPivotDisplaySimple As RibbonToggleButton
    Private MenuPivotDisplayPivot As RibbonToggleButton
    Private MenuPivotDisplayTable As RibbonToggleButton
    Private MenuPivotShowHideHeaders As RibbonCheckBox
    Private MenuPivotShowHideRows As RibbonCheckBox
    Private MenuPivotShowHideColumns As RibbonCheckBox
    Private MenuAutoResizeRows As RibbonCheckBox
    Private MenuAutoResizeColumns As RibbonCheckBox

#End Region


    ''' <summary>
    ''' Clicking the split button itself charts the all-measures query stored in its Tag. It
    ''' does nothing when the last menu build exited early and left the Tag as Nothing.
    ''' </summary>
    Private Sub OnRSBPivotGraph2D(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim tMyPivotTable As CVReportSheet

        If Me.RSBPivotGraph2D.Tag Is Nothing Then Exit Sub

        ' This is an exact type match, so an object of any type derived from PivotGraphQuery
        ' is ignored here.
        If Not (Me.RSBPivotGraph2D.Tag.GetType Is GetType(PivotGraphQuery)) Then Exit Sub

        ' CType throws if the current sheet is of an unrelated type. Only a missing sheet
        ' reaches the Nothing check.
        tMyPivotTable = CType(Me.CurrentSheet, CVReportSheet)
        If tMyPivotTable Is Nothing Then Exit Sub

        tMyPivotTable.AddPivotGraph2dMore(CType(Me.RSBPivotGraph2D.Tag, PivotGraphQuery), True)

    End Sub


    ''' <summary>
    ''' Syncs the pivot options menu with the given table's settings. A Nothing table leaves the
    ''' menu untouched.
    ''' </summary>
    Private Sub InitialisePivotOptionsMenus(ByVal MyPivotTable As PivotTable)

        If MyPivotTable Is Nothing Then Exit Sub

        ' The option items are created only while the ribbon menu is empty, and later calls
        ' only refresh their state. PreparePivotOptionsMenus must assign the fields used below,
        ' or they stay Nothing.
        If Me.RGPivotOptionsShowHide.Items.Count = 0 Then

            Me.PreparePivotOptionsMenus()

        End If

        ' At most one display toggle ends up pressed, and none is pressed if the mode is not
        ' one of these three.
        Me.MenuPivotDisplaySimple.Pressed = MyPivotTable.DisplayMode = PivotDisplayMode.Simple
        Me.MenuPivotDisplayPivot.Pressed = MyPivotTable.DisplayMode = PivotDisplayMode.Pivot
        Me.MenuPivotDisplayTable.Pressed = MyPivotTable.DisplayMode = PivotDisplayMode.Table

        Me.MenuPivotShowHideHeaders.Checked = MyPivotTable.ShowHeaders
        Me.MenuPivotShowHideRows.Checked = MyPivotTable.ShowFixedRows
        Me.MenuPivotShowHideColumns.Checked = MyPivotTable.ShowFixedColumns

        Me.MenuAutoResizeRows.Checked = MyPivotTable.AutoResizeRows
        Me.MenuAutoResizeColumns.Checked = MyPivotTable.AutoResizeColumns

    End Sub

End Class

#End If
