' Builds, on first use, the ribbon labels and buttons of the table style drop-down and the
' table-style gallery, then fills the drop-down with the entries that fit the active view.
' PreparePivotTableStyleMenus creates the controls and tags each style button with a
' PivotTableStyles value. It routes their clicks to OnSelectedPivotStyle, OnPivotStyleMore or
' OnRGTTableStyle, and on that first pass also calls PrepareStyleMenuItems. Gallery items are
' built separately, only once the style tab is visible and its group is still empty. Every call
' clears RMTableStyle and refills it from whichever of PivotTable or RankTrendTable is set, with
' PivotTable taking precedence.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements IPivotTableEvents, ISQLTableEvents, BIAnalysis.Segmentation.ISegmentationControlEvents, IStatusBar, IRankTrendTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IPivotGraph3DEvents, IPivotGraphEvents, ISmartPanel, IExplorers, Common.ILicense, IExecuteDocuments, ICurrentObjects, IImageList, ISuperToolTip, Cydalio.Common.ILocalization, Cydalio.Common.IColorSchema

#Region "Private Methods"

    ''' <summary>
    ''' Safe to call repeatedly: both creation blocks are guarded, so controls are built and
    ''' handlers attached at most once, while the last step rebuilds the drop-down contents every
    ''' time to match the current view.
    ''' </summary>
    Private Sub PreparePivotTableStyleMenus()
        'Pivot Smart QT
        If Me.RLSelectedStyleTable Is Nothing Then
            'styles
            RLSelectedStyleTable = New RibbonLabel
            ' The null test above checks only RLSelectedStyleTable, so every control in this block
            ' is created together on the first call and reused afterwards; the AddHandler lines
            ' below therefore run once per button and clicks never fire a handler twice.
            RLSelectedStyleData = New RibbonLabel
            RLSelectedStyleTotal = New RibbonLabel
            RLSelectedStyleOptions = New RibbonLabel
            RBStlyeAxisRow = New RibbonButton
            RBStlyeAxisColumn = New RibbonButton
            RBStyleDataCell = New RibbonButton
            RBStlyeAxisRowTotal = New RibbonButton
            RBStlyeAxisColumnTotal = New RibbonButton
            RBStyleDataCellRowTotal = New RibbonButton
            RBStyleDataCellColumnTotal = New RibbonButton
            RBStyleMore = New RibbonButton

            ' Labels act as section headings inside the drop-down and buttons are the selectable
            ' entries; the order in which they appear is set later by the Select Case, not here.
            Me.RLSelectedStyleTable.Name = "RLSelectedStyleTable"
            Me.RLSelectedStyleTable.Text = "Table"
            Me.RBStlyeAxisRow.Name = "RBStlyeAxisRow"
            Me.RBStlyeAxisRow.Text = "Total row header"
            Me.RBStlyeAxisColumn.Name = "RBStlyeAxisColumn"
            Me.RBStlyeAxisColumn.Text = "Total column header"
            Me.RLSelectedStyleData.Name = "RLSelectedStyleData"
            Me.RLSelectedStyleData.Text = "All"
            ' Several Name strings differ from their field names, for example RBStyleDataCell is
            ' named "RBStyleCell" and RBStlyeAxisRowTotal is named "RBStlyeAxisRowParent", so
            ' anything that looks controls up by Name must use the strings given here.
            Me.RBStyleDataCell.Name = "RBStyleCell"
            Me.RBStyleDataCell.Text = "Cells with values"
            Me.RLSelectedStyleTotal.Name = "RLSelectedStyleTotal"
            Me.RLSelectedStyleTotal.Text = "Cells with values"
            Me.RBStlyeAxisRowTotal.Name = "RBStlyeAxisRowParent"
            Me.RBStlyeAxisRowTotal.Text = "Parent row header"
            Me.RBStlyeAxisColumnTotal.Name = "RBStlyeAxisColumnParent"
            Me.RBStlyeAxisColumnTotal.Text = "Parent column header"
            Me.RBStyleDataCellRowTotal.Name = "RBStyleCellParentRow"
            Me.RBStyleDataCellRowTotal.Text = "Grand row total"
            Me.RBStyleDataCellColumnTotal.Name = "RBStyleCellParentColumn"
            Me.RBStyleDataCellColumnTotal.Text = "Grand column total"
            Me.RLSelectedStyleOptions.Name = "RLSelectedStyleOptions"
            Me.RLSelectedStyleOptions.Text = "More..."
            Me.RBStyleMore.Name = "RBStlyeMore"
            ' The concatenation yields the caption "...".
            Me.RBStyleMore.Text = "" & "..."

            ' Tag is the only per-button data set on these entries, so it is what tells apart the
            ' buttons that share OnSelectedPivotStyle. RBStyleMore gets no Tag and is wired to its
            ' own handler, OnPivotStyleMore, instead.
            Me.RBStlyeAxisRow.Tag = PivotTableStyles.RowHeader
            Me.RBStlyeAxisColumn.Tag = PivotTableStyles.ColumnHeader
            Me.RBStyleDataCell.Tag = PivotTableStyles.Data
            Me.RBStlyeAxisRowTotal.Tag = PivotTableStyles.RowHeaderParent
            Me.RBStlyeAxisColumnTotal.Tag = PivotTableStyles.ColumnHeaderParent
            Me.RBStyleDataCellRowTotal.Tag = PivotTableStyles.DataRowTotal
            Me.RBStyleDataCellColumnTotal.Tag = PivotTableStyles.DataColumnTotal

            ' All seven tagged table buttons share one handler; adding a new style entry means
            ' creating it, tagging it with a PivotTableStyles value and attaching it here.
            AddHandler Me.RBStlyeAxisRow.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeAxisColumn.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStyleDataCell.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeAxisRowTotal.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeAxisColumnTotal.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStyleDataCellRowTotal.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStyleDataCellColumnTotal.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStyleMore.Click, AddressOf OnPivotStyleMore

            ' Second set of controls, used only in the rank/trend layout of the drop-down; they
            ' are created in the same first-call block so the rank entries are ready even if a
            ' pivot table is active now.
            RLSelectedStyleRank = New RibbonLabel
            RLSelectedStyleRankData = New RibbonLabel
            RLSelectedStyleRankGraph = New RibbonLabel
            RBStlyeRankAbsolute = New RibbonButton
            RBStlyeRankRelative = New RibbonButton
            RBStlyeRankMin = New RibbonButton
            RBStlyeRankMax = New RibbonButton
            RBStlyeRankOut = New RibbonButton
            RBStlyeRankDataTrend = New RibbonButton
            RBStlyeRankDataActual = New RibbonButton
            RBStlyeRankRankGraph = New RibbonButton
            RBStlyeRankDataGraph = New RibbonButton

            Me.RLSelectedStyleRank.Name = "RLSelectedStyleRank"
            Me.RLSelectedStyleRank.Text = "Rank calculation for table cells"
            Me.RLSelectedStyleRankData.Name = "RLSelectedStyleRankData"
            Me.RLSelectedStyleRankData.Text = "Both"
            Me.RLSelectedStyleRankGraph.Name = "RLSelectedStyleRankGraph"
            Me.RLSelectedStyleRankGraph.Text = "Cell Graph"
            Me.RBStlyeRankAbsolute.Name = "RBStlyeRankAbsolute"
            Me.RBStlyeRankAbsolute.Text = "Absolute"
            Me.RBStlyeRankRelative.Name = "RBStlyeRankRelative"
            Me.RBStlyeRankRelative.Text = "Relative"
            Me.RBStlyeRankMin.Name = "RBStlyeRankMin"
            ' Min and Max get empty captions here, so only their Tags, RankMin and RankMax,
            ' distinguish them.
            Me.RBStlyeRankMin.Text = ""
            Me.RBStlyeRankMax.Name = "RBStlyeRankMax"
            Me.RBStlyeRankMax.Text = ""
            Me.RBStlyeRankOut.Name = "RBStlyeRankOut"
            Me.RBStlyeRankOut.Text = "Outside"
            Me.RBStlyeRankDataTrend.Name = "RBStlyeRankDataTrend"
            Me.RBStlyeRankDataTrend.Text = "Trend"
            Me.RBStlyeRankDataActual.Name = "RBStlyeRankDataActual"
            Me.RBStlyeRankDataActual.Text = "Actual"
            Me.RBStlyeRankRankGraph.Name = "RBStlyeRankRankGraph"
            Me.RBStlyeRankRankGraph.Text = "Describes visually the rank relationship proportion."
            Me.RBStlyeRankDataGraph.Name = "RBStlyeRankDataGraph"
            Me.RBStlyeRankDataGraph.Text = "Describes visually the table values relationship proportion."

            ' Nine rank entries, each mapped to its own PivotTableStyles value and, below, to the
            ' same OnSelectedPivotStyle handler as the table entries.
            Me.RBStlyeRankAbsolute.Tag = PivotTableStyles.RankAbsolute
            Me.RBStlyeRankRelative.Tag = PivotTableStyles.RankRelative
            Me.RBStlyeRankMin.Tag = PivotTableStyles.RankMin
            Me.RBStlyeRankMax.Tag = PivotTableStyles.RankMax
            Me.RBStlyeRankOut.Tag = PivotTableStyles.RankOut
            Me.RBStlyeRankDataTrend.Tag = PivotTableStyles.RankDataTrend
            Me.RBStlyeRankDataActual.Tag = PivotTableStyles.RankDataActual
            Me.RBStlyeRankRankGraph.Tag = PivotTableStyles.RankRankGraph
            Me.RBStlyeRankDataGraph.Tag = PivotTableStyles.RankDataGraph

            AddHandler Me.RBStlyeRankAbsolute.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeRankRelative.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeRankMin.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeRankMax.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeRankOut.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeRankDataTrend.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeRankDataActual.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeRankRankGraph.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeRankDataGraph.Click, AddressOf OnSelectedPivotStyle

            ' Runs only on the first call, after every button above exists and carries its Tag.
            Me.PrepareStyleMenuItems()
        End If

        ' Both conditions must hold: if the style tab is hidden the gallery is not built, and a
        ' later call made while it is visible builds it then. Once the group holds its four items
        ' the count is no longer zero, so the gallery is created only once.
        If Me.RTStyle.Visible AndAlso Me.RGTableStyles.Items.Count = 0 Then
            RGGalleryTableStyle = New RibbonGallery
            RGT_TableStyle1 = New RibbonGalleryItem
            RGT_TableStyle2 = New RibbonGalleryItem
            RGT_TableStyle3 = New RibbonGalleryItem
            RGT_TableStyle4 = New RibbonGalleryItem
            RGT_TableStyle5 = New RibbonGalleryItem
            RGT_TableStyle6 = New RibbonGalleryItem
            RGT_TableStyle7 = New RibbonGalleryItem
            RGT_TableStyle8 = New RibbonGalleryItem
            RGT_TableStyle9 = New RibbonGalleryItem
            RGT_TableStyle10 = New RibbonGalleryItem
            RBTableStyleSave = New RibbonButton
            RBTableStyleLoad = New RibbonButton

            ' Group layout, top to bottom: the style gallery, a separator, then the save and load
            ' buttons.
            Me.RGTableStyles.Items.Add(RGGalleryTableStyle)
            Me.RGTableStyles.Items.Add(New RibbonSeparator)
            Me.RGTableStyles.Items.Add(RBTableStyleSave)
            Me.RGTableStyles.Items.Add(RBTableStyleLoad)
            Me.RGTableStyles.Name = "RGTableStyles"
            Me.RGTableStyles.Text = ""

            Me.RGGalleryTableStyle.Items.Add(RGT_TableStyle1)
            Me.RGGalleryTableStyle.Items.Add(RGT_TableStyle2)
            Me.RGGalleryTableStyle.Items.Add(RGT_TableStyle3)
            Me.RGGalleryTableStyle.Items.Add(RGT_TableStyle4)
            Me.RGGalleryTableStyle.Items.Add(RGT_TableStyle5)
            Me.RGGalleryTableStyle.Items.Add(RGT_TableStyle6)
            Me.RGGalleryTableStyle.Items.Add(RGT_TableStyle7)
            Me.RGGalleryTableStyle.Items.Add(RGT_TableStyle8)
            Me.RGGalleryTableStyle.Items.Add(RGT_TableStyle9)
            Me.RGGalleryTableStyle.Items.Add(RGT_TableStyle10)
            ' The gallery shows 5 of its 10 items at a time.
            Me.RGGalleryTableStyle.Size = New Size(42, 40)
            Me.RGGalleryTableStyle.Name = "RGGalleryTableStyle"
            Me.RGGalleryTableStyle.VisibleItems = 5

            Me.RGT_TableStyle1.Name = "RGT_TableStyle1"
            Me.RGT_TableStyle1.Text = "Table Style 1"
            Me.RGT_TableStyle2.Name = "RGT_TableStyle2"
            Me.RGT_TableStyle2.Text = "Table Style 2"
            Me.RGT_TableStyle3.Name = "RGT_TableStyle3"
            Me.RGT_TableStyle3.Text = "Table Style 3"
            Me.RGT_TableStyle4.Name = "RGT_TableStyle4"
            Me.RGT_TableStyle4.Text = "Table Style 4"
            Me.RGT_TableStyle5.Name = "RGT_TableStyle5"
            Me.RGT_TableStyle5.Text = "Table Style 5"
            Me.RGT_TableStyle6.Name = "RGT_TableStyle6"
            Me.RGT_TableStyle6.Text = "Table Style 6"
            Me.RGT_TableStyle7.Name = "RGT_TableStyle7"
            Me.RGT_TableStyle7.Text = "Table Style 7"
            Me.RGT_TableStyle8.Name = "RGT_TableStyle8"
            Me.RGT_TableStyle8.Text = "Table Style 8"
            Me.RGT_TableStyle9.Name = "RGT_TableStyle9"
            Me.RGT_TableStyle10.Name = "RGT_TableStyle10"

            ' Only the save button gets a small image from ToolImages.
            Me.RBTableStyleSave.Name = "RBTableStyleSave"
            Me.RBTableStyleSave.SmallImage = Me.ToolImages.Save
            Me.RBTableStyleSave.Text = "Save Table Style"
            Me.RBTableStyleLoad.Name = "RBTableStyleLoad"
            Me.RBTableStyleLoad.Text = "Load Table Style"

            ' Images at indices 31 through 40 of ImageListLarge map to styles 1 through 10, so
            ' that list must hold at least 41 images or these lookups fail.
            Me.RGT_TableStyle1.LargeImage = Me.ImageListLarge.Images(31)
            Me.RGT_TableStyle2.LargeImage = Me.ImageListLarge.Images(32)
            Me.RGT_TableStyle3.LargeImage = Me.ImageListLarge.Images(33)
            Me.RGT_TableStyle4.LargeImage = Me.ImageListLarge.Images(34)
            Me.RGT_TableStyle5.LargeImage = Me.ImageListLarge.Images(35)
            Me.RGT_TableStyle6.LargeImage = Me.ImageListLarge.Images(36)
            Me.RGT_TableStyle7.LargeImage = Me.ImageListLarge.Images(37)
            Me.RGT_TableStyle8.LargeImage = Me.ImageListLarge.Images(38)
            Me.RGT_TableStyle9.LargeImage = Me.ImageListLarge.Images(39)
            Me.RGT_TableStyle10.LargeImage = Me.ImageListLarge.Images(40)

            ' All ten gallery items plus the save and load buttons share OnRGTTableStyle, so that
            ' handler has to tell them apart from the sender it receives.
            AddHandler Me.RGT_TableStyle1.Click, AddressOf OnRGTTableStyle
            AddHandler Me.RGT_TableStyle2.Click, AddressOf OnRGTTableStyle
            AddHandler Me.RGT_TableStyle3.Click, AddressOf OnRGTTableStyle
            AddHandler Me.RGT_TableStyle4.Click, AddressOf OnRGTTableStyle
            AddHandler Me.RGT_TableStyle5.Click, AddressOf OnRGTTableStyle
            AddHandler Me.RGT_TableStyle6.Click, AddressOf OnRGTTableStyle
            AddHandler Me.RGT_TableStyle7.Click, AddressOf OnRGTTableStyle
            AddHandler Me.RGT_TableStyle8.Click, AddressOf OnRGTTableStyle
            AddHandler Me.RGT_TableStyle9.Click, AddressOf OnRGTTableStyle
            AddHandler Me.RGT_TableStyle10.Click, AddressOf OnRGTTableStyle
            AddHandler Me.RBTableStyleSave.Click, AddressOf OnRGTTableStyle
            AddHandler Me.RBTableStyleLoad.Click, AddressOf OnRGTTableStyle
        End If

        ' Cleared on every call so entries from the previous view are dropped and nothing is added
        ' twice; the controls themselves are kept and reused.
        Me.RMTableStyle.Items.Clear()

        ' Select Case True takes the first case whose condition is true. If both PivotTable and
        ' RankTrendTable are set, the pivot layout wins. If neither is set, the drop-down is left
        ' empty.
        Select Case True
            ' Pivot layout: header buttons under "Table", data cells under "All", parent and
            ' grand-total entries under the second "Cells with values" label, then the "More..."
            ' label with its button.
            Case Me.PivotTable IsNot Nothing
                Me.RMTableStyle.Items.Add(RLSelectedStyleTable)
                Me.RMTableStyle.Items.Add(RBStlyeAxisRow)
                Me.RMTableStyle.Items.Add(RBStlyeAxisColumn)
                Me.RMTableStyle.Items.Add(RLSelectedStyleData)
                Me.RMTableStyle.Items.Add(RBStyleDataCell)
                Me.RMTableStyle.Items.Add(RLSelectedStyleTotal)
                Me.RMTableStyle.Items.Add(RBStlyeAxisRowTotal)
                Me.RMTableStyle.Items.Add(RBStlyeAxisColumnTotal)
                Me.RMTableStyle.Items.Add(RBStyleDataCellRowTotal)
                Me.RMTableStyle.Items.Add(RBStyleDataCellColumnTotal)
                Me.RMTableStyle.Items.Add(RLSelectedStyleOptions)
                Me.RMTableStyle.Items.Add(RBStyleMore)

            ' Rank layout reuses the same row/column header instances and the More entries from
            ' the pivot layout, so their Tags and handlers behave identically here. It adds the
            ' rank, data and cell-graph sections in between.
            Case Me.RankTrendTable IsNot Nothing
                Me.RMTableStyle.Items.Add(RLSelectedStyleTable)
                Me.RMTableStyle.Items.Add(RBStlyeAxisRow)
                Me.RMTableStyle.Items.Add(RBStlyeAxisColumn)
                Me.RMTableStyle.Items.Add(RLSelectedStyleRank)
                Me.RMTableStyle.Items.Add(RBStlyeRankAbsolute)
                Me.RMTableStyle.Items.Add(RBStlyeRankRelative)
                Me.RMTableStyle.Items.Add(RBStlyeRankMin)
                Me.RMTableStyle.Items.Add(RBStlyeRankMax)
                Me.RMTableStyle.Items.Add(RBStlyeRankOut)
                Me.RMTableStyle.Items.Add(RLSelectedStyleRankData)
                Me.RMTableStyle.Items.Add(RBStlyeRankDataActual)
                Me.RMTableStyle.Items.Add(RBStlyeRankDataTrend)
                Me.RMTableStyle.Items.Add(RLSelectedStyleRankGraph)
                Me.RMTableStyle.Items.Add(RBStlyeRankRankGraph)
                Me.RMTableStyle.Items.Add(RBStlyeRankDataGraph)
                Me.RMTableStyle.Items.Add(RLSelectedStyleOptions)
                Me.RMTableStyle.Items.Add(RBStyleMore)

        End Select
    End Sub

#End Region

End Class
