' Turns the description stored on a report panel into the live control that shows it.
' AddPanelSource reads the ReportPanelType kept in a SmartPanel's Tag and picks a branch by the
' exact runtime type of that object's own Tag. Each branch builds or copies a browser, viewer,
' table, segmentation, KPI or graph control, copies the sheet's colour schema, languages, culture
' and image lists onto it, and places it in a panel. Several branches then replace the panel's Tag
' with the DataSource in use. The graph branches read a table already hosted in another named
' panel of the owner document, so those table panels must be filled first. Branches that reach a
' cube from a ReportPanel query raise document events around connecting and around building the
' control.
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.ReportingServices.ObjectModel
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls

Partial Public MustInherit Class CVReportSheet
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements IColorSchema, ILocalization

    ''' <summary>
    ''' Fills one panel with one control. The panel parameter is never reassigned, so ByRef leaves
    ''' the caller's variable on the same panel. Any failed guard, unmatched content type or missing
    ''' cube returns without an error and leaves the panel as it was.
    ''' </summary>
    Protected Overridable Sub AddPanelSource(ByRef MySmartPanel As SmartPanel)

        If MySmartPanel Is Nothing Then Return
        If MySmartPanel.Tag Is Nothing Then Return
        ' The Tag must be exactly a ReportPanelType. GetType compares exact runtime types, so a
        ' subclass of ReportPanelType is rejected here just like any other object.
        If MySmartPanel.Tag.GetType() IsNot GetType(ReportPanelType) Then Return

        Dim objPanelType As ReportPanelType = CType(MySmartPanel.Tag, ReportPanelType)
        ' The content to show sits one level deeper, in the ReportPanelType's own Tag. Without it
        ' there is nothing to build.
        If objPanelType.Tag Is Nothing Then Return

        ' Select Case True runs the first Case whose condition is True. Every condition compares
        ' exact runtime types, so at most one case matches, a subclass of a listed type matches
        ' none, and an unlisted type falls through with the panel left empty.
        Select Case True
            Case objPanelType.Tag.GetType() Is GetType(Cydalio.Connectors.Olap.Action)
                Dim objAction As Cydalio.Connectors.Olap.Action = CType(objPanelType.Tag, Cydalio.Connectors.Olap.Action)
                ' Only URL actions get a browser. Any other ActionTypeEnum value leaves the panel
                ' empty.
                If objAction.Type = ActionTypeEnum.Url Then
                    ' The browser source is created empty and receives the action through its Tag.
                    ' No colour schema, culture or language is copied onto browser or viewer
                    ' sources in any branch.
                    Dim objSource As WebBrowserSource = New WebBrowserSource()
                    objSource.Tag = objAction
                    objSource.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(objSource)
                End If

            Case objPanelType.Tag.GetType() Is GetType(Cydalio.Solutions.WebBrowser)
                Dim objWebBrowser As Cydalio.Solutions.WebBrowser = CType(objPanelType.Tag, Cydalio.Solutions.WebBrowser)
                Dim objSource As WebBrowserSource = New WebBrowserSource()
                objSource.Tag = objWebBrowser
                objSource.Parent = MySmartPanel
                MySmartPanel.Controls.Add(objSource)

            ' ReportViewer and Report models are handed to an empty ReportViewerSource through
            ' Tag, the same way the browser branches pass their models.
            Case objPanelType.Tag.GetType() Is GetType(Cydalio.Solutions.ReportViewer)
                Dim objReportViewer As Cydalio.Solutions.ReportViewer = CType(objPanelType.Tag, Cydalio.Solutions.ReportViewer)
                Dim objSource As ReportViewerSource = New ReportViewerSource()
                objSource.Tag = objReportViewer
                objSource.Parent = MySmartPanel
                MySmartPanel.Controls.Add(objSource)

            Case objPanelType.Tag.GetType() Is GetType(Report)
                Dim objReport As Report = CType(objPanelType.Tag, Report)
                Dim objSource As ReportViewerSource = New ReportViewerSource()
                objSource.Tag = objReport
                objSource.Parent = MySmartPanel
                MySmartPanel.Controls.Add(objSource)

            Case objPanelType.Tag.GetType() Is GetType(SQLData)
                Dim objContent As SQLData = CType(objPanelType.Tag, SQLData)
                ' The SQL table is built from the content's Source, Name and Body. Content without
                ' a Source builds nothing.
                If objContent IsNot Nothing AndAlso objContent.Source IsNot Nothing Then
                    Dim objSource As SQLTable = New SQLTable(objContent.Source, objContent.Name, objContent.Body)
                    objSource.BringToFront()
                    objSource.ColorSchema = Me.ColorSchema
                    objSource.Parent = MySmartPanel
                    objSource.Culture = Me.Culture
                    MySmartPanel.Controls.Add(objSource)
                End If

            Case objPanelType.Tag.GetType() Is GetType(DAXData)
                Dim objContent As DAXData = CType(objPanelType.Tag, DAXData)
                ' DAX content needs a Source, and that source needs a Cube, before the table is
                ' built.
                If objContent IsNot Nothing AndAlso objContent.Source IsNot Nothing Then
                    Dim objCube As Cube = objContent.Source.Cube
                    If objCube IsNot Nothing Then
                        Dim objSource As DAXTable = New DAXTable(objContent.Source, objContent.Name)
                        If objSource IsNot Nothing Then
                            ' DAX tables built from DAXData get only the 16-pixel image list. The
                            ' DAXQuery and AdomdDAXTable paths below also set ImageList32.
                            objSource.ImageList16 = Me.ImageList16
                            objSource.ColorSchema = Me.ColorSchema
                            objSource.Language = Me.Languages
                            objSource.BringToFront()
                            objSource.Parent = MySmartPanel
                            objSource.Culture = Me.Culture
                            MySmartPanel.Controls.Add(objSource)
                            ' The panel's Tag is swapped from the ReportPanelType to the
                            ' DataSource. A later call for the same panel then stops at the
                            ' ReportPanelType guard at the top, so this panel is not filled a
                            ' second time.
                            MySmartPanel.Tag = objContent.Source
                        End If
                    End If
                End If

            Case objPanelType.Tag.GetType() Is GetType(SAData)
                Dim objContent As SAData = CType(objPanelType.Tag, SAData)
                ' Segmentation content is accepted only when its Source is exactly a
                ' Cydalio.Solutions.DataSource, not a subclass, and that source has a Cube.
                If objContent IsNot Nothing AndAlso objContent.Source IsNot Nothing AndAlso objContent.Source.GetType() Is GetType(Cydalio.Solutions.DataSource) Then
                    Dim objDataSource As Cydalio.Solutions.DataSource = objContent.Source
                    Dim objCube As Cube = objDataSource.Cube
                    If objCube IsNot Nothing Then
                        ' The control receives both the data source and the saved segmentation
                        ' content. The panel's Tag becomes the data source afterwards, as in the
                        ' DAX branch.
                        Dim objSource As SegmentationControl = New SegmentationControl(objDataSource, objContent)
                        If objSource IsNot Nothing Then
                            objSource.ColorSchema = Me.ColorSchema
                            objSource.Language = Me.Languages
                            objSource.BringToFront()
                            objSource.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(objSource)
                            MySmartPanel.Tag = objDataSource
                        End If
                    End If
                End If

            Case objPanelType.Tag.GetType() Is GetType(RSData)
                Dim objContent As RSData = CType(objPanelType.Tag, RSData)
                ' Same Source and Cube checks as the segmentation branch.
                If objContent IsNot Nothing AndAlso objContent.Source IsNot Nothing AndAlso objContent.Source.GetType() Is GetType(Cydalio.Solutions.DataSource) Then
                    Dim objDataSource As Cydalio.Solutions.DataSource = objContent.Source
                    Dim objCube As Cube = objDataSource.Cube
                    If objCube IsNot Nothing Then
                        ' The rank table is always built in QueryUsageMode.Report here, whatever
                        ' the panel type's own usage mode says.
                        Dim objSource As RankTrendTable = New RankTrendTable(objDataSource, objContent, QueryUsageMode.Report)
                        If objSource IsNot Nothing Then
                            objSource.ColorSchema = Me.ColorSchema
                            objSource.Culture = Me.Culture
                            objSource.BringToFront()
                            objSource.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(objSource)
                            MySmartPanel.Tag = objDataSource
                        End If
                    End If
                End If

            Case objPanelType.Tag.GetType() Is GetType(WebBrowserSource)
                Dim objContent As WebBrowserSource = CType(objPanelType.Tag, WebBrowserSource)
                ' Template controls stored on the panel type are never placed themselves. The
                ' object Clone returns is added instead, and a Nothing result adds nothing.
                Dim objSource As WebBrowserSource = CType(objContent.Clone(), WebBrowserSource)
                If objSource IsNot Nothing Then
                    objSource.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(objSource)
                End If

            Case objPanelType.Tag.GetType() Is GetType(ReportViewerSource)
                Dim objContent As ReportViewerSource = CType(objPanelType.Tag, ReportViewerSource)
                Dim objSource As ReportViewerSource = CType(objContent.Clone(), ReportViewerSource)
                If objSource IsNot Nothing Then
                    objSource.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(objSource)
                End If

            Case objPanelType.Tag.GetType() Is GetType(KPIViewerSource)
                Dim objContent As KPIViewerSource = CType(objPanelType.Tag, KPIViewerSource)
                ' Same clone rule as the browser and viewer sources above.
                Dim objSource As KPIViewerSource = CType(objContent.Clone(), KPIViewerSource)
                If objSource IsNot Nothing Then
                    objSource.ImageList16 = Me.ImageList16
                    objSource.ColorSchema = Me.ColorSchema
                    objSource.BringToFront()
                    objSource.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(objSource)
                    ' Each call wires OnKPIViewerSourceEventChanged to the new KPI viewer. The
                    ' handler is not removed anywhere in this method.
                    AddHandler objSource.EventChanged, AddressOf OnKPIViewerSourceEventChanged
                End If

            Case objPanelType.Tag.GetType() Is GetType(AdomdSegmentationControl)
                Dim objContent As AdomdSegmentationControl = CType(objPanelType.Tag, AdomdSegmentationControl)
                ' Adomd-prefixed content converts itself into the display control. CType turns a
                ' Nothing result into Nothing, which the check below skips, and throws if the
                ' result is some other type.
                Dim objSource As SegmentationControl = CType(objContent.ToSegmentationControl(), SegmentationControl)
                If objSource IsNot Nothing Then
                    objSource.ColorSchema = Me.ColorSchema
                    objSource.Language = Me.Languages
                    objSource.BringToFront()
                    objSource.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(objSource)
                End If

            Case objPanelType.Tag.GetType() Is GetType(AdomdRankTrendTable)
                Dim objContent As AdomdRankTrendTable = CType(objPanelType.Tag, AdomdRankTrendTable)
                ' Rank tables receive Culture but no Language, unlike the segmentation, DAX and
                ' pivot controls.
                Dim objSource As RankTrendTable = CType(objContent.ToRankTrendTable(), RankTrendTable)
                If objSource IsNot Nothing Then
                    objSource.ColorSchema = Me.ColorSchema
                    objSource.Culture = Me.Culture
                    objSource.BringToFront()
                    objSource.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(objSource)
                End If

            Case objPanelType.Tag.GetType() Is GetType(AdomdDAXTable)
                Dim objContent As AdomdDAXTable = CType(objPanelType.Tag, AdomdDAXTable)
                ' Conversion path for DAX content. It follows the same pattern as the segmentation
                ' and rank conversions above.
                Dim objSource As DAXTable = CType(objContent.ToDAXTable(), DAXTable)
                If objSource IsNot Nothing Then
                    objSource.ImageList16 = Me.ImageList16
                    objSource.ImageList32 = Me.ImageList32
                    objSource.ColorSchema = Me.ColorSchema
                    objSource.Language = Me.Languages
                    objSource.BringToFront()
                    objSource.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(objSource)
                End If

            Case objPanelType.Tag.GetType() Is GetType(PivotData)
                Dim objContent As PivotData = CType(objPanelType.Tag, PivotData)
                ' Same exact-type Source and Cube checks as segmentation content. On success the
                ' PivotTable gets the source plus the saved pivot content, and the panel's Tag
                ' becomes the data source.
                If objContent IsNot Nothing AndAlso objContent.Source IsNot Nothing AndAlso objContent.Source.GetType() Is GetType(Cydalio.Solutions.DataSource) Then
                    Dim objDataSource As Cydalio.Solutions.DataSource = objContent.Source
                    Dim objCube As Cube = objDataSource.Cube
                    If objCube IsNot Nothing Then
                        Dim objSource As PivotTable = New PivotTable(objDataSource, objContent)
                        If objSource IsNot Nothing Then
                            objSource.ColorSchema = Me.ColorSchema
                            objSource.Language = Me.Languages
                            objSource.BringToFront()
                            objSource.Parent = MySmartPanel
                            objSource.Culture = Me.Culture
                            MySmartPanel.Controls.Add(objSource)
                            MySmartPanel.Tag = objDataSource
                        End If
                    End If
                End If

            Case objPanelType.Tag.GetType() Is GetType(Cydalio.OlapParser.ParserBuilder)
                Dim objContent As Cydalio.OlapParser.ParserBuilder = CType(objPanelType.Tag, Cydalio.OlapParser.ParserBuilder)
                ' A parser builder takes the same path as PivotData, with the builder itself
                ' handed to the PivotTable constructor.
                If objContent IsNot Nothing AndAlso objContent.Source IsNot Nothing AndAlso objContent.Source.GetType() Is GetType(Cydalio.Solutions.DataSource) Then
                    Dim objDataSource As Cydalio.Solutions.DataSource = objContent.Source
                    Dim objCube As Cube = objDataSource.Cube
                    If objCube IsNot Nothing Then
                        Dim objSource As PivotTable = New PivotTable(objDataSource, objContent)
                        If objSource IsNot Nothing Then
                            objSource.ColorSchema = Me.ColorSchema
                            objSource.Language = Me.Languages
                            objSource.BringToFront()
                            objSource.Parent = MySmartPanel
                            objSource.Culture = Me.Culture
                            MySmartPanel.Controls.Add(objSource)
                            MySmartPanel.Tag = objDataSource
                        End If
                    End If
                End If

            Case objPanelType.Tag.GetType() Is GetType(Cydalio.Solutions.DataSource)
                Dim objDataSource As Cydalio.Solutions.DataSource = CType(objPanelType.Tag, Cydalio.Solutions.DataSource)
                ' A bare DataSource is dispatched on its Provider. A null or empty provider skips
                ' the block.
                If Not String.IsNullOrEmpty(objDataSource.Provider) Then
                    ' ToUpper makes the match case-insensitive, so a provider of "msolap" reaches
                    ' the MSOLAP case.
                    Select Case objDataSource.Provider.ToUpper()
                        ' MSSQL, ODBC, OLEDB and ORACLE have empty cases, and any other provider
                        ' matches no case. Only MSOLAP builds a control.
                        Case "MSSQL"
                        Case "MSOLAP"
                            ' For MSOLAP, the panel type's QueryType chooses the control. KPI
                            ' gives a KPI viewer with both image lists; any other value gives a
                            ' PivotTable built from the source alone. Both need a Cube.
                            If objPanelType.QueryType = QueryTypeEnum.KPI Then
                                Dim objCube As Cube = objDataSource.Cube
                                If objCube IsNot Nothing Then
                                    Dim objSource As KPIViewerSource = New KPIViewerSource(objDataSource)
                                    If objSource IsNot Nothing Then
                                        objSource.ImageList16 = Me.ImageList16
                                        objSource.ImageList32 = Me.ImageList32
                                        objSource.ColorSchema = Me.ColorSchema
                                        objSource.BringToFront()
                                        objSource.Parent = MySmartPanel
                                        MySmartPanel.Controls.Add(objSource)
                                        MySmartPanel.Tag = objDataSource
                                        AddHandler objSource.EventChanged, AddressOf OnKPIViewerSourceEventChanged
                                    End If
                                End If
                            Else
                                Dim objCube As Cube = objDataSource.Cube
                                If objCube IsNot Nothing Then
                                    ' This PivotTable gets no saved content, only the data source,
                                    ' and the panel's Tag becomes that source.
                                    Dim objSource As PivotTable = New PivotTable(objDataSource)
                                    If objSource IsNot Nothing Then
                                        objSource.ColorSchema = Me.ColorSchema
                                        objSource.Language = Me.Language
                                        objSource.BringToFront()
                                        objSource.Parent = MySmartPanel
                                        objSource.Culture = Me.Culture
                                        MySmartPanel.Controls.Add(objSource)
                                        MySmartPanel.Tag = objDataSource
                                    End If
                                End If
                            End If
                        Case "ODBC"
                        Case "OLEDB"
                        Case "ORACLE"
                    End Select
                End If

            Case objPanelType.Tag.GetType() Is GetType(ReportPanel)
                Dim objReportPanel As ReportPanel = CType(objPanelType.Tag, ReportPanel)
                ' A ReportPanel carries its definition in Query. The ElseIf chain tests the exact
                ' runtime type of Query in turn, and a null or unlisted Query builds nothing.
                If objReportPanel.Query IsNot Nothing AndAlso objReportPanel.Query.GetType() Is GetType(PivotQuery) Then
                    Dim objQuery As PivotQuery = CType(objReportPanel.Query, PivotQuery)
                    ' Runtime pivot queries skip the Cube check and the connect events. The
                    ' PivotTable is built straight from the query, with construction still
                    ' bracketed by Initializing and Initialized.
                    If objQuery.UsageMode = QueryUsageMode.Runtime Then
                        OnDocumentEvent(CVDocumentEvents.Initializing, Nothing)
                        Dim objSource As PivotTable = New PivotTable(objQuery)
                        OnDocumentEvent(CVDocumentEvents.Initialized, Nothing)
                        If objSource IsNot Nothing Then
                            objSource.ColorSchema = Me.ColorSchema
                            objSource.Language = Me.Languages
                            objSource.BringToFront()
                            objSource.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(objSource)
                        End If
                    Else
                        ' Other usage modes read the Cube between Connecting and Connected, so
                        ' listeners see the connect phase even when Cube comes back Nothing. In
                        ' that case no Initializing follows and the panel stays empty. With a
                        ' cube, the events arrive as Connecting, Connected, Initializing,
                        ' Initialized.
                        OnDocumentEvent(CVDocumentEvents.Connecting, Nothing)
                        Dim objCube As Cube = objQuery.Cube
                        OnDocumentEvent(CVDocumentEvents.Connected, Nothing)
                        If objCube IsNot Nothing Then
                            OnDocumentEvent(CVDocumentEvents.Initializing, Nothing)
                            Dim objSource As PivotTable = New PivotTable(objQuery)
                            OnDocumentEvent(CVDocumentEvents.Initialized, Nothing)
                            If objSource IsNot Nothing Then
                                objSource.ColorSchema = Me.ColorSchema
                                objSource.Language = Me.Languages
                                objSource.BringToFront()
                                objSource.Parent = MySmartPanel
                                MySmartPanel.Controls.Add(objSource)
                            End If
                        End If
                    End If

                ElseIf objReportPanel.Query IsNot Nothing AndAlso objReportPanel.Query.GetType() Is GetType(SqlQuery) Then
                    ' SQL and DAX queries raise no document events and have no Cube check on this
                    ' path.
                    Dim objQuery As SqlQuery = CType(objReportPanel.Query, SqlQuery)
                    Dim objSource As SQLTable = New SQLTable(objQuery)
                    If objSource IsNot Nothing Then
                        objSource.BringToFront()
                        objSource.ColorSchema = Me.ColorSchema
                        objSource.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(objSource)
                    End If

                ElseIf objReportPanel.Query IsNot Nothing AndAlso objReportPanel.Query.GetType() Is GetType(DAXQuery) Then
                    Dim objQuery As DAXQuery = CType(objReportPanel.Query, DAXQuery)
                    Dim objSource As DAXTable = New DAXTable(objQuery)
                    If objSource IsNot Nothing Then
                        objSource.ImageList16 = Me.ImageList16
                        objSource.ImageList32 = Me.ImageList32
                        objSource.ColorSchema = Me.ColorSchema
                        objSource.Language = Me.Languages
                        objSource.BringToFront()
                        objSource.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(objSource)
                    End If

                ElseIf objReportPanel.Query IsNot Nothing AndAlso objReportPanel.Query.GetType() Is GetType(KPIViewer) Then
                    Dim objKPIViewer As KPIViewer = CType(objReportPanel.Query, KPIViewer)
                    ' KPI viewers follow the same four-event order as design-mode pivot queries,
                    ' and they get the same handler wiring as the other KPI branches.
                    OnDocumentEvent(CVDocumentEvents.Connecting, Nothing)
                    Dim objCube As Cube = objKPIViewer.Cube
                    OnDocumentEvent(CVDocumentEvents.Connected, Nothing)
                    If objCube IsNot Nothing Then
                        OnDocumentEvent(CVDocumentEvents.Initializing, Nothing)
                        Dim objSource As KPIViewerSource = New KPIViewerSource(objKPIViewer)
                        OnDocumentEvent(CVDocumentEvents.Initialized, Nothing)
                        If objSource IsNot Nothing Then
                            objSource.ImageList16 = Me.ImageList16
                            objSource.ImageList32 = Me.ImageList32
                            objSource.ColorSchema = Me.ColorSchema
                            objSource.BringToFront()
                            objSource.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(objSource)
                            AddHandler objSource.EventChanged, AddressOf OnKPIViewerSourceEventChanged
                        End If
                    End If

                ElseIf objReportPanel.Query IsNot Nothing AndAlso objReportPanel.Query.GetType() Is GetType(SegmentationQuery) Then
                    Dim objQuery As SegmentationQuery = CType(objReportPanel.Query, SegmentationQuery)
                    ' The segmentation query raises the same event sequence. The control is built
                    ' only when the query's Cube is not Nothing.
                    OnDocumentEvent(CVDocumentEvents.Connecting, Nothing)
                    Dim objCube As Cube = objQuery.Cube
                    OnDocumentEvent(CVDocumentEvents.Connected, Nothing)
                    If objCube IsNot Nothing Then
                        OnDocumentEvent(CVDocumentEvents.Initializing, Nothing)
                        Dim objSource As SegmentationControl = New SegmentationControl(objQuery)
                        OnDocumentEvent(CVDocumentEvents.Initialized, Nothing)
                        If objSource IsNot Nothing Then
                            objSource.ColorSchema = Me.ColorSchema
                            objSource.Language = Me.Languages
                            objSource.BringToFront()
                            objSource.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(objSource)
                        End If
                    End If

                ElseIf objReportPanel.Query IsNot Nothing AndAlso objReportPanel.Query.GetType() Is GetType(RankQuadrantQuery) Then
                    Dim objQuery As RankQuadrantQuery = CType(objReportPanel.Query, RankQuadrantQuery)
                    ' The rank quadrant query raises the same events. Its RankTrendTable receives
                    ' only the colour schema, with no culture or language.
                    OnDocumentEvent(CVDocumentEvents.Connecting, Nothing)
                    Dim objCube As Cube = objQuery.Cube
                    OnDocumentEvent(CVDocumentEvents.Connected, Nothing)
                    If objCube IsNot Nothing Then
                        OnDocumentEvent(CVDocumentEvents.Initializing, Nothing)
                        Dim objSource As RankTrendTable = New RankTrendTable(objQuery)
                        OnDocumentEvent(CVDocumentEvents.Initialized, Nothing)
                        If objSource IsNot Nothing Then
                            objSource.ColorSchema = Me.ColorSchema
                            objSource.BringToFront()
                            objSource.Parent = MySmartPanel
                            MySmartPanel.Controls.Add(objSource)
                        End If
                    End If

                ElseIf objReportPanel.Query IsNot Nothing AndAlso objReportPanel.Query.GetType() Is GetType(Cydalio.Solutions.WebBrowser) Then
                    ' Browser and viewer queries inside a ReportPanel are passed through Tag, like
                    ' the direct browser and viewer branches above, and raise no events.
                    Dim objWebBrowser As Cydalio.Solutions.WebBrowser = CType(objReportPanel.Query, Cydalio.Solutions.WebBrowser)
                    Dim objSource As WebBrowserSource = New WebBrowserSource()
                    objSource.Tag = objWebBrowser
                    objSource.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(objSource)

                ElseIf objReportPanel.Query IsNot Nothing AndAlso objReportPanel.Query.GetType() Is GetType(Cydalio.Solutions.ReportViewer) Then
                    Dim objReportViewer As Cydalio.Solutions.ReportViewer = CType(objReportPanel.Query, Cydalio.Solutions.ReportViewer)
                    Dim objSource As ReportViewerSource = New ReportViewerSource()
                    objSource.Tag = objReportViewer
                    objSource.Parent = MySmartPanel
                    MySmartPanel.Controls.Add(objSource)
                End If

            Case objPanelType.Tag.GetType() Is GetType(SegmentationQuery)
                ' Query types stored directly on the panel type build the same controls as the
                ' ReportPanel path, but no document events are raised.
                Dim objQuery As SegmentationQuery = CType(objPanelType.Tag, SegmentationQuery)
                Dim objCube As Cube = objQuery.Cube
                If objCube IsNot Nothing Then
                    Dim objSource As SegmentationControl = New SegmentationControl(objQuery)
                    If objSource IsNot Nothing Then
                        objSource.ColorSchema = Me.ColorSchema
                        objSource.Language = Me.Languages
                        objSource.BringToFront()
                        objSource.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(objSource)
                    End If
                End If

            Case objPanelType.Tag.GetType() Is GetType(RankQuadrantQuery)
                Dim objQuery As RankQuadrantQuery = CType(objPanelType.Tag, RankQuadrantQuery)
                Dim objCube As Cube = objQuery.Cube
                If objCube IsNot Nothing Then
                    Dim objSource As RankTrendTable = New RankTrendTable(objQuery)
                    If objSource IsNot Nothing Then
                        objSource.ColorSchema = Me.ColorSchema
                        objSource.BringToFront()
                        objSource.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(objSource)
                    End If
                End If

            Case objPanelType.Tag.GetType() Is GetType(KPIViewer)
                Dim objKPIViewer As KPIViewer = CType(objPanelType.Tag, KPIViewer)
                Dim objCube As Cube = objKPIViewer.Cube
                If objCube IsNot Nothing Then
                    Dim objSource As KPIViewerSource = New KPIViewerSource(objKPIViewer)
                    If objSource IsNot Nothing Then
                        objSource.ImageList16 = Me.ImageList16
                        objSource.ImageList32 = Me.ImageList32
                        objSource.ColorSchema = Me.ColorSchema
                        objSource.BringToFront()
                        objSource.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(objSource)
                        AddHandler objSource.EventChanged, AddressOf OnKPIViewerSourceEventChanged
                    End If
                End If

            Case objPanelType.Tag.GetType() Is GetType(PivotQuery)
                Dim objQuery As PivotQuery = CType(objPanelType.Tag, PivotQuery)
                ' Unlike the ReportPanel path, a directly stored PivotQuery always needs a Cube,
                ' whatever its usage mode.
                Dim objCube As Cube = objQuery.Cube
                If objCube IsNot Nothing Then
                    Dim objSource As PivotTable = New PivotTable(objQuery)
                    If objSource IsNot Nothing Then
                        objSource.ColorSchema = Me.ColorSchema
                        objSource.Language = Me.Languages
                        objSource.BringToFront()
                        objSource.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(objSource)
                    End If
                End If

            Case objPanelType.Tag.GetType() Is GetType(DAXQuery)
                Dim objQuery As DAXQuery = CType(objPanelType.Tag, DAXQuery)
                Dim objCube As Cube = objQuery.Cube
                If objCube IsNot Nothing Then
                    Dim objSource As DAXTable = New DAXTable(objQuery)
                    If objSource IsNot Nothing Then
                        objSource.ImageList16 = Me.ImageList16
                        objSource.ImageList32 = Me.ImageList32
                        objSource.ColorSchema = Me.ColorSchema
                        objSource.Language = Me.Languages
                        objSource.BringToFront()
                        objSource.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(objSource)
                    End If
                End If

            Case objPanelType.Tag.GetType() Is GetType(SQLTable)
                Dim objContent As SQLTable = CType(objPanelType.Tag, SQLTable)
                ' A stored SQLTable is placed only in Design mode, as a clone. Runtime mode and
                ' any other mode leave the panel empty.
                If objPanelType.QueryUsageMode = QueryUsageMode.Runtime Then
                ElseIf objPanelType.QueryUsageMode = QueryUsageMode.Design Then
                    Dim objSource As SQLTable = CType(objContent.Clone(), SQLTable)
                    If objSource IsNot Nothing Then
                        objSource.BringToFront()
                        objSource.ColorSchema = Me.ColorSchema
                        objSource.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(objSource)
                    End If
                End If

            Case objPanelType.Tag.GetType() Is GetType(AdomdPivotGraph)
                ' Graph branches do not fill MySmartPanel. They look up the panel named by the
                ' graph's PanelName in the owner document, read the table hosted there, and add
                ' the new graph to mvarCurrentPanel.
                Dim objGraph As PivotGraph = CType(objPanelType.Tag, PivotGraph)
                Dim strPanelName As String = CType(objPanelType.Tag, PivotGraph).PanelName
                ' A missing owner document or an empty PanelName ends the method. Nothing follows
                ' the Select, so Return here has the same effect as leaving the case.
                If mvarOwnerDocument Is Nothing Then Return
                If String.IsNullOrEmpty(strPanelName) Then Return
                Dim objPanel As SmartPanel = mvarOwnerDocument.FindPanel(strPanelName)
                If objPanel IsNot Nothing Then
                    Select Case True
                        ' Matches a hosted control that is a PivotTable or any subclass of it.
                        ' An empty found panel falls through, and no graph is built.
                        Case objPanel.Controls.Count > 0 AndAlso TypeOf objPanel.Controls(0) Is PivotTable
                            Dim objTable As PivotTable = CType(objPanel.Controls(0), PivotTable)
                            ' The graph's MeasureName picks one measure from the source table. If
                            ' Item yields Nothing, the method returns without a graph.
                            Dim objMeasure As PivotMeasure = objTable.Measures.Item(objGraph.MeasureName)
                            If objMeasure Is Nothing Then Return
                            ' The 2D graph takes a measure collection, so the single measure is
                            ' wrapped in a new PivotMeasures that holds only that one.
                            Dim objMeasures As PivotMeasures = New PivotMeasures()
                            objMeasures.Add(objMeasure)
                            ' Settings come from the sheet's PivotGraphSettings under the
                            ' "DEFAULT" key.
                            Dim objSetting As Cydalio.Common.Graph.PivotGraphSetting = Me.PivotGraphSettings.Item("DEFAULT")
                            Dim objSource As PivotGraph = New PivotGraph(objTable, objSetting, objMeasures, Nothing)
                            If objSource IsNot Nothing Then
                                objSource.ImageList16 = Me.ImageList16
                                objSource.BringToFront()
                                ' The parent is the sheet's mvarCurrentPanel field, not the panel
                                ' passed in or the panel holding the table.
                                objSource.Parent = mvarCurrentPanel
                                mvarCurrentPanel.Controls.Add(objSource)
                                ' DrawGraph is called last, once the graph has been configured,
                                ' parented and added.
                                objSource.DrawGraph()
                            End If
                    End Select
                End If

            Case objPanelType.Tag.GetType() Is GetType(AdomdPivotGraph3D)
                Dim objGraph As PivotGraph3D = CType(objPanelType.Tag, PivotGraph3D)
                Dim strPanelName As String = CType(objPanelType.Tag, PivotGraph3D).PanelName
                If mvarOwnerDocument Is Nothing Then Return
                If String.IsNullOrEmpty(strPanelName) Then Return
                Dim objPanel As SmartPanel = mvarOwnerDocument.FindPanel(strPanelName)
                If objPanel IsNot Nothing Then
                    Select Case True
                        Case objPanel.Controls.Count > 0 AndAlso TypeOf objPanel.Controls(0) Is PivotTable
                            Dim objTable As PivotTable = CType(objPanel.Controls(0), PivotTable)
                            ' Same lookup and measure rule as the 2D graph. A missing measure ends
                            ' the method.
                            Dim objMeasure As PivotMeasure = objTable.Measures.Item(objGraph.MeasureName)
                            If objMeasure Is Nothing Then Return
                            ' The 3D graph uses a fresh default PivotGraph3DSetting rather than a
                            ' stored one, and it takes the single measure directly instead of a
                            ' collection.
                            Dim objSetting As Cydalio.Common.Graph.PivotGraph3DSetting = New Cydalio.Common.Graph.PivotGraph3DSetting()
                            Dim objSource As PivotGraph3D = New PivotGraph3D(objTable, objSetting, objMeasure)
                            If objSource IsNot Nothing Then
                                objSource.ImageList16 = Me.ImageList16
                                objSource.BringToFront()
                                objSource.Parent = mvarCurrentPanel
                                mvarCurrentPanel.Controls.Add(objSource)
                                objSource.DrawGraph()
                            End If
                    End Select
                End If

            Case objPanelType.Tag.GetType() Is GetType(RankQuadrantGraph)
                ' Only PanelName is read from the tagged graph. The new graph is built entirely
                ' from the RankTrendTable found in that panel.
                Dim strPanelName As String = CType(objPanelType.Tag, RankQuadrantGraph).PanelName
                If mvarOwnerDocument Is Nothing Then Return
                If String.IsNullOrEmpty(strPanelName) Then Return
                Dim objPanel As SmartPanel = mvarOwnerDocument.FindPanel(strPanelName)
                If objPanel IsNot Nothing Then
                    Select Case True
                        ' Same rule as the pivot graphs. The first control of the named panel
                        ' must be a RankTrendTable or a subclass of it, and an empty panel
                        ' builds no graph.
                        Case objPanel.Controls.Count > 0 AndAlso TypeOf objPanel.Controls(0) Is RankTrendTable
                            Dim objTable As RankTrendTable = CType(objPanel.Controls(0), RankTrendTable)
                            Dim objSource As RankQuadrantGraph = New RankQuadrantGraph(objTable)
                            If objSource IsNot Nothing Then
                                objSource.BringToFront()
                                ' As with the pivot graphs, the graph goes into mvarCurrentPanel
                                ' and is drawn after placement.
                                objSource.Parent = mvarCurrentPanel
                                mvarCurrentPanel.Controls.Add(objSource)
                                objSource.DrawGraph()
                            End If
                    End Select
                End If

            Case objPanelType.Tag.GetType() Is GetType(AdomdPivotTable)
                Dim objContent As AdomdPivotTable = CType(objPanelType.Tag, AdomdPivotTable)
                ' For a stored AdomdPivotTable, the panel type's QueryUsageMode picks between a
                ' live table and a design view. Any other mode builds nothing.
                If objPanelType.QueryUsageMode = QueryUsageMode.Runtime Then
                    Dim objSmartTable As SmartTable = Nothing
                    ' In Runtime panel mode, the content's own UsageMode picks the
                    ' CreateSmartTable overload. Runtime content uses the call with no argument;
                    ' any other mode passes True.
                    If objContent.UsageMode = QueryUsageMode.Runtime Then
                        objSmartTable = objContent.CreateSmartTable()
                    Else
                        objSmartTable = objContent.CreateSmartTable(True)
                    End If
                    ' A Nothing smart table leaves the panel empty. Otherwise it takes the
                    ' content's Name before the PivotTable wraps it together with the content.
                    If objSmartTable IsNot Nothing Then
                        objSmartTable.Name = objContent.Name
                        Dim objSource As PivotTable = New PivotTable(objSmartTable, objContent)
                        If objSource IsNot Nothing Then
                            objSource.ColorSchema = Me.ColorSchema
                            objSource.Language = Me.Languages
                            objSource.Parent = MySmartPanel
                            objSource.BringToFront()
                            MySmartPanel.Controls.Add(objSource)
                        End If
                    End If
                ElseIf objPanelType.QueryUsageMode = QueryUsageMode.Design Then
                    ' Design mode builds the PivotTable from the content alone and copies no
                    ' colour schema or language onto it.
                    Dim objSource As PivotTable = New PivotTable(objContent)
                    If objSource IsNot Nothing Then
                        objSource.BringToFront()
                        objSource.Parent = MySmartPanel
                        MySmartPanel.Controls.Add(objSource)
                    End If
                End If
        End Select
    End Sub

End Class
