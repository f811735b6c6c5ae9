' Rank-stability grid control built on C1FlexGrid that subclasses must finish: the constructor
' sets up an owner-drawn, non-sorting, freely merging grid, and query execution, saving,
' cancelling and graph parsing are left as MustOverride members. Data source, pivot parameters,
' styles, rank-stability data and the graph and sparkline collections sit in protected fields for
' subclasses to fill and read. Mouse-down hands focus to a SmartPanel parent, and mouse-up sends
' left and right clicks to empty overridable hooks. History buttons are enabled by comparing the
' current index with the history count. GetReportSheetTypes wraps this instance in a one-sheet
' report layout.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.DBServer
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Graph
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Namespace Win.OLAP

    Partial Public MustInherit Class RankTrendTable
        Inherits C1FlexGrid

        Implements IQueryHistory, _
            IPivotProperty, _
            ISparklineInfo, _
            IQuery, _
            IPivotStyle, _
            IColorSchema, _
            IOlapInfo, _
            INewWindow, _
            ILicense, _
            ISuperToolTip, _
            IPivotTableStyle, _
            ILocalization, _
            ILookupPivot

#Region " Protected Variables "

        ''' <summary>
        ''' Built in the constructor with an 8pt Tahoma font; because the control's own
        ''' ContextMenuStrip is cleared there, WinForms never shows this menu automatically.
        ''' </summary>
        Protected PopupMenu As ContextMenuStrip

        Protected mvarDataSource As DataSource

        Protected mvarPivotParameters As PivotParameters
        Protected mvarPivotStyles As PivotStyles

        Protected mvarColorSchema As ColorSchemaEnum

        Protected mvarRSData As RSData


        Protected mvarIsBusy As Boolean
        Protected mvarIsDrawn As Boolean

        Protected mvarIsDisplayAvailable As Boolean

#End Region

        ''' <summary>
        ''' Protected because the class is MustInherit. Settings placed after InitializeComponent
        ''' take precedence over any values the designer code assigns to the same properties.
        ''' </summary>
        Protected Sub New()

            SelectionMode = SelectionModeEnum.Default

            ' Zero sits below the first entry, so move-first and move-previous start disabled,
            ' while move-next and move-last become enabled once two or more histories exist.
            mvarCurrentHistoryIndex = 0


            SheetBorder = SystemColors.ActiveCaption

            PopupMenu = New ContextMenuStrip()
            PopupMenu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)

            'This call is required by the Windows Control Designer.
            InitializeComponent()

            ' With OwnerDraw the grid raises OwnerDrawCell for each cell, so that event decides
            ' how cells are painted.
            Me.DrawMode = DrawModeEnum.OwnerDraw

            HighLight = HighLightEnum.WithFocus

            'Add any initialization after the InitializeComponent() call.

            mvarHistoryOn = True

            ' Clearing the built-in menu leaves right-clicks to the MouseUp handling below.
            Me.ContextMenuStrip = Nothing

            MyBase.HighLight = HighLightEnum.WithFocus
            MyBase.ExtendLastCol = True

            VisualStyle = VisualStyle.Office2010Blue

            MyBase.ExtendLastCol = True

            ' No header-click sorting, so row order stays exactly as loaded.
            MyBase.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None

            MyBase.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both

            ' Free merging joins adjacent cells with equal content in any row or column whose
            ' AllowMerging is set.
            MyBase.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free

            Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)

            MyBase.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None

            MyBase.DoubleBuffered = True

        End Sub

#Region " IQuery "

        Public MustOverride Sub ExecuteInternally()

        Public MustOverride ReadOnly Property OlapInfo() As String Implements IOlapInfo.OlapInfo

        Public MustOverride Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True) Implements IQuery.SaveQuery

        Public MustOverride Sub ExecuteQuery() Implements IQuery.ExecuteQuery

        Public MustOverride Sub RefreshQuery() Implements IQuery.RefreshQuery

        Public MustOverride Sub CancelQuery() Implements IQuery.CancelQuery

        Public MustOverride ReadOnly Property IsExecuting() As Boolean Implements IQuery.IsExecuting

        ''' <summary>
        ''' Auto-property; it starts as False until a caller sets it.
        ''' </summary>
        Public Property CanFireEvents() As Boolean Implements IQuery.CanFireEvents

        Public ReadOnly Property QueryDataSource() As DataSource Implements IQuery.QueryDataSource
            Get
                Return mvarDataSource
            End Get
        End Property

        Public ReadOnly Property QueryType() As QueryTypeEnum Implements IQuery.QueryType
            Get
                ' Fixed for every subclass; GetReportSheetTypes passes this value into the panel
                ' it builds.
                Return QueryTypeEnum.RankStabilityQuery
            End Get
        End Property

        Public MustOverride Sub ChangeDataSource(ByVal MyDataSource As DataSource) Implements IQuery.ChangeDataSource

        Public Property QueryUsageMode() As Cydalio.Solutions.QueryUsageMode Implements IQuery.QueryUsageMode

        Public ReadOnly Property CommandText() As String Implements IQuery.CommandText
            Get
                Return String.Empty
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Created lazily on first read, so callers never receive Nothing and all of them share one
        ''' instance.
        ''' </summary>
        Public ReadOnly Property PivotParameters() As PivotParameters Implements IQuery.PivotParameters
            Get
                If mvarPivotParameters Is Nothing Then
                    mvarPivotParameters = New PivotParameters
                End If
                Return mvarPivotParameters
            End Get
        End Property

        Public Function ChangeValue(ByRef MyPivotParameter As PivotParameter) As Boolean Implements IQuery.ChangeValue

        End Function

        Public Overridable Sub ExecuteParameters() Implements IQuery.ExecuteParameters

        End Sub

#Region " IPivotHistory "

        Protected mvarCurrentHistoryIndex As Integer

        Public ReadOnly Property CurrentHistoryIndex() As Integer Implements IQueryHistory.CurrentHistoryIndex
            Get
                Return mvarCurrentHistoryIndex
            End Get
        End Property

        Private mvarPivotHistories As PivotHistories

        ''' <summary>
        ''' Same lazy pattern as PivotParameters; the Is*Enabled checks below read Count through
        ''' this property, so they work before any history has been added.
        ''' </summary>
        Public ReadOnly Property PivotHistories() As Cydalio.Olap.Data.PivotHistories Implements IQueryHistory.PivotHistories
            Get
                If mvarPivotHistories Is Nothing Then
                    mvarPivotHistories = New PivotHistories()
                End If
                Return mvarPivotHistories
            End Get
        End Property

        Protected mvarHistoryOn As Boolean

        Public ReadOnly Property IsHistoryOn() As Boolean Implements IQueryHistory.IsHistoryOn
            Get
                Return mvarHistoryOn
            End Get
        End Property

        Public ReadOnly Property IsMoveFirstEnabled() As Boolean Implements IQueryHistory.IsMoveFirstEnabled
            Get
                ' The checks treat index 1 as the first entry and Count as the last. For example,
                ' with Count = 3 and index 2 all four moves are enabled; at index 3 next and last
                ' turn off; at index 1 first and previous turn off. A single history disables
                ' every move.
                Return (mvarCurrentHistoryIndex > 1 AndAlso Me.PivotHistories.Count > 1)
            End Get
        End Property

        Public ReadOnly Property IsMovePreviousEnabled() As Boolean Implements IQueryHistory.IsMovePreviousEnabled
            Get
                Return (mvarCurrentHistoryIndex > 1 AndAlso Me.PivotHistories.Count > 1)
            End Get
        End Property

        Public ReadOnly Property IsMoveNextEnabled() As Boolean Implements IQueryHistory.IsMoveNextEnabled
            Get
                Return (mvarCurrentHistoryIndex < Me.PivotHistories.Count AndAlso Me.PivotHistories.Count > 1)
            End Get
        End Property

        Public ReadOnly Property IsMoveLastEnabled() As Boolean Implements IQueryHistory.IsMoveLastEnabled
            Get
                Return (mvarCurrentHistoryIndex < Me.PivotHistories.Count AndAlso Me.PivotHistories.Count > 1)
            End Get
        End Property

#End Region


#Region " IPivotPropery "

        Protected mvarPivotProperties As PivotProperties

#End Region

#Region " Rank Quadrant Graph "

        ''' <summary>
        ''' Declared here only; subclasses create and fill these collections through the
        ''' MustOverride Add and Parse members.
        ''' </summary>
        Protected mvarRankQuadrantGraphs As RankQuadrantGraphs

        Protected MustOverride Sub AddRankQuadrantGraphQueries()

        Protected MustOverride Sub ParseRankQuadrantGraphs(ByVal MyPivotQuery As RankQuadrantQuery)

#End Region

#Region " Pivot Graph "

        Protected mvarRankQuadrantGraphQueries As RankQuadrantGraphQueries

        Protected mvarPivotGraphs As PivotGraphs

        Protected MustOverride Sub ParsePivotGraphs(ByVal MyPivotQuery As RankQuadrantQuery)

        Protected mvarPivotGraphQueries As PivotGraphQueries

        Protected MustOverride Sub AddPivotGraphQueries()


        Public MustOverride Function GetPivotGraph(ByVal MyPivotGraphSetting As PivotGraphSetting, ByVal MyQuery As PivotGraphQuery) As PivotGraph _
            Implements ILookupPivot.GetPivotGraph

#End Region

#Region " ISparkline "

        ''' <summary>
        ''' Four separate sparkline settings (rank and data, each as behaviour and trend) alongside
        ''' a collection field; the base class only declares them.
        ''' </summary>
        Protected mvarSparklineRankBehaviour As SparklineInfo

        Protected mvarSparklineRankTrend As SparklineInfo

        Protected mvarSparklineDataBehaviour As SparklineInfo

        Protected mvarSparklineDataTrend As SparklineInfo

        Protected mvarSparklineInfos As SparklineInfos

#End Region


#Region " Shortcut menus "

        ''' <summary>
        ''' Focus moves to the SmartPanel parent, not to the grid. The check uses an exact type
        ''' comparison, so a parent derived from SmartPanel does not match; with no parent the flag
        ''' keeps its default False.
        ''' </summary>
        Protected Overridable Sub OnMeMouseDown(ByVal MySender As Object, _
                                 ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

            Dim bIsSmartPanel As Boolean

            If Me.Parent IsNot Nothing Then

                If Me.Parent.[GetType]() Is GetType(SmartPanel) Then

                    bIsSmartPanel = True
                Else
                    bIsSmartPanel = False

                End If

            End If

            If bIsSmartPanel = True Then

                Dim mySmartPanel As SmartPanel

                mySmartPanel = CType(Me.Parent, SmartPanel)

                mySmartPanel.Focus()

            End If

        End Sub

        ''' <summary>
        ''' Only left and right buttons are routed; middle and extra buttons fall through with no
        ''' action.
        ''' </summary>
        Protected Overridable Sub OnMeMouseUp(ByVal MySender As Object, _
                                             ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp

            Dim myMouseButtons As MouseButtons

            myMouseButtons = e.Button


            If myMouseButtons = MouseButtons.Left Then


                OnGridLeftMouseUp(e)

                ' Stops here so that a left click never reaches the right-click branch.
                Return

            ElseIf myMouseButtons = MouseButtons.Right Then

                OnGridRightMouseUp(e)

            End If

        End Sub

        ''' <summary>
        ''' Empty in the base; subclasses override it to react to a right click, for instance by
        ''' showing PopupMenu.
        ''' </summary>
        Protected Overridable Sub OnGridRightMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)

        End Sub

        ''' <summary>
        ''' Empty in the base; subclasses override it to react to a left click on the grid.
        ''' </summary>
        Protected Overridable Sub OnGridLeftMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)


        End Sub


        Protected Overridable Sub OnMeMouseMove(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove

        End Sub

        Protected Overridable Sub OnMeMouseEnterCell(ByVal sender As System.Object, ByVal e As RowColEventArgs) Handles MyBase.MouseEnterCell

        End Sub

        Protected Overridable Sub OnMeMouseLeaveCell(ByVal sender As System.Object, ByVal e As RowColEventArgs) Handles MyBase.MouseLeaveCell

        End Sub

#End Region


#Region " ISolutionHelper "

        ''' <summary>
        ''' Builds a nesting of sheet, then group, then panel, with exactly one of each. The
        ''' direction argument is not read in this method.
        ''' </summary>
        Public Overridable Function GetReportSheetTypes(ByVal MySolution As Solution, Optional ByVal myDirection As PanelDirection = PanelDirection.Vertical) As ReportSheetTypes Implements INewWindow.GetReportSheetTypes

            ' myGroup contains 'Group 1' info                        
            Dim myGroup As ReportGroupType

            Dim myPanel As ReportPanelType
            ' myWorksheet contains 'Sheet 1 info'
            Dim myReportSheet As ReportSheetType

            Dim mySheets As ReportSheetTypes

            myReportSheet = New ReportSheetType("Sheet 1", MySolution)

            myGroup = New ReportGroupType("Group 1")
            ' The group starts 180 wide.
            myGroup.Size = 180

            ' The panel records this control's query type and instance, so a subclass lays
            ' itself out rather than the base class.
            myPanel = New ReportPanelType(Me.QueryType, Me, "PowerPanel 1", Me.QueryUsageMode)

            ' The panel must be added to the group before the group is added to the sheet,
            ' matching the containment order of the layout.
            myGroup.ReportPanelTypes.Add(myPanel)

            myReportSheet.ReportGroupTypes.Add(myGroup)

            mySheets = New ReportSheetTypes
            ' The returned collection always contains this one sheet.
            mySheets.Add(myReportSheet)

            Return mySheets


        End Function

#End Region

    End Class

End Namespace
