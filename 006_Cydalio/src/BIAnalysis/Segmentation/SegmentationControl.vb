' Provides the abstract base for a scrollable segmentation view. It holds the layout, query,
' history and graph state that derived controls read and write, and declares the query,
' segmentation, history and snapshot operations they must implement. InitializeComponent docks one
' SAContainer to fill the control and creates a context menu owned by the components container,
' which Dispose releases. DefineNodeSize turns the node size setting into a bold font set on the
' control. From that font it derives the text height and the image gaps stored in the layout
' fields.
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common
Imports Cydalio.Olap
Imports System.ComponentModel

Namespace BIAnalysis.Segmentation
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public MustInherit Class SegmentationControl
    Inherits SAScrollableControl
    Implements ILocalization, IOlapInfo, IQuery, IColorSchema, ISuperToolTip, Cydalio.Win.OLAP.INewWindow
    Implements ILicense, IQueryHistory, IImageList
#Region "Initialization Code"
    ''' <summary>
    ''' Owns the popup menu created in InitializeComponent, so Dispose releases both together.
    ''' </summary>
    Private components As IContainer
    Protected WithEvents SAContainerControl As SAContainer
    Protected Friend WithEvents PopupMenu As ContextMenuStrip

    Protected mvarCheckSnapshot As Boolean

    ''' <summary>
    ''' Height of the current node font, set by DefineNodeSize and compared there with
    ''' mvarImageHeight.
    ''' </summary>
    Protected mvarTextHeight As Integer
    Protected mvarImageHeight As Integer
    Protected mvarImageWidth As Integer
    ''' <summary>
    ''' The gap extras pad an image up to the text height. DefineNodeSize sets only top and bottom,
    ''' and both are zero when the image is at least as tall as the text.
    ''' </summary>
    Protected mvarImageGapTopExtra As Integer
    Protected mvarImageGapBottomExtra As Integer
    Protected mvarImageGapLeftExtra As Integer
    Protected mvarImageGapRightExtra As Integer
    Protected mvarLevelHeight As Integer
    Protected mvarNodeHeight As Integer
    Protected mvarNodeWidth As Integer
    Protected mvarNodeHSpace As Integer
    Protected mvarNodeVSpace As Integer
    Protected mvarNodeShadowDepth As Integer
    Protected mvarGradientMode As Cydalio.Win.Controls.LinearGradientMode
    ''' <summary>
    ''' Read by DefineNodeSize to choose the font increase.
    ''' </summary>
    Protected mvarSANodeSize As SANodeSizeEnum
    Protected mvarSegmentationLevels As SegmentationLevels
    Protected mvarRecalculate As Boolean
    Protected mvarIncludeShadow As Boolean
    Protected mvarStartLevel As Integer
    Protected mvarEndLevel As Integer
    Protected mvarMaxNodes As Integer
    Protected mvarMaxMembers As Integer
    Protected mvarDataArray As Array
    Private mvarWhereClause As String
    Private mvarDrilldownLevel As String
    Private mvarDrilldownMember As String
    Private mvarDrilldownHierarchy As String
    Private mvarSelectionType As SelectionEnum

    Protected mvarTempMember As SAMember
    Protected mvarTempMembers As SAMembers
    Protected mvarSAData As SAData
    Private mvarAbsoluteDrawRect As Rectangle
    Protected mvarSelectedNode As SegmentationNode
    Private mvarLastMousePoint As Point
    Private mvarSADescendantHierarchies As SADescendantHierarchies
    ''' <summary>
    ''' The font DefineNodeSize last assigned to the control, kept so a later call can tell whether
    ''' Me.Font still carries its size increase.
    ''' </summary>
    Private mvarNodeFont As Font
    ''' <summary>
    ''' Points that font adds to its base size: 0 for Small, 2 for Medium, 4 for Large.
    ''' </summary>
    Private mvarNodeFontIncrease As Single


#Region "IQuery implementations"
    Private mvarPivotFilters As PivotFilters
    Protected mvarDataSource As DataSource
    Protected mvarPivotParameters As PivotParameters
    Protected mvarIsBusy As Boolean
    ' Events go to the form holding the control, as the other queries' tables send theirs, until turned off.
    Protected mvarCanFireEvents As Boolean = True

#End Region

    'Color Schema
    Protected mvarColorSchema As Cydalio.Common.Constants.ColorSchemaEnum

    'Pivot Histories
    Protected mvarCurrentHistoryIndex As Integer
    Private mvarPivotHistories As PivotHistories
    Protected mvarHistoryOn As Boolean

    'PivotGraphSetting
    Protected mvarPivotGraphs As Cydalio.Win.OLAP.PivotGraphs
    Protected mvarPivotGraphQueries As PivotGraphQueries

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Releases the container only on an explicit Dispose, not on the finalizer path.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SAContainerControl = New SAContainer()
        Me.PopupMenu = New ContextMenuStrip(Me.components)
        Me.SuspendLayout()
        '
        'SAContainerControl
        '
        Me.SAContainerControl.AutoScrollMinSize = New Size(0, 0)
        Me.SAContainerControl.AutoScrollOffset = New Point(0, 0)
        Me.SAContainerControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SAContainerControl.Location = New Point(0, 0)
        Me.SAContainerControl.Name = "SAContainerControl"
        Me.SAContainerControl.SAControl = Nothing
        Me.SAContainerControl.Size = New Size(329, 315)
        Me.SAContainerControl.TabIndex = 1
        '
        'PopupMenu
        '
        Me.PopupMenu.Name = "PopupMenu"
        Me.PopupMenu.Size = New Size(61, 4)
        '
        'SegmentationControl
        '
        Me.AutoScaleDimensions = New SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SAContainerControl)
        Me.Name = "SegmentationControl"
        Me.Size = New Size(329, 315)
        Me.ResumeLayout(False)
    End Sub

#End Region

#Region "Public Events"

#End Region

#Region "Properties"
    Public MustOverride ReadOnly Property SAData() As SAData

    Public MustOverride ReadOnly Property OlapInfo() As String Implements IOlapInfo.OlapInfo

    Public MustOverride ReadOnly Property IsExecuting() As Boolean Implements IQuery.IsExecuting

    Public MustOverride ReadOnly Property PivotMeasure() As PivotMeasure

    Public MustOverride ReadOnly Property PivotMeasures() As PivotMeasures

    Public MustOverride ReadOnly Property CanRunSegmentation() As Boolean

    ''' <summary>
    ''' The base Get returns the enum's default value and Set keeps nothing; a language is held only
    ''' where a derived control overrides this.
    ''' </summary>
    Public Overridable Property Languages() As Cydalio.Common.Constants.LanguageEnum Implements ILocalization.Languages
        Get
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.LanguageEnum)
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' ByRef lets an implementation replace the caller's node reference.
    ''' </summary>
    Protected MustOverride Sub ExecuteSelectedNode(ByRef MySANode As SegmentationNode, Optional ByVal MyDrilldownLevelName As String = "")

    Public MustOverride Function GetSnapShot() As SASnapshot

    Public MustOverride Sub ExecuteHistory()

    Public MustOverride Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True) Implements IQuery.SaveQuery

    Public MustOverride Sub ExecuteQuery() Implements IQuery.ExecuteQuery

    Public MustOverride Sub RefreshQuery() Implements IQuery.RefreshQuery

    Public MustOverride Sub CancelQuery() Implements IQuery.CancelQuery

    Public MustOverride Sub ExecuteQuery(ByVal MySAData As SAData)

    Public MustOverride Sub MaxNodesChanged()

    Public MustOverride Sub RunSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation)

    Public MustOverride Sub ResetSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation)

    Public MustOverride Sub RemoveSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation)

    Protected MustOverride Sub ParsePivotGraphs(ByVal MyPivotQuery As SegmentationQuery)

    Protected MustOverride Sub AddPivotGraphQueries()

    Public MustOverride Function GetPivotGraph(ByVal MyPivotGraphSetting As Cydalio.Common.Graph.PivotGraphSetting, ByVal MyQuery As PivotGraphQuery) As Cydalio.Win.OLAP.PivotGraph

    ''' <summary>
    ''' Does nothing in the base class unless overridden.
    ''' </summary>
    Public Overridable Sub ResetLanguage() Implements ILocalization.ResetLanguage
    End Sub

#Region "IImageList Implementation"
#End Region
#End Region

#Region "Events"
    ''' <summary>
    ''' Separate delegate types for the down and up node events, with identical signatures.
    ''' </summary>
    Public Delegate Sub SuperNodeMouseDownEventHandler(ByVal MySender As Object, ByVal e As SuperNodeMouseEventArgs)
    Public Delegate Sub SuperNodeMouseUpEventHandler(ByVal MySender As Object, ByVal e As SuperNodeMouseEventArgs)
    Public Event SuperNodeMouseDown As SuperNodeMouseDownEventHandler

    Public Event SuperNodeMouseUp As SuperNodeMouseUpEventHandler

#End Region

#Region "Event Procedures"


#End Region

#Region "Methods"

    Protected Overridable Sub DefineNodeSize()
        ' Starts from the control's current size. If that font is the one this method set earlier,
        ' the old increase is removed first, so repeated calls do not keep growing the font. For
        ' example, 8.25pt set to Medium gives 10.25pt; a later Large call computes 10.25 - 2 =
        ' 8.25 and yields 12.25pt.
        Dim MyBaseSize As Single = Me.Font.Size
        If Me.Font Is mvarNodeFont Then MyBaseSize -= mvarNodeFontIncrease
        Dim MyDrillPointFont As Font = New Font(Me.Font.FontFamily, MyBaseSize, FontStyle.Bold, GraphicsUnit.Point)
        ' Kept so it can be disposed if a case replaces it. For a size value outside the three
        ' cases, it becomes the node font with no increase.
        Dim MyDefaultFont As Font = MyDrillPointFont
        Dim MyIncrease As Single = 0.0F
        Dim MyDistance As Integer

        ' Sizes are relative to the control's font without any earlier node size increase: Small
        ' keeps its size, Medium adds 2 points and Large adds 4, all bold.
        Select Case mvarSANodeSize
            Case SANodeSizeEnum.Small
                MyDrillPointFont = New Font(Me.Font.FontFamily, MyBaseSize, FontStyle.Bold, GraphicsUnit.Point)
            Case SANodeSizeEnum.Medium
                MyIncrease = 2.0F
                MyDrillPointFont = New Font(Me.Font.FontFamily, MyBaseSize + MyIncrease, FontStyle.Bold, GraphicsUnit.Point)
            Case SANodeSizeEnum.Large
                MyIncrease = 4.0F
                MyDrillPointFont = New Font(Me.Font.FontFamily, MyBaseSize + MyIncrease, FontStyle.Bold, GraphicsUnit.Point)
        End Select
        ' Frees the first font once a case has created its replacement.
        If MyDefaultFont IsNot MyDrillPointFont Then MyDefaultFont.Dispose()

        If Not MyDrillPointFont Is Nothing Then
            ' Assigning Font here makes the node font the control's font; later calls remove the
            ' increase recorded here before applying the current one.
            Dim MyReplacedFont As Font = Nothing
            ' Only a font this method created is disposed after replacement; a font set from
            ' outside is left to its owner.
            If Me.Font Is mvarNodeFont Then MyReplacedFont = mvarNodeFont
            Me.Font = MyDrillPointFont
            If MyReplacedFont IsNot Nothing AndAlso MyReplacedFont IsNot Me.Font Then MyReplacedFont.Dispose()
            mvarNodeFont = Me.Font
            mvarNodeFontIncrease = MyIncrease
        Else
            MyDrillPointFont = Me.Font
        End If

        ' The text height drives the image padding, and the shortfall is split with CInt, which
        ' rounds halves to even. Text 15 and image 10 give 5, so 2 above and 3 below; a shortfall
        ' of 7 gives 3.5, rounded to 4 above and 3 below.
        Me.mvarTextHeight = MyDrillPointFont.Height
        If mvarImageHeight >= mvarTextHeight Then
            Me.mvarImageGapTopExtra = 0
            Me.mvarImageGapBottomExtra = 0
        Else
            MyDistance = mvarTextHeight - mvarImageHeight
            Me.mvarImageGapTopExtra = CInt(MyDistance / 2)
            Me.mvarImageGapBottomExtra = MyDistance - mvarImageGapTopExtra
        End If
    End Sub

    ''' <summary>
    ''' Applies the color to the control itself; overrides can replace or extend this step.
    ''' </summary>
    Protected Overridable Sub DefineBackColor(ByVal MyBackColor As Color)
        Me.BackColor = MyBackColor
    End Sub

#End Region

End Class
End Namespace
