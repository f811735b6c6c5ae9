' Serializes the current pivot layout as a Reporting Services report definition that holds one
' matrix bound to the pivot view's query. OnExporttoReportingServices first gathers the
' non-measure hierarchy names from the query parser's column and row axes. It then writes, in
' document order, the page setup, a data source built from the cube connection, a dataset whose
' fields are the hierarchy levels and measures, and the matrix body. The field names collected
' while writing the dataset are held in lists that the later column and row grouping sections read
' back by index, so the dataset section must run first. AxisIndex decides whether measures become
' static columns or static rows, and the matrix column, row and cell counts are kept in step with
' that choice.
Imports System.IO
Imports System.Xml
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Writes the whole report in one pass through a single XmlTextWriter. Nesting is tracked only
    ''' by the order of WriteStartElement and WriteEndElement calls, so any element added here needs
    ''' a matching end call at the same depth; otherwise every later close lands on the wrong
    ''' parent. MyStream is ByRef so that a stream created here reaches the caller.
    ''' </summary>
    Public Overrides Sub OnExporttoReportingServices(ByRef MyStream As MemoryStream)

        ' When the caller passes Nothing, a fresh MemoryStream is created, and because the
        ' parameter is ByRef the caller's variable then refers to it. A stream that is passed in
        ' is written from its current position onward.
        If MyStream Is Nothing Then
            MyStream = New MemoryStream
        End If

        ' A Nothing encoding makes XmlTextWriter emit UTF-8, which matches the declaration written
        ' by hand below. The writer is flushed but never closed, so the stream stays open with its
        ' position at the end of the output, and a caller must rewind it before reading.
        Dim writer As New XmlTextWriter(MyStream, Nothing)

        ' The three named styles are looked up once and reused throughout. rowHeaderStyle drives
        ' the corner, the column grouping headers and the static measure columns.
        ' columnHeaderStyle drives the row grouping headers, the static measure rows and the row
        ' height choice. dataStyle drives the matrix cells.
        Dim rowHeaderStyle As CellStyle = Me.Styles("FixedRowHeaderStyle")
        Dim columnHeaderStyle As CellStyle = Me.Styles("FixedColumnHeaderStyle")
        Dim dataStyle As CellStyle = Me.Styles("DataStyle")
        ' Size string of the control's own font, used only for the corner textbox and the
        ' placeholder row near the end.
        Dim fontSize As String = GetStringInPoints(Me.Font)

        ' The hierarchy name lists come from the parsed query. The field and level lists are
        ' filled together in the dataset section, so index i in columnFieldNames always names the
        ' field for the level at index i in columnLevelNames, and the same holds for the row
        ' lists. The grouping sections depend on that pairing.
        Dim columnHierarchyNames As New CPStrings
        Dim rowHierarchyNames As New CPStrings
        Dim columnFieldNames As New CPStrings
        Dim rowFieldNames As New CPStrings
        Dim columnLevelNames As New CPStrings
        Dim rowLevelNames As New CPStrings

        ' Measure hierarchies are skipped because measures become dataset fields and matrix cells
        ' of their own, not groupings. Names are kept in axis order and resolved against the pivot
        ' view later.
        For Each columnParserHierarchy As ParserHierarchy In Me.QueryParser.ColumnsAxis.Hierarchies
            If Not columnParserHierarchy.Hierarchy.IsMeasureHierarchy Then
                columnHierarchyNames.Add(columnParserHierarchy.Hierarchy.UniqueName)
            End If
        Next
        For Each rowParserHierarchy As ParserHierarchy In Me.QueryParser.RowsAxis.Hierarchies
            If Not rowParserHierarchy.Hierarchy.IsMeasureHierarchy Then
                rowHierarchyNames.Add(rowParserHierarchy.Hierarchy.UniqueName)
            End If
        Next

        With writer
            .Formatting = Formatting.Indented
            ' Written as a processing instruction rather than through WriteStartDocument, so the
            ' declaration text is exactly this string.
            .WriteProcessingInstruction("xml", "version=""1.0"" encoding=""utf-8""")

            ' Page size 21cm by 29.7cm is A4 portrait. With 1cm left and right margins the usable
            ' width is 21 - 1 - 1 = 19cm, which is the report Width and also the matrix width
            ' below. InteractiveHeight 27.7cm is the page height less the two 1cm margins.
            .WriteStartElement("Report")
            .WriteAttributeString("xmlns", ReportDefinitionNamespace)
            .WriteAttributeString("xmlns:rd", ReportDesignerNamespace)
            .WriteElementString("PageWidth", "21cm")
            .WriteElementString("PageHeight", "29.7cm")
            .WriteElementString("InteractiveHeight", "27.7cm")
            .WriteElementString("TopMargin", "1cm")
            .WriteElementString("BottomMargin", "1cm")
            .WriteElementString("LeftMargin", "1cm")
            .WriteElementString("RightMargin", "1cm")
            ' An expression rather than a literal, so the language is taken from the user viewing
            ' the report when it renders.
            .WriteElementString("Language", "=User.Language")
            .WriteElementString("Width", "19cm")

            ' Creates one data source named DS1 that reuses the cube's connection string with the
            ' OLEDB provider. The dataset below refers to it by that name, so the two strings must
            ' stay equal.
            .WriteStartElement("DataSources")
            .WriteStartElement("DataSource")
            .WriteAttributeString("Name", "DS1")
            .WriteStartElement("ConnectionProperties")
            .WriteElementString("DataProvider", "OLEDB")
            .WriteElementString("ConnectString", Me.Cube.Connection.ConnectionString)
            .WriteElementString("IntegratedSecurity", "true")
            .WriteEndElement()
            .WriteEndElement()
            .WriteEndElement()

            ' Dataset Set1 runs the pivot view's current query text unchanged against DS1. Every
            ' DataField written below must therefore name a column that this query returns.
            .WriteStartElement("DataSets")
            .WriteStartElement("DataSet")
            .WriteAttributeString("Name", "Set1")
            .WriteStartElement("Query")
            .WriteElementString("CommandText", Me.PivotView.Query)
            .WriteElementString("DataSourceName", "DS1")
            ' Closes Query only; the DataSet stays open until its Fields element has also been
            ' written.
            .WriteEndElement()

            'DataSet Fields Area
            .WriteStartElement("Fields")

            ' Each remaining column hierarchy is looked up by unique name on PivotView axis 0. A
            ' hierarchy that is not found there, or that has no pivot levels, adds no fields, so
            ' the field lists can end up shorter than columnHierarchyNames.
            If columnHierarchyNames.Count > 0 Then
                For columnIndex As Integer = 0 To columnHierarchyNames.Count - 1
                    Dim columnHierarchy As PivotHierarchy = Me.PivotView.Axes(0).Hierarchies.Find(columnHierarchyNames.Item(columnIndex))
                    If columnHierarchy IsNot Nothing AndAlso columnHierarchy.PivotLevels.Count > 0 Then
                        ' Sorts the levels before they are enumerated. The order of the fields,
                        ' and therefore the nesting order of the column groupings written later,
                        ' follows this sorted order.
                        columnHierarchy.SortLevels()
                        For Each columnPivotLevel As PivotLevel In columnHierarchy.PivotLevels
                            ' A pivot level without a resolved cube Level is skipped and leaves no
                            ' entry in either paired list.
                            If columnPivotLevel.Level IsNot Nothing Then
                                .WriteStartElement("Field")
                                Dim fieldName As String = String.Empty
                                ' The field name includes the hierarchy name only when the level's
                                ' hierarchy differs from its dimension. For example, dimension
                                ' Time, hierarchy Calendar and level caption Year give
                                ' ToValidName("Time_Calendar_Year"). If the hierarchy's unique
                                ' name equals the dimension's, they give ToValidName("Time_Year")
                                ' instead. Two levels that reduce to the same text produce Field
                                ' elements with the same Name.
                                If columnPivotLevel.Level.Hierarchy.UniqueName = columnPivotLevel.Level.Dimension.UniqueName Then
                                    fieldName = ToValidName(columnPivotLevel.Level.Dimension.Name & "_" & columnPivotLevel.Level.Caption)
                                Else
                                    fieldName = ToValidName(columnPivotLevel.Level.Dimension.Name & "_" & columnPivotLevel.Level.Hierarchy.Name & "_" & columnPivotLevel.Level.Caption)
                                End If
                                .WriteAttributeString("Name", fieldName)
                                ' The dataset column is the level's unique name with
                                ' .[MEMBER_CAPTION] appended. For example, a level whose
                                ' UniqueName is [Time].[Year] maps to
                                ' [Time].[Year].[MEMBER_CAPTION], so the field holds each member's
                                ' caption.
                                .WriteElementString("DataField", columnPivotLevel.Level.UniqueName & ".[MEMBER_CAPTION]")
                                .WriteEndElement()
                                ' Both lists are appended in the same step, and the column
                                ' grouping loop reads them back by the same index.
                                columnFieldNames.Add(fieldName)
                                columnLevelNames.Add(columnPivotLevel.Level.UniqueName)
                            End If
                        Next
                    End If
                Next
            End If

            ' Row fields follow the column fields step for step, but they resolve against
            ' PivotView axis 1 and fill rowFieldNames and rowLevelNames.
            If rowHierarchyNames.Count > 0 Then
                For rowIndex As Integer = 0 To rowHierarchyNames.Count - 1
                    Dim rowHierarchy As PivotHierarchy = Me.PivotView.Axes(1).Hierarchies.Find(rowHierarchyNames.Item(rowIndex))
                    If rowHierarchy IsNot Nothing AndAlso rowHierarchy.PivotLevels.Count > 0 Then
                        rowHierarchy.SortLevels()
                        For Each rowPivotLevel As PivotLevel In rowHierarchy.PivotLevels
                            If rowPivotLevel.Level IsNot Nothing Then
                                .WriteStartElement("Field")
                                Dim fieldName As String = String.Empty
                                ' Same naming rule as for column levels: the hierarchy name is
                                ' included only when it differs from the dimension's unique name.
                                If rowPivotLevel.Level.Hierarchy.UniqueName = rowPivotLevel.Level.Dimension.UniqueName Then
                                    fieldName = ToValidName(rowPivotLevel.Level.Dimension.Name & "_" & rowPivotLevel.Level.Caption)
                                Else
                                    fieldName = ToValidName(rowPivotLevel.Level.Dimension.Name & "_" & rowPivotLevel.Level.Hierarchy.Name & "_" & rowPivotLevel.Level.Caption)
                                End If
                                .WriteAttributeString("Name", fieldName)
                                .WriteElementString("DataField", rowPivotLevel.Level.UniqueName & ".[MEMBER_CAPTION]")
                                .WriteEndElement()
                                rowFieldNames.Add(fieldName)
                                rowLevelNames.Add(rowPivotLevel.Level.UniqueName)
                            End If
                        Next
                    End If
                Next
            End If

            ' Adds one field per measure, named ToValidName of its caption and bound to the
            ' measure's Name. The matrix cells later rebuild the same ToValidName(caption) text to
            ' reach this field, so both uses must produce identical strings. A PivotMeasures that
            ' is Nothing or empty adds no measure fields.
            If Me.PivotMeasures IsNot Nothing AndAlso Me.PivotMeasures.Count > 0 Then
                For Each measure As PivotMeasure In Me.PivotMeasures
                    .WriteStartElement("Field")
                    .WriteAttributeString("Name", ToValidName(measure.Caption))
                    .WriteElementString("rd:TypeName", "System.Object")
                    .WriteElementString("DataField", measure.Name)
                    .WriteEndElement()
                Next
            End If

            .WriteEndElement()
            'End DataSet Fields Area

            .WriteEndElement()
            ' Together with the close above, ends DataSet and DataSets, which leaves only Report
            ' open.
            .WriteEndElement()

            'Report Items Area
            .WriteStartElement("Body")
            ' The body is 6cm tall around a 3cm-tall matrix placed at its top-left corner.
            .WriteElementString("Height", "6cm")
            .WriteStartElement("ReportItems")

            'Add the Matrix
            .WriteStartElement("Matrix")
            ' The single matrix M1 is bound to Set1 and is 19cm wide, so it fills the report width
            ' computed from the page and margins.
            .WriteAttributeString("Name", "M1")
            .WriteStartElement("Style")
            .WriteStartElement("BorderColor")
            .WriteElementString("Default", "LightGrey")
            .WriteEndElement()
            .WriteStartElement("BorderStyle")
            .WriteElementString("Default", "Solid")
            .WriteEndElement()
            .WriteEndElement()
            .WriteElementString("Left", "0cm")
            .WriteElementString("Top", "0cm")
            .WriteElementString("Width", "19cm")
            .WriteElementString("Height", "3cm")
            .WriteElementString("DataSetName", "Set1")

            ' The corner cell is an empty textbox styled like the row headers. It uses the
            ' control's own font name and the size string computed at the start.
            .WriteStartElement("Corner")
            .WriteStartElement("ReportItems")
            .WriteStartElement("Textbox")
            .WriteAttributeString("Name", "CornerCaption")
            .WriteElementString("CanGrow", "true")
            .WriteElementString("Value", "")
            .WriteStartElement("Style")
            .WriteElementString("FontFamily", Me.Font.FontFamily.Name)
            .WriteElementString("FontSize", fontSize)
            .WriteStartElement("BorderColor")
            .WriteElementString("Default", ColorTranslator.ToHtml(rowHeaderStyle.Border.Color))
            .WriteEndElement()
            .WriteStartElement("BorderStyle")
            .WriteElementString("Default", "Solid")
            .WriteEndElement()
            .WriteElementString("BackgroundColor", ColorTranslator.ToHtml(rowHeaderStyle.BackColor))
            .WriteEndElement()
            .WriteEndElement()
            .WriteEndElement()
            .WriteEndElement()

            ' The number of MatrixColumn entries must equal the number of cells in each MatrixRow.
            ' With AxisIndex RowAxis the measures are spread across columns, so there is one 3cm
            ' column per measure; for example, three measures give three columns. Any other
            ' AxisIndex gives a single 3cm column.
            .WriteStartElement("MatrixColumns")
            If Me.AxisIndex = PivotAxisIndex.RowAxis Then
                If Me.PivotMeasures IsNot Nothing AndAlso Me.PivotMeasures.Count > 0 Then
                    For Each measure As PivotMeasure In Me.PivotMeasures
                        .WriteStartElement("MatrixColumn")
                        .WriteElementString("Width", "3cm")
                        .WriteEndElement()
                    Next
                End If
            Else
                .WriteStartElement("MatrixColumn")
                .WriteElementString("Width", "3cm")
                .WriteEndElement()
            End If
            .WriteEndElement()

            ' Rows follow the same choice. RowAxis writes one MatrixRow holding one cell per
            ' measure, while ColumnAxis writes one MatrixRow per measure with one cell each, so
            ' the totals match the columns above. Any other AxisIndex writes no MatrixRow.
            .WriteStartElement("MatrixRows")
            Select Case Me.AxisIndex
                Case PivotAxisIndex.RowAxis
                    .WriteStartElement("MatrixRow")
                    ' When there are row fields, the row height uses the larger of the data font
                    ' and the columnHeaderStyle font, because the row header textboxes sharing the
                    ' row use that style. Equal sizes, or no row fields, fall back to the data
                    ' font. For example, a 9pt data font and an 11pt header font give the height
                    ' of the 11pt font.
                    If rowFieldNames.Count > 0 Then
                        If dataStyle.Font.Size <> columnHeaderStyle.Font.Size Then
                            If dataStyle.Font.Size > columnHeaderStyle.Font.Size Then
                                .WriteElementString("Height", GetHeightInPoints(dataStyle.Font))
                            Else
                                .WriteElementString("Height", GetHeightInPoints(columnHeaderStyle.Font))
                            End If
                        Else
                            .WriteElementString("Height", GetHeightInPoints(dataStyle.Font))
                        End If
                    Else
                        .WriteElementString("Height", GetHeightInPoints(dataStyle.Font))
                    End If

                    .WriteStartElement("MatrixCells")
                    ' Cells are written in PivotMeasures order, the same order as the static
                    ' caption columns in ColumnGroupings, so each caption sits above its own
                    ' measure.
                    For Each measure As PivotMeasure In Me.PivotMeasures
                        .WriteStartElement("MatrixCell")
                        .WriteStartElement("ReportItems")
                        .WriteStartElement("Textbox")
                        .WriteAttributeString("Name", ToValidName(measure.Caption) & "_Cell")
                        ' Summable measures total with SUM over the grouped rows; other measures
                        ' show First, the first value in the group. For a caption whose valid name
                        ' is Sales, the value is =SUM(Fields!Sales.Value).
                        If measure.IsSummable Then
                            .WriteElementString("Value", "=SUM(Fields!" & ToValidName(measure.Caption) & ".Value)")
                        Else
                            .WriteElementString("Value", "=First(Fields!" & ToValidName(measure.Caption) & ".Value)")
                        End If

                        ' A measure with a StyleName uses the grid style named caption plus
                        ' "_MeasureStyle" when one exists, and dataStyle otherwise. Every branch
                        ' opens the same Style element, which is closed after the alignment
                        ' settings below.
                        If measure.StyleName <> "" Then
                            If Me.Styles(measure.Caption & "_MeasureStyle") IsNot Nothing Then
                                .WriteStartElement("Style")
                                .WriteElementString("FontFamily", Me.Styles(measure.Caption & "_MeasureStyle").Font.FontFamily.Name)
                                .WriteElementString("FontSize", GetStringInPoints(Me.Styles(measure.Caption & "_MeasureStyle").Font))
                                .WriteStartElement("BorderColor")
                                .WriteElementString("Default", ColorTranslator.ToHtml(Me.Styles(measure.Caption & "_MeasureStyle").Border.Color))
                                .WriteEndElement()
                                .WriteElementString("BackgroundColor", ColorTranslator.ToHtml(Me.Styles(measure.Caption & "_MeasureStyle").BackColor))
                            Else
                                .WriteStartElement("Style")
                                .WriteElementString("FontFamily", dataStyle.Font.FontFamily.Name)
                                .WriteElementString("FontSize", GetStringInPoints(dataStyle.Font))
                                .WriteStartElement("BorderColor")
                                .WriteElementString("Default", ColorTranslator.ToHtml(dataStyle.Border.Color))
                                .WriteEndElement()
                                .WriteElementString("BackgroundColor", ColorTranslator.ToHtml(dataStyle.BackColor))
                            End If
                        Else
                            .WriteStartElement("Style")
                            .WriteElementString("FontFamily", dataStyle.Font.FontFamily.Name)
                            .WriteElementString("FontSize", GetStringInPoints(dataStyle.Font))
                            .WriteStartElement("BorderColor")
                            .WriteElementString("Default", ColorTranslator.ToHtml(dataStyle.Border.Color))
                            .WriteEndElement()
                            .WriteElementString("BackgroundColor", ColorTranslator.ToHtml(dataStyle.BackColor))
                        End If

                        ' The text color always comes from dataStyle, even when a measure style
                        ' supplied the font and background. It is omitted when that fore color is
                        ' empty.
                        If Not dataStyle.ForeColor.IsEmpty Then
                            .WriteElementString("Color", ColorTranslator.ToHtml(dataStyle.ForeColor))
                        End If
                        .WriteStartElement("BorderStyle")
                        .WriteElementString("Default", "Solid")
                        .WriteEndElement()
                        ' Summable values get the "n" number format. Non-summable values keep
                        ' their raw text and are right-aligned instead.
                        If measure.IsSummable Then
                            .WriteElementString("Format", "n")
                        Else
                            .WriteElementString("TextAlign", "Right")
                        End If
                        ' Closes Style. CanGrow false keeps the textbox at the row height set
                        ' above. The three closes that follow end Textbox, ReportItems and
                        ' MatrixCell, and after the loop MatrixCells and MatrixRow are closed.
                        .WriteEndElement()
                        .WriteElementString("CanGrow", "false")
                        .WriteEndElement()
                        .WriteEndElement()
                        .WriteEndElement()
                    Next
                    .WriteEndElement()
                    .WriteEndElement()

                Case PivotAxisIndex.ColumnAxis
                    ' Measures on the column axis become matrix rows. Each measure gets its own
                    ' MatrixRow with a single cell, always styled from dataStyle with no
                    ' per-measure style lookup.
                    For Each measure As PivotMeasure In Me.PivotMeasures
                        .WriteStartElement("MatrixRow")
                        If rowFieldNames.Count > 0 Then
                            If dataStyle.Font.Size <> columnHeaderStyle.Font.Size Then
                                If dataStyle.Font.Size > columnHeaderStyle.Font.Size Then
                                    .WriteElementString("Height", GetHeightInPoints(dataStyle.Font))
                                Else
                                    .WriteElementString("Height", GetHeightInPoints(columnHeaderStyle.Font))
                                End If
                            Else
                                .WriteElementString("Height", GetHeightInPoints(dataStyle.Font))
                            End If
                        Else
                            .WriteElementString("Height", GetHeightInPoints(dataStyle.Font))
                        End If

                        .WriteStartElement("MatrixCells")
                        .WriteStartElement("MatrixCell")
                        .WriteStartElement("ReportItems")
                        .WriteStartElement("Textbox")
                        .WriteAttributeString("Name", ToValidName(measure.Caption) & "_Cell")
                        If measure.IsSummable Then
                            .WriteElementString("Value", "=SUM(Fields!" & ToValidName(measure.Caption) & ".Value)")
                        Else
                            .WriteElementString("Value", "=First(Fields!" & ToValidName(measure.Caption) & ".Value)")
                        End If
                        .WriteStartElement("Style")
                        .WriteElementString("FontFamily", dataStyle.Font.FontFamily.Name)
                        .WriteElementString("FontSize", GetStringInPoints(dataStyle.Font))
                        .WriteStartElement("BorderColor")
                        .WriteElementString("Default", ColorTranslator.ToHtml(dataStyle.Border.Color))
                        .WriteEndElement()
                        .WriteElementString("BackgroundColor", ColorTranslator.ToHtml(dataStyle.BackColor))
                        If Not dataStyle.ForeColor.IsEmpty Then
                            .WriteElementString("Color", ColorTranslator.ToHtml(dataStyle.ForeColor))
                        End If
                        .WriteStartElement("BorderStyle")
                        .WriteElementString("Default", "Solid")
                        .WriteEndElement()
                        If measure.IsSummable Then
                            .WriteElementString("Format", "n")
                        Else
                            .WriteElementString("TextAlign", "Right")
                        End If
                        .WriteEndElement()
                        .WriteElementString("CanGrow", "false")
                        ' Closes Textbox, then ReportItems, MatrixCell, MatrixCells and MatrixRow
                        ' in turn, one close for each element opened for this measure.
                        .WriteEndElement()
                        .WriteEndElement()
                        .WriteEndElement()
                        .WriteEndElement()
                        .WriteEndElement()
                    Next
            End Select
            .WriteEndElement()

            ' Writes one ColumnGrouping per column field, in field order, so the first level
            ' collected becomes the outermost grouping. Index i reads the field name and level
            ' name that were written together in the dataset section.
            .WriteStartElement("ColumnGroupings")
            If columnFieldNames.Count > 0 Then
                For columnFieldIndex As Integer = 0 To columnFieldNames.Count - 1
                    Dim columnLevel As Level = Nothing
                    ' The level is resolved again from the cube by unique name. A name the cube
                    ' cannot resolve writes no grouping for that field.
                    columnLevel = Me.Cube.LevelFromUniqueName(columnLevelNames.Item(columnFieldIndex))
                    If columnLevel IsNot Nothing Then
                        ' At depth 1 the header is a fixed caption rather than member values: the
                        ' hierarchy's parent caption when it has a parent, otherwise the level's
                        ' caption. Deeper levels show each member through =Fields!name.Value. Both
                        ' kinds still group on the field value.
                        If columnLevel.Depth = 1 Then
                            .WriteStartElement("ColumnGrouping")
                            ' The grouping height is the height of the rowHeaderStyle font,
                            ' matching the style its textbox uses.
                            .WriteElementString("Height", GetHeightInPoints(rowHeaderStyle.Font))
                            .WriteStartElement("DynamicColumns")
                            .WriteStartElement("ReportItems")
                            .WriteStartElement("Textbox")
                            .WriteAttributeString("Name", columnFieldNames.Item(columnFieldIndex) & "_Field")
                            If columnLevel.Hierarchy.Parent Is Nothing Then
                                .WriteElementString("Value", columnLevel.Caption)
                            Else
                                .WriteElementString("Value", columnLevel.Hierarchy.Parent.Caption)
                            End If
                            .WriteElementString("CanGrow", "false")
                            .WriteStartElement("Style")
                            .WriteElementString("FontFamily", rowHeaderStyle.Font.FontFamily.Name)
                            .WriteElementString("FontSize", GetStringInPoints(rowHeaderStyle.Font))
                            .WriteElementString("TextAlign", "Center")
                            .WriteStartElement("BorderColor")
                            .WriteElementString("Default", ColorTranslator.ToHtml(rowHeaderStyle.Border.Color))
                            .WriteEndElement()
                            .WriteStartElement("BorderStyle")
                            .WriteElementString("Default", "Solid")
                            .WriteEndElement()
                            .WriteElementString("BackgroundColor", ColorTranslator.ToHtml(rowHeaderStyle.BackColor))
                            If Not rowHeaderStyle.ForeColor.IsEmpty Then
                                .WriteElementString("Color", ColorTranslator.ToHtml(rowHeaderStyle.ForeColor))
                            End If
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteStartElement("Grouping")
                            ' Textbox and group names are the field name with _Field and _Group
                            ' suffixes, so they stay distinct as long as the field names are.
                            .WriteAttributeString("Name", columnFieldNames.Item(columnFieldIndex) & "_Group")
                            .WriteStartElement("GroupExpressions")
                            ' Grouping on =Fields!name.Value yields one column per distinct member
                            ' caption of that level in the dataset.
                            .WriteElementString("GroupExpression", "=Fields!" & columnFieldNames.Item(columnFieldIndex) & ".Value")
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteEndElement()
                        Else
                            ' Deeper levels use the same layout and style as above, but the header
                            ' shows the member caption taken from the field.
                            .WriteStartElement("ColumnGrouping")
                            .WriteElementString("Height", GetHeightInPoints(rowHeaderStyle.Font))
                            .WriteStartElement("DynamicColumns")
                            .WriteStartElement("ReportItems")
                            .WriteStartElement("Textbox")
                            .WriteAttributeString("Name", columnFieldNames.Item(columnFieldIndex) & "_Field")
                            .WriteElementString("Value", "=Fields!" & columnFieldNames.Item(columnFieldIndex) & ".Value")
                            .WriteElementString("CanGrow", "false")
                            .WriteStartElement("Style")
                            .WriteElementString("FontFamily", rowHeaderStyle.Font.FontFamily.Name)
                            .WriteElementString("FontSize", GetStringInPoints(rowHeaderStyle.Font))
                            .WriteElementString("TextAlign", "Center")
                            .WriteStartElement("BorderColor")
                            .WriteElementString("Default", ColorTranslator.ToHtml(rowHeaderStyle.Border.Color))
                            .WriteEndElement()
                            .WriteStartElement("BorderStyle")
                            .WriteElementString("Default", "Solid")
                            .WriteEndElement()
                            .WriteElementString("BackgroundColor", ColorTranslator.ToHtml(rowHeaderStyle.BackColor))
                            If Not rowHeaderStyle.ForeColor.IsEmpty Then
                                .WriteElementString("Color", ColorTranslator.ToHtml(rowHeaderStyle.ForeColor))
                            End If
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteStartElement("Grouping")
                            .WriteAttributeString("Name", columnFieldNames.Item(columnFieldIndex) & "_Group")
                            .WriteStartElement("GroupExpressions")
                            .WriteElementString("GroupExpression", "=Fields!" & columnFieldNames.Item(columnFieldIndex) & ".Value")
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteEndElement()
                        End If
                    End If
                Next
            End If

            ' With measures across columns, a static grouping adds one caption column per measure
            ' after the dynamic groupings. The captions are in the same order as the matrix cells,
            ' and their count matches the MatrixColumn entries written earlier.
            If Me.AxisIndex = PivotAxisIndex.RowAxis Then
                .WriteStartElement("ColumnGrouping")
                .WriteElementString("Height", GetHeightInPoints(rowHeaderStyle.Font))
                .WriteStartElement("StaticColumns")
                For Each measure As PivotMeasure In Me.PivotMeasures
                    .WriteStartElement("StaticColumn")
                    .WriteStartElement("ReportItems")
                    .WriteStartElement("Textbox")
                    .WriteAttributeString("Name", ToValidName(measure.Caption) & "_Caption")
                    .WriteElementString("Value", measure.Caption)
                    .WriteStartElement("Style")
                    .WriteElementString("FontFamily", rowHeaderStyle.Font.FontFamily.Name)
                    .WriteElementString("FontSize", GetStringInPoints(rowHeaderStyle.Font))
                    .WriteElementString("TextAlign", "Center")
                    .WriteStartElement("BorderColor")
                    .WriteElementString("Default", ColorTranslator.ToHtml(rowHeaderStyle.Border.Color))
                    .WriteEndElement()
                    .WriteStartElement("BorderStyle")
                    .WriteElementString("Default", "Solid")
                    .WriteEndElement()
                    .WriteElementString("BackgroundColor", ColorTranslator.ToHtml(rowHeaderStyle.BackColor))
                    If Not rowHeaderStyle.ForeColor.IsEmpty Then
                        .WriteElementString("Color", ColorTranslator.ToHtml(rowHeaderStyle.ForeColor))
                    End If
                    .WriteEndElement()
                    .WriteEndElement()
                    .WriteEndElement()
                    .WriteEndElement()
                Next
                .WriteEndElement()
                .WriteEndElement()
            End If
            ' Closes ColumnGroupings.
            .WriteEndElement()

            ' Row groupings mirror the column groupings, but they are styled from
            ' columnHeaderStyle and set a width instead of a height.
            .WriteStartElement("RowGroupings")
            If rowFieldNames.Count > 0 Then
                For rowFieldIndex As Integer = 0 To rowFieldNames.Count - 1
                    Dim rowLevel As Level = Nothing
                    rowLevel = Me.Cube.LevelFromUniqueName(rowLevelNames.Item(rowFieldIndex))
                    If rowLevel IsNot Nothing Then
                        ' Depth 1 again gets a fixed caption header, taken from the hierarchy's
                        ' parent when present and from the level caption otherwise.
                        If rowLevel.Depth = 1 Then
                            .WriteStartElement("RowGrouping")
                            ' The width comes from GetColumnWidth in points, and a result of 0
                            ' falls back to 3cm. For example, a result of 85 is written as "85pt".
                            Dim columnWidth As Integer = GetColumnWidth(rowLevel)
                            If columnWidth <> 0 Then
                                .WriteElementString("Width", columnWidth.ToString() & "pt")
                            Else
                                .WriteElementString("Width", "3cm")
                            End If
                            .WriteStartElement("DynamicRows")
                            .WriteStartElement("ReportItems")
                            .WriteStartElement("Textbox")
                            .WriteAttributeString("Name", rowFieldNames.Item(rowFieldIndex) & "_Field")
                            If rowLevel.Hierarchy.Parent Is Nothing Then
                                .WriteElementString("Value", rowLevel.Caption)
                            Else
                                .WriteElementString("Value", rowLevel.Hierarchy.Parent.Caption)
                            End If
                            .WriteStartElement("Style")
                            .WriteElementString("FontFamily", columnHeaderStyle.Font.FontFamily.Name)
                            .WriteElementString("FontSize", GetStringInPoints(columnHeaderStyle.Font))
                            .WriteElementString("VerticalAlign", "Middle")
                            .WriteStartElement("BorderColor")
                            .WriteElementString("Default", ColorTranslator.ToHtml(columnHeaderStyle.Border.Color))
                            .WriteEndElement()
                            .WriteStartElement("BorderStyle")
                            .WriteElementString("Default", "Solid")
                            .WriteEndElement()
                            .WriteElementString("BackgroundColor", ColorTranslator.ToHtml(columnHeaderStyle.BackColor))
                            If Not columnHeaderStyle.ForeColor.IsEmpty Then
                                .WriteElementString("Color", ColorTranslator.ToHtml(columnHeaderStyle.ForeColor))
                            End If
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteStartElement("Grouping")
                            .WriteAttributeString("Name", rowFieldNames.Item(rowFieldIndex) & "_Group")
                            .WriteStartElement("GroupExpressions")
                            ' Groups rows on the member caption field, giving one row per distinct
                            ' caption of this level.
                            .WriteElementString("GroupExpression", "=Fields!" & rowFieldNames.Item(rowFieldIndex) & ".Value")
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteEndElement()
                        Else
                            .WriteStartElement("RowGrouping")
                            Dim columnWidth As Integer = GetColumnWidth(rowLevel)
                            If columnWidth <> 0 Then
                                .WriteElementString("Width", columnWidth.ToString() & "pt")
                            Else
                                .WriteElementString("Width", "3cm")
                            End If
                            .WriteStartElement("DynamicRows")
                            .WriteStartElement("ReportItems")
                            .WriteStartElement("Textbox")
                            .WriteAttributeString("Name", rowFieldNames.Item(rowFieldIndex) & "_Field")
                            .WriteElementString("Value", "=Fields!" & rowFieldNames.Item(rowFieldIndex) & ".Value")
                            .WriteStartElement("Style")
                            .WriteElementString("FontFamily", columnHeaderStyle.Font.FontFamily.Name)
                            .WriteElementString("FontSize", GetStringInPoints(columnHeaderStyle.Font))
                            .WriteElementString("VerticalAlign", "Middle")
                            .WriteStartElement("BorderColor")
                            .WriteElementString("Default", ColorTranslator.ToHtml(columnHeaderStyle.Border.Color))
                            .WriteEndElement()
                            .WriteStartElement("BorderStyle")
                            .WriteElementString("Default", "Solid")
                            .WriteEndElement()
                            .WriteElementString("BackgroundColor", ColorTranslator.ToHtml(columnHeaderStyle.BackColor))
                            If Not columnHeaderStyle.ForeColor.IsEmpty Then
                                .WriteElementString("Color", ColorTranslator.ToHtml(columnHeaderStyle.ForeColor))
                            End If
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteStartElement("Grouping")
                            .WriteAttributeString("Name", rowFieldNames.Item(rowFieldIndex) & "_Group")
                            .WriteStartElement("GroupExpressions")
                            .WriteElementString("GroupExpression", "=Fields!" & rowFieldNames.Item(rowFieldIndex) & ".Value")
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteEndElement()
                            .WriteEndElement()
                        End If
                    End If
                Next
            End If

            ' With measures down the rows, a 6cm static row grouping adds one caption row per
            ' measure. Its rows line up with the one MatrixRow per measure written earlier.
            If Me.AxisIndex = PivotAxisIndex.ColumnAxis Then
                .WriteStartElement("RowGrouping")
                .WriteElementString("Width", "6cm")
                .WriteStartElement("StaticRows")
                For Each measure As PivotMeasure In Me.PivotMeasures
                    .WriteStartElement("StaticRow")
                    .WriteStartElement("ReportItems")
                    .WriteStartElement("Textbox")
                    .WriteAttributeString("Name", ToValidName(measure.Caption) & "_Caption")
                    .WriteElementString("Value", measure.Caption)
                    .WriteStartElement("Style")
                    .WriteElementString("FontFamily", columnHeaderStyle.Font.FontFamily.Name)
                    .WriteElementString("FontSize", GetStringInPoints(columnHeaderStyle.Font))
                    .WriteElementString("VerticalAlign", "Middle")
                    .WriteStartElement("BorderColor")
                    .WriteElementString("Default", ColorTranslator.ToHtml(columnHeaderStyle.Border.Color))
                    .WriteEndElement()
                    .WriteStartElement("BorderStyle")
                    .WriteElementString("Default", "Solid")
                    .WriteEndElement()
                    .WriteElementString("BackgroundColor", ColorTranslator.ToHtml(columnHeaderStyle.BackColor))
                    If Not columnHeaderStyle.ForeColor.IsEmpty Then
                        .WriteElementString("Color", ColorTranslator.ToHtml(columnHeaderStyle.ForeColor))
                    End If
                    .WriteEndElement()
                    .WriteEndElement()
                    .WriteEndElement()
                    .WriteEndElement()
                Next
                .WriteEndElement()
                .WriteEndElement()
            ElseIf rowFieldNames.Count = 0 Then
                .WriteStartElement("RowGrouping")
                .WriteElementString("Width", "0cm")
                .WriteStartElement("StaticRows")
                .WriteStartElement("StaticRow")
                .WriteStartElement("ReportItems")
                .WriteStartElement("Textbox")
                .WriteAttributeString("Name", "Group")
                .WriteElementString("Value", "")
                .WriteStartElement("Style")
                .WriteElementString("FontFamily", Me.Font.FontFamily.Name)
                .WriteElementString("FontSize", fontSize)
                .WriteElementString("VerticalAlign", "Middle")
                .WriteStartElement("BorderColor")
                .WriteElementString("Default", "LightGrey")
                .WriteEndElement()
                .WriteStartElement("BorderStyle")
                .WriteElementString("Default", "Solid")
                .WriteEndElement()
                .WriteElementString("BackgroundColor", ColorTranslator.ToHtml(rowHeaderStyle.BackColor))
                .WriteEndElement()
                .WriteEndElement()
                .WriteEndElement()
                .WriteEndElement()
                .WriteEndElement()
                .WriteEndElement()
            End If

            ' Closes RowGroupings, Matrix, ReportItems, Body and Report in that order. Flush then
            ' pushes the buffered output into the stream without closing it.
            .WriteEndElement()
            .WriteEndElement()
            .WriteEndElement()
            .WriteEndElement()
            .WriteEndElement()
            .Flush()
        End With
    End Sub

End Class
