' Exports the pivot's current layout as a Reporting Services report definition, written as
' indented XML into a memory stream. First it collects query field names from the first row axis
' and the first column axis. Then it writes the data source, which uses the live connection
' string, and the dataset, which uses the cube command plus those fields. Next come a body with a
' header textbox for each row field, the page size and margins, and a corner textbox grouped on
' every column field.
Imports System.Xml
Imports Cydalio.Common.Strings
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' MyStream is ByRef, so a caller may pass Nothing and receive the stream created below.
    ''' sQueryFields gathers row fields first and column fields after, and that order carries into
    ''' the Fields element.
    ''' </summary>
    Public Overrides Sub OnExporttoReportingServices(ByRef MyStream As System.IO.MemoryStream)
        Dim sQueryFields As New CPStrings
        Dim sFields As CPStrings
        ''''''''''''''''''''''Row Field Description
        For Each sRowAxis As PivotAxis In RowAxis.Axis
            ' The Exit For at the end of this loop body means only the first PivotAxis is read. If
            ' that entry is Nothing, no row fields are collected at all.
            If Not sRowAxis Is Nothing AndAlso Not sRowAxis.Fields Is Nothing Then
                For Each field As PivotLevel In sRowAxis.Fields
                    ' A Nothing level ends the scan of this axis, so any fields after it are
                    ' ignored. Levels without a parser hierarchy, or whose hierarchy is a named
                    ' set, are only skipped.
                    If field Is Nothing Then
                        Exit For
                    ElseIf field.Hierarchy.ParserHierarchy Is Nothing Then
                        Continue For
                    ElseIf field.Hierarchy.ParserHierarchy.Type = ParserHierarchyType.NamedSet Then
                        Continue For
                    End If
                    Dim sFieldName As String
                    ' With the name column, the field becomes "<level name>_<hierarchy value>_<raw
                    ' value>". For example, Year, 2 and [Time].[Year] give Year_2_[Time].[Year].
                    ' Otherwise it is just the raw value.
                    If field.Hierarchy.UseNameColumnInMDX Then
                        sFieldName = field.Level.Name & "_" & field.Hierarchy.Value.ToString & "_" & field.Level.RawValue.ToString
                    Else
                        sFieldName = field.Level.RawValue.ToString
                    End If
                    sQueryFields.Add(sFieldName)
                Next
            End If
            Exit For
        Next
        ' This loop applies the same single-axis rules as the row loop. It appends column fields
        ' after the row fields, so a hierarchy used on both axes adds its name twice.
        For Each sColumnAxis As PivotAxis In ColumnAxis.Axis
            If Not sColumnAxis Is Nothing AndAlso Not sColumnAxis.Fields Is Nothing Then
                For Each field As PivotLevel In sColumnAxis.Fields
                    If field Is Nothing Then
                        Exit For
                    ElseIf field.Hierarchy.ParserHierarchy Is Nothing Then
                        Continue For
                    ElseIf field.Hierarchy.ParserHierarchy.Type = ParserHierarchyType.NamedSet Then
                        Continue For
                    End If
                    Dim sFieldName As String
                    If field.Hierarchy.UseNameColumnInMDX Then
                        sFieldName = field.Level.Name & "_" & field.Hierarchy.Value.ToString & "_" & field.Level.RawValue.ToString
                    Else
                        sFieldName = field.Level.RawValue.ToString
                    End If
                    sQueryFields.Add(sFieldName)
                Next
            End If
            Exit For
        Next

        ''''''''''''''''''''''''''''Generate XML
        If MyStream Is Nothing Then
            ' A stream supplied by the caller is written from its current position, so the stream
            ' is not cleared first.
            MyStream = New System.IO.MemoryStream
        End If
        ' Passing Nothing as the encoding makes the writer emit UTF-8 and leave the encoding
        ' attribute out of the XML declaration.
        Dim xmlTW As New XmlTextWriter(MyStream, Nothing)
        xmlTW.Formatting = Formatting.Indented
        With xmlTW
            .WriteStartDocument()
            .WriteStartElement("Report")

            .WriteAttributeString("xmlns", "http://schemas.microsoft.com/sqlserver/reporting/2016/01/reportdefinition")
            .WriteAttributeString("xmlns:rd", "http://schemas.microsoft.com/SQLServer/reporting/reportdesigner")

            .WriteElementString("AutoRefresh", "0")
            .WriteStartElement("DataSources")
            .WriteStartElement("DataSource")
            .WriteAttributeString("Name", "DS1")
            .WriteStartElement("ConnectionProperties")
            .WriteElementString("DataProvider", "OLEDB")
            ' The report's data source reuses this pivot's connection string as is, under the
            ' OLEDB provider.
            .WriteElementString("ConnectString", Me.Connection.ConnectionString)
            .WriteEndElement() 'ConnectionProperties
            .WriteEndElement() 'DataSource
            .WriteEndElement() 'DataSources
            .WriteStartElement("DataSets")
            .WriteStartElement("DataSet")
            .WriteAttributeString("Name", "Set1")
            .WriteStartElement("Query")
            ' CubeCommand becomes the dataset query, so the field names below must match the
            ' columns that this command returns.
            .WriteElementString("CommandText", Me.CubeCommand)
            .WriteElementString("DataSourceName", "DS1")
            .WriteEndElement() 'Query
            .WriteStartElement("Fields")
            If Not sQueryFields Is Nothing Then
                Dim sQueryFieldName As String
                For Each sQueryFieldName In sQueryFields
                    .WriteStartElement("Field")
                    .WriteAttributeString("Name", sQueryFieldName)
                    ' Each dataset field reads the member caption of its level. For example,
                    ' Year_2_[Time].[Year] maps to Year_2_[Time].[Year].[MEMBER_CAPTION].
                    .WriteElementString("DataField", sQueryFieldName & ".[MEMBER_CAPTION]")
                    .WriteEndElement() 'Field
                Next
            End If

            .WriteEndElement() 'Fields
            .WriteEndElement() 'DataSet
            .WriteEndElement() 'DataSets
            .WriteStartElement("Body")
            .WriteStartElement("ReportItems")
            '''''''''''''''''''''''''''' Add Fields Header and Items

            For Each sRowAxis As PivotAxis In RowAxis.Axis
                If Not sRowAxis Is Nothing AndAlso Not sRowAxis.Fields Is Nothing Then
                    For Each field As PivotLevel In sRowAxis.Fields
                        If field Is Nothing Then
                            Exit For
                        ElseIf field.Hierarchy.ParserHierarchy Is Nothing Then
                            Continue For
                        ElseIf field.Hierarchy.ParserHierarchy.Type = ParserHierarchyType.NamedSet Then
                            Continue For
                        End If

                        Dim sFieldName As String

                        ' A fresh CPStrings holds the pieces at indices 0–4, which MergeWith turns
                        ' into the textbox name. That name always starts with the hierarchy's
                        ' displayed name, whatever the UseNameColumnInMDX setting is.
                        sFields = New CPStrings
                        sFields(0) = field.Hierarchy.DisplayedName
                        sFields(1) = "_"
                        sFields(2) = field.Hierarchy.Value.ToString
                        sFields(3) = "_"
                        sFields(4) = field.Level.RawValue.ToString

                        sFieldName = sFields.MergeWith()

                        .WriteStartElement("Textbox")
                        .WriteAttributeString("Name", sFieldName)
                        .WriteElementString("DataField", sFieldName & ".[MEMBER_CAPTION]")
                        ' The header style takes its border and background colours and its font
                        ' family from this control. Font size and text colour come from
                        ' dStlRowHeader.
                        .WriteStartElement("Style") '=====>Format of RowGroup Header
                        .WriteStartElement("BorderStyle")
                        .WriteElementString("Default", "Solid")
                        .WriteEndElement()
                        .WriteElementString("BorderColor", ColorTranslator.ToHtml(ForeColor))
                        .WriteElementString("BackgroundColor", ColorTranslator.ToHtml(BackColor))
                        .WriteElementString("FontFamily", Font.FontFamily.Name)
                        .WriteElementString("TextAlign", "Center")
                        .WriteElementString("FontSize", dStlRowHeader.FontSize)
                        .WriteElementString("Color", ColorTranslator.ToHtml(dStlRowHeader.Color))
                        .WriteEndElement() 'Style
                        .WriteEndElement() 'textbox
                    Next
                End If
                ' Only the first row axis gets header textboxes, which matches the query-field
                ' scan above.
                Exit For
            Next
            .WriteEndElement() 'ReportItems
            .WriteEndElement() 'Body
            ' These sizes describe an A4 portrait page with 1 cm margins on every side.
            .WriteElementString("Height", "29.7cm")
            .WriteElementString("Width", "21cm")
            .WriteElementString("PageHeight", "29.7cm")
            .WriteElementString("PageWidth", "21cm")
            .WriteElementString("TopMargin", "1cm")
            .WriteElementString("BottomMargin", "1cm")
            .WriteElementString("LeftMargin", "1cm")
            .WriteElementString("RightMargin", "1cm")
            ' The corner caption textbox is written after Body, directly under Report, with a
            ' light grey background and this control's border colour.
            .WriteStartElement("Textbox")
            .WriteAttributeString("Name", "CornerCaption")
            .WriteElementString("CanGrow", "false")
            .WriteStartElement("Style")
            .WriteElementString("VerticalAlign", "Middle")
            .WriteElementString("TextAlign", "Left")
            .WriteElementString("BackgroundColor", "LightGrey")

            .WriteStartElement("BorderStyle")
            .WriteElementString("Default", "Solid")
            .WriteEndElement()
            .WriteElementString("BorderColor", ColorTranslator.ToHtml(Me.BorderColor))
            .WriteEndElement() 'Style
            .WriteStartElement("GroupExpressions")
            ' The guard checks ColumnAxis.Fields, but the loop walks AllFields. If Fields is
            ' Nothing, the GroupExpressions element stays empty.
            If Not Me.ColumnAxis Is Nothing AndAlso Not Me.ColumnAxis.Fields Is Nothing Then

                ' Unlike the query-field scan, this loop covers every column field rather than the
                ' first axis only. A Nothing entry still stops it early.
                For Each oColField As PivotLevel In Me.ColumnAxis.AllFields
                    If oColField Is Nothing Then
                        Exit For
                    ElseIf oColField.Hierarchy.ParserHierarchy Is Nothing Then
                        Continue For
                    ElseIf oColField.Hierarchy.ParserHierarchy.Type = ParserHierarchyType.NamedSet Then
                        Continue For
                    End If

                    Dim sFieldTitle As String
                    If oColField.Hierarchy.UseNameColumnInMDX Then
                        ' Same three-part name as the query field built above, so the
                        ' expression becomes "=Fields!City_3_[Geo].[City].value".
                        sFieldTitle = String.Concat(oColField.Level.Name, "_", oColField.Hierarchy.Value.ToString, "_", oColField.Level.RawValue.ToString)
                    Else
                        sFieldTitle = oColField.Level.RawValue.ToString
                    End If

                    .WriteStartElement("GroupExpression")
                    ' Each expression refers to the dataset field by the same name that the Fields
                    ' element declared for it, for example =Fields!Year_2_[Time].[Year].value.
                    .WriteString("=Fields!" & sFieldTitle & ".value")
                    .WriteEndElement() 'GroupExpression

                Next
            End If
            .WriteEndElement() 'GroupExpressions
            .WriteEndElement() 'TextBox

            .WriteEndElement() 'Report
            .WriteEndDocument()
            ' Closing the writer also closes MyStream. The caller can still read the bytes with
            ' ToArray but can no longer seek or read by position.
            .Close()
        End With
    End Sub

End Class
