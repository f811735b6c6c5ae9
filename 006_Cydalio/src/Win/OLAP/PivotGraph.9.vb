' Provides the shared core of a chart control built on C1Chart that draws pivot data for an owning
' object, which is kept as a plain Object and exposed through typed views. The chart uses a
' primary group and a secondary (Y2) group. A Y2 selection flag decides which group a chart-type
' change goes to, and each change restyles the whole chart. Y2 can be selected at any time but
' counts only while the owner is a PivotTable and the primary group already holds a series.
' Measures are kept in a lazily created property bag rather than in a field.
Imports System.Windows.Forms
Imports Cydalio.Common
Imports Cydalio.Common.DateTimeCalendar
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Graph
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Common.SuperToolTip
Imports Cydalio.Olap.Data
Imports Cydalio.Outlook.Data
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1Chart

Namespace Win.OLAP
    Partial Public MustInherit Class PivotGraph
        Inherits C1Chart
        Implements IPivotGraph2D, IQuery, IColorSchema, ILicense, INewWindow, IRemoveFromOwner, ISuperToolTip

#Region "Class-Level Variables Declaration"

#End Region

#Region "Constructor & Destructor"
        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <param name="MyOwner">The object that owns the graph.</param>
        ''' <param name="MyType">The type of the graph.</param>
        Protected Sub New(ByVal MyOwner As Object, ByVal MyType As CurrentMemberGraphType)
            MyBase.New()
            PopupMenu = New ContextMenuStrip
            PopupMenu.Font = New Font("Tahoma", 8.0F, FontStyle.Regular, GraphicsUnit.Point)
            mvarOwner = MyOwner
            mvarType = MyType
            ' Defaults are applied before styles, so the styling step sees the initial property
            ' values rather than unset ones.
            SetDefaultProperties()
            SetStylesForGraph()
            ' Y2 starts unselected, so the Graph2dType setter targets the primary group until a
            ' caller selects the secondary axis.
            mvarAxisY2Selected = False
        End Sub
#End Region

#Region "Class, Module Or Structure Implementation"

        ''' <summary>
        ''' Clear Graph
        ''' </summary>
        Overridable Sub ClearGraph()
            ' Both the primary and secondary groups lose their series, while their chart types and
            ' styles stay as they are. Once Group0 is empty, IsAxisY2Available reads False.
            Me.ChartGroups(0).ChartData.SeriesList.Clear()
            Me.ChartGroups(1).ChartData.SeriesList.Clear()
        End Sub

        ''' <summary>
        ''' Gets or sets the ColorSchema used by the PivotGraph.
        ''' </summary>
        ''' <value>An object of type ColorSchemaEnum.</value>
        ''' <returns>An enumeration value of type ColorSchemaEnum.</returns>
        Public Property ColorSchema() As ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
            Get
                Return mvarColorSchema
            End Get
            Set(ByVal MyValue As ColorSchemaEnum)
                ' The setter only stores the new schema and triggers no restyle, so callers must
                ' redraw themselves for a change to show.
                If mvarColorSchema.Equals(MyValue) = False Then
                    mvarColorSchema = MyValue
                End If
            End Set
        End Property

        Public ReadOnly Property IsAxisY2Available() As Boolean
            Get
                ' Y2 is offered only when the owner resolves through PivotTable, so RankTrendTable
                ' and SegmentationControl owners never get a secondary axis. Each following check
                ' guards the next step of the chain against Nothing.
                If Me.PivotTable Is Nothing Then
                    Return False
                ElseIf Me.ChartGroups Is Nothing Then
                    Return False
                ElseIf Me.ChartGroups.Group0 Is Nothing Then
                    Return False
                ElseIf Me.ChartGroups.Group0.ChartData Is Nothing Then
                    Return False
                Else
                    ' The primary group must already hold at least one series.
                    Return Me.ChartGroups.Group0.ChartData.SeriesList.Count > 0
                End If
            End Get
        End Property

        Public Property IsAxisY2Selected() As Boolean
            Get
                ' The stored flag is masked rather than reset. If the primary series are cleared,
                ' this reads False, but the old selection returns as soon as series are added
                ' again.
                If IsAxisY2Available = False Then
                    Return False
                Else
                    Return mvarAxisY2Selected
                End If
            End Get
            Set(ByVal MyValue As Boolean)
                ' The setter does no availability check, so a selection made early takes effect
                ' once IsAxisY2Available becomes True.
                mvarAxisY2Selected = MyValue
            End Set
        End Property

        Public Overridable Property PivotGraphSetting() As Cydalio.Common.Graph.PivotGraphSetting Implements IPivotGraph2D.PivotGraphSetting
            Get
                Return mvarPivotGraphSetting
            End Get
            Set(ByVal value As Cydalio.Common.Graph.PivotGraphSetting)
                mvarPivotGraphSetting = value
            End Set
        End Property

        Public ReadOnly Property Type() As CurrentMemberGraphType Implements IPivotGraph2D.Type
            Get
                Return mvarType
            End Get
        End Property

        Public Overridable Property Graph2dType() As Cydalio.Common.Graph.Graph2dType Implements IPivotGraph2D.Graph2dType
            Get
                Return mvarGraph2dType
            End Get
            Set(ByVal MyValue As Cydalio.Common.Graph.Graph2dType)
                ' When Y2 is selected, the value goes to Group1 and mvarGraph2dType2 while this
                ' getter keeps returning the primary type. For example, with a Bar primary group
                ' and Y2 selected, setting Line makes Graph2dType2 Line but Graph2dType still Bar.
                If IsAxisY2Selected Then
                    If mvarGraph2dType2 <> MyValue Then
                        mvarGraph2dType2 = MyValue
                        ' The group is updated before the restyle, so SetStylesForGraph works on
                        ' the new chart type.
                        UpdateChartGroup(Me.ChartGroups.Group1, MyValue)
                        SetStylesForGraph()
                    End If
                Else
                    ' The chart is restyled only when the stored type actually changes, so repeated sets
                    ' of the same value do not restyle the chart.
                    If mvarGraph2dType <> MyValue Then
                        mvarGraph2dType = MyValue
                        UpdateChartGroup(Me.ChartGroups.Group0, MyValue)
                        SetStylesForGraph()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The value can be changed only through the Graph2dType setter while IsAxisY2Selected is
        ''' True.
        ''' </summary>
        Public ReadOnly Property Graph2dType2() As Cydalio.Common.Graph.Graph2dType Implements IPivotGraph2D.Graph2dType2
            Get
                Return mvarGraph2dType2
            End Get
        End Property

        Public ReadOnly Property PivotProperties() As PivotProperties
            Get
                ' The bag is created on first access, so this property never returns Nothing and
                ' PivotMeasures can index it without a null check.
                If mvarPivotProperties Is Nothing Then
                    mvarPivotProperties = New PivotProperties()
                End If
                Return mvarPivotProperties
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the value for Datasoure.
        ''' </summary>
        ''' <value>An object of type PivotGraphData</value>
        ''' <returns>An object of type PivotGraphData.</returns>
        Overridable Property PivotGraphData() As PivotGraphData Implements IPivotGraph2D.PivotGraphData
            Get
                Return mvarPivotGraphData
            End Get
            Set(ByVal value As PivotGraphData)
                ' The setter only stores the data and does not rebuild the series.
                mvarPivotGraphData = value
            End Set
        End Property

        ''' <summary>
        ''' Gets the Owner.
        ''' </summary>
        ''' <returns>The object that owns the graph.</returns>
        Public ReadOnly Property Owner() As Object
            Get
                Return mvarOwner
            End Get
        End Property

        ''' <summary>
        ''' Gets the Owner as a PivotTable.
        ''' </summary>
        ''' <returns>An object of type PivotTable, or Nothing.</returns>
        Public ReadOnly Property PivotTable() As PivotTable
            Get
                If mvarOwner Is Nothing Then
                    Return Nothing
                ElseIf mvarOwner.GetType Is GetType(PivotTable) Then
                    Return mvarOwner
                ElseIf mvarOwner.GetType.BaseType Is GetType(PivotTable) Then
                    Return mvarOwner
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gets the Owner as a RankTrendTable.
        ''' </summary>
        ''' <returns>An object of type RankTrendTable, or Nothing.</returns>
        Public ReadOnly Property RankTrendTable() As RankTrendTable
            Get
                If mvarOwner Is Nothing Then
                    Return Nothing
                ElseIf mvarOwner.GetType Is GetType(RankTrendTable) Then
                    Return mvarOwner
                ElseIf mvarOwner.GetType.BaseType Is GetType(RankTrendTable) Then
                    Return mvarOwner
                Else
                    Return Nothing
                End If
            End Get
        End Property


        ''' <summary>
        ''' Gets the Owner as a SegmentationControl.
        ''' </summary>
        ''' <returns>An object of type SegmentationControl, or Nothing.</returns>
        Public ReadOnly Property SegmentationControl() As SegmentationControl
            Get
                If mvarOwner Is Nothing Then
                    Return Nothing
                ElseIf mvarOwner.GetType Is GetType(SegmentationControl) Then
                    Return mvarOwner
                ElseIf mvarOwner.GetType.BaseType Is GetType(SegmentationControl) Then
                    Return mvarOwner
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the value for PivotMeasures.
        ''' </summary>
        ''' <value>An object of type CVStrings.</value>
        ''' <returns>An object of type CVStrings.</returns>
        Public Property PivotMeasures() As CVStrings
            Get
                Dim mvarPivotProperty As PivotProperty
                Dim mvarBooleanValue As Boolean
                ' The value is looked up by the key "PivotMeasures", the same key the setter
                ' writes.
                mvarPivotProperty = PivotProperties.Item("PivotMeasures")
                mvarBooleanValue = (mvarPivotProperty IsNot Nothing AndAlso mvarPivotProperty.Value IsNot Nothing)
                If mvarBooleanValue Then
                    Return mvarPivotProperty.Value
                Else
                    ' A missing entry or a stored Nothing gives a fresh empty collection that is
                    ' not put into the bag. Items added to it are lost unless the collection is
                    ' assigned back through the setter.
                    Return New CVStrings
                End If
            End Get
            Set(ByVal Value As CVStrings)
                ' The value is stored with its declared type CVStrings. Assigning Nothing is
                ' allowed and makes the getter return an empty collection afterwards.
                PivotProperties.SetProperty("PivotMeasures", GetType(CVStrings), Value)
            End Set
        End Property


#End Region


    End Class

End Namespace
