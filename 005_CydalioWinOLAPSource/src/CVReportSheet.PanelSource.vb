Imports Cydalio.Solutions
Imports Cydalio.Win.Controls

''' <summary>
''' A sheet made from its ReportSheetType (a report file opened, a query executed as a document)
''' holds in each panel's Tag the ReportPanelType whose Tag is the panel's query: a parser builder,
''' pivot data or a report file's panel holding an MDX query (a pivot table), SAData or a report file's panel holding a
''' segmentation query (a segmentation), RSData or a report file's panel holding a
''' rank query (a rank trend table), SQLData, DAXData or a report file's panel holding a SQL or DAX
''' query (a SQL or DAX table), a report server's report or a report file's report viewer panel (a report viewer), a report file's web browser panel, a URL action (a web browser on its address) or, for a KPI viewer panel, its data source (the cube's KPIs). Each panel gets that query, made by the factory the Insert members
''' use, and runs it. The first commit's AddPanelSources/AddPanelSource (CVReportSheet.4/.5)
''' did this work over another object model and are left out.
''' </summary>
Partial Public MustInherit Class CVReportSheet

    Protected Overridable Sub AddPanelSources()
        For Each MyViewer As SmartPanelViewer In Me.MainPanel.SmartPanelGroups
            If MyViewer Is Nothing OrElse MyViewer.SmartPanels Is Nothing Then Continue For
            For Each MyPanel As SmartPanel In MyViewer.SmartPanels
                AddPanelSource(MyPanel)
            Next
        Next
    End Sub

    ' The data source is the panel type's own, else the document's data source of the query's cube.
    Protected Overridable Sub AddPanelSource(ByRef MySmartPanel As SmartPanel)
        If MySmartPanel Is Nothing OrElse Not TypeOf MySmartPanel.Tag Is ReportPanelType Then Exit Sub
        Dim MyData As Object = CType(MySmartPanel.Tag, ReportPanelType).Tag
        Dim MyDataSource As DataSource = TryCast(CType(MySmartPanel.Tag, ReportPanelType).DataSource, DataSource)
        Dim MyControl As Control = Nothing
        Select Case True
            Case TypeOf MyData Is Cydalio.OlapParser.ParserBuilder
                Dim MyBuilder As Cydalio.OlapParser.ParserBuilder = CType(MyData, Cydalio.OlapParser.ParserBuilder)
                If MyDataSource Is Nothing Then MyDataSource = Me.GetDataSource(MyBuilder.Cube)
                If MyDataSource IsNot Nothing Then MyControl = AdomdPivotTable.CreateInstance(MyDataSource, MyBuilder)
            Case TypeOf MyData Is Cydalio.Olap.Data.PivotData
                Dim MyPivotData As Cydalio.Olap.Data.PivotData = CType(MyData, Cydalio.Olap.Data.PivotData)
                If MyDataSource Is Nothing Then MyDataSource = Me.GetDataSource(MyPivotData.Cube)
                If MyDataSource IsNot Nothing Then MyControl = AdomdPivotTable.CreateInstance(MyDataSource, MyPivotData)
            Case TypeOf MyData Is Cydalio.BIAnalysis.Segmentation.SAData
                Dim MySAData As Cydalio.BIAnalysis.Segmentation.SAData = CType(MyData, Cydalio.BIAnalysis.Segmentation.SAData)
                If MySAData.DataSource IsNot Nothing Then MyDataSource = MySAData.DataSource
                If MyDataSource Is Nothing Then MyDataSource = Me.GetDataSource(Nothing)
                If MyDataSource IsNot Nothing Then MyControl = Cydalio.BIAnalysis.Segmentation.AdomdSegmentationControl.CreateInstance(MyDataSource, MySAData)
            Case TypeOf MyData Is Cydalio.BIAnalysis.RankStability.RSData
                Dim MyRSData As Cydalio.BIAnalysis.RankStability.RSData = CType(MyData, Cydalio.BIAnalysis.RankStability.RSData)
                If MyRSData.DataSource IsNot Nothing Then MyControl = AdomdRankTrendTable.CreateInstance(MyRSData.DataSource, MyRSData, QueryUsageMode.IndividualRankPeriodTrendOfIndividualPerformanceOfBrand)
            Case TypeOf MyData Is ReportPanel AndAlso TypeOf CType(MyData, ReportPanel).Tag Is PivotQuery
                MyControl = AdomdPivotTable.CreateInstance(CType(CType(MyData, ReportPanel).Tag, PivotQuery))
            Case TypeOf MyData Is ReportPanel AndAlso TypeOf CType(MyData, ReportPanel).Tag Is SegmentationQuery
                MyControl = Cydalio.BIAnalysis.Segmentation.AdomdSegmentationControl.CreateInstance(CType(CType(MyData, ReportPanel).Tag, SegmentationQuery))
            Case TypeOf MyData Is ReportPanel AndAlso TypeOf CType(MyData, ReportPanel).Tag Is RankQuadrantQuery
                MyControl = AdomdRankTrendTable.CreateInstance(CType(CType(MyData, ReportPanel).Tag, RankQuadrantQuery))
            Case TypeOf MyData Is ReportPanel AndAlso TypeOf CType(MyData, ReportPanel).Tag Is SqlQuery
                MyControl = SQLTable.CreateInstance(CType(CType(MyData, ReportPanel).Tag, SqlQuery))
            Case TypeOf MyData Is ReportPanel AndAlso TypeOf CType(MyData, ReportPanel).Tag Is DAXQuery
                MyControl = AdomdDAXTable.CreateInstance(CType(CType(MyData, ReportPanel).Tag, DAXQuery))
            Case TypeOf MyData Is ReportPanel AndAlso TypeOf CType(MyData, ReportPanel).Tag Is Cydalio.Solutions.WebBrowser
                MyControl = New WebBrowserSource() With {.Tag = CType(MyData, ReportPanel).Tag}
            Case TypeOf MyData Is ReportPanel AndAlso TypeOf CType(MyData, ReportPanel).Tag Is Cydalio.Solutions.ReportViewer
                MyControl = New ReportViewerSource() With {.Tag = CType(MyData, ReportPanel).Tag}
            Case TypeOf MyData Is SQLData
                Dim MySQLData As SQLData = CType(MyData, SQLData)
                If MySQLData.DataSource IsNot Nothing Then MyDataSource = MySQLData.DataSource
                If MyDataSource IsNot Nothing Then MyControl = New SQLTable(MyDataSource, MySQLData.Query, MyDataSource.DatabaseName)
            Case TypeOf MyData Is DAXData
                Dim MyDAXData As DAXData = CType(MyData, DAXData)
                If MyDAXData.DataSource IsNot Nothing Then MyDataSource = MyDAXData.DataSource
                If MyDataSource IsNot Nothing Then MyControl = AdomdDAXTable.CreateInstance(MyDataSource, MyDAXData.Query)
            Case TypeOf MyData Is DataSource AndAlso CType(MySmartPanel.Tag, ReportPanelType).Type = QueryTypeEnum.KPIViewer
                ' The cube's KPIs (the window's Browse KPIs), as the left-out CVReportSheet.5 made them.
                Dim MyViewer As KPIViewerSource = KPIViewerSource.CreateInstance(CType(MyData, DataSource))
                MyViewer.ImageList16 = Me.ImageList16
                MyViewer.ImageList32 = Me.ImageList32
                MyControl = MyViewer
            Case TypeOf MyData Is Cydalio.Connectors.Olap.Action AndAlso CType(MyData, Cydalio.Connectors.Olap.Action).Type = Cydalio.Connectors.Olap.ActionTypeEnum.URL
                ' A URL action's page (the window's RunAction): the browser takes its address from the action.
                MyControl = New WebBrowserSource() With {.Tag = MyData}
            Case TypeOf MyData Is Cydalio.ReportingServices.ObjectModel.Report
                MyControl = New ReportViewerSource()
                MyControl.Tag = MyData
        End Select
        Me.ShowOnPanel(MySmartPanel, MyControl)
    End Sub

End Class
