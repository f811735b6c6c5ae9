' Exports pivot tables of the multi-report to a report server as one report definition.
' ExportToReportingServices collects either the current sheet's pivot table or every pivot table
' that is the first control of a smart panel on any sheet, drops those lacking a data source or
' MDX, and asks a save dialog for server, folder and name. ReportDefinition gives each table a
' numbered data source, data set and table, with ReportField turning captions into unique field
' names, and serializes the result to XML bytes that CreateReport uploads. PivotMdx supplies the
' query text both to that filter and to each data set.
Imports Cydalio.Common
Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.WebReference
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Connection.Windows
Imports Cydalio.Win.Connection.Windows.Forms
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports PowerPanels.Repositories
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel

Partial Public Class DockMultiReport
    Inherits Cydalio.Win.OLAP.Source.CVMultiReport


    ''' <summary>
    ''' Saves the document's pivot tables (only the current one with MySelectedPanel) as one report
    ''' on a registered report server: the dialog picks the server, folder and name, and the report
    ''' definition holds, for each table, its data source, its MDX as a data set with the query's
    ''' fields (the hierarchies on its axes and its measures) and a table of those fields.
    ''' </summary>
    Public Overrides Sub ExportToReportingServices(Optional ByVal MySelectedPanel As Boolean = False)
        ' The order of this list sets each table's number in the report.
        Dim MyTables As New List(Of Win.OLAP.PivotTable)
        If MySelectedPanel Then
            If Me.CurrentSheet IsNot Nothing AndAlso Me.CurrentSheet.PivotTable IsNot Nothing Then MyTables.Add(Me.CurrentSheet.PivotTable)
        Else
            For Each MySheet As Win.OLAP.Source.CVReportSheet In Me.CVReportSheets
                ' Sheets and viewers without panel collections are skipped rather than walked.
                If MySheet.MainPanel.SmartPanelGroups Is Nothing Then Continue For
                For Each MyViewer As Win.Controls.SmartPanelViewer In MySheet.MainPanel.SmartPanelGroups
                    If MyViewer.SmartPanels Is Nothing Then Continue For
                    For Each MyPanel As Win.Controls.SmartPanel In MyViewer.SmartPanels
                        ' Only a pivot table that is a panel's first control counts, so panels
                        ' that host anything else, or nothing, are passed over.
                        If MyPanel.Controls.Count > 0 AndAlso TypeOf MyPanel.Controls(0) Is Win.OLAP.PivotTable Then MyTables.Add(CType(MyPanel.Controls(0), Win.OLAP.PivotTable))
                    Next
                Next
            Next
        End If
        ' Later steps read the connection string and use the MDX as command text, so tables
        ' missing either are removed. If none remain, no dialog opens.
        MyTables.RemoveAll(Function(T) T.QueryDataSource Is Nothing OrElse String.IsNullOrEmpty(PivotMdx(T)))
        If MyTables.Count = 0 Then Exit Sub

        Using MyDialog As New DialogSaveToReportServer(Me.GetHost(Of IPowerPanel)())
            ' The dialog proposes the window's text as the report name.
            MyDialog.ItemName = Me.Text
            MyDialog.ShowDialog(Me)
            ' A dialog that is not confirmed ends the export before anything is built or sent.
            If Not MyDialog.DialogOk Then Exit Sub
            Try
                Dim MyServer As ObjectModel.ReportServer = Nothing
                ' The server is matched by name to the dialog's choice. If several share a name,
                ' the last one listed wins, and no match ends the export without a message.
                For Each MyRegistered As ObjectModel.ReportServer In MyDialog.Caller.SolutionClient.ReportServers
                    If MyRegistered.Name = MyDialog.ItemServer Then MyServer = MyRegistered
                Next
                If MyServer Is Nothing Then Exit Sub
                ' The server is connected only when it is not already connected.
                If Not MyServer.IsConnected Then MyServer.Connect(Nothing, Nothing)
                ' An empty folder falls back to the root "/". The overwrite box is passed through.
                ' The definition is built inside the Try, so its exceptions reach the message box
                ' as well.
                MyServer.CreateReport(MyDialog.ItemName.Trim, If(String.IsNullOrEmpty(MyDialog.ItemLocation), "/", MyDialog.ItemLocation), MyDialog.ChkOverwrite.Checked, ReportDefinition(MyTables), Nothing)
            Catch ex As Exception
                ' Errors are shown to the user and not rethrown.
                MessageBox.Show(ex.Message, Cydalio.Common.Constants.Files.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

    ''' <summary>The MDX a pivot table runs: its parser builder's, else its pivot data's.</summary>
    Private Shared Function PivotMdx(ByVal MyTable As Win.OLAP.PivotTable) As String
        ' The parser builder's string form is preferred. The pivot data's OrginalMdx is used only
        ' when that string is empty or the builder is absent.
        If MyTable.ParserBuilder IsNot Nothing AndAlso Not String.IsNullOrEmpty(CStr(MyTable.ParserBuilder)) Then Return CStr(MyTable.ParserBuilder)
        If MyTable.PivotData IsNot Nothing Then Return MyTable.PivotData.OrginalMdx
        Return String.Empty
    End Function

    ''' <summary>
    ''' The report definition (RDL) of the tables, written through 012's report definition classes.
    ''' </summary>
    Private Shared Function ReportDefinition(ByVal MyTables As List(Of Win.OLAP.PivotTable)) As Byte()
        Dim MyReport As New ReportDefinition2000.Report
        Dim MySources As New List(Of ReportDefinition2000.DataSourceType)
        Dim MySets As New List(Of ReportDefinition2000.DataSetType)
        Dim MyItems As New List(Of Object)
        ' The index is one-based, so the second table gets DataSource2, DataSet2 and Table2.
        For MyIndex As Integer = 1 To MyTables.Count
            Dim MyTable As Win.OLAP.PivotTable = MyTables(MyIndex - 1)
            Dim MySource As New ReportDefinition2000.DataSourceType With {.Name = "DataSource" & MyIndex}
            ' Each table keeps its own connection string, with OLEDB-MD as the multidimensional
            ' provider.
            MySource.ConnectionProperties = New ReportDefinition2000.ConnectionPropertiesType With {.DataProvider = "OLEDB-MD", .ConnectString = MyTable.QueryDataSource.ConnectionString}
            MySources.Add(MySource)

            ' The field list is new for each table, so field names are kept unique only within one
            ' data set.
            Dim MyFields As New List(Of ReportDefinition2000.FieldType)
            If MyTable.PivotData IsNot Nothing Then
                For Each MyAxis As Cydalio.Olap.Data.PivotAxis In MyTable.PivotData.PivotAxes
                    For Each MyHierarchy As Cydalio.Olap.Data.PivotHierarchy In MyAxis.PivotHierarchies
                        ' The [Measures] hierarchy is skipped here because each measure is added
                        ' on its own below. Every other hierarchy becomes a field that reads its
                        ' unique name.
                        If Not MyHierarchy.UniqueName.Equals("[Measures]", StringComparison.OrdinalIgnoreCase) Then MyFields.Add(ReportField(MyHierarchy.Hierarchy.Caption, MyHierarchy.UniqueName, MyFields))
                    Next
                Next
                For Each MyMeasure As Cydalio.Olap.Data.PivotMeasure In MyTable.PivotData.PivotMeasures
                    ' A measure without a caption is named from its Name.
                    MyFields.Add(ReportField(If(String.IsNullOrEmpty(MyMeasure.Caption), MyMeasure.Name, MyMeasure.Caption), MyMeasure.Name, MyFields))
                Next
            End If
            ' The data set refers to its source by name and runs the same MDX that passed the
            ' filter.
            MySets.Add(New ReportDefinition2000.DataSetType With {.Name = "DataSet" & MyIndex, .Fields = MyFields.ToArray(),
                .Query = New ReportDefinition2000.QueryType With {.DataSourceName = MySource.Name, .CommandText = PivotMdx(MyTable)}})

            ' A header row of the field names over a details row of their values.
            Dim MyHeader As New List(Of ReportDefinition2000.TableCellType)
            Dim MyDetails As New List(Of ReportDefinition2000.TableCellType)
            Dim MyColumns As New List(Of ReportDefinition2000.TableColumnType)
            For Each MyField As ReportDefinition2000.FieldType In MyFields
                ' Textbox names carry the table number, so they stay distinct even when two tables
                ' have a field with the same name.
                MyHeader.Add(New ReportDefinition2000.TableCellType With {.ReportItems = {New ReportDefinition2000.TextboxType With {.Name = "Table" & MyIndex & "_Header_" & MyField.Name, .Value = MyField.Name}}})
                MyDetails.Add(New ReportDefinition2000.TableCellType With {.ReportItems = {New ReportDefinition2000.TextboxType With {.Name = "Table" & MyIndex & "_" & MyField.Name, .Value = "=Fields!" & MyField.Name & ".Value"}}})
                MyColumns.Add(New ReportDefinition2000.TableColumnType With {.Width = "1.5in"})
            Next
            ' Tables are stacked one inch apart, so the third table starts at Top "2in".
            MyItems.Add(New ReportDefinition2000.TableType With {.Name = "Table" & MyIndex, .DataSetName = "DataSet" & MyIndex, .Top = (MyIndex - 1) & "in",
                .TableColumns = MyColumns.ToArray(),
                .Header = New ReportDefinition2000.HeaderType With {.TableRows = {New ReportDefinition2000.TableRowType With {.Height = "0.25in", .TableCells = MyHeader.ToArray()}}},
                .Details = New ReportDefinition2000.DetailsType With {.TableRows = {New ReportDefinition2000.TableRowType With {.Height = "0.25in", .TableCells = MyDetails.ToArray()}}}})
        Next
        MyReport.DataSources = MySources.ToArray()
        MyReport.DataSets = MySets.ToArray()
        ' The body is one inch high per table, so three tables give "3in".
        MyReport.Body = New ReportDefinition2000.BodyType With {.ReportItems = MyItems.ToArray(), .Height = MyTables.Count & "in"}
        MyReport.Width = "6.5in"

        Using MyStream As New IO.MemoryStream
            ' The report object is serialized to XML in memory, and those bytes are what the
            ' server receives.
            Dim MySerializer As New Xml.Serialization.XmlSerializer(GetType(ReportDefinition2000.Report))
            MySerializer.Serialize(MyStream, MyReport)
            Return MyStream.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' A data set field of the caption, made a name the report language accepts (letters, digits
    ''' and underscores, unique in the data set), reading the given MDX unique name.
    ''' </summary>
    Private Shared Function ReportField(ByVal MyCaption As String, ByVal MyUniqueName As String, ByVal MyFields As List(Of ReportDefinition2000.FieldType)) As ReportDefinition2000.FieldType
        ' Every character that is not a letter or digit becomes an underscore, so "Sales Amount"
        ' becomes "Sales_Amount".
        Dim MyName As String = New String(MyCaption.Select(Function(C) If(Char.IsLetterOrDigit(C), C, "_"c)).ToArray())
        ' Names must start with a letter. For example, "2024 Sales" gives "F2024_Sales" and an
        ' empty caption gives "F".
        If MyName = "" OrElse Not Char.IsLetter(MyName(0)) Then MyName = "F" & MyName
        Dim MyUnique As String = MyName
        Dim MyCount As Integer = 1
        ' A taken name gets a counter from 2 upward, so a second "Sales_Amount" becomes
        ' "Sales_Amount2" and a third becomes "Sales_Amount3".
        While MyFields.Exists(Function(F) F.Name = MyUnique)
            MyCount += 1
            MyUnique = MyName & MyCount
        End While
        ' The cleaned name is what the report expressions use, while DataField keeps the MDX
        ' unique name that the query returns.
        Return New ReportDefinition2000.FieldType With {.Name = MyUnique, .DataField = MyUniqueName}
    End Function
End Class
