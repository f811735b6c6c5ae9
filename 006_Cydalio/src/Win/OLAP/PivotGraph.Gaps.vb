Imports C1.Win.C1Chart
Imports Cydalio.Common.Graph

Namespace Win.OLAP
    ' Members of PivotGraph that its callers use and that the first commit holds only in a form
    ' written for another design (see PivotGraph.4/.14/.15.Other.vb): here against the graph
    ' settings 007 holds.
    Partial Public MustInherit Class PivotGraph

        ''' <summary>
        ''' Applies the saved settings to the chart: titles, legend, stacking and the 3D view, then the graph's type.
        ''' </summary>
        Protected Overridable Sub SetGraphProperties()
            If Me.PivotGraphSetting Is Nothing Then Exit Sub
            With Me.PivotGraphSetting
                SetTitle(Me.Header, .PivotGraphHeader.PivotGraphTitle)
                SetTitle(Me.Footer, .PivotGraphFooter.PivotGraphTitle)
                With .PivotGraphLegend.PivotGraphLegendProperty
                    Me.Legend.Visible = .Enabled
                    Me.Legend.Compass = CType(.Compass, CompassEnum)
                    Me.Legend.Reversed = .Reversed
                End With
                Me.ChartGroups(0).Stacked = .PivotGraphChart.PivotGraphChartGroup0.ShowStacked
                Me.ChartGroups(1).Stacked = .PivotGraphChart.PivotGraphChartGroup1.ShowStacked
                With .PivotGraphPlotArea.PivotGraphPlotAreaView3D
                    Me.ChartGroups(0).Use3D = .Enabled
                    Me.ChartArea.PlotArea.View3D.Depth = .Depth
                    Me.ChartArea.PlotArea.View3D.Elevation = .Elevation
                    Me.ChartArea.PlotArea.View3D.Rotation = .Rotation
                End With
            End With
            ' The graph's type decides its chart type, stacking and 3D, as the first commit's SetTypeAndStacking did.
            UpdateChartGroup(Me.ChartGroups.Group0, mvarGraph2dType)
        End Sub

        Private Sub SetTitle(ByVal MyTitle As Title, ByVal MySetting As PivotGraphTitle)
            MyTitle.Visible = MySetting.Enabled
            MyTitle.Text = MySetting.Title
            MyTitle.Compass = CType(MySetting.Compass, CompassEnum)
        End Sub

        ''' <summary>
        ''' Copies the chart's current titles, legend, stacking and 3D view back into the settings,
        ''' so they can be stored and applied again. Nothing happens without settings.
        ''' </summary>
        Public Overridable Sub UpdatePivotGraphSetting()
            If Me.PivotGraphSetting Is Nothing Then Exit Sub
            With Me.PivotGraphSetting
                UpdateTitle(Me.Header, .PivotGraphHeader.PivotGraphTitle)
                UpdateTitle(Me.Footer, .PivotGraphFooter.PivotGraphTitle)
                With .PivotGraphLegend.PivotGraphLegendProperty
                    .Enabled = Me.Legend.Visible
                    .Compass = CInt(Me.Legend.Compass)
                    .Reversed = Me.Legend.Reversed
                End With
                .PivotGraphChart.PivotGraphChartGroup0.ShowStacked = Me.ChartGroups(0).Stacked
                .PivotGraphChart.PivotGraphChartGroup1.ShowStacked = Me.ChartGroups(1).Stacked
                With .PivotGraphPlotArea.PivotGraphPlotAreaView3D
                    .Enabled = Me.ChartGroups(0).Use3D
                    .Depth = Me.ChartArea.PlotArea.View3D.Depth
                    .Elevation = Me.ChartArea.PlotArea.View3D.Elevation
                    .Rotation = Me.ChartArea.PlotArea.View3D.Rotation
                End With
            End With
        End Sub

        Private Sub UpdateTitle(ByVal MyTitle As Title, ByVal MySetting As PivotGraphTitle)
            MySetting.Enabled = MyTitle.Visible
            MySetting.Title = MyTitle.Text
            MySetting.Compass = CInt(MyTitle.Compass)
        End Sub

        ''' <summary>
        ''' Sets the primary value axis, on the side the user chose: its range from the data (the
        ''' stacked maximum for stacked groups), values annotated in the format chosen for it.
        ''' </summary>
        Public Overridable Sub SetAxisYForGraph()
            If Me.PivotGraphData Is Nothing OrElse Me.PivotGraphData.Data Is Nothing Then Return
            Dim MyAxis As Axis = Me.ChartArea.AxisY
            MyAxis.AnnoMethod = AnnotationMethodEnum.Values
            ' Scale codes: 0 default, 1 thousands, 2 millions, 3 billions; each comma before the
            ' point divides by 1000, so 92100 shows as "92.10 K".
            MyAxis.AnnoFormat = FormatEnum.NumericManual
            Select Case Me.AxisYFormat
                Case 1
                    MyAxis.AnnoFormatString = "#,#0,.00 K"
                Case 2
                    MyAxis.AnnoFormatString = "#,#0,,.00 M"
                Case 3
                    MyAxis.AnnoFormatString = "#,#0,,,.00 B"
                Case Else
                    MyAxis.AnnoFormat = FormatEnum.NumericGeneral
                    MyAxis.AnnoFormatString = String.Empty
            End Select
            MyAxis.AutoMin = Me.PivotGraphData.MinY >= 0.0R
            MyAxis.Min = If(Me.PivotGraphData.MinY < 0.0R, Me.PivotGraphData.MinY, 0.0R)
            MyAxis.AutoMax = False
            MyAxis.Max = If(Me.ChartGroups.Group0.Stacked, Me.PivotGraphData.StackedMaxY, Me.PivotGraphData.MaxY)
            MyAxis.Thickness = 1
            MyAxis.TickMajor = TickMarksEnum.Outside
        End Sub

        ' The chart's axes, as the graphs built on this one read them.
        Public ReadOnly Property AxisX As Axis
            Get
                Return Me.ChartArea.AxisX
            End Get
        End Property

        Public ReadOnly Property AxisY As Axis
            Get
                Return Me.ChartArea.AxisY
            End Get
        End Property

        Public ReadOnly Property AxisY2 As Axis
            Get
                Return Me.ChartArea.AxisY2
            End Get
        End Property

        ' The smart panel holding the graph (the nearest one among its parents), Nothing when none.
        Public ReadOnly Property Panel() As Cydalio.Win.Controls.SmartPanel
            Get
                Dim MyParent As Control = Me.Parent
                While MyParent IsNot Nothing AndAlso Not TypeOf MyParent Is Cydalio.Win.Controls.SmartPanel
                    MyParent = MyParent.Parent
                End While
                Return CType(MyParent, Cydalio.Win.Controls.SmartPanel)
            End Get
        End Property

        ' Readies a graph the form has just made (its ImageList16 handed in, before it joins its
        ' panel): its menu shows the form's images.
        Public Overridable Sub Initialise()
            PopupMenu.ImageList = Me.ImageList16
        End Sub

        ' The panel the graph is shown in: its query names that panel, so a saved report puts the
        ' graph back there.
        Public Overridable Sub SetOwnerPanel(ByVal MyPanel As Cydalio.Win.Controls.SmartPanel)
            If MyPanel Is Nothing OrElse Me.PivotGraphSetting Is Nothing Then Exit Sub
            Me.PreparePivotGraphQuery(MyPanel.PanelID)
        End Sub

        ''' <summary>
        ''' The chart draws its category and value axes: every chart type but the pie (the main window's
        ''' axis menus read them).
        ''' </summary>
        Public ReadOnly Property HasAxisX As Boolean
            Get
                Return Me.ChartGroups.Group0 IsNot Nothing AndAlso Me.ChartGroups.Group0.ChartType <> Chart2DTypeEnum.Pie
            End Get
        End Property

        Public ReadOnly Property HasAxisY As Boolean
            Get
                Return Me.HasAxisX
            End Get
        End Property

    End Class
End Namespace
