' Turns the object stored in a report sheet panel's tag into a live control inside that panel.
' AddPanelSourceStandard reads a ReportPanelType from SmartPanel.Tag and branches on the exact
' runtime type of that descriptor's own Tag. Depending on that type it builds, creates through a
' factory method, or clones a web browser, report viewer, SQL table, DAX table, KPI viewer, pivot
' table or chart control, then makes it a child of a panel. New controls take the sheet's
' ColorSchema, Localization, image lists and ConnectionManager where a branch sets them, and KPI
' viewers are wired to OnKPIViewerSourceEventChanged. The two chart branches read a pivot table
' that must already sit in another named panel of the owner document, so that panel has to be
' filled first.
#Region " Imports "

Imports Cydalio.Win.Controls

#End Region

Partial Public MustInherit Class CVReportSheet
    Inherits C1.Win.C1Command.C1DockingTabPage

#Region " Methods: Add Panel "

    ''' <summary>
    ''' Fills one panel from its stored descriptor and may be overridden by derived sheets. Every
    ''' guard exits silently, so a Nothing panel, a missing or foreign Tag, or a Nothing inner Tag
    ''' leaves the panel unchanged and raises nothing. Each branch below uses its own locals from
    ''' this block, and no local is shared between branches.
    ''' </summary>
    Protected Overridable Sub AddPanelSourceStandard(ByRef MySmartPanel As SmartPanel)

        Dim PanelType As Cydalio.Solutions.ReportPanelType
        Dim OlapAction As Cydalio.Connectors.Olap.Action

        Dim tmpWebBrowserSource As WebBrowserSource
        Dim tmpWebBrowser As Cydalio.Solutions.WebBrowser
        Dim tmpWebBrowserSource2 As WebBrowserSource

        Dim tmpReportViewer As Cydalio.Solutions.ReportViewer
        Dim tmpReportViewerSource As ReportViewerSource
        Dim tmpReportSSRS As Cydalio.ReportingServices.ObjectModel.Report
        Dim tmpReportViewerSource2 As ReportViewerSource

        Dim tmpSQLDataSource As SQLData
        Dim tmpSQLTable As SQLTable
        Dim tmpDAXData As DAXData
        Dim tmpDAXCube As Cydalio.Connectors.Olap.Cube
        Dim tmpDAXTable As DAXTable

        Dim tmpWebBrowserSource3 As WebBrowserSource
        Dim tmpWebBrowserSource4 As WebBrowserSource
        Dim tmpReportViewerSource3 As ReportViewerSource
        Dim tmpReportViewerSource4 As ReportViewerSource
        Dim tmpKPIViewerSourceOrganizer As KPIViewerSource
        Dim tmpKPIViewerSourceTransparent As KPIViewerSource

        Dim tmpPivotDataSource As Cydalio.Olap.Data.PivotData
        Dim tmpOlapCubeSource As Cydalio.Connectors.Olap.Cube
        Dim tmpRelationalSource As Cydalio.Solutions.DataSource
        Dim tmpdxp As PivotTable
        Dim tmpParser As Cydalio.OlapParser.ParserBuilder

        Dim tmpOlapCubeDest As Cydalio.Connectors.Olap.Cube
        Dim tmpDataDest As Cydalio.Solutions.DataSource
        Dim tmpdxp2 As PivotTable
        Dim tmpPanel As Cydalio.Solutions.ReportPanel
        Dim tmpPQ As Cydalio.Solutions.PivotQuery

        Dim tmpdxp4 As PivotTable

        Dim tmpSourceCube As Cydalio.Connectors.Olap.Cube
        Dim tmpdxp10 As PivotTable
        Dim tmpSQLQuery As Cydalio.Solutions.SqlQuery
        Dim tmpSQLSource As SQLTable

        Dim tmpDQ As Cydalio.Solutions.DAXQuery
        Dim tmpDAXSource As DAXTable

        Dim tmpOlapCubeSource2 As Cydalio.Connectors.Olap.Cube
        Dim tmpKpi As Cydalio.Solutions.KPIViewer

        Dim tmpKPIViewerSourceTransparent2 As KPIViewerSource
        Dim tmpWebBrowser2 As Cydalio.Solutions.WebBrowser
        Dim tmpWebBrowserSource5 As WebBrowserSource
        Dim tmpReportViewer2 As Cydalio.Solutions.ReportViewer
        Dim tmpReportViewerSource5 As ReportViewerSource

        Dim tmpOlapCubeSource3 As Cydalio.Connectors.Olap.Cube
        Dim tmpPQ2 As Cydalio.Solutions.PivotQuery

        Dim tmpdxp5 As PivotTable
        Dim tmpDAXCube2 As Cydalio.Connectors.Olap.Cube
        Dim tmpDQ2 As Cydalio.Solutions.DAXQuery

        Dim tmpDAXSource2 As DAXTable
        Dim tmpEmptySQLTable As SQLTable
        Dim tmpSQLTable2 As SQLTable

        Dim tmpOlapCubeSource4 As Cydalio.Connectors.Olap.Cube
        Dim tmpKpi2 As Cydalio.Solutions.KPIViewer
        Dim tmpKPIViewerSourceTransparent4 As KPIViewerSource
        Dim MyPanel As SmartPanel
        Dim tmpGraph As PivotGraph
        Dim tmpPanelName As String

        Dim tmpGraph2 As PivotGraph
        Dim tmpGraphSetting As Cydalio.Common.Graph.PivotGraphSetting
        Dim tmpPivotMeasure As Cydalio.Olap.Data.PivotMeasure

        Dim tmpdxp3 As PivotTable
        Dim cubevMeasure As Cydalio.Olap.Data.PivotMeasures

        Dim MyPanel2 As SmartPanel
        Dim tmpGraph4 As PivotGraph3D
        Dim tmpPanelName2 As String

        Dim tmpGraph3 As PivotGraph3D
        Dim tmpGraph3DSetting As Cydalio.Common.Graph.PivotGraph3DSetting
        Dim tmpPivotMeasure2 As Cydalio.Olap.Data.PivotMeasure

        Dim tmpdxp6 As PivotTable
        Dim tmpdxp7 As AdomdPivotTable

        Dim tmpTableData As Cydalio.Olap.Data.SmartTable
        Dim tmpdxp8 As PivotTable
        Dim tmpdxp9 As PivotTable

        If MySmartPanel Is Nothing Then Exit Sub

        If MySmartPanel.Tag Is Nothing Then Exit Sub

        ' The test compares types exactly with Is, so a Tag holding a subclass of ReportPanelType
        ' is rejected here rather than converted.
        If Not MySmartPanel.Tag.GetType Is GetType(Cydalio.Solutions.ReportPanelType) Then Exit Sub

        PanelType = CType(MySmartPanel.Tag, Cydalio.Solutions.ReportPanelType)

        If PanelType.Tag Is Nothing Then Exit Sub

        ' Select Case True runs only the first case whose test is True, checked top to bottom.
        ' Every test is an exact type match, so a subclass of a listed type matches nothing and
        ' the panel stays empty. For example, a Cydalio.Solutions.PivotQuery tag fails the twelve
        ' earlier tests and lands in the PivotQuery case.
        Select Case True

            Case PanelType.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Action)

                OlapAction = CType(PanelType.Tag, Cydalio.Connectors.Olap.Action)

                ' Only URL actions produce a control, and any other action type leaves the panel
                ' empty. The action goes into the new control's Tag and is not passed in any other
                ' way.
                If OlapAction.Type = Cydalio.Connectors.Olap.ActionTypeEnum.Url Then
                    tmpWebBrowserSource = New WebBrowserSource
                    tmpWebBrowserSource.Tag = OlapAction
                    tmpWebBrowserSource.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(tmpWebBrowserSource)
                End If

            ' Descriptor objects are not added to the panel themselves. A fresh WebBrowserSource
            ' is created and receives the descriptor through its Tag, and the ReportViewer and
            ' SSRS Report cases below follow the same pattern with ReportViewerSource.
            Case PanelType.Tag.GetType Is GetType(Cydalio.Solutions.WebBrowser)

                tmpWebBrowser = CType(PanelType.Tag, Cydalio.Solutions.WebBrowser)

                tmpWebBrowserSource2 = New WebBrowserSource
                tmpWebBrowserSource2.Tag = tmpWebBrowser
                tmpWebBrowserSource2.Parent = MySmartPanel
                MySmartPanel.Controls.Add(tmpWebBrowserSource2)

            Case PanelType.Tag.GetType Is GetType(Cydalio.Solutions.ReportViewer)

                tmpReportViewer = CType(PanelType.Tag, Cydalio.Solutions.ReportViewer)

                tmpReportViewerSource = New ReportViewerSource
                tmpReportViewerSource.Tag = tmpReportViewer
                tmpReportViewerSource.Parent = MySmartPanel
                MySmartPanel.Controls.Add(tmpReportViewerSource)

            Case PanelType.Tag.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Report)

                tmpReportSSRS = CType(PanelType.Tag, Cydalio.ReportingServices.ObjectModel.Report)

                tmpReportViewerSource2 = New ReportViewerSource
                tmpReportViewerSource2.Tag = tmpReportSSRS
                tmpReportViewerSource2.Parent = MySmartPanel
                MySmartPanel.Controls.Add(tmpReportViewerSource2)

            ' Builds a new SQLTable from the data item's database, table name and schema, with
            ' CStr turning the name and schema into strings. A Nothing DataBase skips the table
            ' and leaves the panel empty.
            Case PanelType.Tag.GetType Is GetType(SQLData)

                tmpSQLDataSource = CType(PanelType.Tag, SQLData)

                If tmpSQLDataSource IsNot Nothing AndAlso tmpSQLDataSource.DataBase IsNot Nothing Then
                    tmpSQLTable = New SQLTable(CType(tmpSQLDataSource.DataBase, Cydalio.Solutions.DataSource), CStr(tmpSQLDataSource.TableName), CStr(tmpSQLDataSource.TableSchema))

                    tmpSQLTable.Show()
                    tmpSQLTable.ColorSchema = Me.ColorSchema
                    tmpSQLTable.Parent = MySmartPanel
                    ' This table shares the sheet's ConnectionManager and takes its colours.
                    tmpSQLTable.ConnectionManager = Me.ConnectionManager
                    MySmartPanel.Controls.Add(tmpSQLTable)
                End If

            ' The table is built only when the data source exposes a cube. GetDAXTable is given
            ' the stored Query, and a Nothing result also leaves the panel empty.
            Case PanelType.Tag.GetType Is GetType(DAXData)

                tmpDAXData = CType(PanelType.Tag, DAXData)

                If tmpDAXData IsNot Nothing AndAlso tmpDAXData.DataSource IsNot Nothing Then

                    tmpDAXCube = CType(tmpDAXData.DataSource.Cube, Cydalio.Connectors.Olap.Cube)

                    If tmpDAXCube IsNot Nothing Then

                        tmpDAXTable = CType(tmpDAXData.DataSource.GetDAXTable(tmpDAXData.Query), DAXTable)

                        If tmpDAXTable IsNot Nothing Then
                            tmpDAXTable.ImageList16 = Me.ImageList16
                            tmpDAXTable.ColorSchema = Me.ColorSchema
                            tmpDAXTable.Localization = Me.Localization
                            tmpDAXTable.Show()
                            tmpDAXTable.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(tmpDAXTable)

                            ' On success the panel's Tag is replaced by the DAX data source, so
                            ' the ReportPanelType is gone from the panel. A second call on the
                            ' same panel then exits at the type check near the top without adding
                            ' anything.
                            MySmartPanel.Tag = tmpDAXData.DataSource
                        End If

                    End If

                End If

            ' A tag that already holds a source control is cloned rather than reused, so the
            ' stored control stays as it is. A clone that comes back as Nothing leaves the panel
            ' empty.
            Case PanelType.Tag.GetType Is GetType(WebBrowserSource)

                tmpWebBrowserSource3 = CType(PanelType.Tag, WebBrowserSource)
                tmpWebBrowserSource4 = CType(tmpWebBrowserSource3.Clone, WebBrowserSource)

                If tmpWebBrowserSource4 IsNot Nothing Then
                    tmpWebBrowserSource4.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(tmpWebBrowserSource4)
                End If

            Case PanelType.Tag.GetType Is GetType(ReportViewerSource)

                tmpReportViewerSource3 = CType(PanelType.Tag, ReportViewerSource)
                tmpReportViewerSource4 = CType(tmpReportViewerSource3.Clone, ReportViewerSource)

                If tmpReportViewerSource4 IsNot Nothing Then
                    tmpReportViewerSource4.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(tmpReportViewerSource4)
                End If

            Case PanelType.Tag.GetType Is GetType(KPIViewerSource)

                ' The tagged original is only read. The clone is the control that is styled,
                ' shown, added to the panel and subscribed to OnKPIViewerSourceEventChanged.
                tmpKPIViewerSourceTransparent = CType(PanelType.Tag, KPIViewerSource)
                tmpKPIViewerSourceOrganizer = CType(tmpKPIViewerSourceTransparent.Clone, KPIViewerSource)

                If tmpKPIViewerSourceOrganizer IsNot Nothing Then
                    tmpKPIViewerSourceOrganizer.ImageList16 = Me.ImageList16
                    tmpKPIViewerSourceOrganizer.ColorSchema = Me.ColorSchema
                    tmpKPIViewerSourceOrganizer.Show()
                    tmpKPIViewerSourceOrganizer.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(tmpKPIViewerSourceOrganizer)

                    AddHandler tmpKPIViewerSourceOrganizer.KPIViewerSourceEventChanged, AddressOf OnKPIViewerSourceEventChanged
                End If

            ' OlapServer must be exactly a Cydalio.Solutions.DataSource, so a derived data source
            ' type is skipped. Its cube must also be non-Nothing before CreatePivotTable is called
            ' with the pivot data.
            Case PanelType.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotData)

                tmpPivotDataSource = CType(PanelType.Tag, Cydalio.Olap.Data.PivotData)

                If tmpPivotDataSource IsNot Nothing AndAlso tmpPivotDataSource.OlapServer IsNot Nothing AndAlso tmpPivotDataSource.OlapServer.GetType Is GetType(Cydalio.Solutions.DataSource) Then

                    tmpRelationalSource = CType(tmpPivotDataSource.OlapServer, Cydalio.Solutions.DataSource)

                    tmpOlapCubeSource = CType(tmpRelationalSource.Cube, Cydalio.Connectors.Olap.Cube)

                    If tmpOlapCubeSource IsNot Nothing Then

                        tmpdxp = CType(tmpRelationalSource.CreatePivotTable(tmpPivotDataSource), PivotTable)

                        If tmpdxp IsNot Nothing Then
                            tmpdxp.ColorSchema = Me.ColorSchema
                            tmpdxp.Localization = Me.Localization
                            tmpdxp.Show()
                            tmpdxp.Parent = MySmartPanel
                            tmpdxp.ConnectionManager = Me.ConnectionManager
                            MySmartPanel.Controls.Add(tmpdxp)

                            ' As in the DAX case, the panel's Tag becomes the data source, and the
                            ' ReportPanelType it held is no longer reachable from the panel.
                            MySmartPanel.Tag = tmpRelationalSource
                        End If

                    End If

                End If

            ' Follows the same path as the PivotData case: an exact DataSource type check, a cube
            ' check, and then CreatePivotTable, which here is given the parser. On success the
            ' panel's Tag is again replaced by the data source.
            Case PanelType.Tag.GetType Is GetType(Cydalio.OlapParser.ParserBuilder)

                tmpParser = CType(PanelType.Tag, Cydalio.OlapParser.ParserBuilder)

                If tmpParser IsNot Nothing AndAlso tmpParser.DataSource IsNot Nothing AndAlso tmpParser.DataSource.GetType Is GetType(Cydalio.Solutions.DataSource) Then

                    tmpDataDest = CType(tmpParser.DataSource, Cydalio.Solutions.DataSource)

                    tmpOlapCubeDest = CType(tmpDataDest.Cube, Cydalio.Connectors.Olap.Cube)

                    If tmpOlapCubeDest IsNot Nothing Then

                        tmpdxp2 = CType(tmpDataDest.CreatePivotTable(tmpParser), PivotTable)

                        If tmpdxp2 IsNot Nothing Then
                            tmpdxp2.ColorSchema = Me.ColorSchema
                            tmpdxp2.Localization = Me.Localization
                            tmpdxp2.Show()
                            tmpdxp2.Parent = MySmartPanel
                            tmpdxp2.ConnectionManager = Me.ConnectionManager
                            MySmartPanel.Controls.Add(tmpdxp2)

                            MySmartPanel.Tag = tmpDataDest
                        End If

                    End If

                End If

            ' A ReportPanel wrapper is dispatched a second time on the exact type of its
            ' PanelObject. A Nothing PanelObject or an unlisted type leaves the panel empty.
            Case PanelType.Tag.GetType Is GetType(Cydalio.Solutions.ReportPanel)

                tmpPanel = CType(PanelType.Tag, Cydalio.Solutions.ReportPanel)

                If tmpPanel.PanelObject IsNot Nothing AndAlso tmpPanel.PanelObject.GetType Is GetType(Cydalio.Solutions.PivotQuery) Then

                    tmpPQ = CType(tmpPanel.PanelObject, Cydalio.Solutions.PivotQuery)

                    ' An in-document pivot query builds its table without fetching a cube first.
                    ' Any other mode first fetches the cube and stops if it is Nothing. Each step
                    ' is bracketed by Connecting/Connected or Initializing/Initialized document
                    ' events, and the closing event is raised even when the call returns Nothing.
                    ' If the call throws, the closing event is not raised.
                    If tmpPQ.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.InDocument Then

                        Me.OnDocumentEvent(CVDocumentEvents.Initializing, Nothing)
                        tmpdxp4 = CType(tmpPQ.CreatePivotTable, PivotTable)
                        Me.OnDocumentEvent(CVDocumentEvents.Initialized, Nothing)

                        If tmpdxp4 IsNot Nothing Then
                            tmpdxp4.ColorSchema = Me.ColorSchema
                            tmpdxp4.Localization = Me.Localization
                            tmpdxp4.Show()
                            tmpdxp4.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(tmpdxp4)
                        End If

                    Else

                        Me.OnDocumentEvent(CVDocumentEvents.Connecting, Nothing)
                        tmpSourceCube = CType(tmpPQ.GetCube, Cydalio.Connectors.Olap.Cube)
                        Me.OnDocumentEvent(CVDocumentEvents.Connected, Nothing)

                        If tmpSourceCube IsNot Nothing Then

                            Me.OnDocumentEvent(CVDocumentEvents.Initializing, Nothing)
                            tmpdxp10 = CType(tmpPQ.CreatePivotTable, PivotTable)
                            Me.OnDocumentEvent(CVDocumentEvents.Initialized, Nothing)

                            If tmpdxp10 IsNot Nothing Then
                                tmpdxp10.ColorSchema = Me.ColorSchema
                                tmpdxp10.Localization = Me.Localization
                                tmpdxp10.Show()
                                tmpdxp10.Parent = MySmartPanel
                                MySmartPanel.Controls.Add(tmpdxp10)
                            End If

                        End If

                    End If

                ElseIf tmpPanel.PanelObject IsNot Nothing AndAlso tmpPanel.PanelObject.GetType Is GetType(Cydalio.Solutions.SqlQuery) Then

                    ' The SqlQuery creates its own SQLTable, which is shown with the sheet's
                    ' colour schema. No Localization or ConnectionManager is assigned in this
                    ' branch.
                    tmpSQLQuery = CType(tmpPanel.PanelObject, Cydalio.Solutions.SqlQuery)
                    tmpSQLSource = CType(tmpSQLQuery.CreateSQLTable, SQLTable)

                    If tmpSQLSource IsNot Nothing Then
                        tmpSQLSource.Show()
                        tmpSQLSource.ColorSchema = Me.ColorSchema
                        tmpSQLSource.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(tmpSQLSource)
                    End If

                ElseIf tmpPanel.PanelObject IsNot Nothing AndAlso tmpPanel.PanelObject.GetType Is GetType(Cydalio.Solutions.DAXQuery) Then

                    ' Here the DAX table gets both image lists, the colour schema and the
                    ' localization before it is shown and added.
                    tmpDQ = CType(tmpPanel.PanelObject, Cydalio.Solutions.DAXQuery)
                    tmpDAXSource = CType(tmpDQ.CreateDAXTable, DAXTable)

                    If tmpDAXSource IsNot Nothing Then
                        tmpDAXSource.ImageList16 = Me.ImageList16
                        tmpDAXSource.ImageList32 = Me.ImageList32
                        tmpDAXSource.ColorSchema = Me.ColorSchema
                        tmpDAXSource.Localization = Me.Localization
                        tmpDAXSource.Show()
                        tmpDAXSource.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(tmpDAXSource)
                    End If

                ElseIf tmpPanel.PanelObject IsNot Nothing AndAlso tmpPanel.PanelObject.GetType Is GetType(Cydalio.Solutions.KPIViewer) Then

                    ' Same two stages as the non-document pivot query: the cube fetch is bracketed
                    ' by connection events and viewer creation by initialization events. Viewer
                    ' creation happens only when a cube came back.
                    tmpKpi = CType(tmpPanel.PanelObject, Cydalio.Solutions.KPIViewer)

                    Me.OnDocumentEvent(CVDocumentEvents.Connecting, Nothing)
                    tmpOlapCubeSource2 = CType(tmpKpi.GetCube, Cydalio.Connectors.Olap.Cube)
                    Me.OnDocumentEvent(CVDocumentEvents.Connected, Nothing)

                    If tmpOlapCubeSource2 IsNot Nothing Then

                        Me.OnDocumentEvent(CVDocumentEvents.Initializing, Nothing)
                        tmpKPIViewerSourceTransparent2 = CType(tmpKpi.CreateViewerSource, KPIViewerSource)
                        Me.OnDocumentEvent(CVDocumentEvents.Initialized, Nothing)

                        If tmpKPIViewerSourceTransparent2 IsNot Nothing Then
                            tmpKPIViewerSourceTransparent2.ImageList16 = Me.ImageList16
                            tmpKPIViewerSourceTransparent2.ImageList32 = Me.ImageList32
                            tmpKPIViewerSourceTransparent2.ColorSchema = Me.ColorSchema
                            tmpKPIViewerSourceTransparent2.Show()
                            tmpKPIViewerSourceTransparent2.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(tmpKPIViewerSourceTransparent2)

                            ' The handler is attached only to a viewer that was actually created
                            ' and added.
                            AddHandler tmpKPIViewerSourceTransparent2.KPIViewerSourceEventChanged, AddressOf OnKPIViewerSourceEventChanged
                        End If

                    End If

                ElseIf tmpPanel.PanelObject IsNot Nothing AndAlso tmpPanel.PanelObject.GetType Is GetType(Cydalio.Solutions.WebBrowser) Then

                    ' Web browser and report viewer descriptors inside a ReportPanel are wrapped
                    ' exactly as when they are the tag directly.
                    tmpWebBrowser2 = CType(tmpPanel.PanelObject, Cydalio.Solutions.WebBrowser)

                    tmpWebBrowserSource5 = New WebBrowserSource
                    tmpWebBrowserSource5.Tag = tmpWebBrowser2
                    tmpWebBrowserSource5.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(tmpWebBrowserSource5)

                ElseIf tmpPanel.PanelObject IsNot Nothing AndAlso tmpPanel.PanelObject.GetType Is GetType(Cydalio.Solutions.ReportViewer) Then

                    tmpReportViewer2 = CType(tmpPanel.PanelObject, Cydalio.Solutions.ReportViewer)

                    tmpReportViewerSource5 = New ReportViewerSource
                    tmpReportViewerSource5.Tag = tmpReportViewer2
                    tmpReportViewerSource5.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(tmpReportViewerSource5)

                End If

            ' A bare PivotQuery tag follows the same path as the non-document ReportPanel pivot
            ' query, with a cube check first, but raises no document events.
            Case PanelType.Tag.GetType Is GetType(Cydalio.Solutions.PivotQuery)

                tmpPQ2 = CType(PanelType.Tag, Cydalio.Solutions.PivotQuery)

                tmpOlapCubeSource3 = CType(tmpPQ2.GetCube, Cydalio.Connectors.Olap.Cube)

                If tmpOlapCubeSource3 IsNot Nothing Then

                    tmpdxp5 = CType(tmpPQ2.CreatePivotTable, PivotTable)

                    If tmpdxp5 IsNot Nothing Then
                        tmpdxp5.ColorSchema = Me.ColorSchema
                        tmpdxp5.Localization = Me.Localization
                        tmpdxp5.Show()
                        tmpdxp5.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(tmpdxp5)
                    End If

                End If

            ' A bare DAXQuery needs a non-Nothing cube before CreateDAXTable is called. It raises
            ' no document events either.
            Case PanelType.Tag.GetType Is GetType(Cydalio.Solutions.DAXQuery)

                tmpDQ2 = CType(PanelType.Tag, Cydalio.Solutions.DAXQuery)

                tmpDAXCube2 = CType(tmpDQ2.GetCube, Cydalio.Connectors.Olap.Cube)

                If tmpDAXCube2 IsNot Nothing Then

                    tmpDAXSource2 = CType(tmpDQ2.CreateDAXTable, DAXTable)

                    If tmpDAXSource2 IsNot Nothing Then
                        tmpDAXSource2.ImageList16 = Me.ImageList16
                        tmpDAXSource2.ImageList32 = Me.ImageList32
                        tmpDAXSource2.ColorSchema = Me.ColorSchema
                        tmpDAXSource2.Localization = Me.Localization
                        tmpDAXSource2.Show()
                        tmpDAXSource2.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(tmpDAXSource2)
                    End If

                End If

            ' Only a Standalone usage mode on the panel descriptor clones the stored SQLTable into
            ' the panel. The in-document mode and any other mode add nothing.
            Case PanelType.Tag.GetType Is GetType(SQLTable)

                tmpEmptySQLTable = CType(PanelType.Tag, SQLTable)

                If PanelType.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.InDocument Then

                ElseIf PanelType.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.Standalone Then

                    tmpSQLTable2 = CType(tmpEmptySQLTable.Clone, SQLTable)

                    If tmpSQLTable2 IsNot Nothing Then
                        tmpSQLTable2.Show()
                        tmpSQLTable2.ColorSchema = Me.ColorSchema
                        tmpSQLTable2.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(tmpSQLTable2)
                    End If

                End If

            ' Same as the KPIViewer inside a ReportPanel, a cube check and then
            ' CreateViewerSource, but without the document events.
            Case PanelType.Tag.GetType Is GetType(Cydalio.Solutions.KPIViewer)

                tmpKpi2 = CType(PanelType.Tag, Cydalio.Solutions.KPIViewer)

                tmpOlapCubeSource4 = CType(tmpKpi2.GetCube, Cydalio.Connectors.Olap.Cube)

                If tmpOlapCubeSource4 IsNot Nothing Then

                    tmpKPIViewerSourceTransparent4 = CType(tmpKpi2.CreateViewerSource, KPIViewerSource)

                    If tmpKPIViewerSourceTransparent4 IsNot Nothing Then
                        tmpKPIViewerSourceTransparent4.ImageList16 = Me.ImageList16
                        tmpKPIViewerSourceTransparent4.ImageList32 = Me.ImageList32
                        tmpKPIViewerSourceTransparent4.ColorSchema = Me.ColorSchema
                        tmpKPIViewerSourceTransparent4.Show()
                        tmpKPIViewerSourceTransparent4.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(tmpKPIViewerSourceTransparent4)

                        AddHandler tmpKPIViewerSourceTransparent4.KPIViewerSourceEventChanged, AddressOf OnKPIViewerSourceEventChanged
                    End If

                End If

            ' The tag is matched on AdomdPivotGraph but read as a PivotGraph for its ParentPanel
            ' name and MeasureName. The chart is built from data in that other panel, not from
            ' this one.
            Case PanelType.Tag.GetType Is GetType(AdomdPivotGraph)

                tmpGraph = CType(PanelType.Tag, PivotGraph)

                tmpPanelName = CType(PanelType.Tag, PivotGraph).ParentPanel

                ' With no owner document or no parent panel name there is nothing to look up, so
                ' the method ends with no chart added.
                If mvarOwnerDocument Is Nothing Then Exit Sub

                If String.IsNullOrEmpty(tmpPanelName) Then Exit Sub

                ' Looks up the source panel by name in the owner document. A Nothing result, or a
                ' panel with no controls yet, adds no chart.
                MyPanel = CType(mvarOwnerDocument.SmartPanels(tmpPanelName), SmartPanel)

                If MyPanel IsNot Nothing AndAlso MyPanel.Controls.Count > 0 Then

                    Select Case True

                        ' Only a control whose immediate base type is PivotTable matches, so a
                        ' plain PivotTable or a deeper subclass in that panel is skipped
                        ' without a chart. An empty named panel is skipped as well, so it
                        ' must already be filled before this one.
                        Case MyPanel.Controls(0).GetType.BaseType Is GetType(PivotTable)

                            tmpdxp3 = CType(MyPanel.Controls(0), PivotTable)

                            ' The graph's MeasureName selects one measure from the source table,
                            ' and a Nothing result ends the method.
                            tmpPivotMeasure = CType(tmpdxp3.Measures.Item(tmpGraph.MeasureName), Cydalio.Olap.Data.PivotMeasure)

                            If tmpPivotMeasure Is Nothing Then Exit Sub

                            ' A new collection holding just this single measure is passed on, so
                            ' the chart is built for that measure only.
                            cubevMeasure = New Cydalio.Olap.Data.PivotMeasures
                            cubevMeasure.Add(tmpPivotMeasure)

                            ' The 2D chart uses the sheet's settings stored under the key
                            ' "DEFAULT", while the 3D branch below uses fresh settings.
                            tmpGraphSetting = CType(Me.PivotGraphSettings.Item("DEFAULT"), Cydalio.Common.Graph.PivotGraphSetting)

                            tmpGraph2 = CType(tmpdxp3.CreateGraph(tmpGraphSetting, cubevMeasure, Nothing), PivotGraph)

                            If tmpGraph2 IsNot Nothing Then
                                tmpGraph2.ImageList16 = Me.ImageList16
                                tmpGraph2.Show()
                                ' The chart is added to mvarCurrentPanel, not to MySmartPanel.
                                ' CreateChart is called only after the control has been parented
                                ' and added.
                                tmpGraph2.Parent = mvarCurrentPanel
                                mvarCurrentPanel.Controls.Add(tmpGraph2)

                                tmpGraph2.CreateChart()
                            End If

                    End Select

                End If

            ' Mirrors the 2D chart case with the same owner-document and named-panel lookup. It
            ' differs in using a new default PivotGraph3DSetting and passing the single measure
            ' directly to CreateGraph3D.
            Case PanelType.Tag.GetType Is GetType(AdomdPivotGraph3D)

                tmpGraph4 = CType(PanelType.Tag, PivotGraph3D)

                tmpPanelName2 = CType(PanelType.Tag, PivotGraph3D).ParentPanel

                If mvarOwnerDocument Is Nothing Then Exit Sub

                If String.IsNullOrEmpty(tmpPanelName2) Then Exit Sub

                MyPanel2 = CType(mvarOwnerDocument.SmartPanels(tmpPanelName2), SmartPanel)

                If MyPanel2 IsNot Nothing AndAlso MyPanel2.Controls.Count > 0 Then

                    Select Case True

                        ' The same immediate-base-type rule on the first control applies as in the
                        ' 2D case.
                        Case MyPanel2.Controls(0).GetType.BaseType Is GetType(PivotTable)

                            tmpdxp6 = CType(MyPanel2.Controls(0), PivotTable)

                            tmpPivotMeasure2 = CType(tmpdxp6.Measures.Item(tmpGraph4.MeasureName), Cydalio.Olap.Data.PivotMeasure)

                            If tmpPivotMeasure2 Is Nothing Then Exit Sub

                            tmpGraph3DSetting = New Cydalio.Common.Graph.PivotGraph3DSetting

                            tmpGraph3 = CType(tmpdxp6.CreateGraph3D(tmpGraph3DSetting, tmpPivotMeasure2), PivotGraph3D)

                            If tmpGraph3 IsNot Nothing Then
                                tmpGraph3.ImageList16 = Me.ImageList16
                                tmpGraph3.Show()
                                ' Like the 2D chart, the 3D chart is placed in mvarCurrentPanel
                                ' before CreateChart is called.
                                tmpGraph3.Parent = mvarCurrentPanel
                                mvarCurrentPanel.Controls.Add(tmpGraph3)

                                tmpGraph3.CreateChart()
                            End If

                    End Select

                End If

            ' The outcome depends on two usage modes: the panel descriptor's mode and the stored
            ' table's own mode.
            Case PanelType.Tag.GetType Is GetType(AdomdPivotTable)

                tmpdxp7 = CType(PanelType.Tag, AdomdPivotTable)

                ' For an in-document panel, the smart table is taken with GetSmartTable when the
                ' stored table is itself in-document, and is built with CreateSmartTable(True)
                ' otherwise. For example, an in-document panel holding a Standalone table takes
                ' the CreateSmartTable(True) path.
                If PanelType.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.InDocument Then

                    tmpTableData = Nothing

                    If tmpdxp7.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.InDocument Then
                        tmpTableData = CType(tmpdxp7.GetSmartTable, Cydalio.Olap.Data.SmartTable)
                    Else
                        tmpTableData = CType(tmpdxp7.CreateSmartTable(True), Cydalio.Olap.Data.SmartTable)
                    End If

                    If tmpTableData IsNot Nothing Then

                        ' The smart table takes the stored table's Connection before
                        ' CreatePivotTable builds the displayed control from it.
                        tmpTableData.Connection = tmpdxp7.Connection

                        tmpdxp8 = CType(tmpTableData.CreatePivotTable(tmpdxp7), PivotTable)

                        If tmpdxp8 IsNot Nothing Then
                            tmpdxp8.ColorSchema = Me.ColorSchema
                            tmpdxp8.Localization = Me.Localization
                            tmpdxp8.Parent = MySmartPanel
                            tmpdxp8.Show()
                            MySmartPanel.Controls.Add(tmpdxp8)
                        End If

                    End If

                ElseIf PanelType.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.Standalone Then

                    ' For a Standalone panel the stored table creates the pivot table directly,
                    ' and no colour schema or localization is applied. Any other panel usage mode
                    ' adds nothing.
                    tmpdxp9 = CType(tmpdxp7.CreatePivotTable, PivotTable)

                    If tmpdxp9 IsNot Nothing Then
                        tmpdxp9.Show()
                        tmpdxp9.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(tmpdxp9)
                    End If

                End If

        End Select

    End Sub

#End Region

End Class
