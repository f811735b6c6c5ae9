Imports Cydalio.Win.Controls

Partial Public Class SheetSource

    ''' <summary>
    ''' The sheet as it is now (New Window, Duplicate Sheet, Save): its name, type and direction, its groups in order and
    ''' their panels, each with its caption and the query its content runs: a pivot table's query builder or pivot data,
    ''' a rank trend table's rank data, a SQL or DAX table's query, a segmentation's data, a web page's address (as a URL
    ''' action), a report viewer's server and report path (as a report); other content keeps the query its panel was made
    ''' with, an empty panel none.
    ''' </summary>
    Public Overrides Function GetReportSheet() As Cydalio.Solutions.ReportSheetType
        Dim MySheet As New Cydalio.Solutions.ReportSheetType(Me.Text, Me.ReportSheetType.Tag)
        MySheet.Type = Me.ReportSheetType.Type
        MySheet.Direction = If(Me.MainPanel.PanelDirection = SmartPanelGrouper.PanelDirectionEnum.Horizontal, Cydalio.Solutions.PanelDirection.Horizontal, Cydalio.Solutions.PanelDirection.Vertical)
        For Each MyViewer As SmartPanelViewer In Me.MainPanel.SmartPanelGroups
            Dim MyGroup As New Cydalio.Solutions.ReportGroupType(MyViewer.Name)
            For Each MyPanel As SmartPanel In MyViewer.SmartPanels
                MyGroup.ReportPanelTypes.Add(GetReportPanel(MyPanel))
            Next
            MySheet.ReportGroupTypes.Add(MyGroup)
        Next
        Return MySheet
    End Function

    Private Function GetReportPanel(ByVal MyPanel As SmartPanel) As Cydalio.Solutions.ReportPanelType
        Dim MyOld As Cydalio.Solutions.ReportPanelType = TryCast(MyPanel.Tag, Cydalio.Solutions.ReportPanelType)
        Dim MyType As Cydalio.Solutions.QueryTypeEnum = Cydalio.Solutions.QueryTypeEnum.Empty
        Dim MyQuery As Object = Nothing
        Dim MyMode As Cydalio.Solutions.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.Pivot
        Dim MyDataSource As Object = Nothing
        If MyOld IsNot Nothing Then
            MyType = MyOld.Type : MyQuery = MyOld.Tag : MyMode = MyOld.QueryUsageMode : MyDataSource = MyOld.DataSource
        End If
        Dim MyContent As Control = If(MyPanel.Controls.Count > 0, MyPanel.Controls(0), Nothing)
        Select Case True
            Case MyContent Is Nothing
                MyType = Cydalio.Solutions.QueryTypeEnum.Empty : MyQuery = Nothing
            Case TypeOf MyContent Is Cydalio.Win.OLAP.PivotTable
                Dim MyTable As Cydalio.Win.OLAP.PivotTable = CType(MyContent, Cydalio.Win.OLAP.PivotTable)
                MyType = Cydalio.Solutions.QueryTypeEnum.MDXQuery : MyDataSource = MyTable.QueryDataSource
                If MyTable.ParserBuilder IsNot Nothing Then
                    MyQuery = MyTable.ParserBuilder.Clone(True)
                ElseIf MyTable.PivotData IsNot Nothing Then
                    MyQuery = MyTable.PivotData.Clone()
                End If
            Case TypeOf MyContent Is Cydalio.Win.OLAP.RankTrendTable
                Dim MyData As Cydalio.BIAnalysis.RankStability.RSData = CType(MyContent, Cydalio.Win.OLAP.RankTrendTable).RSData
                MyType = Cydalio.Solutions.QueryTypeEnum.RankStabilityQuery : MyQuery = MyData : MyMode = Cydalio.Solutions.QueryUsageMode.Normal
                If MyData IsNot Nothing Then MyDataSource = MyData.DataSource
            Case TypeOf MyContent Is Cydalio.Win.OLAP.SQLTable
                Dim MyTable As Cydalio.Solutions.IQuery = CType(MyContent, Cydalio.Solutions.IQuery)
                MyType = Cydalio.Solutions.QueryTypeEnum.MSSQLQuery : MyDataSource = MyTable.QueryDataSource
                MyQuery = New Cydalio.Win.OLAP.SQLData With {.DataSource = MyTable.QueryDataSource, .Query = MyTable.CommandText}
            Case TypeOf MyContent Is Cydalio.Win.OLAP.DAXTable
                Dim MyTable As Cydalio.Solutions.IQuery = CType(MyContent, Cydalio.Solutions.IQuery)
                MyType = Cydalio.Solutions.QueryTypeEnum.DAXQuery : MyDataSource = MyTable.QueryDataSource
                MyQuery = New Cydalio.Win.OLAP.DAXData With {.DataSource = MyTable.QueryDataSource, .Query = MyTable.CommandText}
            Case TypeOf MyContent Is Cydalio.BIAnalysis.Segmentation.SegmentationControl
                Dim MySegmentation As Cydalio.BIAnalysis.Segmentation.SegmentationControl = CType(MyContent, Cydalio.BIAnalysis.Segmentation.SegmentationControl)
                MyType = Cydalio.Solutions.QueryTypeEnum.SegmentationQuery : MyQuery = MySegmentation.SAData : MyDataSource = MySegmentation.QueryDataSource
            Case TypeOf MyContent Is Cydalio.Win.OLAP.Source.WebBrowserSource
                MyType = Cydalio.Solutions.QueryTypeEnum.WebBrowser
                MyQuery = New Cydalio.Connectors.Olap.Action() With {.Type = Cydalio.Connectors.Olap.ActionTypeEnum.URL, .Content = CType(MyContent, Cydalio.Win.OLAP.Source.WebBrowserSource).NavigatedUrl}
            Case TypeOf MyContent Is Cydalio.Win.OLAP.Source.ReportViewerSource
                Dim MyViewer As Cydalio.Win.OLAP.Source.ReportViewerSource = CType(MyContent, Cydalio.Win.OLAP.Source.ReportViewerSource)
                Dim MyReport As New Cydalio.ReportingServices.ObjectModel.Report() With {.Server = New Cydalio.ReportingServices.ObjectModel.ReportServer(MyViewer.ServerUrl, MyViewer.ServerUrl)}
                MyReport.ServiceItem.Path = MyViewer.Path
                MyType = Cydalio.Solutions.QueryTypeEnum.ReportViewer : MyQuery = MyReport
        End Select
        Dim MyReportPanel As New Cydalio.Solutions.ReportPanelType(MyType, MyQuery, If(MyPanel.CPHeaders.Count > 0, MyPanel.CPHeaders(0).Text, MyPanel.Name), MyMode)
        MyReportPanel.DataSource = MyDataSource
        If MyOld IsNot Nothing Then
            MyReportPanel.ID = MyOld.ID : MyReportPanel.PanelID = MyOld.PanelID : MyReportPanel.Description = MyOld.Description
        End If
        Return MyReportPanel
    End Function

    ''' <summary>
    ''' Empties a panel: its content is disposed and the panel stays in its group. With
    ''' MyFireEvents the user confirms first; RemovePanel/RemoveGroup pass False.
    ''' </summary>
    Public Overrides Sub ClearPanel(ByVal MyPanel As SmartPanel, Optional ByVal MyFireEvents As Boolean = False)
        If MyPanel Is Nothing Then Exit Sub
        If MyFireEvents AndAlso MessageBox.Show("The selected Panel will be cleared." & vbCrLf & "Are you sure ?", "Clear", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        For Each MyControl As Control In MyPanel.Controls.Cast(Of Control)().ToList()
            MyControl.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' The group of the current panel, else the sheet's first group; Nothing on a sheet without groups.
    ''' </summary>
    Private ReadOnly Property ActiveViewer() As SmartPanelViewer
        Get
            If Me.CurrentPanel IsNot Nothing AndAlso Me.CurrentPanel.SmartPanelViewer IsNot Nothing Then Return Me.CurrentPanel.SmartPanelViewer
            If Me.MainPanel.SmartPanelGroups Is Nothing OrElse Me.MainPanel.SmartPanelGroups.Count = 0 Then Return Nothing
            Return CType(Me.MainPanel.SmartPanelGroups(0), SmartPanelViewer)
        End Get
    End Property

    ''' <summary>
    ''' True when the sheet has no query at MyIndex (counting the panels that hold one, group by group)
    ''' or that query has no command text yet.
    ''' </summary>
    Private Function IsQueryEmpty(ByVal MyIndex As Integer) As Boolean
        Dim myQueries As New List(Of Cydalio.Solutions.IQuery)
        If Me.MainPanel.SmartPanelGroups IsNot Nothing Then
            For Each myViewer As SmartPanelViewer In Me.MainPanel.SmartPanelGroups
                For Each myPanel As SmartPanel In myViewer.SmartPanels
                    If myPanel.Controls.Count > 0 AndAlso TypeOf myPanel.Controls(0) Is Cydalio.Solutions.IQuery Then myQueries.Add(CType(myPanel.Controls(0), Cydalio.Solutions.IQuery))
                Next
            Next
        End If
        If MyIndex >= myQueries.Count Then Return True
        Return String.IsNullOrEmpty(myQueries(MyIndex).CommandText)
    End Function

    ''' <summary>
    ''' The measure of the table's result with that name; Nothing when it shows none.
    ''' </summary>
    Private Function GetMeasure(ByVal MyPivotTable As Cydalio.Win.OLAP.PivotTable, ByVal MyName As String) As Cydalio.Olap.Data.PivotMeasure
        If MyPivotTable.PivotData Is Nothing OrElse MyPivotTable.PivotData.PivotMeasures Is Nothing Then Return Nothing
        Return MyPivotTable.PivotData.PivotMeasures.Find(Function(m) String.Equals(m.Name, MyName))
    End Function

    ''' <summary>
    ''' The document's graph setting for that graph type.
    ''' </summary>
    Private Function GetPivotGraphSetting(ByVal MyGraphType As Cydalio.Solutions.CurrentMemberGraphType) As Cydalio.Common.Graph.PivotGraphSetting
        If OwnerDocument Is Nothing Then Return Nothing
        Return OwnerDocument.PivotGraphSetting(MyGraphType)
    End Function

    ''' <summary>
    ''' After a graph joins a panel, the groups and their panels are laid out again.
    ''' </summary>
    Private Sub SetReportLayout_Free()
        If Me.MainPanel.SmartPanelGroups Is Nothing Then Exit Sub
        For Each myViewer As SmartPanelViewer In Me.MainPanel.SmartPanelGroups
            If myViewer.SmartPanels IsNot Nothing AndAlso myViewer.SmartPanels.Count > 1 Then myViewer.ArrangePanels()
        Next
        If Me.MainPanel.SmartPanelGroups.Count > 1 Then Me.MainPanel.ArrangePanelGroups()
    End Sub

    ''' <summary>
    ''' A graph added to the sheet: its layout is set again and the window told of its panel's results, as after a 2D
    ''' graph; the sheet's current event stays as its run left it (Executed), which the window's pivot tables wait for.
    ''' </summary>
    Private Sub TraceSheetAction()
        SetReportLayout_Free()
        OnSmartPanelEventHandler(mvarCurrentPanel, CVSmartPanelEvents.CVOLAPResults, Nothing)
    End Sub

    ''' <summary>
    ''' An object dropped on the current panel: a data source or a report file goes to the drop
    ''' hook of its kind.
    ''' </summary>
    Private Sub AddNewPanel(ByVal MyObject As Object)
        If TypeOf MyObject Is Cydalio.Solutions.DataSource Then
            DropItemOnCurrentPanel(CType(MyObject, Cydalio.Solutions.DataSource))
        ElseIf TypeOf MyObject Is Cydalio.Solutions.SolutionFile Then
            DropItemOnCurrentPanel(CType(MyObject, Cydalio.Solutions.SolutionFile))
        End If
    End Sub

    ''' <summary>
    ''' The panel that received a drop runs its query.
    ''' </summary>
    Private Sub AddPanelFromDrag(ByVal MyPanel As SmartPanel)
        If MyPanel.Controls.Count > 0 Then Me.Execute(MyPanel)
    End Sub

    Public Overrides Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum
        Get
            Return OwnerDocument.ColorSchema
        End Get
        Set(ByVal value As Cydalio.Common.Constants.ColorSchemaEnum)
            Me.MainPanel.ColorSchema = value
            If Me.MainPanel.SmartPanelGroups Is Nothing Then Exit Property
            For Each myViewer As SmartPanelViewer In Me.MainPanel.SmartPanelGroups
                myViewer.ColorSchema = value
                For Each myPanel As SmartPanel In myViewer.SmartPanels
                    myPanel.ColorSchema = value
                    If myPanel.Controls.Count > 0 AndAlso TypeOf myPanel.Controls(0) Is Cydalio.Common.IColorSchema Then CType(myPanel.Controls(0), Cydalio.Common.IColorSchema).ColorSchema = value
                Next
            Next
        End Set
    End Property

    ''' <summary>
    ''' The SQL query of a SQL Server data source, with no filter or sort yet.
    ''' </summary>
    Public Overrides Function GetSQLData(ByVal MyDataSource As Cydalio.Solutions.DataSource) As Win.OLAP.SQLData
        Dim mySQLData As New Win.OLAP.SQLData
        mySQLData.DataSource = MyDataSource
        mySQLData.SortSQL = String.Empty
        mySQLData.FilterSQL = String.Empty
        Return mySQLData
    End Function

    Public Overrides ReadOnly Property IsRemovePanelEnabled() As Boolean
        Get
            Return Me.ReportSheetType.Type = Cydalio.Solutions.ReportSheetTypeEnum.SingleReport AndAlso Me.CurrentPanel IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' A new group with one panel at the end of the sheet.
    ''' </summary>
    Public Overrides Sub AddGroup()
        Dim myViewer As New SmartPanelViewer
        myViewer.ColorSchema = Me.ColorSchema
        Me.MainPanel.SmartPanelGroups.Add(myViewer)
        Me.AddPanel(myViewer)
        Me.MainPanel.ArrangePanelGroups()
    End Sub

    ''' <summary>
    ''' A new empty panel, uniquely named, in MyViewer (Nothing: the current group), made current.
    ''' </summary>
    Public Overrides Sub AddPanel(ByVal MyViewer As SmartPanelViewer)
        If MyViewer Is Nothing Then MyViewer = Me.ActiveViewer
        If MyViewer Is Nothing Then Exit Sub
        Dim myPanel As New SmartPanel(MyViewer)
        Dim myHeader As New CPHeader()
        myHeader.Text = GetUniquePanelName()
        myPanel.Text = myHeader.Text
        ' OnSmartPanelChanged tells panels apart by Name: each new panel has its own, so it becomes current.
        myPanel.Name = myHeader.Text
        myPanel.CPHeaders.Add(myHeader)
        AddHandler myPanel.DragDrop, AddressOf OnSmartPanelDragDrop
        AddHandler myPanel.DragOver, AddressOf OnSmartPanelDragOver
        AddHandler myPanel.HeaderClick, AddressOf OnSmartPanelHeaderClick
        AddHandler myPanel.BusyClick, AddressOf OnSmartPanelBusyClick
        AddHandler myPanel.ErrorClick, AddressOf OnSmartPanelErrorClick
        AddHandler myPanel.PanelChanged, AddressOf OnSmartPanelChanged
        AddHandler myPanel.Enter, AddressOf SmartPanel_Enter
        MyViewer.SmartPanels.Add(myPanel)
        If MyViewer.SmartPanels.Count > 1 Then MyViewer.ArrangePanels()
        OnSmartPanelChanged(myPanel, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Removes a group (Nothing: the current one) with its panels; the last group stays. With
    ''' MyFire the user confirms first.
    ''' </summary>
    Public Overrides Sub RemoveGroup(ByVal MyViewer As SmartPanelViewer, Optional ByVal MyFire As Boolean = True)
        If MyViewer Is Nothing Then MyViewer = Me.ActiveViewer
        If MyViewer Is Nothing OrElse Me.MainPanel.SmartPanelGroups.Count <= 1 Then Exit Sub
        If MyFire AndAlso MessageBox.Show("The selected Panelgroup will be deleted permanently." & vbCrLf & "The Panelgroup has " & MyViewer.SmartPanels.Count.ToString & " panel(s) inside." & vbCrLf & "Are you sure ?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        For Each myPanel As SmartPanel In MyViewer.SmartPanels
            Me.ClearPanel(myPanel, False)
        Next
        Me.MainPanel.SmartPanelGroups.Remove(MyViewer)
        MyViewer.Dispose()
        Me.MainPanel.ArrangePanelGroups()
        MyViewer = CType(Me.MainPanel.SmartPanelGroups(0), SmartPanelViewer)
        If MyViewer.SmartPanels.Count > 0 Then OnSmartPanelChanged(MyViewer.SmartPanels(0), EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The graph of the query, in a new panel of the current group when MyCreatePanel. The all-measures query (no
    ''' UniqueName, the measures in its Tag) lets the user tick the pivot table's measures: one ticked measure is charted
    ''' alone, two or more in one chart; Cancel or nothing ticked adds no panel.
    ''' </summary>
    Public Overrides Sub AddPivotGraph2dMore(ByVal MyPivotGraphQuery As Cydalio.Solutions.PivotGraphQuery, Optional ByVal MyCreatePanel As Boolean = False)
        If MyPivotGraphQuery Is Nothing OrElse mvarOwnerDocument Is Nothing Then Exit Sub
        If Not String.IsNullOrEmpty(MyPivotGraphQuery.UniqueName) Then
            If MyCreatePanel Then Me.AddPanel(Me.ActiveViewer)
            Me.AddPivotGraph2d(MyPivotGraphQuery)
            Exit Sub
        End If
        Dim MyPanel As SmartPanel = mvarOwnerDocument.GetPanelByID(MyPivotGraphQuery.PanelID)
        If MyPanel Is Nothing OrElse MyPanel.Controls.Count <= 0 OrElse Not TypeOf MyPanel.Controls(0) Is Cydalio.Win.OLAP.PivotTable Then Exit Sub
        Dim MyPivotTable As Cydalio.Win.OLAP.PivotTable = CType(MyPanel.Controls(0), Cydalio.Win.OLAP.PivotTable)
        Dim MyPivotMeasures As Cydalio.Olap.Data.PivotMeasures = Nothing
        Using MyDialog As New DialogSelectPivotGraph2DMeasures(Me.ColorSchema)
            MyDialog.Initialise(Me.ImageList16, MyPivotTable.PivotData.PivotMeasures)
            MyDialog.ShowDialog(Me)
            If MyDialog.DialogOk Then MyPivotMeasures = MyDialog.PivotMeasures
        End Using
        Dim MyPivotGraphSetting As Cydalio.Common.Graph.PivotGraphSetting = GetPivotGraphSetting(Cydalio.Solutions.CurrentMemberGraphType.PowerGraph)
        If MyPivotMeasures Is Nothing OrElse MyPivotMeasures.Count = 0 OrElse MyPivotGraphSetting Is Nothing Then Exit Sub
        If MyCreatePanel Then Me.AddPanel(Me.ActiveViewer)
        Dim MyPivotGraph As Cydalio.Win.OLAP.PivotGraph = MyPivotTable.GetPivotGraph(MyPivotGraphSetting.Clone(), MyPivotMeasures, New Cydalio.Olap.Data.PivotMeasures)
        If MyPivotGraph Is Nothing Then Exit Sub
        MyPivotGraph.ImageList16 = Me.ImageList16
        MyPivotGraph.Initialise()
        MyPivotGraph.SetOwnerPanel(mvarCurrentPanel)
        mvarCurrentPanel.Controls.Add(MyPivotGraph)
        MyPivotGraph.ExecuteQuery()
        MyPivotGraph.Refresh()
        SetReportLayout_Free()
        OnSmartPanelEventHandler(mvarCurrentPanel, CVSmartPanelEvents.CVOLAPResults, Nothing)
    End Sub

    ''' <summary>
    ''' The 3D graph of the query, in a new panel of the current group when MyCreatePanel. The all-measures query (no
    ''' UniqueName) charts nothing in 3D, so it adds no panel.
    ''' </summary>
    Public Overrides Sub AddPivotGraph3dMore(ByVal MyPivotGraphQuery As Cydalio.Solutions.PivotGraph3DQuery, Optional ByVal MyCreatePanel As Boolean = False)
        If MyPivotGraphQuery Is Nothing OrElse String.IsNullOrEmpty(MyPivotGraphQuery.UniqueName) Then Exit Sub
        If MyCreatePanel Then Me.AddPanel(Me.ActiveViewer)
        Me.AddPivotGraph3d(MyPivotGraphQuery)
    End Sub
End Class
