Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls

''' <summary>
''' The Insert menu of a panel header in 011's main window (PowerPanels.56) puts a new query into
''' the sheet's current panel: a pivot table of a parser builder or of pivot data, a segmentation,
''' a rank trend table, a SQL or DAX table, a report server's report or a web page. Each is made by
''' the factory that makes it elsewhere, added to the current panel and run there as the sheet
''' runs a panel (Executing, Execute, Executed); Paste makes a copied table or panel again there.
''' No file held these members; the left-out DropItemOnCurrentPanel overloads did this work over
''' another object model.
''' </summary>
Partial Public MustInherit Class CVReportSheet

    Public Sub AddOlapReport(ByVal MyParserBuilder As Cydalio.OlapParser.ParserBuilder)
        If MyParserBuilder Is Nothing Then Exit Sub
        Dim MyDataSource As DataSource = Me.GetDataSource(MyParserBuilder.Cube)
        If MyDataSource Is Nothing Then Exit Sub
        Me.ShowOnCurrentPanel(AdomdPivotTable.CreateInstance(MyDataSource, MyParserBuilder))
    End Sub

    Public Sub AddPivotData(ByVal MyPivotData As Cydalio.Olap.Data.PivotData)
        If MyPivotData Is Nothing Then Exit Sub
        Dim MyDataSource As DataSource = Me.GetDataSource(MyPivotData.Cube)
        If MyDataSource Is Nothing Then Exit Sub
        Me.ShowOnCurrentPanel(AdomdPivotTable.CreateInstance(MyDataSource, MyPivotData))
    End Sub

    ' A segmentation runs on the data source it was designed on, else on that of the sheet's pivot table.
    Public Sub AddSegmentation(ByVal MySAData As Cydalio.BIAnalysis.Segmentation.SAData)
        If MySAData Is Nothing Then Exit Sub
        Dim MyDataSource As DataSource = If(MySAData.DataSource, Me.GetDataSource(Nothing))
        If MyDataSource Is Nothing Then Exit Sub
        Me.ShowOnCurrentPanel(Cydalio.BIAnalysis.Segmentation.AdomdSegmentationControl.CreateInstance(MyDataSource, MySAData))
    End Sub

    Public Sub AddGraphData(ByVal MyRSData As Cydalio.BIAnalysis.RankStability.RSData)
        If MyRSData Is Nothing OrElse MyRSData.DataSource Is Nothing Then Exit Sub
        Me.ShowOnCurrentPanel(AdomdRankTrendTable.CreateInstance(MyRSData.DataSource, MyRSData, QueryUsageMode.IndividualRankPeriodTrendOfIndividualPerformanceOfBrand))
    End Sub

    Public Sub AddSQLData(ByVal MySQLData As SQLData)
        If MySQLData Is Nothing OrElse MySQLData.DataSource Is Nothing Then Exit Sub
        Me.ShowOnCurrentPanel(New SQLTable(MySQLData.DataSource, MySQLData.Query, MySQLData.DataSource.DatabaseName))
    End Sub

    Public Sub AddDAXData(ByVal MyDAXData As DAXData)
        If MyDAXData Is Nothing OrElse MyDAXData.DataSource Is Nothing Then Exit Sub
        Me.ShowOnCurrentPanel(AdomdDAXTable.CreateInstance(MyDAXData.DataSource, MyDAXData.Query))
    End Sub

    Public Sub AddReportingServicesReport(ByVal MyServerURL As String, ByVal MyReportPath As String)
        Me.ShowOnCurrentPanel(ReportViewerSource.CreateInstance(MyServerURL, MyReportPath))
    End Sub

    ' The page a web browser in the current panel shows; it takes its address from its Tag.
    Public WriteOnly Property WebPageURL() As Uri
        Set(ByVal Value As Uri)
            If Value Is Nothing Then Exit Property
            Dim MyBrowser As New WebBrowserSource()
            MyBrowser.Tag = Value
            Me.ShowOnCurrentPanel(MyBrowser)
        End Set
    End Property

    ' Paste (011's paste menus): a copied table's parser builder becomes a pivot table of that query
    ' in the current panel, and a copied panel's query is made again there, as a drop on the panel
    ' does (the left-out DropItemOnCurrentPanel(ParserBuilder/SmartPanel)); a table whose builder gives no MDX (a typed
    ' query's) is made again from its pivot data.
    Public Sub Paste(ByVal MyData As Object)
        Select Case True
            Case TypeOf MyData Is Cydalio.OlapParser.ParserBuilder
                Me.AddOlapReport(CType(MyData, Cydalio.OlapParser.ParserBuilder))
            Case TypeOf MyData Is SmartPanel AndAlso CType(MyData, SmartPanel).Controls.Count > 0
                Dim MyContent As Control = CType(MyData, SmartPanel).Controls(0)
                Select Case True
                    Case TypeOf MyContent Is PivotTable
                        Dim MyTable As PivotTable = CType(MyContent, PivotTable)
                        If MyTable.QueryDataSource IsNot Nothing AndAlso MyTable.ParserBuilder IsNot Nothing AndAlso Not String.IsNullOrEmpty(CStr(MyTable.ParserBuilder)) Then
                            Me.ShowOnCurrentPanel(AdomdPivotTable.CreateInstance(MyTable.QueryDataSource, MyTable.ParserBuilder))
                        ElseIf MyTable.QueryDataSource IsNot Nothing AndAlso MyTable.PivotData IsNot Nothing Then
                            Me.ShowOnCurrentPanel(AdomdPivotTable.CreateInstance(MyTable.QueryDataSource, MyTable.PivotData.Clone()))
                        End If
                    Case TypeOf MyContent Is RankTrendTable
                        Me.AddGraphData(CType(MyContent, RankTrendTable).RSData)
                    Case TypeOf MyContent Is SQLTable
                        Me.ShowOnCurrentPanel(SQLTable.CreateInstance(CType(MyContent, SQLTable)))
                    Case TypeOf MyContent Is DAXTable
                        Me.ShowOnCurrentPanel(AdomdDAXTable.CreateInstance(CType(MyContent, DAXTable)))
                    Case TypeOf MyContent Is WebBrowserSource
                        Me.ShowOnCurrentPanel(WebBrowserSource.CreateInstance(CType(MyContent, WebBrowserSource)))
                    Case TypeOf MyContent Is ReportViewerSource
                        Me.ShowOnCurrentPanel(ReportViewerSource.CreateInstance(CType(MyContent, ReportViewerSource)))
                End Select
        End Select
    End Sub

    ' The data source whose cube a query is made on, among the document's data sources; else the
    ' data source of the sheet's pivot table.
    Private Function GetDataSource(ByVal MyCube As Cydalio.Connectors.Olap.Cube) As DataSource
        If MyCube IsNot Nothing AndAlso Me.OwnerDocument IsNot Nothing AndAlso Me.OwnerDocument.CurrentSolution IsNot Nothing Then
            For Each MyDataSource As DataSource In Me.OwnerDocument.CurrentSolution.DataSourceClient.DataSources
                If MyDataSource.IsCubeAvailable AndAlso MyDataSource.Cube Is MyCube Then Return MyDataSource
            Next
        End If
        If Me.PivotTable IsNot Nothing Then Return Me.PivotTable.QueryDataSource
        Return Nothing
    End Function

    Private Sub ShowOnCurrentPanel(ByVal MyControl As Control)
        Me.ShowOnPanel(Me.CurrentPanel, MyControl)
    End Sub

    Private Sub ShowOnPanel(ByVal MyPanel As SmartPanel, ByVal MyControl As Control)
        If MyControl Is Nothing OrElse MyPanel Is Nothing Then Exit Sub
        If TypeOf MyControl Is IColorSchema Then CType(MyControl, IColorSchema).ColorSchema = Me.ColorSchema
        MyControl.Dock = DockStyle.Fill
        MyPanel.Controls.Add(MyControl)
        RaiseDocumentEvent(CVDocumentEvents.Executing, Nothing)
        ' A sheet of a document still being built is on no form yet, and its table's events (a SQL
        ' statement's error included) would find no window: the panel runs once the window has placed it.
        If Me.FindForm() Is Nothing AndAlso Me.OwnerDocument IsNot Nothing AndAlso Me.OwnerDocument.OwnerForm IsNot Nothing AndAlso Me.OwnerDocument.OwnerForm.IsHandleCreated Then
            Me.OwnerDocument.OwnerForm.BeginInvoke(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), MyPanel)
        Else
            Me.Execute(MyPanel)
        End If
        RaiseDocumentEvent(CVDocumentEvents.Executed, Nothing)
    End Sub

End Class
