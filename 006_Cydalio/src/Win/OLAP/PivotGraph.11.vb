' Configures a C1Chart pivot graph and redraws it from its pivot graph data. It also describes
' itself and its owner as a report sheet layout for opening in a new window. SetDefaultProperties
' resets both chart groups and then makes the second group's stacking depend on the current graph
' type. ExecuteQuery with a type argument re-runs the query only when the stored type changes.
' DisplayGraph must clear the chart before it checks the data, then apply properties, data, axes
' and styles before it refreshes. The shared state is the owner, the stored graph type and the
' prepared PivotGraphQuery.
Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports C1.Win.C1Chart

Namespace Win.OLAP

Partial Public MustInherit Class PivotGraph
    Inherits C1Chart
    Implements ISuperToolTip
    Implements IPivotGraph2D
    Implements IQuery
    Implements IColorSchema
    Implements ILicense
    Implements INewWindow
    Implements IRemoveFromOwner

#Region " Member Variables "
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Puts the chart into a known baseline. Group 0 becomes a bar chart and group 1 an unstacked
    ''' XY plot, with grids and scrollbars hidden, axes shown and not reversed, and 3D turned off.
    ''' The type-based switch then adjusts only the stacking of group 1.
    ''' </summary>
    Protected Overridable Sub SetDefaultProperties()
        mvarGraph2dType = CType(6, Graph2dType)
        mvarGraph2dType2 = CType(46, Graph2dType)
        Me.ChartGroups(0).ChartType = Chart2DTypeEnum.Bar
        Me.ChartGroups(1).ChartType = Chart2DTypeEnum.XYPlot
        Me.ChartGroups(1).Stacked = False
        Me.ChartArea.AxisX.GridMajor.Visible = False
        Me.ChartArea.AxisX.GridMinor.Visible = False
        Me.ChartArea.AxisX.Reversed = False
        Me.ChartArea.AxisX.Visible = True
        Me.ChartArea.AxisY.GridMajor.Visible = False
        Me.ChartArea.AxisY.GridMinor.Visible = False
        Me.ChartArea.AxisY.Reversed = False
        Me.ChartArea.AxisY.Visible = True
        Me.ChartArea.AxisX.ScrollBar.Visible = False
        Me.ChartArea.AxisY.ScrollBar.Visible = False
        Me.ChartGroups(0).Use3D = False
        Me.ChartGroups(1).Use3D = False
        ' For example, type 2 or 3 makes group 1 stacked. Types 4 and 5, and any value not listed,
        ' keep the False set above, so they end up the same as 1, 6, 7 and 8.
        Select Case Me.Type
            Case CType(1, CurrentMemberGraphType)
                Me.ChartGroups(1).Stacked = False
            Case CType(2, CurrentMemberGraphType)
                Me.ChartGroups(1).Stacked = True
            Case CType(3, CurrentMemberGraphType)
                Me.ChartGroups(1).Stacked = True
            Case CType(4, CurrentMemberGraphType), CType(5, CurrentMemberGraphType)
            Case CType(6, CurrentMemberGraphType)
                Me.ChartGroups(1).Stacked = False
            Case CType(7, CurrentMemberGraphType)
                Me.ChartGroups(1).Stacked = False
            Case CType(8, CurrentMemberGraphType)
                Me.ChartGroups(1).Stacked = False
        End Select
    End Sub

    ''' <summary>
    ''' Compares against the stored mvarType. Passing the type already set does nothing, so calling
    ''' this twice with the same value runs the query only once. A new type is stored before the
    ''' parameterless ExecuteQuery runs, so that call sees the new type.
    ''' </summary>
    Public Sub ExecuteQuery(ByVal MyType As CurrentMemberGraphType)
        Dim mvarQueriesChanged As Boolean = mvarType <> MyType
        If mvarQueriesChanged Then
            mvarType = MyType
            ExecuteQuery()
        End If
    End Sub

    ''' <summary>
    ''' Builds one dashboard sheet with two groups of one panel each. Group 1 describes the owner
    ''' and group 2 describes this graph. With no owner there is nothing to describe, so Nothing is
    ''' returned and no query is prepared.
    ''' </summary>
    Public Overridable Function GetReportSheetTypes(ByVal MySolution As Solution, Optional ByVal myDirection As PanelDirection = CType(1, PanelDirection)) As ReportSheetTypes Implements INewWindow.GetReportSheetTypes
        Dim mvarGroupType0 As ReportGroupType
        Dim mvarGroupType As ReportGroupType
        Dim mvarPanelType0 As ReportPanelType
        Dim mvarPanelType As ReportPanelType
        Dim mvarSheetType As ReportSheetType
        Dim mvarType As ReportSheetTypes
        Dim mvarInterfaceType As Type
        Dim mvarContained As Boolean

        If mvarOwner Is Nothing Then
            Return Nothing
        End If

        mvarType = New ReportSheetTypes
        mvarSheetType = New ReportSheetType("Sheet 1", MySolution)
        mvarSheetType.Direction = myDirection
        mvarSheetType.Type = ReportSheetTypeEnum.DashBoard
        mvarGroupType0 = New ReportGroupType("Group 1")
        mvarPanelType0 = New ReportPanelType(CType(1, QueryTypeEnum), Nothing, "PowerPanel 1", QueryUsageMode.Pivot)
        ' The interface lookup uses IQuery's full type name. When the owner implements it, the
        ' first panel takes the owner's query type and usage mode and keeps the owner as its Tag.
        ' Otherwise the panel keeps the type and Pivot mode given when it was constructed.
        mvarInterfaceType = mvarOwner.GetType.GetInterface(GetType(IQuery).ToString)
        mvarContained = mvarInterfaceType IsNot Nothing AndAlso mvarInterfaceType.IsInterface
        If mvarContained Then
            mvarPanelType0.Type = CType(mvarOwner, IQuery).QueryType
            mvarPanelType0.QueryUsageMode = CType(mvarOwner, IQuery).QueryUsageMode
            mvarPanelType0.Tag = mvarOwner
        End If
        Select Case True
            ' Only the exact class or a direct subclass matches here. A type derived two levels
            ' down falls through, and the first panel's panel ID stays unset.
            Case mvarOwner.GetType.BaseType Is GetType(PivotTable) OrElse mvarOwner.GetType Is GetType(PivotTable)
                mvarPanelType0.PanelID = CType(mvarOwner, PivotTable).PanelID
            Case mvarOwner.GetType.BaseType Is GetType(SegmentationControl) OrElse mvarOwner.GetType Is GetType(SegmentationControl)
                mvarPanelType0.PanelID = CType(mvarOwner, SegmentationControl).PanelID
            Case mvarOwner.GetType.BaseType Is GetType(RankTrendTable) OrElse mvarOwner.GetType Is GetType(RankTrendTable)
                mvarPanelType0.PanelID = CType(mvarOwner, RankTrendTable).PanelID
        End Select
        mvarGroupType = New ReportGroupType("Group 2")
        mvarPanelType = New ReportPanelType(CType(1, QueryTypeEnum), Nothing, "PowerPanel 2", QueryUsageMode.Pivot)
        ' The query is prepared with the second panel's ID as it stands straight after
        ' construction. The parent SmartPanel's ID may replace that ID afterwards, but the
        ' prepared query keeps the earlier value.
        Me.PreparePivotGraphQuery(mvarPanelType.PanelID)
        ' Only a parent whose type is exactly SmartPanel counts. A subclass of SmartPanel leaves
        ' the second panel's panel ID unset.
        mvarContained = MyBase.Parent IsNot Nothing AndAlso MyBase.Parent.GetType Is GetType(SmartPanel)
        If mvarContained Then
            mvarPanelType.PanelID = CType(MyBase.Parent, SmartPanel).PanelID
        End If
        ' The order of these adds fixes the layout: the owner's group comes first in the sheet and
        ' the graph's group second.
        mvarGroupType0.ReportPanelTypes.Add(mvarPanelType0)
        mvarGroupType.ReportPanelTypes.Add(mvarPanelType)
        mvarSheetType.ReportGroupTypes.Add(mvarGroupType0)
        mvarSheetType.ReportGroupTypes.Add(mvarGroupType)
        mvarType.Add(mvarSheetType)

        Return mvarType
    End Function


    ''' <summary>
    ''' A click anywhere on the graph selects the hosting SmartPanel. The parent must be exactly a
    ''' SmartPanel; a subclass or any other container is ignored.
    ''' </summary>
    Protected Overridable Sub OnPivotGraphMouseDown(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim mvarIsPanel As Boolean = MyBase.Parent IsNot Nothing AndAlso MyBase.Parent.GetType Is GetType(SmartPanel)
        If mvarIsPanel Then
            Dim mvarPanel As SmartPanel = CType(MyBase.Parent, SmartPanel)
            mvarPanel.Select()
        End If
    End Sub

    Protected Overridable Sub OnPivotGrapMouseMove(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
    End Sub

    Protected Overridable Sub OnPivotGraphMouseUp(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
    End Sub
#End Region

#Region " IPivotGraph2D Implementation "
    ''' <summary>
    ''' Backed only by mvarCanFireEvents; the getter and setter add no other logic.
    ''' </summary>
    Public Property CanFireEvents() As Boolean Implements Cydalio.Solutions.IQuery.CanFireEvents
        Get
            Return mvarCanFireEvents
        End Get
        Set(ByVal MyValue As Boolean)
            Me.mvarCanFireEvents = MyValue
        End Set
    End Property
#End Region

#Region " IQuery Implementation "

    Public Sub CancelQuery() Implements Solutions.IQuery.CancelQuery

    End Sub

    Public Sub ChangeDataSource(ByVal MyDataSource As Solutions.DataSource) Implements Solutions.IQuery.ChangeDataSource

    End Sub

    Public Function ChangeValue(ByRef MyPivotParameter As PivotParameter) As Boolean Implements Solutions.IQuery.ChangeValue

    End Function

    ''' <summary>
    ''' Overridable, so a subclass can supply command text; this base class reports an empty string.
    ''' </summary>
    Public Overridable ReadOnly Property CommandText() As String Implements Solutions.IQuery.CommandText
        Get
            Return String.Empty
        End Get
    End Property

    Public Sub ExecuteParameters() Implements Solutions.IQuery.ExecuteParameters

    End Sub

    Public ReadOnly Property IsExecuting() As Boolean Implements Solutions.IQuery.IsExecuting
        Get

        End Get
    End Property

    Public ReadOnly Property PivotParameters() As Solutions.PivotParameters Implements Solutions.IQuery.PivotParameters
        Get

        End Get
    End Property

    Public Overridable ReadOnly Property QueryDataSource() As Solutions.DataSource Implements Solutions.IQuery.QueryDataSource
        Get
        End Get
    End Property

    Public ReadOnly Property QueryType() As Solutions.QueryTypeEnum Implements Solutions.IQuery.QueryType
        Get
            ' A fixed value, so GetReportSheetTypes on an owner that reads this property gets
            ' MDXGraph whatever the graph's state.
            Return QueryTypeEnum.MDXGraph
        End Get
    End Property

    Public Overridable Property QueryUsageMode() As Solutions.QueryUsageMode Implements Solutions.IQuery.QueryUsageMode
        Get
        End Get
        Set(ByVal value As Solutions.QueryUsageMode)
        End Set
    End Property

    Public Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True) Implements Solutions.IQuery.SaveQuery

    End Sub
#End Region

#Region " IRankStability Members "
    Public Overridable Sub InitialiseTrendData(ByRef MyCurrentMember As IRSMember, ByRef MyMeasure As Measure)
    End Sub

    Public Overridable Sub InitialiseTrendRank(ByRef MyCurrentMember As IRSMember, ByRef MyMeasure As Measure)
    End Sub

    Public Overridable Sub InitialiseRankData(ByRef MyCurrentMember As IRSMember, ByRef MyMeasure As Measure)
    End Sub

    Public Overridable Sub InitialiseRankTrend(ByRef MyCurrentMember As IRSMember, ByRef MyMeasure As Measure)
    End Sub

    Public Overridable Sub InitialiseActualValues(ByRef MyCurrentMember As IRSMember, ByRef MyMeasure As Measure)
    End Sub

    Public Overridable Sub InitialiseTrendValues(ByRef MyCurrentMember As IRSMember, ByRef MyMeasure As Measure)
    End Sub
#End Region

#Region " INewWindow Members "
    ''' <summary>
    ''' Detaches this graph from the PivotGraphs list of its owning pivot table. The count check
    ''' means Remove is never called on an empty list.
    ''' </summary>
    Public Overridable Sub Remove() Implements IRemoveFromOwner.Remove
        Dim mvarNoGraphs As Boolean

        ' There is nothing to detach when the owner is not a pivot table or its graphs list is
        ' already empty.
        mvarNoGraphs = Me.PivotTable Is Nothing
        If Not mvarNoGraphs Then
            mvarNoGraphs = Me.PivotTable.PivotGraphs.Count <= 0
            If Not mvarNoGraphs Then
                Me.PivotTable.PivotGraphs.Remove(Me)
            End If
        End If

    End Sub
#End Region

#Region " Syncronisation Members "
    ''' <summary>
    ''' Read-only access to the query that PreparePivotGraphQuery sets up; this property only
    ''' returns the field.
    ''' </summary>
    Public ReadOnly Property PivotGraphQuery() As PivotGraphQuery
        Get
            Return mvarPivotGraphQuery
        End Get
    End Property

    ''' <summary>
    ''' Clearing happens before the data checks. When Data is Nothing or has length zero, the chart
    ''' is left blank and the earlier graph is not kept.
    ''' </summary>
    Public Sub DisplayGraph()
        ClearGraph()
        If CType(Me.PivotGraphData, PivotGraphData).Data Is Nothing Then Return
        If Me.PivotGraphData.Data.Length <= 0 Then Return
        SetGraphProperties()
        ' Series are created and filled with data, then the axes and styles are set. The redraw
        ' comes last, after every other setting is applied.
        SetGraphData()
        SetAxisXForGraph()
        SetAxisYForGraph()
        SetStylesForGraph()
        Refresh()
    End Sub
#End Region

End Class

End Namespace
