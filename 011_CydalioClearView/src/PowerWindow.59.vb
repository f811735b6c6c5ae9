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


    ''' <summary>
    ''' Rebuilds the 2D graph menu for the active panel. The menu is cleared and its Tag reset
    ''' first, so any early exit leaves an empty menu with no Tag, and OnRSBPivotGraph2D then does
    ''' nothing. The caller must pass a non-null pivot table because only the panel is checked.
    ''' </summary>
    Private Sub PreparePivotGraph2dMenus(ByVal MyPivotTable As PivotTable)

        Dim MyPanel As SmartPanel
        Dim MyMeasures As PivotMeasures
        Dim MyMeasure As PivotMeasure
        Dim MyMeasureMenu As C1.Win.C1Ribbon.RibbonButton
        Dim MyMeasureQuery As PivotGraphQuery

        Dim MyMenuOlapQuery As C1.Win.C1Ribbon.RibbonButton
        Dim MyPivotCellQuery As PivotGraphQuery
        Dim MyDataSourceQuery As PivotGraphQuery
        Dim MyEnumerator As List(Of PivotMeasure).Enumerator
        Dim MyFlag As Boolean

        MenuMyGraphs.DropDownItems.Clear()
        MenuMyGraphs.Tag = Nothing

        MyPanel = DirectCast(ActivePanel, SmartPanel)
        MyFlag = MyPanel Is Nothing
        If MyFlag Then Exit Sub

        MyMeasures = MyPivotTable.TableMeasures
        MyFlag = MyMeasures Is Nothing
        If MyFlag Then Exit Sub

        MyFlag = MyMeasures.Count <= 0
        If MyFlag Then Exit Sub

        For Each MyMeasure In MyMeasures
            MyMeasureMenu = New C1.Win.C1Ribbon.RibbonButton(MyMeasure.Name)
            MyMeasureMenu.SmallImage = Me.ImageList16.Images(77)

            MyMeasureQuery = New PivotGraphQuery
            MyMeasureQuery.Caption = MyMeasure.Name
            MyMeasureQuery.UniqueName = MyMeasure.Name
            MyMeasureQuery.PanelID = MyPanel.ID
            MyMeasureQuery.Tag = MyMeasure
            MyMeasureMenu.Tag = MyMeasureQuery

            AddHandler MyMeasureMenu.Click, AddressOf OnAddGraphToPanel
            MenuMyGraphs.DropDownItems.Add(MyMeasureMenu)
        Next

        ' The separator and choice entry appear only when at least two measures were listed. With
        ' a single measure, the menu holds just that one button.
        MyFlag = MenuMyGraphs.DropDownItems.Count > 1
        If MyFlag Then
            MenuMyGraphs.DropDownItems.Add(New C1.Win.C1Ribbon.RibbonSeparator)

            MyMenuOlapQuery = New C1.Win.C1Ribbon.RibbonButton(My.Resources.CHOOSE & "...")

            MyPivotCellQuery = New PivotGraphQuery
            MyPivotCellQuery.Caption = String.Empty
            MyPivotCellQuery.UniqueName = String.Empty
            MyPivotCellQuery.PanelID = MyPanel.ID
            ' Unlike the per-measure entries, this query carries the whole measure collection and
            ' leaves Caption and UniqueName empty.
            MyPivotCellQuery.Tag = MyMeasures
            MyMenuOlapQuery.Tag = MyPivotCellQuery

            AddHandler MyMenuOlapQuery.Click, AddressOf OnAddGraphToPanel
            MenuMyGraphs.DropDownItems.Add(MyMenuOlapQuery)
        End If

        ' The menu's own Tag is set only when it has entries. OnRSBPivotGraph2D relies on this Tag
        ' to act.
        MyFlag = MenuMyGraphs.DropDownItems.Count > 0
        If MyFlag Then
            MyDataSourceQuery = New PivotGraphQuery
            MyDataSourceQuery.Caption = String.Empty
            MyDataSourceQuery.UniqueName = String.Empty
            MyDataSourceQuery.PanelID = MyPanel.ID
            MyDataSourceQuery.Tag = MyMeasures
            MenuMyGraphs.Tag = MyDataSourceQuery
        End If

    End Sub

    Private Sub OnRSBPivotGraph2D(ByVal MySender As Object,
                          ByVal e As System.EventArgs)

        Dim MySheet As CVReportSheet
        Dim MyFlag As Boolean

        MyFlag = MenuMyGraphs.Tag Is Nothing
        If (MyFlag) Then Exit Sub

        ' This compares exact types, so an instance of a type derived from PivotGraphQuery is
        ' ignored here.
        MyFlag = Not MenuMyGraphs.Tag.GetType() Is GetType(PivotGraphQuery)
        If MyFlag Then Exit Sub

        MySheet = DirectCast(LocalReportSheet, CVReportSheet)
        MyFlag = MySheet Is Nothing
        If MyFlag Then Exit Sub

        MySheet.CopyQueryToPanel(DirectCast(MenuMyGraphs.Tag, PivotGraphQuery), True)

    End Sub

    ''' <summary>
    ''' This is the 3D counterpart of PreparePivotGraph2dMenus, with no separator or choice entry.
    ''' The menu Tag holds the full measure collection whenever at least one measure is listed.
    ''' </summary>
    Private Sub PreparePivotGraph3DMenus(ByVal MyPivotTable As PivotTable)

        Dim MyPanel As SmartPanel
        Dim MyMeasures As PivotMeasures
        Dim MyMeasure As PivotMeasure
        Dim MyMeasureMenu As C1.Win.C1Ribbon.RibbonButton
        Dim MyMeasureQuery As PivotGraph3DQuery
        Dim MyPivotCellQuery As PivotGraph3DQuery
        Dim MyEnumerator As List(Of PivotMeasure).Enumerator
        Dim MyFlag As Boolean

        MenuMyGraphs3D.DropDownItems.Clear()
        MenuMyGraphs3D.Tag = Nothing

        MyPanel = DirectCast(ActivePanel, SmartPanel)
        MyFlag = MyPanel Is Nothing
        If MyFlag Then Exit Sub

        MyMeasures = MyPivotTable.TableMeasures
        MyFlag = MyMeasures Is Nothing
        If MyFlag Then Exit Sub

        MyFlag = MyMeasures.Count <= 0
        If MyFlag Then Exit Sub

        For Each MyMeasure In MyMeasures
            MyMeasureMenu = New C1.Win.C1Ribbon.RibbonButton(MyMeasure.Name)
            MyMeasureMenu.SmallImage = Me.ImageList16.Images(77)

            MyMeasureQuery = New PivotGraph3DQuery
            MyMeasureQuery.Caption = MyMeasure.Name
            MyMeasureQuery.UniqueName = MyMeasure.Name
            MyMeasureQuery.PanelID = MyPanel.ID
            MyMeasureQuery.Tag = MyMeasure
            MyMeasureMenu.Tag = MyMeasureQuery

            AddHandler MyMeasureMenu.Click, AddressOf OnAddGraphToPanel
            MenuMyGraphs3D.DropDownItems.Add(MyMeasureMenu)
        Next

        MyFlag = MenuMyGraphs3D.DropDownItems.Count > 0
        If MyFlag Then
            MyPivotCellQuery = New PivotGraph3DQuery
            MyPivotCellQuery.Caption = String.Empty
            MyPivotCellQuery.UniqueName = String.Empty
            MyPivotCellQuery.PanelID = MyPanel.ID
            MyPivotCellQuery.Tag = MyMeasures
            MenuMyGraphs3D.Tag = MyPivotCellQuery
        End If

    End Sub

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

#End Region

End Class
