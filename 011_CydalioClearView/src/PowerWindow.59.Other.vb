' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.59.vb.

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

    ''' <summary>
    ''' Rebuilds the MenuMyGraphs drop-down from the pivot table's measures, with one button per
    ''' measure, and routes every button to OnAddGraphToPanel. Items and the menu Tag are cleared
    ''' before any check. An early exit therefore leaves an empty, untagged menu and never stale
    ''' entries. The method exits early when there is no active SmartPanel, when TableMeasures is
    ''' Nothing, or when it holds zero measures.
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

        ' DirectCast gives Nothing when ActivePanel is Nothing, which the next check catches; a
        ' panel of any other type throws an InvalidCastException here instead.
        MyPanel = DirectCast(ActivePanel, SmartPanel)
        MyFlag = MyPanel Is Nothing
        If MyFlag Then Exit Sub

        MyMeasures = MyPivotTable.TableMeasures
        MyFlag = MyMeasures Is Nothing
        If MyFlag Then Exit Sub

        MyFlag = MyMeasures.Count <= 0
        If MyFlag Then Exit Sub

        ' The button Tag holds a query whose Caption and UniqueName are both the measure name and
        ' whose Tag is the measure object itself. This lets the shared click handler recover the
        ' measure from the sender alone.
        For Each MyMeasure In MyMeasures
            MyMeasureMenu = New C1.Win.C1Ribbon.RibbonButton(MyMeasure.Name)
            ' Every measure button, here and in the 3D builder, uses image 77 of ImageList16.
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

        ' The separator and the "choose..." entry are added only when at least two measure buttons
        ' exist; with a single measure the count is 1 and this block is skipped.
        MyFlag = MenuMyGraphs.DropDownItems.Count > 1
        If MyFlag Then
            MenuMyGraphs.DropDownItems.Add(New C1.Win.C1Ribbon.RibbonSeparator)

            MyMenuOlapQuery = New C1.Win.C1Ribbon.RibbonButton(My.Resources.CHOOSE & "...")

            ' This query differs from the single-measure ones: its Caption and UniqueName are
            ' empty and its Tag is the whole measure collection.
            MyPivotCellQuery = New PivotGraphQuery
            MyPivotCellQuery.Caption = String.Empty
            MyPivotCellQuery.UniqueName = String.Empty
            MyPivotCellQuery.PanelID = MyPanel.ID
            MyPivotCellQuery.Tag = MyMeasures
            MyMenuOlapQuery.Tag = MyPivotCellQuery

            AddHandler MyMenuOlapQuery.Click, AddressOf OnAddGraphToPanel
            MenuMyGraphs.DropDownItems.Add(MyMenuOlapQuery)
        End If

        ' This is always true here, because the measures were non-empty and each one added a
        ' button. The menu itself is tagged with a whole-collection query of the same shape as the
        ' choose entry's.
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

    ''' <summary>
    ''' Builds MenuMyGraphs3D the same way with PivotGraph3DQuery, under the same early exits. It
    ''' adds only the per-measure buttons, with no separator or choose entry, plus a
    ''' whole-collection query on the menu Tag.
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

        ' Count is at least one here, for the same reason as in the 2D builder, because every
        ' measure produced a button.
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

End Class
