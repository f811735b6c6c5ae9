' Builds the content of a report panel from the definition object it carries. A SmartPanel holds a
' ReportPanelType in its Tag. That wrapper's own Tag, or for a ReportPanel its Query, holds the
' definition: an action, a web or report viewer, SQL, DAX, segmentation, rank or pivot data, a
' query, a graph link, or a control that already exists. AddPanelSourceBusiness matches that
' object's exact runtime type. It then has the object or its data source connect and create a
' display control, gives the control the sheet's shared ColorSchema, Languages, Options and image
' lists, and adds it to the panel. Graph definitions work differently: they look up another panel
' by name through mvarOwnerDocument and build the graph from the table already shown there, so
' that panel has to be filled first.
Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Win.Controls

Partial Public MustInherit Class CVReportSheet
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements Cydalio.Common.IColorSchema, Cydalio.Common.ILocalization

    ''' <summary>
    ''' Adds at most one control per call. If any step fails, the panel is left as it was: a missing
    ''' tag, an unmatched type, a Nothing cube or a Nothing control from a factory all end the call
    ''' quietly. The graph branches are the exception to the target panel: they add to the panel
    ''' held in mvarCurrentPanel instead of MySmartPanel.
    ''' </summary>
    Protected Overridable Sub AddPanelSourceBusiness(ByRef MySmartPanel As SmartPanel)
        ' PanelType is the ReportPanelType unwrapped from the panel's Tag, and its own Tag decides
        ' which branch runs.
        Dim PanelType As ReportPanelType

        ' Each branch below has its own group of locals, and one call assigns only the locals of
        ' the branch it takes.
        Dim mmAction As Cydalio.Connectors.Olap.Action
        Dim mmActionWebSource As WebBrowserSource
        Dim mmWebBrowser As Cydalio.Solutions.WebBrowser
        Dim mmWebBrowserSource As WebBrowserSource
        Dim mmReportViewer As Cydalio.Solutions.ReportViewer
        Dim mmReportViewerSource As ReportViewerSource
        Dim mmReport As Cydalio.ReportingServices.ObjectModel.Report
        Dim mmReportSource As ReportViewerSource

        Dim mmSQLData As SQLData
        Dim mmSQLTable As SQLTable
        Dim mmDAXData As DAXData
        Dim mmDAXCube As Cube
        Dim mmDAXTable As DAXTable
        Dim mmSAData As SAData
        Dim mmSACube As Cube
        Dim mmSADataSource As DataSource
        Dim mmSegmentationControl As SegmentationControl
        Dim mmRSData As RSData
        Dim mmRSCube As Cube
        Dim mmRSDataSource As DataSource
        Dim mmRankTrendTable As RankTrendTable

        Dim mmWebSourceLocal, mmWebSourceNet As WebBrowserSource
        Dim mmReportSourceLocal, mmReportSourceClone As ReportViewerSource
        Dim mmKPISource, mmKPISourceLocal As KPIViewerSource

        Dim mmSegmentation As SegmentationControl
        Dim mmAdomdSegmentation As AdomdSegmentationControl
        Dim mmRankTrendTableAdomd As RankTrendTable
        Dim mmAdomdRankTrendTable As AdomdRankTrendTable
        Dim mmDAXTableAdomd As DAXTable
        Dim mmAdomdDAXTable As AdomdDAXTable

        Dim mmPivotData As PivotData
        Dim mmPivotDataCube As Cube
        Dim mmPivotDataSource As DataSource
        Dim mmPivotTableData As PivotTable
        Dim mmParserBuilder As ParserBuilder
        Dim mmParserCube As Cube
        Dim mmParserDataSource As DataSource
        Dim mmPivotTableParser As PivotTable

        Dim mmReportPanel As ReportPanel
        Dim mmPanelPivotQuery As PivotQuery
        Dim mmPanelPivotQueryOffline As PivotTable
        Dim mmPanelPivotCube As Cube
        Dim mmPanelPivotQueryTable As PivotTable
        Dim mmPanelSqlQuery As SqlQuery
        Dim mmPanelSQLTable As SQLTable
        Dim mmPanelDAXQuery As DAXQuery
        Dim mmPanelDAXTable As DAXTable
        Dim mmPanelKPICube As Cube
        Dim mmPanelKPIViewer As KPIViewer
        Dim mmPanelKPISource As KPIViewerSource
        Dim mmPanelSegmentationCube As Cube
        Dim mmPanelSegmentationQuery As SegmentationQuery
        Dim mmPanelSegmentation As SegmentationControl
        Dim mmPanelRankCube As Cube
        Dim mmPanelRankQuadrantQuery As RankQuadrantQuery
        Dim mmPanelRankTrendTableNew As RankTrendTable
        Dim mmPanelWebBrowser As Cydalio.Solutions.WebBrowser
        Dim mmPanelWebSource As WebBrowserSource
        Dim mmPanelReportViewer As Cydalio.Solutions.ReportViewer
        Dim mmPanelReportSource As ReportViewerSource

        Dim mmSegmentationCube As Cube
        Dim mmSegmentationQuery As SegmentationQuery
        Dim mmSegmentationQueryControl As SegmentationControl
        Dim mmRankCube As Cube
        Dim mmRankQuadrantQuery As RankQuadrantQuery
        Dim mmRankQuadrantTable As RankTrendTable
        Dim mmKPICube As Cube
        Dim mmKPIViewer As KPIViewer
        Dim mmKPIViewerSource As KPIViewerSource
        Dim mmPivotQueryCube As Cube
        Dim mmPivotQuery As PivotQuery
        Dim mmPivotQueryTable As PivotTable
        Dim mmDAXQueryCube As Cube
        Dim mmDAXQuery As DAXQuery
        Dim mmDAXQueryTable As DAXTable
        Dim mmSQLTableSource, mmSQLTableClone As SQLTable

        Dim mmPanelPivotTable As SmartPanel
        Dim mmPivotGraph As PivotGraph
        Dim mmPivotGraphPanelName As String
        Dim mmNewPivotGraph As PivotGraph
        Dim mmPivotGraphSetting As PivotGraphSetting
        Dim mmPivotMeasure As PivotMeasure
        Dim mmPivotTable As PivotTable
        Dim mmPivotMeasures As PivotMeasures

        Dim mmPanelPivotTable3D As SmartPanel
        Dim mmPivotGraph3D As PivotGraph3D
        Dim mmPivotGraph3DPanelName As String
        Dim mmNewPivotGraph3D As PivotGraph3D
        Dim mmPivotGraph3DSetting As PivotGraph3DSetting
        Dim mmPivotMeasure3D As PivotMeasure
        Dim mmPivotTable3D As PivotTable

        Dim mmPanelRankTrendTable As SmartPanel
        Dim mmRRPanelName As String
        Dim mmNewRankQuadrantGraph As RankQuadrantGraph
        Dim mmRankTrendTableArea As RankTrendTable

        Dim mmAdomdPivotTable As AdomdPivotTable
        Dim mmSmartTable As SmartTable
        Dim mmPivotTableOffline, mmPivotTableOnline As PivotTable

        ' A missing panel or a missing Tag returns at once without touching the panel.
        If MySmartPanel Is Nothing Then Exit Sub
        If MySmartPanel.Tag Is Nothing Then Exit Sub
        ' This is an exact type test, so a Tag of a class derived from ReportPanelType is rejected
        ' too. The SA, RS, pivot and parser branches replace the Tag with an object of exactly
        ' type DataSource when they succeed. A second call on such a panel therefore stops here
        ' and adds no second control.
        If Not MySmartPanel.Tag.GetType Is GetType(ReportPanelType) Then Exit Sub

        PanelType = CType(MySmartPanel.Tag, ReportPanelType)
        ' Without an inner definition there is nothing to build.
        If PanelType.Tag Is Nothing Then Exit Sub

        ' Select Case True runs the first Case whose test is True, and each test compares exact
        ' runtime types with Is. An object of a derived type matches none of them, and the panel
        ' stays empty. For example, a tag whose type is exactly SQLTable reaches the clone branch
        ' near the end, while an instance of a class derived from SQLTable falls through every
        ' case.
        Select Case True
            ' Only URL actions get a viewer; for any other action type the panel is left empty.
            ' The Action object is handed to the new WebBrowserSource only through that control's
            ' Tag.
            Case PanelType.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Action)
                mmAction = CType(PanelType.Tag, Cydalio.Connectors.Olap.Action)
                If mmAction.Type = ActionTypeEnum.Url Then
                    mmActionWebSource = New WebBrowserSource
                    mmActionWebSource.Tag = mmAction
                    mmActionWebSource.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(mmActionWebSource)
                End If

            ' Web browser and report viewer definitions are handled the same way: a new viewer
            ' control is created, the definition goes into its Tag, and no connection is made
            ' here.
            Case PanelType.Tag.GetType Is GetType(Cydalio.Solutions.WebBrowser)
                mmWebBrowser = CType(PanelType.Tag, Cydalio.Solutions.WebBrowser)
                mmWebBrowserSource = New WebBrowserSource
                mmWebBrowserSource.Tag = mmWebBrowser
                mmWebBrowserSource.Parent = MySmartPanel
                MySmartPanel.Controls.Add(mmWebBrowserSource)

            Case PanelType.Tag.GetType Is GetType(Cydalio.Solutions.ReportViewer)
                mmReportViewer = CType(PanelType.Tag, Cydalio.Solutions.ReportViewer)
                mmReportViewerSource = New ReportViewerSource
                mmReportViewerSource.Tag = mmReportViewer
                mmReportViewerSource.Parent = MySmartPanel
                MySmartPanel.Controls.Add(mmReportViewerSource)

            ' A report object model is also shown in a ReportViewerSource, so report viewer
            ' definitions and report objects end up in the same viewer type.
            Case PanelType.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Report)
                mmReport = CType(PanelType.Tag, Cydalio.ReportingServices.ObjectModel.Report)
                mmReportSource = New ReportViewerSource
                mmReportSource.Tag = mmReport
                mmReportSource.Parent = MySmartPanel
                MySmartPanel.Controls.Add(mmReportSource)

            ' SQL data builds its table directly from the data source, name and query, with no
            ' Connect call first. A definition whose DataSource is Nothing adds nothing.
            Case PanelType.Tag.GetType Is GetType(SQLData)
                mmSQLData = CType(PanelType.Tag, SQLData)
                If mmSQLData IsNot Nothing AndAlso mmSQLData.DataSource IsNot Nothing Then
                    mmSQLTable = New SQLTable(mmSQLData.DataSource, mmSQLData.Name, mmSQLData.Query)
                    mmSQLTable.BringToFront()
                    mmSQLTable.ColorSchema = ColorSchema
                    mmSQLTable.Parent = MySmartPanel
                    mmSQLTable.Options = Options
                    MySmartPanel.Controls.Add(mmSQLTable)
                End If

            ' DAX data connects first and uses the returned Cube only to check that the connection
            ' worked. The table is then created by the data source from the stored query, not by
            ' the cube.
            Case PanelType.Tag.GetType Is GetType(DAXData)
                mmDAXData = CType(PanelType.Tag, DAXData)
                If mmDAXData IsNot Nothing AndAlso mmDAXData.DataSource IsNot Nothing Then
                    Dim mmError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
                    mmDAXCube = CType(mmDAXData.DataSource.Connect(), Cube)
                    If mmDAXCube IsNot Nothing Then
                        mmDAXTable = CType(mmDAXData.DataSource.CreateDAXTable(mmDAXData.Query), DAXTable)
                        If mmDAXTable IsNot Nothing Then
                            mmDAXTable.ImageList16 = ImageList16
                            mmDAXTable.ColorSchema = ColorSchema
                            mmDAXTable.Language = Languages
                            mmDAXTable.BringToFront()
                            mmDAXTable.Parent = MySmartPanel
                            mmDAXTable.Options = Options
                            MySmartPanel.Controls.Add(mmDAXTable)
                            ' The Tag is replaced only after the table has been added. A failed
                            ' connection or a Nothing table leaves the ReportPanelType in place,
                            ' so a later call on the panel can try again.
                            MySmartPanel.Tag = mmDAXData.DataSource
                        End If
                    End If
                End If

            Case PanelType.Tag.GetType Is GetType(SAData)
                mmSAData = CType(PanelType.Tag, SAData)
                ' The data source must be exactly of type DataSource; a derived or different
                ' source type is skipped before any connection is tried. The segmentation control
                ' is created from the whole SAData object, not only its query.
                If mmSAData IsNot Nothing AndAlso mmSAData.DataSource IsNot Nothing AndAlso mmSAData.DataSource.GetType Is GetType(DataSource) Then
                    mmSADataSource = CType(mmSAData.DataSource, DataSource)
                    Dim mmError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
                    mmSACube = CType(mmSADataSource.Connect(), Cube)
                    If mmSACube IsNot Nothing Then
                        mmSegmentationControl = CType(mmSADataSource.CreateSegmentationControl(mmSAData), SegmentationControl)
                        If mmSegmentationControl IsNot Nothing Then
                            mmSegmentationControl.ColorSchema = ColorSchema
                            mmSegmentationControl.Language = Languages
                            mmSegmentationControl.BringToFront()
                            mmSegmentationControl.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(mmSegmentationControl)
                            MySmartPanel.Tag = mmSADataSource
                        End If
                    End If
                End If

            Case PanelType.Tag.GetType Is GetType(RSData)
                mmRSData = CType(PanelType.Tag, RSData)
                ' Rank data follows the SA pattern, with the same exact DataSource check and the
                ' same Tag replacement on success. The rank trend table is requested in
                ' QueryUsageMode.Analysis and receives Options rather than Language.
                If mmRSData IsNot Nothing AndAlso mmRSData.DataSource IsNot Nothing AndAlso mmRSData.DataSource.GetType Is GetType(DataSource) Then
                    mmRSDataSource = CType(mmRSData.DataSource, DataSource)
                    Dim mmError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
                    mmRSCube = CType(mmRSDataSource.Connect(), Cube)
                    If mmRSCube IsNot Nothing Then
                        mmRankTrendTable = CType(mmRSDataSource.CreateRankTrendTable(mmRSData, QueryUsageMode.Analysis), RankTrendTable)
                        If mmRankTrendTable IsNot Nothing Then
                            mmRankTrendTable.ColorSchema = ColorSchema
                            mmRankTrendTable.Options = Options
                            mmRankTrendTable.BringToFront()
                            mmRankTrendTable.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(mmRankTrendTable)
                            MySmartPanel.Tag = mmRSDataSource
                        End If
                    End If
                End If

            ' Web, report viewer, KPI and SQL table tags are already controls. The object returned
            ' by Clone is placed on the panel, not the tag object itself. In Windows Forms a
            ' control has a single parent, and adding it to another Controls collection removes it
            ' from the first. Adding the tag object directly would therefore take it away from
            ' wherever it already sits.
            Case PanelType.Tag.GetType Is GetType(WebBrowserSource)
                mmWebSourceLocal = CType(PanelType.Tag, WebBrowserSource)
                mmWebSourceNet = CType(mmWebSourceLocal.Clone(), WebBrowserSource)
                If mmWebSourceNet IsNot Nothing Then
                    mmWebSourceNet.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(mmWebSourceNet)
                End If

            Case PanelType.Tag.GetType Is GetType(ReportViewerSource)
                mmReportSourceLocal = CType(PanelType.Tag, ReportViewerSource)
                mmReportSourceClone = CType(mmReportSourceLocal.Clone(), ReportViewerSource)
                If mmReportSourceClone IsNot Nothing Then
                    mmReportSourceClone.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(mmReportSourceClone)
                End If

            ' The KPI source returned by Clone is also hooked to OnKPIViewerSourceEventChanged, so
            ' EventChanged raised by the control on this panel reaches this sheet.
            Case PanelType.Tag.GetType Is GetType(KPIViewerSource)
                mmKPISourceLocal = CType(PanelType.Tag, KPIViewerSource)
                mmKPISource = CType(mmKPISourceLocal.Clone(), KPIViewerSource)
                If mmKPISource IsNot Nothing Then
                    mmKPISource.ImageList16 = ImageList16
                    mmKPISource.ColorSchema = ColorSchema
                    mmKPISource.BringToFront()
                    mmKPISource.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(mmKPISource)
                    AddHandler mmKPISource.EventChanged, AddressOf OnKPIViewerSourceEventChanged
                End If

            ' The Adomd wrappers build their own controls, with no Connect call made here. If the
            ' factory returns Nothing, the panel stays empty.
            Case PanelType.Tag.GetType Is GetType(AdomdSegmentationControl)
                mmAdomdSegmentation = CType(PanelType.Tag, AdomdSegmentationControl)
                mmSegmentation = CType(mmAdomdSegmentation.CreateSegmentationControl(), SegmentationControl)
                If mmSegmentation IsNot Nothing Then
                    mmSegmentation.ColorSchema = ColorSchema
                    mmSegmentation.Language = Languages
                    mmSegmentation.BringToFront()
                    mmSegmentation.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(mmSegmentation)
                End If

            Case PanelType.Tag.GetType Is GetType(AdomdRankTrendTable)
                mmAdomdRankTrendTable = CType(PanelType.Tag, AdomdRankTrendTable)
                mmRankTrendTableAdomd = CType(mmAdomdRankTrendTable.CreateRankTrendTable(), RankTrendTable)
                If mmRankTrendTableAdomd IsNot Nothing Then
                    mmRankTrendTableAdomd.ColorSchema = ColorSchema
                    mmRankTrendTableAdomd.Options = Options
                    mmRankTrendTableAdomd.BringToFront()
                    mmRankTrendTableAdomd.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(mmRankTrendTableAdomd)
                End If

            ' DAX tables made from an Adomd wrapper receive both image lists, while the DAXData
            ' branch above passes only ImageList16.
            Case PanelType.Tag.GetType Is GetType(AdomdDAXTable)
                mmAdomdDAXTable = CType(PanelType.Tag, AdomdDAXTable)
                mmDAXTableAdomd = CType(mmAdomdDAXTable.CreateDAXTable(), DAXTable)
                If mmDAXTableAdomd IsNot Nothing Then
                    mmDAXTableAdomd.ImageList16 = ImageList16
                    mmDAXTableAdomd.ImageList32 = ImageList32
                    mmDAXTableAdomd.ColorSchema = ColorSchema
                    mmDAXTableAdomd.Language = Languages
                    mmDAXTableAdomd.BringToFront()
                    mmDAXTableAdomd.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(mmDAXTableAdomd)
                End If

            ' Pivot data and parser definitions both end in a PivotTable from the data source's
            ' CreatePivotTable, each passing its own definition object. Both use the exact
            ' DataSource check and put that data source into the panel's Tag once the table has
            ' been added.
            Case PanelType.Tag.GetType Is GetType(PivotData)
                mmPivotData = CType(PanelType.Tag, PivotData)
                If mmPivotData IsNot Nothing AndAlso mmPivotData.DataSource IsNot Nothing AndAlso mmPivotData.DataSource.GetType Is GetType(DataSource) Then
                    mmPivotDataSource = CType(mmPivotData.DataSource, DataSource)
                    Dim mmError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
                    mmPivotDataCube = CType(mmPivotDataSource.Connect(), Cube)
                    If mmPivotDataCube IsNot Nothing Then
                        mmPivotTableData = CType(mmPivotDataSource.CreatePivotTable(mmPivotData), PivotTable)
                        If mmPivotTableData IsNot Nothing Then
                            mmPivotTableData.ColorSchema = ColorSchema
                            mmPivotTableData.Language = Languages
                            mmPivotTableData.BringToFront()
                            mmPivotTableData.Parent = MySmartPanel
                            mmPivotTableData.Options = Options
                            MySmartPanel.Controls.Add(mmPivotTableData)
                            MySmartPanel.Tag = mmPivotDataSource
                        End If
                    End If
                End If

            Case PanelType.Tag.GetType Is GetType(ParserBuilder)
                mmParserBuilder = CType(PanelType.Tag, ParserBuilder)
                If mmParserBuilder IsNot Nothing AndAlso mmParserBuilder.DataSource IsNot Nothing AndAlso mmParserBuilder.DataSource.GetType Is GetType(DataSource) Then
                    mmParserDataSource = CType(mmParserBuilder.DataSource, DataSource)
                    Dim mmError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
                    mmParserCube = CType(mmParserDataSource.Connect(), Cube)
                    If mmParserCube IsNot Nothing Then
                        mmPivotTableParser = CType(mmParserDataSource.CreatePivotTable(mmParserBuilder), PivotTable)
                        If mmPivotTableParser IsNot Nothing Then
                            mmPivotTableParser.ColorSchema = ColorSchema
                            mmPivotTableParser.Language = Languages
                            mmPivotTableParser.BringToFront()
                            mmPivotTableParser.Parent = MySmartPanel
                            mmPivotTableParser.Options = Options
                            MySmartPanel.Controls.Add(mmPivotTableParser)
                            MySmartPanel.Tag = mmParserDataSource
                        End If
                    End If
                End If

            ' A ReportPanel keeps its definition in Query, and this If chain checks it by exact
            ' type; a Nothing Query or any other type adds no control. These paths raise document
            ' events around the slow steps: Connecting and Connected around Connect, then
            ' Initializing and Initialized around building the control. The direct query cases
            ' further down raise none of these.
            Case PanelType.Tag.GetType Is GetType(ReportPanel)
                mmReportPanel = CType(PanelType.Tag, ReportPanel)
                If mmReportPanel.Query IsNot Nothing AndAlso mmReportPanel.Query.GetType Is GetType(PivotQuery) Then
                    mmPanelPivotQuery = CType(mmReportPanel.Query, PivotQuery)
                    ' An offline pivot query is built without a connection, so only the
                    ' Initializing and Initialized pair is raised. For example, a query with
                    ' UsageMode Offline goes straight to CreatePivotTable, while Online or
                    ' Analysis connects first and raises both pairs.
                    If mmPanelPivotQuery.UsageMode = QueryUsageMode.Offline Then
                        OnDocumentEvent(CVDocumentEvents.Initializing, Nothing)
                        mmPanelPivotQueryOffline = CType(mmPanelPivotQuery.CreatePivotTable(), PivotTable)
                        OnDocumentEvent(CVDocumentEvents.Initialized, Nothing)
                        If mmPanelPivotQueryOffline IsNot Nothing Then
                            mmPanelPivotQueryOffline.ColorSchema = ColorSchema
                            mmPanelPivotQueryOffline.Language = Languages
                            mmPanelPivotQueryOffline.BringToFront()
                            mmPanelPivotQueryOffline.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(mmPanelPivotQueryOffline)
                        End If
                    Else
                        ' Connected is raised as soon as Connect returns, whether or not a cube
                        ' came back. If Connect throws instead, the exception leaves this method
                        ' before Connected is raised, because nothing here catches it.
                        OnDocumentEvent(CVDocumentEvents.Connecting, Nothing)
                        mmPanelPivotCube = CType(mmPanelPivotQuery.Connect(), Cube)
                        OnDocumentEvent(CVDocumentEvents.Connected, Nothing)
                        ' A Nothing cube ends this path after Connected, so Initializing is never
                        ' raised for a connection that failed.
                        If mmPanelPivotCube IsNot Nothing Then
                            OnDocumentEvent(CVDocumentEvents.Initializing, Nothing)
                            mmPanelPivotQueryTable = CType(mmPanelPivotQuery.CreatePivotTable(), PivotTable)
                            OnDocumentEvent(CVDocumentEvents.Initialized, Nothing)
                            If mmPanelPivotQueryTable IsNot Nothing Then
                                mmPanelPivotQueryTable.ColorSchema = ColorSchema
                                mmPanelPivotQueryTable.Language = Languages
                                mmPanelPivotQueryTable.BringToFront()
                                mmPanelPivotQueryTable.Parent = MySmartPanel
                                MySmartPanel.Controls.Add(mmPanelPivotQueryTable)
                            End If
                        End If
                    End If

                ElseIf mmReportPanel.Query IsNot Nothing AndAlso mmReportPanel.Query.GetType Is GetType(SqlQuery) Then
                    ' SQL queries create their table with no connection step and no document
                    ' events, and the table receives ColorSchema but no Options.
                    mmPanelSqlQuery = CType(mmReportPanel.Query, SqlQuery)
                    mmPanelSQLTable = CType(mmPanelSqlQuery.CreateSQLTable(), SQLTable)
                    If mmPanelSQLTable IsNot Nothing Then
                        mmPanelSQLTable.BringToFront()
                        mmPanelSQLTable.ColorSchema = ColorSchema
                        mmPanelSQLTable.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(mmPanelSQLTable)
                    End If

                ElseIf mmReportPanel.Query IsNot Nothing AndAlso mmReportPanel.Query.GetType Is GetType(DAXQuery) Then
                    ' DAX queries stored in a ReportPanel also create their table directly,
                    ' without Connect or events, and pass both image lists.
                    mmPanelDAXQuery = CType(mmReportPanel.Query, DAXQuery)
                    mmPanelDAXTable = CType(mmPanelDAXQuery.CreateDAXTable(), DAXTable)
                    If mmPanelDAXTable IsNot Nothing Then
                        mmPanelDAXTable.ImageList16 = ImageList16
                        mmPanelDAXTable.ImageList32 = ImageList32
                        mmPanelDAXTable.ColorSchema = ColorSchema
                        mmPanelDAXTable.Language = Languages
                        mmPanelDAXTable.BringToFront()
                        mmPanelDAXTable.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(mmPanelDAXTable)
                    End If

                ElseIf mmReportPanel.Query IsNot Nothing AndAlso mmReportPanel.Query.GetType Is GetType(KPIViewer) Then
                    ' A KPIViewer stored as a ReportPanel query connects and then creates the
                    ' source, raising both event pairs. Like the cloned KPI sources, it hooks
                    ' EventChanged to this sheet.
                    mmPanelKPIViewer = CType(mmReportPanel.Query, KPIViewer)
                    OnDocumentEvent(CVDocumentEvents.Connecting, Nothing)
                    mmPanelKPICube = CType(mmPanelKPIViewer.Connect(), Cube)
                    OnDocumentEvent(CVDocumentEvents.Connected, Nothing)
                    If mmPanelKPICube IsNot Nothing Then
                        OnDocumentEvent(CVDocumentEvents.Initializing, Nothing)
                        mmPanelKPISource = CType(mmPanelKPIViewer.CreateKPIViewerSource(), KPIViewerSource)
                        OnDocumentEvent(CVDocumentEvents.Initialized, Nothing)
                        If mmPanelKPISource IsNot Nothing Then
                            mmPanelKPISource.ImageList16 = ImageList16
                            mmPanelKPISource.ImageList32 = ImageList32
                            mmPanelKPISource.ColorSchema = ColorSchema
                            mmPanelKPISource.BringToFront()
                            mmPanelKPISource.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(mmPanelKPISource)
                            AddHandler mmPanelKPISource.EventChanged, AddressOf OnKPIViewerSourceEventChanged
                        End If
                    End If

                ElseIf mmReportPanel.Query IsNot Nothing AndAlso mmReportPanel.Query.GetType Is GetType(SegmentationQuery) Then
                    ' Segmentation and rank quadrant queries connect first and raise both event
                    ' pairs. A Nothing cube stops the branch before the control is created.
                    mmPanelSegmentationQuery = CType(mmReportPanel.Query, SegmentationQuery)
                    OnDocumentEvent(CVDocumentEvents.Connecting, Nothing)
                    mmPanelSegmentationCube = CType(mmPanelSegmentationQuery.Connect(), Cube)
                    OnDocumentEvent(CVDocumentEvents.Connected, Nothing)
                    If mmPanelSegmentationCube IsNot Nothing Then
                        OnDocumentEvent(CVDocumentEvents.Initializing, Nothing)
                        mmPanelSegmentation = CType(mmPanelSegmentationQuery.CreateSegmentationControl(), SegmentationControl)
                        OnDocumentEvent(CVDocumentEvents.Initialized, Nothing)
                        If mmPanelSegmentation IsNot Nothing Then
                            mmPanelSegmentation.ColorSchema = ColorSchema
                            mmPanelSegmentation.Language = Languages
                            mmPanelSegmentation.BringToFront()
                            mmPanelSegmentation.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(mmPanelSegmentation)
                        End If
                    End If

                ElseIf mmReportPanel.Query IsNot Nothing AndAlso mmReportPanel.Query.GetType Is GetType(RankQuadrantQuery) Then
                    mmPanelRankQuadrantQuery = CType(mmReportPanel.Query, RankQuadrantQuery)
                    OnDocumentEvent(CVDocumentEvents.Connecting, Nothing)
                    mmPanelRankCube = CType(mmPanelRankQuadrantQuery.Connect(), Cube)
                    OnDocumentEvent(CVDocumentEvents.Connected, Nothing)
                    If mmPanelRankCube IsNot Nothing Then
                        OnDocumentEvent(CVDocumentEvents.Initializing, Nothing)
                        mmPanelRankTrendTableNew = CType(mmPanelRankQuadrantQuery.CreateRankTrendTable(), RankTrendTable)
                        OnDocumentEvent(CVDocumentEvents.Initialized, Nothing)
                        If mmPanelRankTrendTableNew IsNot Nothing Then
                            mmPanelRankTrendTableNew.ColorSchema = ColorSchema
                            mmPanelRankTrendTableNew.BringToFront()
                            mmPanelRankTrendTableNew.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(mmPanelRankTrendTableNew)
                        End If
                    End If

                ElseIf mmReportPanel.Query IsNot Nothing AndAlso mmReportPanel.Query.GetType Is GetType(Cydalio.Solutions.WebBrowser) Then
                    ' Web and report viewer queries are wrapped in a new viewer control exactly as
                    ' the direct WebBrowser and ReportViewer tags are above.
                    mmPanelWebBrowser = CType(mmReportPanel.Query, Cydalio.Solutions.WebBrowser)
                    mmPanelWebSource = New WebBrowserSource
                    mmPanelWebSource.Tag = mmPanelWebBrowser
                    mmPanelWebSource.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(mmPanelWebSource)

                ElseIf mmReportPanel.Query IsNot Nothing AndAlso mmReportPanel.Query.GetType Is GetType(Cydalio.Solutions.ReportViewer) Then
                    mmPanelReportViewer = CType(mmReportPanel.Query, Cydalio.Solutions.ReportViewer)
                    mmPanelReportSource = New ReportViewerSource
                    mmPanelReportSource.Tag = mmPanelReportViewer
                    mmPanelReportSource.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(mmPanelReportSource)
                End If

            ' The direct query tags from here on follow the ReportPanel query paths, but raise no
            ' document events.
            Case PanelType.Tag.GetType Is GetType(SegmentationQuery)
                mmSegmentationQuery = CType(PanelType.Tag, SegmentationQuery)
                mmSegmentationCube = CType(mmSegmentationQuery.Connect(), Cube)
                If mmSegmentationCube IsNot Nothing Then
                    mmSegmentationQueryControl = CType(mmSegmentationQuery.CreateSegmentationControl(), SegmentationControl)
                    If mmSegmentationQueryControl IsNot Nothing Then
                        mmSegmentationQueryControl.ColorSchema = ColorSchema
                        mmSegmentationQueryControl.Language = Languages
                        mmSegmentationQueryControl.BringToFront()
                        mmSegmentationQueryControl.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(mmSegmentationQueryControl)
                    End If
                End If

            ' A rank quadrant query tag connects, and only a non-Nothing cube leads to the rank
            ' trend table.
            Case PanelType.Tag.GetType Is GetType(RankQuadrantQuery)
                mmRankQuadrantQuery = CType(PanelType.Tag, RankQuadrantQuery)
                mmRankCube = CType(mmRankQuadrantQuery.Connect(), Cube)
                If mmRankCube IsNot Nothing Then
                    mmRankQuadrantTable = CType(mmRankQuadrantQuery.CreateRankTrendTable(), RankTrendTable)
                    If mmRankQuadrantTable IsNot Nothing Then
                        mmRankQuadrantTable.ColorSchema = ColorSchema
                        mmRankQuadrantTable.BringToFront()
                        mmRankQuadrantTable.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(mmRankQuadrantTable)
                    End If
                End If

            ' A KPIViewer tag connects, creates the source, passes both image lists and hooks
            ' EventChanged, matching the ReportPanel KPI path without the events.
            Case PanelType.Tag.GetType Is GetType(KPIViewer)
                mmKPIViewer = CType(PanelType.Tag, KPIViewer)
                mmKPICube = CType(mmKPIViewer.Connect(), Cube)
                If mmKPICube IsNot Nothing Then
                    mmKPIViewerSource = CType(mmKPIViewer.CreateKPIViewerSource(), KPIViewerSource)
                    If mmKPIViewerSource IsNot Nothing Then
                        mmKPIViewerSource.ImageList16 = ImageList16
                        mmKPIViewerSource.ImageList32 = ImageList32
                        mmKPIViewerSource.ColorSchema = ColorSchema
                        mmKPIViewerSource.BringToFront()
                        mmKPIViewerSource.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(mmKPIViewerSource)
                        AddHandler mmKPIViewerSource.EventChanged, AddressOf OnKPIViewerSourceEventChanged
                    End If
                End If

            ' A PivotQuery tag always connects and does not look at UsageMode. Even an offline
            ' query here needs Connect to return a cube before a table is created.
            Case PanelType.Tag.GetType Is GetType(PivotQuery)
                mmPivotQuery = CType(PanelType.Tag, PivotQuery)
                mmPivotQueryCube = CType(mmPivotQuery.Connect(), Cube)
                If mmPivotQueryCube IsNot Nothing Then
                    mmPivotQueryTable = CType(mmPivotQuery.CreatePivotTable(), PivotTable)
                    If mmPivotQueryTable IsNot Nothing Then
                        mmPivotQueryTable.ColorSchema = ColorSchema
                        mmPivotQueryTable.Language = Languages
                        mmPivotQueryTable.BringToFront()
                        mmPivotQueryTable.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(mmPivotQueryTable)
                    End If
                End If

            Case PanelType.Tag.GetType Is GetType(DAXQuery)
                mmDAXQuery = CType(PanelType.Tag, DAXQuery)
                mmDAXQueryCube = CType(mmDAXQuery.Connect(), Cube)
                If mmDAXQueryCube IsNot Nothing Then
                    mmDAXQueryTable = CType(mmDAXQuery.CreateDAXTable(), DAXTable)
                    If mmDAXQueryTable IsNot Nothing Then
                        mmDAXQueryTable.ImageList16 = ImageList16
                        mmDAXQueryTable.ImageList32 = ImageList32
                        mmDAXQueryTable.ColorSchema = ColorSchema
                        mmDAXQueryTable.Language = Languages
                        mmDAXQueryTable.BringToFront()
                        mmDAXQueryTable.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(mmDAXQueryTable)
                    End If
                End If

            ' An SQLTable tag is a finished table; the object returned by Clone receives the color
            ' schema and is added.
            Case PanelType.Tag.GetType Is GetType(SQLTable)
                mmSQLTableSource = CType(PanelType.Tag, SQLTable)
                mmSQLTableClone = CType(mmSQLTableSource.Clone(), SQLTable)
                If mmSQLTableClone IsNot Nothing Then
                    mmSQLTableClone.BringToFront()
                    mmSQLTableClone.ColorSchema = ColorSchema
                    mmSQLTableClone.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(mmSQLTableClone)
                End If

            ' A graph definition names another panel that already shows a pivot table. Without an
            ' owner document or with an empty name, the method returns. The graph is created by
            ' the table on that linked panel, so that panel must already be filled when this one
            ' is built.
            Case PanelType.Tag.GetType Is GetType(AdomdPivotGraph)
                mmPivotGraph = CType(PanelType.Tag, PivotGraph)
                mmPivotGraphPanelName = CType(PanelType.Tag, PivotGraph).PivotPanelName
                If mvarOwnerDocument Is Nothing Then Exit Sub
                If String.IsNullOrEmpty(mmPivotGraphPanelName) Then Exit Sub

                ' GetPanel looks up the linked panel by name. A Nothing result or a panel without
                ' controls leaves the current panel with no graph.
                mmPanelPivotTable = CType(mvarOwnerDocument.GetPanel(mmPivotGraphPanelName), SmartPanel)
                If mmPanelPivotTable IsNot Nothing AndAlso mmPanelPivotTable.Controls.Count > 0 Then
                    Select Case True
                        ' Only the linked panel's first control is checked, and an empty
                        ' panel adds no graph. BaseType matches only a class one step
                        ' below PivotTable. A plain PivotTable or a deeper subclass fails this
                        ' test and nothing is drawn.
                        Case mmPanelPivotTable.Controls(0).GetType.BaseType Is GetType(PivotTable)
                            mmPivotTable = CType(mmPanelPivotTable.Controls(0), PivotTable)
                            ' The measure is found in the source table's PivotMeasures by the
                            ' graph's MeasureName. If the lookup gives Nothing, the method returns
                            ' and no graph is added.
                            mmPivotMeasure = CType(mmPivotTable.PivotMeasures.Item(mmPivotGraph.MeasureName), PivotMeasure)
                            If mmPivotMeasure Is Nothing Then Exit Sub

                            ' The new graph is given a fresh collection that holds only this one
                            ' measure. Its settings come from the template stored under DEFAULT in
                            ' PivotGraphTemplates, and the third argument to CreatePivotGraph is
                            ' Nothing.
                            mmPivotMeasures = New PivotMeasures
                            mmPivotMeasures.Add(mmPivotMeasure)
                            mmPivotGraphSetting = CType(PivotGraphTemplates.Item("DEFAULT"), PivotGraphSetting)
                            mmNewPivotGraph = CType(mmPivotTable.CreatePivotGraph(mmPivotGraphSetting, mmPivotMeasures, Nothing), PivotGraph)
                            If mmNewPivotGraph IsNot Nothing Then
                                mmNewPivotGraph.ImageList16 = ImageList16
                                mmNewPivotGraph.BringToFront()
                                ' The graph is added to the panel held in mvarCurrentPanel.
                                ' DrawGraph runs only after the graph has its image list and sits
                                ' on that panel.
                                mmNewPivotGraph.Parent = mvarCurrentPanel
                                mvarCurrentPanel.Controls.Add(mmNewPivotGraph)
                                mmNewPivotGraph.DrawGraph()
                            End If
                    End Select
                End If

            ' The 3D graph uses the same linked-panel and measure lookup as the flat graph. It
            ' takes a new default PivotGraph3DSetting instead of a named template, and passes the
            ' single measure directly instead of in a PivotMeasures collection.
            Case PanelType.Tag.GetType Is GetType(AdomdPivotGraph3D)
                mmPivotGraph3D = CType(PanelType.Tag, PivotGraph3D)
                mmPivotGraph3DPanelName = CType(PanelType.Tag, PivotGraph3D).PivotPanelName
                If mvarOwnerDocument Is Nothing Then Exit Sub
                If String.IsNullOrEmpty(mmPivotGraph3DPanelName) Then Exit Sub

                mmPanelPivotTable3D = CType(mvarOwnerDocument.GetPanel(mmPivotGraph3DPanelName), SmartPanel)
                If mmPanelPivotTable3D IsNot Nothing AndAlso mmPanelPivotTable3D.Controls.Count > 0 Then
                    Select Case True
                        ' As in the flat graph branch, only the first control of the linked panel
                        ' is tested, and its direct base type must be PivotTable.
                        Case mmPanelPivotTable3D.Controls(0).GetType.BaseType Is GetType(PivotTable)
                            mmPivotTable3D = CType(mmPanelPivotTable3D.Controls(0), PivotTable)
                            mmPivotMeasure3D = CType(mmPivotTable3D.PivotMeasures.Item(mmPivotGraph3D.MeasureName), PivotMeasure)
                            If mmPivotMeasure3D Is Nothing Then Exit Sub

                            mmPivotGraph3DSetting = New PivotGraph3DSetting
                            mmNewPivotGraph3D = CType(mmPivotTable3D.CreatePivotGraph3D(mmPivotGraph3DSetting, mmPivotMeasure3D), PivotGraph3D)
                            If mmNewPivotGraph3D IsNot Nothing Then
                                mmNewPivotGraph3D.ImageList16 = ImageList16
                                mmNewPivotGraph3D.BringToFront()
                                mmNewPivotGraph3D.Parent = mvarCurrentPanel
                                mvarCurrentPanel.Controls.Add(mmNewPivotGraph3D)
                                mmNewPivotGraph3D.DrawGraph()
                            End If
                    End Select
                End If

            ' A rank quadrant graph is linked through RankTrendPanelName to a panel that shows a
            ' rank trend table. The graph is created by that table and needs no measure.
            Case PanelType.Tag.GetType Is GetType(RankQuadrantGraph)
                Dim mmRankQuadrantGraph As RankQuadrantGraph = CType(PanelType.Tag, RankQuadrantGraph)
                mmRRPanelName = CType(PanelType.Tag, RankQuadrantGraph).RankTrendPanelName
                If mvarOwnerDocument Is Nothing Then Exit Sub
                If String.IsNullOrEmpty(mmRRPanelName) Then Exit Sub

                mmPanelRankTrendTable = CType(mvarOwnerDocument.GetPanel(mmRRPanelName), SmartPanel)
                If mmPanelRankTrendTable IsNot Nothing AndAlso mmPanelRankTrendTable.Controls.Count > 0 Then
                    Select Case True
                        ' Only the first control is checked, and its direct base class must be
                        ' exactly RankTrendTable. An empty linked panel adds no graph.
                        Case mmPanelRankTrendTable.Controls(0).GetType.BaseType Is GetType(RankTrendTable)
                            mmRankTrendTableArea = CType(mmPanelRankTrendTable.Controls(0), RankTrendTable)
                            mmNewRankQuadrantGraph = CType(mmRankTrendTableArea.CreateRankQuadrantGraph(), RankQuadrantGraph)
                            If mmNewRankQuadrantGraph IsNot Nothing Then
                                mmNewRankQuadrantGraph.BringToFront()
                                mmNewRankQuadrantGraph.Parent = mvarCurrentPanel
                                mvarCurrentPanel.Controls.Add(mmNewRankQuadrantGraph)
                                mmNewRankQuadrantGraph.DrawGraph()
                            End If
                    End Select
                End If

            ' How an Adomd pivot table is rendered depends on the QueryUsageMode of the
            ' ReportPanelType, not on the table's own mode. Offline builds from a SmartTable and
            ' Online asks the wrapper for a PivotTable. Any other mode, such as Analysis, adds
            ' nothing.
            Case PanelType.Tag.GetType Is GetType(AdomdPivotTable)
                mmAdomdPivotTable = CType(PanelType.Tag, AdomdPivotTable)
                If PanelType.QueryUsageMode = QueryUsageMode.Offline Then
                    mmSmartTable = Nothing
                    ' Inside the offline path, the table's own UsageMode decides where the data
                    ' comes from. An offline table supplies its stored SmartTable; any other mode
                    ' fetches one with GetSmartTable(True). For example, a panel marked Offline
                    ' that holds an Online table takes the GetSmartTable route.
                    If mmAdomdPivotTable.UsageMode = QueryUsageMode.Offline Then
                        mmSmartTable = CType(mmAdomdPivotTable.SmartTable, SmartTable)
                    Else
                        mmSmartTable = CType(mmAdomdPivotTable.GetSmartTable(True), SmartTable)
                    End If

                    If mmSmartTable IsNot Nothing Then
                        ' The Adomd table's Layout is copied onto the smart table before
                        ' CreatePivotTable runs, so the pivot table is built from the smart table
                        ' carrying that layout.
                        mmSmartTable.Layout = mmAdomdPivotTable.Layout
                        mmPivotTableOffline = CType(mmSmartTable.CreatePivotTable(mmAdomdPivotTable), PivotTable)
                        If mmPivotTableOffline IsNot Nothing Then
                            mmPivotTableOffline.ColorSchema = ColorSchema
                            mmPivotTableOffline.Language = Languages
                            mmPivotTableOffline.Parent = MySmartPanel
                            mmPivotTableOffline.BringToFront()
                            MySmartPanel.Controls.Add(mmPivotTableOffline)
                        End If
                    End If
                ElseIf PanelType.QueryUsageMode = QueryUsageMode.Online Then
                    ' In Online mode the wrapper creates the PivotTable itself, and no smart table
                    ' is involved.
                    mmPivotTableOnline = CType(mmAdomdPivotTable.CreatePivotTable(), PivotTable)
                    If mmPivotTableOnline IsNot Nothing Then
                        mmPivotTableOnline.BringToFront()
                        mmPivotTableOnline.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(mmPivotTableOnline)
                    End If
                End If
        End Select
    End Sub

End Class
