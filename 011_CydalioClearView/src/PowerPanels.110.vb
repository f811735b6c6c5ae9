' Builds the ribbon controls for choosing pivot styles and table styles, then fills the
' RGSelectedField group to suit whichever table is active. The style labels and buttons are
' created only on the first call, when RLSelectedStyleTable is still Nothing. The table-style
' gallery is built separately, the first time the RTPivotTable tab is visible while RGTableStyles
' is still empty. Each cell-style button stores a PivotTableStyles value in its Tag and shares the
' OnSelectedPivotStyle handler. The gallery items and the save and load buttons share
' OnRGTTableStyle. Every call rebuilds the contents of RGSelectedField from these stored form
' fields, so the controls must exist before that last step runs.
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon
Imports C1.C1Excel
Imports C1.Win.C1Report.Design
Imports C1.Win.C1Report
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Design

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.SQL
Imports Lormetro.Client.Services
Imports Cydalio.Win.Connection
Imports C1.Win.C1Input.Design

Imports C1.Win.C1Report.Export
Imports C1.Win.C1Report.Export.BuiltIn
Imports Cydalio.Win.Controls.Design
Imports Cydalio.Common.Dialogs
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Lormetro.Client
Imports C1FlexGridPrinter = C1.Win.C1FlexGrid

Imports Cydalio.Solutions
Imports Cydalio.ClearView.Domain
Imports Cydalio.ClearView.Infrastructure
Imports Lormetro.Client.Client
Imports Cydalio.Win.Controls.CSharp
Imports C1.Win.C1Chart
Imports Cydalio.ClearView.Repositories
Imports Cydalio.Solutions.Repositories


Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Called again whenever the menus may need refreshing: the two creation blocks skip themselves
    ''' once done, while the final Select Case runs on every call.
    ''' </summary>
    Private Sub PreparePivotTableStyleMenus()
        ' This one label stands in for every label and button in the block, because they are all
        ' created together. Later calls skip the block, so each control is created once and its
        ' Click handler is attached once.
        If RLSelectedStyleTable Is Nothing Then
            RLSelectedStyleTable = New RibbonLabel()
            RLSelectedStyleData = New RibbonLabel()
            RLSelectedStyleTotal = New RibbonLabel()
            RLSelectedStyleOptions = New RibbonLabel()
            RBStlyeAxisRow = New RibbonButton()
            RBStlyeAxisColumn = New RibbonButton()
            RBStyleDataCell = New RibbonButton()
            RBStlyeAxisRowTotal = New RibbonButton()
            RBStlyeAxisColumnTotal = New RibbonButton()
            RBStyleDataCellRowTotal = New RibbonButton()
            RBStyleDataCellColumnTotal = New RibbonButton()
            RBStyleMore = New RibbonButton()

            ' Several Name strings differ from their field names. For example, RBStyleDataCell is
            ' named "RBStyleCell" and RBStlyeAxisRowTotal is named "RBStlyeAxisRowParent". Any
            ' lookup by Name must use the string given here, not the field name.
            RLSelectedStyleTable.Name = "RLSelectedStyleTable"
            RLSelectedStyleTable.Text = My.Resources.PivotStyleTable
            RBStlyeAxisRow.Name = "RBStlyeAxisRow"
            RBStlyeAxisRow.Text = My.Resources.PivotStyleAxisRow
            RBStlyeAxisColumn.Name = "RBStlyeAxisColumn"
            RBStlyeAxisColumn.Text = My.Resources.PivotStyleAxisColumn
            RLSelectedStyleData.Name = "RLSelectedStyleData"
            RLSelectedStyleData.Text = My.Resources.PivotStyleData
            RBStyleDataCell.Name = "RBStyleCell"
            RBStyleDataCell.Text = My.Resources.PivotStyleDataCell
            RLSelectedStyleTotal.Name = "RLSelectedStyleTotal"
            RLSelectedStyleTotal.Text = My.Resources.PivotStyleTotal
            RBStlyeAxisRowTotal.Name = "RBStlyeAxisRowParent"
            RBStlyeAxisRowTotal.Text = My.Resources.PivotStyleAxisRowTotal
            RBStlyeAxisColumnTotal.Name = "RBStlyeAxisColumnParent"
            RBStlyeAxisColumnTotal.Text = My.Resources.PivotStyleAxisColumnTotal
            RBStyleDataCellRowTotal.Name = "RBStyleCellParentRow"
            RBStyleDataCellRowTotal.Text = My.Resources.PivotStyleDataCellRowTotal
            RBStyleDataCellColumnTotal.Name = "RBStyleCellParentColumn"
            RBStyleDataCellColumnTotal.Text = My.Resources.PivotStyleDataCellColumnTotal
            RLSelectedStyleOptions.Name = "RLSelectedStyleOptions"
            RLSelectedStyleOptions.Text = My.Resources.PivotStyleOptions
            RBStyleMore.Name = "RBStlyeMore"
            ' The ellipsis is added to the resource text here rather than stored in the resource.
            RBStyleMore.Text = My.Resources.PivotStyleMore & "..."

            ' The Tag carries the PivotTableStyles value each button stands for. RBStyleMore gets
            ' no Tag, because it goes to its own handler and not to OnSelectedPivotStyle.
            RBStlyeAxisRow.Tag = PivotTableStyles.AxisRow
            RBStlyeAxisColumn.Tag = PivotTableStyles.AxisColumn
            RBStyleDataCell.Tag = PivotTableStyles.DataCell
            RBStlyeAxisRowTotal.Tag = PivotTableStyles.AxisRowTotal
            RBStlyeAxisColumnTotal.Tag = PivotTableStyles.AxisColumnTotal
            RBStyleDataCellRowTotal.Tag = PivotTableStyles.DataCellRowTotal
            RBStyleDataCellColumnTotal.Tag = PivotTableStyles.DataCellColumnTotal

            ' All seven cell-style buttons share one handler. A new style button needs both a Tag
            ' and an AddHandler line like these, or its clicks carry no style or are never
            ' handled.
            AddHandler RBStlyeAxisRow.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStlyeAxisColumn.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStyleDataCell.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStlyeAxisRowTotal.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStlyeAxisColumnTotal.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStyleDataCellRowTotal.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStyleDataCellColumnTotal.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStyleMore.Click, New System.EventHandler(AddressOf OnPivotStyleMore)

            ' The rank-trend controls sit inside the same one-time block, so they too are built
            ' only on the first call. The pivot layout never shows them.
            RLSelectedStyleRank = New RibbonLabel()
            RLSelectedStyleRankData = New RibbonLabel()
            RLSelectedStyleRankGraph = New RibbonLabel()
            RBStlyeRankAbsolute = New RibbonButton()
            RBStlyeRankRelative = New RibbonButton()
            RBStlyeRankMin = New RibbonButton()
            RBStlyeRankMax = New RibbonButton()
            RBStlyeRankOut = New RibbonButton()
            RBStlyeRankDataTrend = New RibbonButton()
            RBStlyeRankDataActual = New RibbonButton()
            RBStlyeRankRankGraph = New RibbonButton()
            RBStlyeRankDataGraph = New RibbonButton()

            RLSelectedStyleRank.Name = "RLSelectedStyleRank"
            RLSelectedStyleRank.Text = My.Resources.PivotStyleRank
            RLSelectedStyleRankData.Name = "RLSelectedStyleRankData"
            ' The data caption reuses the PivotStyleData resource that the pivot layout also uses,
            ' so the Data label reads the same in both layouts.
            RLSelectedStyleRankData.Text = My.Resources.PivotStyleData
            RLSelectedStyleRankGraph.Name = "RLSelectedStyleRankGraph"
            ' Unlike most captions in this method, this text and the Absolute, Relative, Outside,
            ' Trend and Actual captions are literal strings, not My.Resources entries. They
            ' therefore do not change with the loaded resource set.
            RLSelectedStyleRankGraph.Text = "Cell Graph"
            RBStlyeRankAbsolute.Name = "RBStlyeRankAbsolute"
            RBStlyeRankAbsolute.Text = "Absolute"
            RBStlyeRankRelative.Name = "RBStlyeRankRelative"
            RBStlyeRankRelative.Text = "Relative"
            RBStlyeRankMin.Name = "RBStlyeRankMin"
            RBStlyeRankMin.Text = My.Resources.PivotStyleRankMin
            RBStlyeRankMax.Name = "RBStlyeRankMax"
            RBStlyeRankMax.Text = My.Resources.PivotStyleRankMax
            RBStlyeRankOut.Name = "RBStlyeRankOut"
            RBStlyeRankOut.Text = "Outside"
            RBStlyeRankDataTrend.Name = "RBStlyeRankDataTrend"
            RBStlyeRankDataTrend.Text = "Trend"
            RBStlyeRankDataActual.Name = "RBStlyeRankDataActual"
            RBStlyeRankDataActual.Text = "Actual"
            RBStlyeRankRankGraph.Name = "RBStlyeRankRankGraph"
            RBStlyeRankRankGraph.Text = My.Resources.PivotStyleRank
            RBStlyeRankDataGraph.Name = "RBStlyeRankDataGraph"
            RBStlyeRankDataGraph.Text = My.Resources.PivotStyleData

            ' Each rank button maps to its own PivotTableStyles value. The shared
            ' OnSelectedPivotStyle handler gets the same kind of Tag as the pivot cell-style
            ' buttons.
            RBStlyeRankAbsolute.Tag = PivotTableStyles.RankAbsolute
            RBStlyeRankRelative.Tag = PivotTableStyles.RankRelative
            RBStlyeRankMin.Tag = PivotTableStyles.RankMin
            RBStlyeRankMax.Tag = PivotTableStyles.RankMax
            RBStlyeRankOut.Tag = PivotTableStyles.RankOut
            RBStlyeRankDataTrend.Tag = PivotTableStyles.RankDataTrend
            RBStlyeRankDataActual.Tag = PivotTableStyles.RankDataActual
            RBStlyeRankRankGraph.Tag = PivotTableStyles.RankGraph
            RBStlyeRankDataGraph.Tag = PivotTableStyles.RankDataGraph

            ' These nine rank handlers are attached in the same one-time block as the pivot ones,
            ' so a second call attaches none.
            AddHandler RBStlyeRankAbsolute.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStlyeRankRelative.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStlyeRankMin.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStlyeRankMax.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStlyeRankOut.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStlyeRankDataTrend.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStlyeRankDataActual.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStlyeRankRankGraph.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)
            AddHandler RBStlyeRankDataGraph.Click, New System.EventHandler(AddressOf OnSelectedPivotStyle)

            ' Runs only on the first build, after every label and button above has been created
            ' and tagged.
            SetPivotStyleMenus()
        End If

        ' This check is separate from the one above. If the pivot tab is hidden on the first call,
        ' the gallery is built on a later call once the tab is visible. Once RGTableStyles holds
        ' items, the block is skipped, so the gallery is never added twice.
        If RTPivotTable.Visible AndAlso RGTableStyles.Items.Count = 0 Then
            RGGalleryTableStyle = New RibbonGallery()
            RGT_TableStyle1 = New RibbonGalleryItem()
            RGT_TableStyle2 = New RibbonGalleryItem()
            RGT_TableStyle3 = New RibbonGalleryItem()
            RGT_TableStyle4 = New RibbonGalleryItem()
            RGT_TableStyle5 = New RibbonGalleryItem()
            RGT_TableStyle6 = New RibbonGalleryItem()
            RGT_TableStyle7 = New RibbonGalleryItem()
            RGT_TableStyle8 = New RibbonGalleryItem()
            RGT_TableStyle9 = New RibbonGalleryItem()
            RGT_TableStyle10 = New RibbonGalleryItem()
            RBTableStyleSave = New RibbonButton()
            RBTableStyleLoad = New RibbonButton()

            ' The order of Add calls sets the order on screen: the gallery, then a separator, then
            ' Save, then Load.
            RGTableStyles.Items.Add(RGGalleryTableStyle)
            RGTableStyles.Items.Add(New RibbonSeparator())
            RGTableStyles.Items.Add(RBTableStyleSave)
            RGTableStyles.Items.Add(RBTableStyleLoad)
            RGTableStyles.Name = "RGTableStyles"
            RGTableStyles.Text = My.Resources.TableStyles

            RGGalleryTableStyle.Items.Add(RGT_TableStyle1)
            RGGalleryTableStyle.Items.Add(RGT_TableStyle2)
            RGGalleryTableStyle.Items.Add(RGT_TableStyle3)
            RGGalleryTableStyle.Items.Add(RGT_TableStyle4)
            RGGalleryTableStyle.Items.Add(RGT_TableStyle5)
            RGGalleryTableStyle.Items.Add(RGT_TableStyle6)
            RGGalleryTableStyle.Items.Add(RGT_TableStyle7)
            RGGalleryTableStyle.Items.Add(RGT_TableStyle8)
            RGGalleryTableStyle.Items.Add(RGT_TableStyle9)
            RGGalleryTableStyle.Items.Add(RGT_TableStyle10)
            ' Each item is 42 by 40 pixels. With VisibleItems set to 5, only five of the ten
            ' styles show in the ribbon row at once, and the rest are reached by scrolling or
            ' dropping down the gallery.
            RGGalleryTableStyle.ItemSize = New System.Drawing.Size(42, 40)
            RGGalleryTableStyle.Name = "RGGalleryTableStyle"
            RGGalleryTableStyle.VisibleItems = 5

            ' Only items one to six get a tooltip. Items seven to ten are given a Name only.
            RGT_TableStyle1.Name = "RGT_TableStyle1"
            RGT_TableStyle1.ToolTip = "Table Style 1"
            RGT_TableStyle2.Name = "RGT_TableStyle2"
            RGT_TableStyle2.ToolTip = "Table Style 2"
            RGT_TableStyle3.Name = "RGT_TableStyle3"
            RGT_TableStyle3.ToolTip = "Table Style 3"
            RGT_TableStyle4.Name = "RGT_TableStyle4"
            RGT_TableStyle4.ToolTip = "Table Style 4"
            RGT_TableStyle5.Name = "RGT_TableStyle5"
            RGT_TableStyle5.ToolTip = "Table Style 5"
            RGT_TableStyle6.Name = "RGT_TableStyle6"
            RGT_TableStyle6.ToolTip = "Table Style 6"
            RGT_TableStyle7.Name = "RGT_TableStyle7"
            RGT_TableStyle8.Name = "RGT_TableStyle8"
            RGT_TableStyle9.Name = "RGT_TableStyle9"
            RGT_TableStyle10.Name = "RGT_TableStyle10"

            RBTableStyleSave.Name = "RBTableStyleSave"
            ' The save button borrows its image from the existing RBSave button, so RBSave must
            ' already hold its image when this runs. The load button gets no image.
            RBTableStyleSave.SmallImage = RBSave.SmallImage
            RBTableStyleSave.Text = My.Resources.TableStyleSave
            RBTableStyleLoad.Name = "RBTableStyleLoad"
            RBTableStyleLoad.Text = My.Resources.TableStyleLoad

            ' Gallery item n uses image index 30 + n. For example, RGT_TableStyle4 gets index 34
            ' and RGT_TableStyle10 gets index 40. ImageList32 therefore needs at least 41 images,
            ' or the indexer throws.
            RGT_TableStyle1.LargeImage = ImageList32.Images(31)
            RGT_TableStyle2.LargeImage = ImageList32.Images(32)
            RGT_TableStyle3.LargeImage = ImageList32.Images(33)
            RGT_TableStyle4.LargeImage = ImageList32.Images(34)
            RGT_TableStyle5.LargeImage = ImageList32.Images(35)
            RGT_TableStyle6.LargeImage = ImageList32.Images(36)
            RGT_TableStyle7.LargeImage = ImageList32.Images(37)
            RGT_TableStyle8.LargeImage = ImageList32.Images(38)
            RGT_TableStyle9.LargeImage = ImageList32.Images(39)
            RGT_TableStyle10.LargeImage = ImageList32.Images(40)

            ' All ten gallery items and the save and load buttons go to OnRGTTableStyle. None of
            ' them has a Tag, so the handler has only the sender object to tell them apart.
            AddHandler RGT_TableStyle1.Click, New System.EventHandler(AddressOf OnRGTTableStyle)
            AddHandler RGT_TableStyle2.Click, New System.EventHandler(AddressOf OnRGTTableStyle)
            AddHandler RGT_TableStyle3.Click, New System.EventHandler(AddressOf OnRGTTableStyle)
            AddHandler RGT_TableStyle4.Click, New System.EventHandler(AddressOf OnRGTTableStyle)
            AddHandler RGT_TableStyle5.Click, New System.EventHandler(AddressOf OnRGTTableStyle)
            AddHandler RGT_TableStyle6.Click, New System.EventHandler(AddressOf OnRGTTableStyle)
            AddHandler RGT_TableStyle7.Click, New System.EventHandler(AddressOf OnRGTTableStyle)
            AddHandler RGT_TableStyle8.Click, New System.EventHandler(AddressOf OnRGTTableStyle)
            AddHandler RGT_TableStyle9.Click, New System.EventHandler(AddressOf OnRGTTableStyle)
            AddHandler RGT_TableStyle10.Click, New System.EventHandler(AddressOf OnRGTTableStyle)
            AddHandler RBTableStyleSave.Click, New System.EventHandler(AddressOf OnRGTTableStyle)
            AddHandler RBTableStyleLoad.Click, New System.EventHandler(AddressOf OnRGTTableStyle)
        End If

        ' The group is emptied on every call and refilled with the existing control objects, not
        ' new ones. Switching between a pivot table and a rank-trend table therefore swaps the
        ' visible buttons without leaving leftovers.
        RGSelectedField.Items.Clear()
        ' Select Case True runs only the first case whose test is True. If both tables are set,
        ' the pivot layout wins. If neither is set, the group stays empty after the Clear above.
        Select Case True
            ' The pivot layout shows the table-axis, data-cell, totals and options groups, each
            ' headed by its label.
            Case Not Me.PivotTable Is Nothing
                RGSelectedField.Items.Add(RLSelectedStyleTable)
                RGSelectedField.Items.Add(RBStlyeAxisRow)
                RGSelectedField.Items.Add(RBStlyeAxisColumn)
                RGSelectedField.Items.Add(RLSelectedStyleData)
                RGSelectedField.Items.Add(RBStyleDataCell)
                RGSelectedField.Items.Add(RLSelectedStyleTotal)
                RGSelectedField.Items.Add(RBStlyeAxisRowTotal)
                RGSelectedField.Items.Add(RBStlyeAxisColumnTotal)
                RGSelectedField.Items.Add(RBStyleDataCellRowTotal)
                RGSelectedField.Items.Add(RBStyleDataCellColumnTotal)
                RGSelectedField.Items.Add(RLSelectedStyleOptions)
                RGSelectedField.Items.Add(RBStyleMore)
            ' The rank-trend layout reuses the same table label, axis buttons and options label,
            ' and the same More button, as the pivot layout. The rank, data and graph sections
            ' take the place of the data-cell and totals sections.
            Case Not Me.RankTrendTable Is Nothing
                RGSelectedField.Items.Add(RLSelectedStyleTable)
                RGSelectedField.Items.Add(RBStlyeAxisRow)
                RGSelectedField.Items.Add(RBStlyeAxisColumn)
                RGSelectedField.Items.Add(RLSelectedStyleRank)
                RGSelectedField.Items.Add(RBStlyeRankAbsolute)
                RGSelectedField.Items.Add(RBStlyeRankRelative)
                RGSelectedField.Items.Add(RBStlyeRankMin)
                RGSelectedField.Items.Add(RBStlyeRankMax)
                RGSelectedField.Items.Add(RBStlyeRankOut)
                RGSelectedField.Items.Add(RLSelectedStyleRankData)
                ' Actual is placed before Trend here, although Trend was created first. Only the
                ' order of Add calls decides the order shown.
                RGSelectedField.Items.Add(RBStlyeRankDataActual)
                RGSelectedField.Items.Add(RBStlyeRankDataTrend)
                RGSelectedField.Items.Add(RLSelectedStyleRankGraph)
                RGSelectedField.Items.Add(RBStlyeRankRankGraph)
                RGSelectedField.Items.Add(RBStlyeRankDataGraph)
                RGSelectedField.Items.Add(RLSelectedStyleOptions)
                RGSelectedField.Items.Add(RBStyleMore)
        End Select
    End Sub

End Class
