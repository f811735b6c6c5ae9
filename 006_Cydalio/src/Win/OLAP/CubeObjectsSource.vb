' Declares the state of a TreeView that presents the objects of an OLAP cube: the cube shown, the
' settings for how its dimensions are displayed and used, the tree nodes for each group of cube
' objects, and the context-menu items for placing those objects into target areas.
Imports Cydalio.OlapParser
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls

Namespace Win.OLAP
Partial Public Class CubeObjectsSource
    Inherits System.Windows.Forms.TreeView
    Implements Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILicense

    ''' <summary>
    ''' Cube whose objects the tree lists.
    ''' </summary>
    Protected mvarCube As Cube
    Protected mvarDisplayMode As DimensionDisplayMode
    Protected mvarDisplayDepth As DimensionDisplayDepth
    Protected mvarUsage As DimensionUsage

    Public PopupMenu As ContextMenuStrip
    ''' <summary>
    ''' Tree node for the cube, then one for each group of its objects: standard, time and measure
    ''' dimensions, named sets and KPIs.
    ''' </summary>
    Protected NodeCube As TreeNode
    Protected NodeStandardDimensions As TreeNode
    Protected NodeTimeDimensions As TreeNode
    Protected NodeMeasureDimension As TreeNode
    Protected NodeNamedSets As TreeNode
    Protected NodeKPIs As TreeNode
    Protected mvarDimensionArea As DimensionAreaEnum

    Public Event PropertyChanged As CubeObjectsSource.PropertyChangeHandler
    ''' <summary>
    ''' Flags for whether a hierarchy's member cache, calculated sets and calculated members are
    ''' included.
    ''' </summary>
    Protected mvarIncludeHierarchyMemberCache As Boolean
    Protected mvarIncludeHierarchyCalculatedSets As Boolean
    Protected mvarIncludeHierarchyCalculatedMembers As Boolean

    ''' <summary>
    ''' Context-menu commands, one per target area plus refresh and find; they are public, so code
    ''' outside the class can reach each one.
    ''' </summary>
    Public MenuAddToRows As ToolStripMenuItem
    Public MenuAddToColumns As ToolStripMenuItem
    Public MenuAddToFilter As ToolStripMenuItem
    Public MenuAddToSubcube As ToolStripMenuItem
    Public MenuAddToEditor As ToolStripMenuItem
    Public MenuAddToStartArea As ToolStripMenuItem
    Public MenuAddToEndArea As ToolStripMenuItem
    Public MenuAddToMeasureArea As ToolStripMenuItem
    Public MenuRefresh As ToolStripMenuItem
    Public MenuFind As ToolStripMenuItem


#Region "OLAP Editor"
#End Region

End Class
End Namespace
