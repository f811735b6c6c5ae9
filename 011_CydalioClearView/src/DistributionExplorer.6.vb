' Collects shared one-statement helpers for DistributionExplorer, each performing a single call,
' property read or property write on a grid, cell style, chart, control or the explorer itself.
' Every helper takes its target as Object and converts it with DirectCast, so an argument of the
' wrong type raises InvalidCastException at the helper, and Nothing passes the cast but fails on
' the member access. The helpers keep no state of their own; any ordering comes from the wrapped
' members, such as BeginGridUpdate before EndGridUpdate. Each one carries NoInlining, so the JIT
' keeps it as a separate call instead of folding it into its caller.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Resources
Imports System.Runtime.CompilerServices
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls

Partial Public Class DistributionExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

    ''' <summary>
    ''' GetString returns Nothing rather than throwing when no resource has the given name, so
    ''' callers get Nothing back for a missing key.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetResourceString(ByVal b As Object, ByVal c As Object) As Object
        Return DirectCast(b, ResourceManager).GetString(DirectCast(c, String))
    End Function

    ''' <summary>
    ''' Assigning StyleInfo rebuilds the grid's style set from one string definition, so it replaces
    ''' styles wholesale instead of editing a single one.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetGridStyleInfo(ByVal b As Object, ByVal c As Object)
        DirectCast(b, C1FlexGridBase).StyleInfo = DirectCast(c, String)
    End Sub

    ''' <summary>
    ''' True runs any pending layout at once, while False only lifts the suspension and leaves
    ''' layout for the next layout pass.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ResumeControlLayout(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, Control).ResumeLayout(c)
    End Sub

    ''' <summary>
    ''' Works through ISupportInitialize, so any component that implements it can be passed, and
    ''' each call should close a matching BeginInit.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub EndInitComponent(ByVal b As Object)
        DirectCast(b, ISupportInitialize).EndInit()
    End Sub

    ''' <summary>
    ''' Removing a handler that was never attached does nothing. Calling this before
    ''' AddMouseUpHandler with the same delegate therefore keeps the handler attached once, instead
    ''' of firing it twice per click.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveMouseUpHandler(ByVal b As Object, ByVal c As Object)
        RemoveHandler DirectCast(b, Control).MouseUp, DirectCast(c, MouseEventHandler)
    End Sub

    ''' <summary>
    ''' Each call adds another subscription. Adding the same delegate twice makes it run twice on
    ''' every MouseUp.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddMouseUpHandler(ByVal b As Object, ByVal c As Object)
        AddHandler DirectCast(b, Control).MouseUp, DirectCast(c, MouseEventHandler)
    End Sub

    ''' <summary>
    ''' Runs the explorer's own designer setup on an instance passed as Object. The argument must be
    ''' a DistributionExplorer, not just any tab page.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitializeComponent(ByVal b As Object)
        DirectCast(b, DistributionExplorer).InitializeComponent()
    End Sub

    ''' <summary>
    ''' Reads the scheme through the IColorSchema interface, so the argument only has to implement
    ''' that interface, not be an explorer.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColorSchemaOf(ByVal b As Object) As ColorSchemaEnum
        Return DirectCast(b, IColorSchema).ColorSchema
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetImageList16(ByVal b As Object) As Object
        Return DirectCast(b, IImageList).ImageList16
    End Function

    ''' <summary>
    ''' Only a CPTabPage is accepted here. The index selects an image from the page's image list.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTabImageIndex(ByVal b As Object, ByVal c As Integer)
        DirectCast(b, CPTabPage).ImageIndex = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGraph2DRangeOf(ByVal b As Object) As Object
        Return DirectCast(b, DistributionExplorer).Graph2DRange
    End Function

    ''' <summary>
    ''' These three helpers read the grid's Styles collection and its EmptyArea style, then set that
    ''' style's BackColor. Used together, for example
    ''' SetStyleBackColor(GetEmptyAreaStyle(GetGridStyles(grid)),
    ''' GetTableEmptyAreaBackColor(GetExplorerColorSchema(explorer))), they tint the blank area
    ''' beyond the last cell to match the current scheme.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGridStyles(ByVal b As Object) As Object
        Return DirectCast(b, C1FlexGridBase).Styles
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetEmptyAreaStyle(ByVal b As Object) As Object
        Return DirectCast(b, CellStyleCollection).EmptyArea
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetExplorerColorSchema(ByVal b As Object) As ColorSchemaEnum
        Return DirectCast(b, DistributionExplorer).ColorSchema
    End Function

    ''' <summary>
    ''' The colour is looked up from SkinColorConstants for the given scheme value, so it changes
    ''' whenever the scheme changes.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTableEmptyAreaBackColor(ByVal b As ColorSchemaEnum) As Color
        Return SkinColorConstants.TableEmptyAreaBackColor(b)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetStyleBackColor(ByVal b As Object, ByVal c As Color)
        DirectCast(b, CellStyle).BackColor = c
    End Sub

    ''' <summary>
    ''' The chart helpers chain in this order: chart, ChartGroups, one group by index, ChartData,
    ''' SeriesList. Clearing the SeriesList at the end of that chain empties one group's series.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChartGroups(ByVal b As Object) As Object
        Return DirectCast(b, C1.Win.C1Chart.C1Chart).ChartGroups
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChartGroup(ByVal b As Object, ByVal c As Integer) As Object
        ' The index is passed straight to the ChartGroups indexer, and a value outside its range
        ' fails there.
        Return DirectCast(b, C1.Win.C1Chart.ChartGroups)(c)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChartData(ByVal b As Object) As Object
        Return DirectCast(b, C1.Win.C1Chart.ChartGroup).ChartData
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSeriesList(ByVal b As Object) As Object
        Return DirectCast(b, C1.Win.C1Chart.ChartData).SeriesList
    End Function

    ''' <summary>
    ''' Accepts any CollectionBase and removes every item, so the same helper works for any
    ''' collection derived from it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ClearCollection(ByVal b As Object)
        DirectCast(b, CollectionBase).Clear()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetChartGroupType(ByVal b As Object, ByVal c As C1.Win.C1Chart.Chart2DTypeEnum)
        DirectCast(b, C1.Win.C1Chart.ChartGroup).ChartType = c
    End Sub

    ''' <summary>
    ''' FindForm returns Nothing when the control is not yet placed on a form, so callers must allow
    ''' for an empty result.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function FindParentForm(ByVal b As Object) As Object
        Return DirectCast(b, Control).FindForm()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMemberName(ByVal b As Object) As Object
        Return DirectCast(b, MemberInfo).Name
    End Function

    ''' <summary>
    ''' Both getters go through OLAP event interfaces rather than concrete classes. Any object that
    ''' implements the interface is accepted.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetEventsPivotTable(ByVal b As Object) As Object
        Return DirectCast(b, Cydalio.Win.OLAP.IPivotTableEvents).PivotTable
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetEventsDistributionAnalysis(ByVal b As Object) As Object
        Return DirectCast(b, Cydalio.Win.OLAP.IDistributionAnalysisEvents).DistributionAnalysis
    End Function

    ''' <summary>
    ''' Forwards the sender unchanged and casts only the arguments object. A Nothing EventArgs
    ''' passes the cast and reaches OnDistributionRun as Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallEventsDistributionRun(ByVal b As Object, ByVal c As Object, ByVal d As Object)
        DirectCast(b, Cydalio.Win.OLAP.IDistributionAnalysisEvents).OnDistributionRun(c, DirectCast(d, EventArgs))
    End Sub

    ''' <summary>
    ''' Delegates to GridCommon.ClearGrid and needs a full C1FlexGrid, not just a C1FlexGridBase.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ClearGridContents(ByVal b As Object)
        Cydalio.Win.OLAP.GridCommon.ClearGrid(DirectCast(b, C1FlexGrid))
    End Sub

    ''' <summary>
    ''' Named styles can be read, removed and added by name. Together these let a caller drop an old
    ''' custom style and build a fresh one under the same name before setting its elements.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNamedStyle(ByVal b As Object, ByVal c As Object) As Object
        Return DirectCast(b, CellStyleCollection)(DirectCast(c, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveNamedStyle(ByVal b As Object, ByVal c As Object)
        DirectCast(b, CellStyleCollection).Remove(DirectCast(c, String))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHighlightStyle(ByVal b As Object) As Object
        Return DirectCast(b, CellStyleCollection).Highlight
    End Function

    ''' <summary>
    ''' Only the elements named by the flags are reset. Every other element of the style keeps its
    ''' current value.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ClearStyleElements(ByVal b As Object, ByVal c As StyleElementFlags)
        DirectCast(b, CellStyle).Clear(c)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddNamedStyle(ByVal b As Object, ByVal c As Object) As Object
        Return DirectCast(b, CellStyleCollection).Add(DirectCast(c, String))
    End Function

    ''' <summary>
    ''' Returns the control's Font, which a later SetStyleFont can pass to a cell style so that grid
    ''' text matches the control.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetControlFont(ByVal b As Object) As Object
        Return DirectCast(b, Control).Font
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetStyleFont(ByVal b As Object, ByVal c As Object)
        DirectCast(b, CellStyle).Font = DirectCast(c, Font)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetStyleForeColor(ByVal b As Object, ByVal c As Color)
        DirectCast(b, CellStyle).ForeColor = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetStyleTextAlign(ByVal b As Object, ByVal c As TextAlignEnum)
        DirectCast(b, CellStyle).TextAlign = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetStyleWordWrap(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, CellStyle).WordWrap = c
    End Sub

    ''' <summary>
    ''' Returns the CellBorder object itself, so the four border setters below change the style it
    ''' belongs to.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetStyleBorder(ByVal b As Object) As Object
        Return DirectCast(b, CellStyle).Border
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetBorderColor(ByVal b As Object, ByVal c As Color)
        DirectCast(b, CellBorder).Color = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetBorderDirection(ByVal b As Object, ByVal c As BorderDirEnum)
        DirectCast(b, CellBorder).Direction = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCellBorderStyle(ByVal b As Object, ByVal c As C1.Win.C1FlexGrid.BorderStyleEnum)
        DirectCast(b, CellBorder).Style = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetBorderWidth(ByVal b As Object, ByVal c As Integer)
        DirectCast(b, CellBorder).Width = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLightGrayColor() As Color
        Return Color.LightGray
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetStyleFormat(ByVal b As Object, ByVal c As Object)
        DirectCast(b, CellStyle).Format = DirectCast(c, String)
    End Sub

    ''' <summary>
    ''' SystemColors.HighlightText follows the current Windows colour settings, so the returned
    ''' colour can change between sessions.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHighlightTextColor() As Color
        Return SystemColors.HighlightText
    End Function

    ''' <summary>
    ''' Type.GetType returns Nothing when the name cannot be resolved. A name without an assembly
    ''' qualifier is looked up only in the calling assembly and the core library. A Nothing name
    ''' throws ArgumentNullException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTypeByName(ByVal b As Object) As Type
        Return Type.GetType(DirectCast(b, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetStyleDataType(ByVal b As Object, ByVal c As Type)
        ' The DataType decides how the grid treats values in cells that use this style.
        DirectCast(b, CellStyle).DataType = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetStyleImageAlign(ByVal b As Object, ByVal c As ImageAlignEnum)
        DirectCast(b, CellStyle).ImageAlign = c
    End Sub

    ''' <summary>
    ''' Suspends grid repainting until a matching EndGridUpdate. Without the closing call the grid
    ''' stays frozen.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub BeginGridUpdate(ByVal b As Object)
        DirectCast(b, C1FlexGridBase).BeginUpdate()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGridCols(ByVal b As Object) As Object
        Return DirectCast(b, C1FlexGridBase).Cols
    End Function

    ''' <summary>
    ''' Count sets the total number of columns, and Fixed, set next, marks how many leading ones
    ''' stay fixed. For example, Count 5 with Fixed 1 leaves four scrolling columns at indexes 1 to
    ''' 4.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetColumnCount(ByVal b As Object, ByVal c As Integer)
        DirectCast(b, ColumnCollection).Count = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFixedColumnCount(ByVal b As Object, ByVal c As Integer)
        DirectCast(b, ColumnCollection).Fixed = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ClearFlexGrid(ByVal b As Object)
        DirectCast(b, C1FlexGrid).Clear()
    End Sub

    ''' <summary>
    ''' Columns and rows are indexed from zero, and the fixed ones come first.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColumn(ByVal b As Object, ByVal c As Integer) As Object
        Return DirectCast(b, ColumnCollection)(c)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetColumnWidth(ByVal b As Object, ByVal c As Integer)
        DirectCast(b, Column).Width = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRow(ByVal b As Object, ByVal c As Integer) As Object
        Return DirectCast(b, RowCollection)(c)
    End Function

    ''' <summary>
    ''' RowCol is the common base of Row and Column, so the same helper styles either one.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRowColStyle(ByVal b As Object, ByVal c As Object)
        DirectCast(b, RowCol).Style = DirectCast(c, CellStyle)
    End Sub

    ''' <summary>
    ''' Arguments are grid, row, column, then style or value, and the row always comes before the
    ''' column.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetGridCellStyle(ByVal b As Object, ByVal c As Integer, ByVal d As Integer, ByVal e As Object)
        DirectCast(b, C1FlexGridBase).SetCellStyle(c, d, DirectCast(e, CellStyle))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetGridCellValue(ByVal b As Object, ByVal c As Integer, ByVal d As Integer, ByVal e As Object)
        DirectCast(b, C1FlexGridBase)(c, d) = e
    End Sub

    ''' <summary>
    ''' Sets the grid-wide merge mode. This works together with the per-row and per-column flag set
    ''' by SetRowColAllowMerging.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetGridAllowMerging(ByVal b As Object, ByVal c As AllowMergingEnum)
        DirectCast(b, C1FlexGrid).AllowMerging = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetExplorerDistributionAnalysis(ByVal b As Object) As Object
        Return DirectCast(b, DistributionExplorer).DistributionAnalysis
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetExplorerPivotTable(ByVal b As Object) As Object
        Return DirectCast(b, DistributionExplorer).PivotTable
    End Function

    ''' <summary>
    ''' RangeData and Ranges are read through IDistributionAnalysis, so any implementation of that
    ''' interface can be passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRangeData(ByVal b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.IDistributionAnalysis).RangeData
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRanges(ByVal b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.IDistributionAnalysis).Ranges
    End Function

    ''' <summary>
    ''' The argument must be a List(Of IDistributionRange) itself. Any other IList fails the cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRangeListCount(ByVal b As Object) As Integer
        Return DirectCast(b, List(Of Cydalio.Olap.Data.IDistributionRange)).Count
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRowCount(ByVal b As Object) As Integer
        Return DirectCast(b, RowCollection).Count
    End Function

    ''' <summary>
    ''' Low and High come from the concrete OLAP DistributionRange class, not from the data
    ''' interface.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRangeLow(ByVal b As Object) As Object
        Return DirectCast(b, Cydalio.Win.OLAP.DistributionRange).Low
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRangeHigh(ByVal b As Object) As Object
        Return DirectCast(b, Cydalio.Win.OLAP.DistributionRange).High
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCellListCount(ByVal b As Object) As Integer
        Return DirectCast(b, List(Of Cydalio.Olap.Data.IDistributionCell)).Count
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRangeStyle(ByVal b As Object) As Object
        Return DirectCast(b, Cydalio.Win.OLAP.DistributionRange).Style
    End Function

    ''' <summary>
    ''' UserData lets a row or column carry any object. GetRowColUserData gives back exactly what
    ''' was stored here.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRowColUserData(ByVal b As Object, ByVal c As Object)
        DirectCast(b, RowCol).UserData = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRowColAllowMerging(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, RowCol).AllowMerging = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColumnCount(ByVal b As Object) As Integer
        Return DirectCast(b, ColumnCollection).Count
    End Function

    ''' <summary>
    ''' Widens or narrows the column to fit its current contents, so call it after the cells are
    ''' filled.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AutoSizeGridColumn(ByVal b As Object, ByVal c As Integer)
        DirectCast(b, C1FlexGridBase).AutoSizeCol(c)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub EndGridUpdate(ByVal b As Object)
        DirectCast(b, C1FlexGridBase).EndUpdate()
    End Sub

    ''' <summary>
    ''' Both helpers only forward to instance methods of the explorer on an object passed as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallOnRBCheckAll(ByVal b As Object)
        DirectCast(b, DistributionExplorer).OnRBCheckAll()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallCheckValues(ByVal b As Object)
        DirectCast(b, DistributionExplorer).CheckValues()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRowColUserData(ByVal b As Object) As Object
        Return DirectCast(b, RowCol).UserData
    End Function

    ''' <summary>
    ''' Returns the raw cell value as Object, often passed next to ConvertToBoolean.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGridCellValue(ByVal b As Object, ByVal c As Integer, ByVal d As Integer) As Object
        Return DirectCast(b, C1FlexGridBase)(c, d)
    End Function

    ''' <summary>
    ''' CBool turns Nothing into False and any nonzero number into True. It also parses "True" or
    ''' "False", but a string such as "abc" throws InvalidCastException. For example, 0 gives False
    ''' and 2 gives True.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ConvertToBoolean(ByVal b As Object) As Boolean
        Return CBool(b)
    End Function

    ''' <summary>
    ''' Flags the range as selected on the DistributionRange object only. The grid is not touched.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRangeSelected(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, Cydalio.Win.OLAP.DistributionRange).IsSelected = c
    End Sub

    ''' <summary>
    ''' MouseRow and MouseCol report -1 when the pointer is not over a cell, so callers should test
    ''' for that before using them as indexes.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMouseRow(ByVal b As Object) As Integer
        Return DirectCast(b, C1FlexGridBase).MouseRow
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMouseCol(ByVal b As Object) As Integer
        Return DirectCast(b, C1FlexGridBase).MouseCol
    End Function

    ''' <summary>
    ''' Select moves the cursor cell to the given row and column.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SelectGridCell(ByVal b As Object, ByVal c As Integer, ByVal d As Integer)
        DirectCast(b, C1FlexGridBase).Select(c, d)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallOnDistributionRun(ByVal b As Object, ByVal c As Object, ByVal d As Object)
        DirectCast(b, DistributionExplorer).OnDistributionRun(c, DirectCast(d, EventArgs))
    End Sub

    ''' <summary>
    ''' The Header is a Title whose text and visibility are set by the next two helpers. Hiding it
    ''' leaves its text intact.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChartHeader(ByVal b As Object) As Object
        Return DirectCast(b, C1.Win.C1Chart.C1Chart).Header
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTitleText(ByVal b As Object, ByVal c As Object)
        DirectCast(b, C1.Win.C1Chart.Title).Text = DirectCast(c, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTitleVisible(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, C1.Win.C1Chart.Title).Visible = c
    End Sub

    ''' <summary>
    ''' AddNewSeries appends a new series to the collection and returns it, ready for its X and Y
    ''' data.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddNewChartSeries(ByVal b As Object) As Object
        Return DirectCast(b, C1.Win.C1Chart.ChartDataSeriesCollection).AddNewSeries()
    End Function

    ''' <summary>
    ''' Math.Min and Math.Max return NaN when either argument is NaN. For example, MinOf(3, NaN)
    ''' gives NaN rather than 3.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function MinOf(ByVal b As Double, ByVal c As Double) As Double
        Return System.Math.Min(b, c)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function MaxOf(ByVal b As Double, ByVal c As Double) As Double
        Return System.Math.Max(b, c)
    End Function

    ''' <summary>
    ''' X and Y return the series' data arrays themselves, so filling them changes the plotted
    ''' points.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSeriesX(ByVal b As Object) As Object
        Return DirectCast(b, C1.Win.C1Chart.ChartDataSeries).X
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSeriesY(ByVal b As Object) As Object
        Return DirectCast(b, C1.Win.C1Chart.ChartDataSeries).Y
    End Function

    ''' <summary>
    ''' Reads the plot area and then its X axis. The auto flags below are set on that axis.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChartArea(ByVal b As Object) As Object
        Return DirectCast(b, C1.Win.C1Chart.C1Chart).ChartArea
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetAxisX(ByVal b As Object) As Object
        Return DirectCast(b, C1.Win.C1Chart.Area).AxisX
    End Function

    ''' <summary>
    ''' The annotation method decides how the axis labels are produced.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAxisAnnoMethod(ByVal b As Object, ByVal c As C1.Win.C1Chart.AnnotationMethodEnum)
        DirectCast(b, C1.Win.C1Chart.Axis).AnnoMethod = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAxisAutoOrigin(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, C1.Win.C1Chart.Axis).AutoOrigin = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAxisAutoMajor(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, C1.Win.C1Chart.Axis).AutoMajor = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAxisAutoMinor(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, C1.Win.C1Chart.Axis).AutoMinor = c
    End Sub

    ''' <summary>
    ''' Turning AutoMin or AutoMax off keeps the bound fixed at the value the axis already holds,
    ''' instead of fitting it to the data.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAxisAutoMin(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, C1.Win.C1Chart.Axis).AutoMin = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAxisAutoMax(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, C1.Win.C1Chart.Axis).AutoMax = c
    End Sub

    ''' <summary>
    ''' Sets how thick the axis line is drawn.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAxisThickness(ByVal b As Object, ByVal c As Integer)
        DirectCast(b, C1.Win.C1Chart.Axis).Thickness = c
    End Sub

End Class
