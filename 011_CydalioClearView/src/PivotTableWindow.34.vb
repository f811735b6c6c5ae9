' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Ionic.Zip
Imports Cydalio.Common
Imports Cydalio.Win.Connection
Imports Cydalio.RepositoryServer
Imports Cydalio.Repositories
Imports Lormetro.Core.Framework
Imports Lormetro.Client.Framework
Imports Cydalio.Win.OLAP
Imports Cydalio.ClearView.Repository
Imports Cydalio.Win.Controls
Imports C1.C1Report
Imports Cydalio.Solutions
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Forms


Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region " Pivot Table Styles "


    ''' <summary>
    ''' Builds the pivot style menu and the table style gallery the first time each is found empty,
    ''' then on every call sets whether the style controls are enabled and finds a cell style to
    ''' show and apply. The cell style is looked up for the style kind held in RMPivotStyles.Tag,
    ''' with ROW used when that lookup gives nothing. Calling it again only repeats the status and
    ''' selection part, because both build blocks are skipped once their item lists are filled.
    ''' </summary>
    Private Sub PreparePivotTableStyles(ByVal MyPivotTable As PivotTable)
        'Pivot Table Styles:
        Dim MyCellStyle As CellStyle
        ' Holds the name of the cell style that was found. It stays empty when no style is found,
        ' and the caption is only replaced when it is not empty.
        Dim CurrentStyle As String
        Dim MyStyleName As String

        ' The menu is built only while it has no items, so the Click handlers below are attached
        ' once. If the items were cleared elsewhere, the next call would create new controls and
        ' attach new handlers to them.
        If Me.RMPivotStyles.Items.Count = 0 Then
            'Creating the style entries:
            Me.RLSelectedStyleTable = New RibbonLabel()
            Me.RLSelectedStyleData = New RibbonLabel()
            Me.RLSelectedStyleTotal = New RibbonLabel()
            Me.RLSelectedStyleOptions = New RibbonLabel()
            Me.RBStlyeAxisRow = New RibbonButton()
            Me.RBStlyeAxisColumn = New RibbonButton()
            Me.RBStlyeAxisBoth = New RibbonButton()
            Me.RBStyleDataCell = New RibbonButton()
            Me.RBStlyeAxisRowTotal = New RibbonButton()
            Me.RBStlyeAxisColumnTotal = New RibbonButton()
            Me.RBStyleDataCellRowTotal = New RibbonButton()
            Me.RBStyleDataCellColumnTotal = New RibbonButton()
            Me.RBStyleMore = New RibbonButton()

            'Table Style:
            Me.RLSelectedStyleTable.Name = "RLSelectedStyleTable"
            Me.RLSelectedStyleTable.Text = "Axis"

            'Axis styles:
            Me.RBStlyeAxisRow.Name = "RBStlyeAxisRow"
            Me.RBStlyeAxisRow.Text = "Row Axis"
            Me.RBStlyeAxisColumn.Name = "RBStlyeAxisColumn"
            Me.RBStlyeAxisColumn.Text = "Column Axis"
            Me.RBStlyeAxisBoth.Name = "RBStlyeAxisBoth"
            Me.RBStlyeAxisBoth.Text = "Both Axis"

            'Data Style:
            Me.RLSelectedStyleData.Name = "RLSelectedStyleData"
            Me.RLSelectedStyleData.Text = "Data"
            ' Several Name strings here do not match their field names, for example RBStyleCell
            ' and the "...Parent" names below. Any lookup by Name has to use these strings, not
            ' the field names.
            Me.RBStyleDataCell.Name = "RBStyleCell"
            Me.RBStyleDataCell.Text = "Data Cells"

            'Totals:
            Me.RLSelectedStyleTotal.Name = "RLSelectedStyleTotal"
            Me.RLSelectedStyleTotal.Text = "Totals"
            Me.RBStlyeAxisRowTotal.Name = "RBStlyeAxisRowParent"
            Me.RBStlyeAxisRowTotal.Text = "Row Axis (Totals)"
            Me.RBStlyeAxisColumnTotal.Name = "RBStlyeAxisColumnParent"
            Me.RBStlyeAxisColumnTotal.Text = "Column Axis (Totals)"
            Me.RBStyleDataCellRowTotal.Name = "RBStyleCellParentRow"
            Me.RBStyleDataCellRowTotal.Text = "Row Cells (Totals)"
            Me.RBStyleDataCellColumnTotal.Name = "RBStyleCellParentColumn"
            Me.RBStyleDataCellColumnTotal.Text = "Column Cells (Totals)"

            'Options:
            Me.RLSelectedStyleOptions.Name = "RLSelectedStyleOptions"
            Me.RLSelectedStyleOptions.Text = "Options"

            'More Styles:
            Me.RBStyleMore.Name = "RBStlyeMore"
            Me.RBStyleMore.Text = "More..."

            'Filling the menu:
            Me.RMPivotStyles.Items.Add(Me.RLSelectedStyleTable)
            Me.RMPivotStyles.Items.Add(Me.RBStlyeAxisRow)
            Me.RMPivotStyles.Items.Add(Me.RBStlyeAxisColumn)
            Me.RMPivotStyles.Items.Add(Me.RBStlyeAxisBoth)
            Me.RMPivotStyles.Items.Add(Me.RLSelectedStyleData)
            Me.RMPivotStyles.Items.Add(Me.RBStyleDataCell)
            Me.RMPivotStyles.Items.Add(Me.RLSelectedStyleTotal)
            Me.RMPivotStyles.Items.Add(Me.RBStlyeAxisRowTotal)
            Me.RMPivotStyles.Items.Add(Me.RBStlyeAxisColumnTotal)
            Me.RMPivotStyles.Items.Add(Me.RBStyleDataCellRowTotal)
            Me.RMPivotStyles.Items.Add(Me.RBStyleDataCellColumnTotal)
            Me.RMPivotStyles.Items.Add(Me.RLSelectedStyleOptions)
            Me.RMPivotStyles.Items.Add(Me.RBStyleMore)

            'Axis styles:
            Me.RBStlyeAxisRow.Tag = PivotTableStyles.ROW
            Me.RBStlyeAxisColumn.Tag = PivotTableStyles.COLUMN
            Me.RBStlyeAxisBoth.Tag = PivotTableStyles.BOTH

            'Data cells styles:
            Me.RBStyleDataCell.Tag = PivotTableStyles.DATA_ALL

            'Totals styles:
            Me.RBStlyeAxisRowTotal.Tag = PivotTableStyles.ROW_TOTAL
            Me.RBStlyeAxisColumnTotal.Tag = PivotTableStyles.COLUMN_TOTAL
            Me.RBStyleDataCellRowTotal.Tag = PivotTableStyles.DATA_ROW_TOTAL
            Me.RBStyleDataCellColumnTotal.Tag = PivotTableStyles.DATA_COLUMN_TOTAL

            AddHandler Me.RBStlyeAxisRow.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeAxisColumn.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeAxisBoth.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStyleDataCell.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeAxisRowTotal.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStlyeAxisColumnTotal.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStyleDataCellRowTotal.Click, AddressOf OnSelectedPivotStyle
            AddHandler Me.RBStyleDataCellColumnTotal.Click, AddressOf OnSelectedPivotStyle
            ' More has no Tag and goes to its own handler, separate from the eight style buttons.
            AddHandler Me.RBStyleMore.Click, AddressOf OnPivotStyleMore

            ' Called only once the menu items exist and have their Tags, which means only on the
            ' call that builds the menu.
            Me.UpdatePivotStyleMenu()
        End If


        'Preparing the Galleries:
        If Me.RGTableStyles.Items.Count = 0 Then
            Me.RGGalleryTableStyle = New RibbonGallery()
            Me.RGT_TableStyle1 = New RibbonGalleryItem()
            Me.RGT_TableStyle2 = New RibbonGalleryItem()
            Me.RGT_TableStyle3 = New RibbonGalleryItem()
            Me.RGT_TableStyle4 = New RibbonGalleryItem()
            Me.RGT_TableStyle5 = New RibbonGalleryItem()
            Me.RGT_TableStyle6 = New RibbonGalleryItem()
            Me.RGT_TableStyle7 = New RibbonGalleryItem()
            Me.RGT_TableStyle8 = New RibbonGalleryItem()
            Me.RGT_TableStyle9 = New RibbonGalleryItem()
            Me.RGT_TableStyle10 = New RibbonGalleryItem()
            Me.RBTableStyleSave = New RibbonButton()
            Me.RBTableStyleLoad = New RibbonButton()

            'Loading Table Style(s):
            Me.RGTableStyles.Items.Add(Me.RGGalleryTableStyle)
            ' The ribbon group shows the gallery first, then a separator, then the Save and Load
            ' buttons below it.
            Me.RGTableStyles.Items.Add(New RibbonSeparator())
            Me.RGTableStyles.Items.Add(Me.RBTableStyleSave)
            Me.RGTableStyles.Items.Add(Me.RBTableStyleLoad)
            Me.RGTableStyles.Name = "RGTableStyles"
            Me.RGTableStyles.Text = VSPivotString.TableStyles

            Me.RGGalleryTableStyle.Items.Add(Me.RGT_TableStyle1)
            Me.RGGalleryTableStyle.Items.Add(Me.RGT_TableStyle2)
            Me.RGGalleryTableStyle.Items.Add(Me.RGT_TableStyle3)
            Me.RGGalleryTableStyle.Items.Add(Me.RGT_TableStyle4)
            Me.RGGalleryTableStyle.Items.Add(Me.RGT_TableStyle5)
            Me.RGGalleryTableStyle.Items.Add(Me.RGT_TableStyle6)
            Me.RGGalleryTableStyle.Items.Add(Me.RGT_TableStyle7)
            Me.RGGalleryTableStyle.Items.Add(Me.RGT_TableStyle8)
            Me.RGGalleryTableStyle.Items.Add(Me.RGT_TableStyle9)
            Me.RGGalleryTableStyle.Items.Add(Me.RGT_TableStyle10)
            ' Each of the ten items is 42 by 40 pixels. With five visible, the gallery shows half
            ' of the items at a time.
            Me.RGGalleryTableStyle.ItemSize = New Size(42, 40)
            Me.RGGalleryTableStyle.Name = "RGGalleryTableStyle"
            Me.RGGalleryTableStyle.VisibleItems = 5

            'Table Style 1:
            Me.RGT_TableStyle1.Name = "RGT_TableStyle1"
            Me.RGT_TableStyle1.Text = "Table Style 1"

            'Table Style 2:
            Me.RGT_TableStyle2.Name = "RGT_TableStyle2"
            Me.RGT_TableStyle2.Text = "Table Style 2"

            'Table Style 3:
            Me.RGT_TableStyle3.Name = "RGT_TableStyle3"
            Me.RGT_TableStyle3.Text = "Table Style 3"

            'Table Style 4:
            Me.RGT_TableStyle4.Name = "RGT_TableStyle4"
            Me.RGT_TableStyle4.Text = "Table Style 4"

            'Table Style 5:
            Me.RGT_TableStyle5.Name = "RGT_TableStyle5"
            Me.RGT_TableStyle5.Text = "Table Style 5"

            'Table Style 6:
            Me.RGT_TableStyle6.Name = "RGT_TableStyle6"
            Me.RGT_TableStyle6.Text = "Table Style 6"

            'Table Styles 7 to 10:
            Me.RGT_TableStyle7.Name = "RGT_TableStyle7"
            Me.RGT_TableStyle8.Name = "RGT_TableStyle8"
            Me.RGT_TableStyle9.Name = "RGT_TableStyle9"
            Me.RGT_TableStyle10.Name = "RGT_TableStyle10"

            'Saving Table Style:
            Me.RBTableStyleSave.Name = "RBTableStyleSave"
            Me.RBTableStyleSave.SmallImage = Me.ImageManager.SaveImage
            Me.RBTableStyleSave.Text = VSPivotString.SaveStyle

            'Loading Table Style:
            Me.RBTableStyleLoad.Name = "RBTableStyleLoad"
            Me.RBTableStyleLoad.Text = VSPivotString.LoadStyle

            'Gallery images:
            Me.RGT_TableStyle1.Image = Me.ImageListStyles.Images(30)
            Me.RGT_TableStyle2.Image = Me.ImageListStyles.Images(31)
            Me.RGT_TableStyle3.Image = Me.ImageListStyles.Images(32)
            Me.RGT_TableStyle4.Image = Me.ImageListStyles.Images(33)
            Me.RGT_TableStyle5.Image = Me.ImageListStyles.Images(34)
            Me.RGT_TableStyle6.Image = Me.ImageListStyles.Images(35)
            Me.RGT_TableStyle7.Image = Me.ImageListStyles.Images(36)
            Me.RGT_TableStyle8.Image = Me.ImageListStyles.Images(37)
            Me.RGT_TableStyle9.Image = Me.ImageListStyles.Images(38)
            Me.RGT_TableStyle10.Image = Me.ImageListStyles.Images(39)

            ' All ten gallery items and both Save and Load share OnRGTTableStyle. None of them
            ' gets a Tag here, so the handler can only tell them apart by the sender object.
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

        'Status Check:
        Me.RMPivotStyles.Enabled = Not MyPivotTable Is Nothing
        Me.RMStyleBorders.Enabled = Not MyPivotTable Is Nothing
        Me.RMStyleColors.Enabled = Not MyPivotTable Is Nothing
        Me.RGTableStyles.Enabled = Not MyPivotTable Is Nothing

        If Not MyPivotTable Is Nothing Then
            ' Reset on each call, so a style found on an earlier call cannot carry over into this
            ' one.
            MyCellStyle = Nothing
            CurrentStyle = String.Empty

            ' The Tag holds the style kind chosen last. When it is Nothing, as on the first call,
            ' the lookup goes straight to the ROW fallback below.
            If Not Me.RMPivotStyles.Tag Is Nothing Then
                MyCellStyle = CType(PivotGridModule.GetCellStyle(MyPivotTable, CType(Me.RMPivotStyles.Tag, PivotTableStyles)), CellStyle)
                If Not MyCellStyle Is Nothing Then
                    ' The style name is read only when a cell style was found. Otherwise CurrentStyle
                    ' stays empty and the text stays "(none)".
                    CurrentStyle = MyCellStyle.Name
                End If
            End If

            ' This fallback runs both when no kind was stored and when the stored kind had no cell
            ' style. It overwrites the Tag with ROW, so the earlier choice is lost. If ROW also
            ' gives Nothing, the caption stays "(none)" and no style is applied.
            If MyCellStyle Is Nothing Then
                Me.RMPivotStyles.Tag = PivotTableStyles.ROW
                MyCellStyle = CType(PivotGridModule.GetCellStyle(MyPivotTable, CType(Me.RMPivotStyles.Tag, PivotTableStyles)), CellStyle)
                If Not MyCellStyle Is Nothing Then
                    CurrentStyle = MyCellStyle.Name
                End If
            End If

            'Text Selection:
            Me.RMPivotStyles.Text = "(none)"
            If Not MyCellStyle Is Nothing Then
                If Not String.IsNullOrEmpty(CurrentStyle) Then
                    MyStyleName = CurrentStyle
                    ' Names longer than 20 characters are cut. For example, a 25-character name
                    ' shows its first 20 characters plus "...", which makes 23 characters. A name
                    ' of exactly 20 characters is shown in full.
                    If MyStyleName.Length > 20 Then
                        Me.RMPivotStyles.Text = MyStyleName.Substring(0, System.Math.Min(20, MyStyleName.Length)) & "..."
                    Else
                        Me.RMPivotStyles.Text = CurrentStyle
                    End If
                End If
                ' The style is applied whenever one was found, even when its name is empty and the
                ' caption still reads "(none)".
                Me.ApplyPivotCellStyle(MyCellStyle)
            End If
        End If

    End Sub

#End Region

End Class
