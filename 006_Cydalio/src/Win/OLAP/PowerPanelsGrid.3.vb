' Rebuilds the grid's named cell styles from saved pivot style settings whenever the table layout
' changes. The method first clears every header, data and segment style the grid may hold. Rank
' and trend grid types, and pivot segmentation grid types, are then handed to overloads of the
' same name that take their table. Other grid types fall back to five generic styles. Each of
' these is parsed from a string kept in PivotStyles, or built from defaults and written back
' there, so the later calls reuse the saved string.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls

Namespace Win.OLAP
    Partial Public MustInherit Class PowerPanelsGrid
        Inherits C1FlexGrid
        Implements IImageList
        Implements ISuperToolTip
        Implements IColorSchema
        Implements IQuery
        Implements ILicense
        Implements IRemoveFromOwner
        Implements IPivotStyle

#Region "Protected Functions"

        ''' <summary>
        ''' Rebuilds the grid's named styles for the current table. It first drops every header,
        ''' data and segment style. Rank and trend tables, and pivot tables, then get their own
        ''' styling and return early. All other tables get five styles back, each taken from
        ''' the grid's pivot styles or from defaults that are saved on first use.
        ''' </summary>
        Protected Sub PrepareTableStyles()
            ' Holds the PivotStyles entry looked up for each style name in turn; its Value, when
            ' present and non-empty, is a string that CellStyle.ParseString can read.
            Dim segmentOption As PivotStyle
            ' Reused for each of the five generic styles, since every branch below assigns it from
            ' a fresh Styles.Add.
            Dim cell1 As CellStyle
            Dim rTable As RankTrendTable
            Dim pTable As PivotTable

            ' Removing names before anything is added gives a table-type switch a clean set, so
            ' styles from an earlier table do not stay on the grid. The generic path below
            ' re-creates only the five styles it needs.
            If Styles("FixedRowHeaderStyle") IsNot Nothing Then
                Styles.Remove("FixedRowHeaderStyle")
            End If
            If Styles("FixedColumnHeaderStyle") IsNot Nothing Then
                Styles.Remove("FixedColumnHeaderStyle")
            End If
            If Styles("DataStyle") IsNot Nothing Then
                Styles.Remove("DataStyle")
            End If
            If Styles("FixedRowHeaderStyleLine") IsNot Nothing Then
                Styles.Remove("FixedRowHeaderStyleLine")
            End If
            If Styles("FixedColumnHeaderStyleLine") IsNot Nothing Then
                Styles.Remove("FixedColumnHeaderStyleLine")
            End If
            ' The ten segment styles A to J and their ten Display variants are removed here, but
            ' the generic path of this method never adds them back.
            If Styles("SegmentStyleA") IsNot Nothing Then
                Styles.Remove("SegmentStyleA")
            End If
            If Styles("SegmentStyleB") IsNot Nothing Then
                Styles.Remove("SegmentStyleB")
            End If
            If Styles("SegmentStyleC") IsNot Nothing Then
                Styles.Remove("SegmentStyleC")
            End If
            If Styles("SegmentStyleD") IsNot Nothing Then
                Styles.Remove("SegmentStyleD")
            End If
            If Styles("SegmentStyleE") IsNot Nothing Then
                Styles.Remove("SegmentStyleE")
            End If
            If Styles("SegmentStyleF") IsNot Nothing Then
                Styles.Remove("SegmentStyleF")
            End If
            If Styles("SegmentStyleG") IsNot Nothing Then
                Styles.Remove("SegmentStyleG")
            End If
            If Styles("SegmentStyleH") IsNot Nothing Then
                Styles.Remove("SegmentStyleH")
            End If
            If Styles("SegmentStyleI") IsNot Nothing Then
                Styles.Remove("SegmentStyleI")
            End If
            If Styles("SegmentStyleJ") IsNot Nothing Then
                Styles.Remove("SegmentStyleJ")
            End If
            If Styles("SegmentStyleADisplay") IsNot Nothing Then
                Styles.Remove("SegmentStyleADisplay")
            End If
            If Styles("SegmentStyleBDisplay") IsNot Nothing Then
                Styles.Remove("SegmentStyleBDisplay")
            End If
            If Styles("SegmentStyleCDisplay") IsNot Nothing Then
                Styles.Remove("SegmentStyleCDisplay")
            End If
            If Styles("SegmentStyleDDisplay") IsNot Nothing Then
                Styles.Remove("SegmentStyleDDisplay")
            End If
            If Styles("SegmentStyleEDisplay") IsNot Nothing Then
                Styles.Remove("SegmentStyleEDisplay")
            End If
            If Styles("SegmentStyleFDisplay") IsNot Nothing Then
                Styles.Remove("SegmentStyleFDisplay")
            End If
            If Styles("SegmentStyleGDisplay") IsNot Nothing Then
                Styles.Remove("SegmentStyleGDisplay")
            End If
            If Styles("SegmentStyleHDisplay") IsNot Nothing Then
                Styles.Remove("SegmentStyleHDisplay")
            End If
            If Styles("SegmentStyleIDisplay") IsNot Nothing Then
                Styles.Remove("SegmentStyleIDisplay")
            End If
            If Styles("SegmentStyleJDisplay") IsNot Nothing Then
                Styles.Remove("SegmentStyleJDisplay")
            End If

            ' If the grid's rank trend table or pivot table is Nothing, the early exit is skipped and the table
            ' falls through to the generic styles below.
            Select Case Me.Type
                ' All three rank grid types share one overload keyed on the RankTrendTable. That
                ' overload owns the styling for these types, so the generic styles below are not
                ' created for them.
                Case PowerPanelsGridType.RankStatistics, PowerPanelsGridType.RankCurrent, PowerPanelsGridType.RankStability
                    rTable = Me.RankTrendTable
                    If rTable IsNot Nothing Then
                        PrepareTableStyles(rTable)
                        Exit Sub
                    End If
                ' The three pivot segmentation types go to the PivotTable overload in the same way
                ' and skip the generic styles.
                Case PowerPanelsGridType.PivotSegmentationDefault, PowerPanelsGridType.PivotSegmentationContribution, PowerPanelsGridType.PivotSegmentationMembers
                    pTable = Me.PivotTable
                    If pTable IsNot Nothing Then
                        PrepareTableStyles(pTable)
                        Exit Sub
                    End If
            End Select

            ' Both locals are reset before the generic path, so no value from the lookups above
            ' carries into the first style.
            segmentOption = Nothing
            cell1 = Nothing

            ' Each style follows the same rule. A missing entry, a Nothing value or an empty
            ' string counts as unset and builds the defaults. Anything else is parsed as a saved
            ' style string. For example, on a grid with no saved settings the first call builds
            ' and stores all five defaults, and a second call finds five non-empty strings and
            ' only parses them.
            segmentOption = Me.PivotStyles("FixedRowHeaderStyle")
            If segmentOption Is Nothing OrElse segmentOption.Value Is Nothing OrElse String.IsNullOrEmpty(segmentOption.Value.ToString()) Then
                cell1 = Styles.Add("FixedRowHeaderStyle")
                ' The font copies the grid's current family and size with the Regular style, so
                ' bold or italic on the grid font does not reach the header cells.
                cell1.Font = New Font(Me.Font, FontStyle.Regular)
                cell1.BackColor = SystemColors.Control
                cell1.ForeColor = SystemColors.ControlText
                cell1.TextAlign = TextAlignEnum.CenterCenter
                cell1.WordWrap = True
                cell1.Border.Color = SystemColors.ControlDark
                cell1.Border.Direction = BorderDirEnum.Horizontal
                cell1.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                cell1.Border.Width = 1
                ' Writing the built style back as a string makes it the saved setting. Later
                ' rebuilds therefore take the parse branch and will not pick up changes to the
                ' coded defaults.
                Me.PivotStyles.SetProperty("FixedRowHeaderStyle", GetType(String), cell1.BuildString())
            Else
                cell1 = Styles.Add("FixedRowHeaderStyle")
                ' The parsed string alone defines the style, so any property it leaves out keeps
                ' the value Styles.Add gave the new style rather than the coded default.
                cell1.ParseString(segmentOption.Value.ToString())
            End If

            ' The Line variant uses fixed RGB colours for its fill and border instead of system
            ' colours. Unlike the plain row header, it will not follow the desktop colour scheme.
            segmentOption = Me.PivotStyles("FixedRowHeaderStyleLine")
            If segmentOption Is Nothing OrElse segmentOption.Value Is Nothing OrElse String.IsNullOrEmpty(segmentOption.Value.ToString()) Then
                cell1 = Styles.Add("FixedRowHeaderStyleLine")
                cell1.Font = New Font(Me.Font, FontStyle.Regular)
                cell1.BackColor = Color.FromArgb(234, 239, 247)
                cell1.ForeColor = SystemColors.ControlText
                cell1.TextAlign = TextAlignEnum.CenterCenter
                cell1.WordWrap = True
                cell1.Border.Color = Color.FromArgb(152, 186, 230)
                cell1.Border.Direction = BorderDirEnum.Horizontal
                cell1.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                cell1.Border.Width = 1
                Me.PivotStyles.SetProperty("FixedRowHeaderStyleLine", GetType(String), cell1.BuildString())
            Else
                cell1 = Styles.Add("FixedRowHeaderStyleLine")
                cell1.ParseString(segmentOption.Value.ToString())
            End If

            ' The column header default is left-aligned, while both row header defaults are
            ' centred. Otherwise it matches the plain row header default.
            segmentOption = Me.PivotStyles("FixedColumnHeaderStyle")
            If segmentOption Is Nothing OrElse segmentOption.Value Is Nothing OrElse String.IsNullOrEmpty(segmentOption.Value.ToString()) Then
                cell1 = Styles.Add("FixedColumnHeaderStyle")
                cell1.Font = New Font(Me.Font, FontStyle.Regular)
                cell1.BackColor = SystemColors.Control
                cell1.ForeColor = SystemColors.ControlText
                cell1.TextAlign = TextAlignEnum.LeftCenter
                cell1.WordWrap = True
                cell1.Border.Color = SystemColors.ControlDark
                cell1.Border.Direction = BorderDirEnum.Horizontal
                cell1.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                cell1.Border.Width = 1
                Me.PivotStyles.SetProperty("FixedColumnHeaderStyle", GetType(String), cell1.BuildString())
            Else
                cell1 = Styles.Add("FixedColumnHeaderStyle")
                cell1.ParseString(segmentOption.Value.ToString())
            End If

            ' Same defaults as the row header Line variant, including centred text, so both Line
            ' styles look alike unless a saved string changes one of them.
            segmentOption = Me.PivotStyles("FixedColumnHeaderStyleLine")
            If segmentOption Is Nothing OrElse segmentOption.Value Is Nothing OrElse String.IsNullOrEmpty(segmentOption.Value.ToString()) Then
                cell1 = Styles.Add("FixedColumnHeaderStyleLine")
                cell1.Font = New Font(Me.Font, FontStyle.Regular)
                cell1.BackColor = Color.FromArgb(234, 239, 247)
                cell1.ForeColor = SystemColors.ControlText
                cell1.TextAlign = TextAlignEnum.CenterCenter
                cell1.WordWrap = True
                cell1.Border.Color = Color.FromArgb(152, 186, 230)
                cell1.Border.Direction = BorderDirEnum.Horizontal
                cell1.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                cell1.Border.Width = 1
                Me.PivotStyles.SetProperty("FixedColumnHeaderStyleLine", GetType(String), cell1.BuildString())
            Else
                cell1 = Styles.Add("FixedColumnHeaderStyleLine")
                cell1.ParseString(segmentOption.Value.ToString())
            End If

            ' The data default is right-aligned on the window background with a lighter horizontal
            ' border, and it leaves WordWrap unset, unlike the four header defaults.
            segmentOption = Me.PivotStyles("DataStyle")
            If segmentOption Is Nothing OrElse segmentOption.Value Is Nothing OrElse String.IsNullOrEmpty(segmentOption.Value.ToString()) Then
                cell1 = Styles.Add("DataStyle")
                cell1.Font = New Font(Me.Font, FontStyle.Regular)
                cell1.BackColor = SystemColors.Window
                cell1.ForeColor = SystemColors.ControlText
                cell1.TextAlign = TextAlignEnum.RightCenter
                cell1.Border.Color = SystemColors.ControlLight
                cell1.Border.Direction = BorderDirEnum.Horizontal
                cell1.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                cell1.Border.Width = 1
                ' As with the headers, saving here means the data style is parsed from PivotStyles
                ' on every later call for this grid type.
                Me.PivotStyles.SetProperty("DataStyle", GetType(String), cell1.BuildString())
            Else
                cell1 = Styles.Add("DataStyle")
                cell1.ParseString(segmentOption.Value.ToString())
            End If

        End Sub
#End Region
    End Class
End Namespace
