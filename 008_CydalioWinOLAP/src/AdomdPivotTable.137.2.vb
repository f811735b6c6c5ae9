' Provides shared Friend accessors so that code holding plain Object references can read and write
' members of the pivot model, the C1FlexGrid grid and the ADOMD client cell set. Most routines
' narrow their Object arguments with DirectCast to one concrete type or interface, then touch a
' single property, indexer or method. They return the result boxed as Object or as a primitive,
' and related routines chain so that one's result becomes the next one's argument. No routine
' keeps state, so they run in any order, and errors come only from a cast or from the member
' reached.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Solutions
Imports C1.Win.C1Chart
Imports Cydalio.Common.Extensions
Imports Cydalio.Connectors
Imports System.Drawing
Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region " Methods "

    ''' <summary>
    ''' Every helper here carries NoInlining, so the JIT keeps each one as a separate call with its
    ''' own stack frame. DirectCast does no conversion: an argument of another runtime type raises
    ''' InvalidCastException, and Nothing passes the cast but then fails with NullReferenceException
    ''' when Row is read.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetExceptionCellRow(b As Object) As Integer
        Return DirectCast(b, Cydalio.Olap.Data.IExceptionCell).Row
    End Function

    ''' <summary>
    ''' Pairs with GetExceptionCellRow to give the grid coordinates of an exception cell. Both cast
    ''' to the IExceptionCell interface, so any class that implements it is accepted.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetExceptionCellColumn(b As Object) As Integer
        Return DirectCast(b, Cydalio.Olap.Data.IExceptionCell).Column
    End Function

    ''' <summary>
    ''' Math.Round with no mode argument uses banker's rounding (MidpointRounding.ToEven). So 2.5
    ''' gives 2, 3.5 gives 4 and -2.5 gives -2, while 2.6 gives 3. A caller expecting
    ''' half-away-from-zero results gets a different value at exact midpoints.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function RoundValue(b As Double) As Double
        Return System.Math.Round(b)
    End Function

    ''' <summary>
    ''' Returns the measure's statistics object boxed as Object. Pass it to GetMeanAverage or
    ''' GetStatisticsMax, which cast it back to DescriptiveStatistics.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMeasureDescriptiveStatistics(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.PivotMeasure).DescriptiveStatistics
    End Function

    ''' <summary>
    ''' The argument must be the statistics object from GetMeasureDescriptiveStatistics, not the
    ''' PivotMeasure that owns it, or the cast fails.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMeanAverage(b As Object) As Double
        Return DirectCast(b, Cydalio.Common.Math.Statistics.DescriptiveStatistics).MeanAverage
    End Function

    ''' <summary>
    ''' c is assigned to Value without a cast, so any object, Nothing included, reaches the setter
    ''' unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPivotExceptionValue(b As Object, c As Object)
        DirectCast(b, Cydalio.Olap.Data.PivotException).Value = c
    End Sub

    ''' <summary>
    ''' Unlike the Row and Column readers, this returns the cell's numeric Value as a Double through
    ''' the same interface cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetExceptionCellValue(b As Object) As Double
        Return DirectCast(b, Cydalio.Olap.Data.IExceptionCell).Value
    End Function

    ''' <summary>
    ''' Starts the data-bar chain: measure, then PivotDataBar, then its DataBars, then
    ''' GetDataBarItem or GetDataBarPivotMeasure. Each step's result is the next step's argument.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMeasurePivotDataBar(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.PivotMeasure).PivotDataBar
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDataBars(b As Object) As Object
        ' GetDataBarItem expects a DataBars object, but ClearDataBarList expects a List(Of
        ' DataBar). Each helper succeeds only when the object's runtime type matches its own cast.
        Return DirectCast(b, Cydalio.Olap.Data.PivotDataBar).DataBars
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ClearDataBarList(b As Object)
        ' List.Clear empties the list in place: Count becomes zero and capacity is kept. Every
        ' other reference to the same list sees it empty.
        DirectCast(b, List(Of Cydalio.Olap.Data.DataBar)).Clear()
    End Sub

    ''' <summary>
    ''' Writes Type straight through. Any value of the enum type, including an undefined numeric
    ''' value, is passed on to the property unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPivotDataBarType(b As Object, c As Cydalio.Olap.Data.IconSetAppliesEnum)
        DirectCast(b, Cydalio.Olap.Data.PivotDataBar).Type = c
    End Sub

    ''' <summary>
    ''' Reports which PivotAxisIndex holds the measures for the whole PivotData.
    ''' GetIsMeasureHierarchy, by contrast, tests a single hierarchy.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMeasureAxis(b As Object) As Cydalio.Olap.Data.PivotAxisIndex
        Return DirectCast(b, Cydalio.Olap.Data.PivotData).MeasureAxis
    End Function

    ''' <summary>
    ''' Uses the ColumnCollection integer indexer, so c is a zero-based column position. An index
    ''' outside the collection fails inside the grid library.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGridColumn(b As Object, c As Integer) As Object
        Return DirectCast(b, C1.Win.C1FlexGrid.ColumnCollection)(c)
    End Function

    ''' <summary>
    ''' The reverse of GetMeasurePivotDataBar: it returns the measure that a PivotDataBar points
    ''' back to.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDataBarPivotMeasure(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.PivotDataBar).PivotMeasure
    End Function

    ''' <summary>
    ''' Arguments go grid, row, column, data, matching SetUserData(row, col, data). Swapping c and d
    ''' attaches the data to the wrong cell, or fails when one of them is out of range.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetGridUserData(b As Object, c As Integer, d As Integer, e As Object)
        DirectCast(b, C1.Win.C1FlexGrid.C1FlexGridBase).SetUserData(c, d, e)
    End Sub

    ''' <summary>
    ''' Casts to the base PivotTable, so an AdomdPivotTable or any other PivotTable subclass is
    ''' accepted.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMeasureCount(b As Object) As Integer
        Return DirectCast(b, PivotTable).MeasureCount
    End Function

    ''' <summary>
    ''' Indexes a DataBars collection by the integer position c. The result comes back boxed as
    ''' Object for the next helper in the chain.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDataBarItem(b As Object, c As Integer) As Object
        Return DirectCast(b, Cydalio.Olap.Data.DataBars)(c)
    End Function

    ''' <summary>
    ''' Reads back the value SetPivotDataBarType writes, through the same PivotDataBar cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotDataBarType(b As Object) As Cydalio.Olap.Data.IconSetAppliesEnum
        Return DirectCast(b, Cydalio.Olap.Data.PivotDataBar).Type
    End Function

    ''' <summary>
    ''' Answers for the whole table. GetIconSetFormattingDefined answers the same kind of question
    ''' for one PivotMeasure.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIsIconSetsDefined(b As Object) As Boolean
        Return DirectCast(b, PivotTable).IsIconSetsDefined
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIconSetFormattingDefined(b As Object) As Boolean
        Return DirectCast(b, Cydalio.Olap.Data.PivotMeasure).IconSetFormattingDefined
    End Function

    ''' <summary>
    ''' Icon-set walk: GetMeasureIconSets, then GetIconSetCellCount on a List(Of IconSetCell), then
    ''' per-cell readers such as GetIconSetCellIndex and GetIconSetCellIconSet. ClearIconSetList
    ''' instead requires a List(Of IconSet), so each helper needs the collection type it casts to.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMeasureIconSets(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.PivotMeasure).IconSets
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIconSetCellCount(b As Object) As Integer
        Return DirectCast(b, List(Of Cydalio.Olap.Data.IconSetCell)).Count
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIconSetCellIndex(b As Object) As Integer
        Return DirectCast(b, Cydalio.Olap.Data.IconSetCell).Index
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIconSetCellIconSet(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.IconSetCell).IconSet
    End Function

    ''' <summary>
    ''' Arguments go grid, row, column, image. e is narrowed to System.Drawing.Image before the grid
    ''' call, so a non-image object raises InvalidCastException first, while Nothing is forwarded as
    ''' is.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetGridCellImage(b As Object, c As Integer, d As Integer, e As Object)
        DirectCast(b, C1.Win.C1FlexGrid.C1FlexGridBase).SetCellImage(c, d, DirectCast(e, System.Drawing.Image))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ClearIconSetList(b As Object)
        DirectCast(b, List(Of Cydalio.Olap.Data.IconSet)).Clear()
    End Sub

    ''' <summary>
    ''' Formatting chain: the IconSetFormatting returned here is the argument that
    ''' GetIconSetFormattingRules, GetParserObjects, GetIconSetsEnum and SetIconSetAppliesEnum all
    ''' cast to.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMeasureIconSetFormatting(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.PivotMeasure).IconSetFormatting
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIconSetFormattingRules(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.IconSetFormatting).IconSetFormattingRules
    End Function

    ''' <summary>
    ''' Empties the rule list in place. Other references to the same list see it empty, and Count
    ''' becomes zero.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ClearIconSetFormattingRules(b As Object)
        DirectCast(b, List(Of Cydalio.Olap.Data.IconSetFormattingRule)).Clear()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetParserObjects(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.IconSetFormatting).ParserObjects
    End Function

    ''' <summary>
    ''' Counts a List(Of ParserObject), the type the result of GetParserObjects must have for this
    ''' cast to succeed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetParserObjectCount(b As Object) As Integer
        Return DirectCast(b, List(Of Cydalio.OlapParser.ParserObject)).Count
    End Function

    ''' <summary>
    ''' Forwards c and d in the same order to IconSet.PrepareData. GetIconSetData reads the Data
    ''' property back as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub PrepareIconSetData(b As Object, c As Integer, d As Integer)
        DirectCast(b, Cydalio.Olap.Data.IconSet).PrepareData(c, d)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIconSetData(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.IconSet).Data
    End Function

    ''' <summary>
    ''' DirectCast to String does no conversion: a number or other object raises
    ''' InvalidCastException instead of being formatted, and Nothing is stored as Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetIconSetCellCaption(b As Object, c As Object)
        DirectCast(b, Cydalio.Olap.Data.IconSetCell).Caption = DirectCast(c, String)
    End Sub

    ''' <summary>
    ''' String.EndsWith(String) compares with the current culture, so "Total" ends with "tal" gives
    ''' True and with "TAL" gives False. An empty suffix gives True. A suffix of Nothing throws
    ''' ArgumentNullException, and b as Nothing throws NullReferenceException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function StringEndsWith(b As Object, c As Object) As Boolean
        Return DirectCast(b, String).EndsWith(DirectCast(c, String))
    End Function

    ''' <summary>
    ''' Array.GetValue(c, d) needs a two-dimensional array: another rank raises ArgumentException,
    ''' and an index outside either dimension raises IndexOutOfRangeException. Value-type elements
    ''' come back boxed, so a Double(,) element is returned as a boxed Double.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetArrayValue(b As Object, c As Integer, d As Integer) As Object
        Return DirectCast(b, System.Array).GetValue(c, d)
    End Function

    ''' <summary>
    ''' Stores c as the cell's numeric Value. GetIconSetCellValue reads it back through the same
    ''' cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetIconSetCellValue(b As Object, c As Double)
        DirectCast(b, Cydalio.Olap.Data.IconSetCell).Value = c
    End Sub

    ''' <summary>
    ''' Stores c as the cell's Index, which GetIconSetCellIndex returns.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetIconSetCellIndex(b As Object, c As Integer)
        DirectCast(b, Cydalio.Olap.Data.IconSetCell).Index = c
    End Sub

    ''' <summary>
    ''' Calls the IconSet's parameterless PrepareDescriptiveStatistics. The helper itself adds no
    ''' checks before or after.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub PrepareIconSetDescriptiveStatistics(b As Object)
        DirectCast(b, Cydalio.Olap.Data.IconSet).PrepareDescriptiveStatistics()
    End Sub

    ''' <summary>
    ''' Writes the applies-to setting on an IconSetFormatting. Compare SetPivotDataBarType, which
    ''' writes the same enum type on a PivotDataBar.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetIconSetAppliesEnum(b As Object, c As Cydalio.Olap.Data.IconSetAppliesEnum)
        DirectCast(b, Cydalio.Olap.Data.IconSetFormatting).IconSetAppliesEnum = c
    End Sub

    ''' <summary>
    ''' ADOMD walk: GetCellSetAxes, then GetAxisCount and GetAxisItem on the AxisCollection. Each
    ''' Axis then feeds GetAxisPositions and GetPositionCount for its positions, or GetAxisSet,
    ''' GetSetHierarchies and GetHierarchyCount for its hierarchies.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCellSetAxes(b As Object) As Object
        Return DirectCast(b, Microsoft.AnalysisServices.AdomdClient.CellSet).Axes
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetAxisCount(b As Object) As Integer
        Return DirectCast(b, Microsoft.AnalysisServices.AdomdClient.AxisCollection).Count
    End Function

    ''' <summary>
    ''' The AxisCollection indexer is zero-based, so a valid c runs from 0 to GetAxisCount minus
    ''' one. In an MDX cell set, axis 0 is the column axis and axis 1 the row axis.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetAxisItem(b As Object, c As Integer) As Object
        Return DirectCast(b, Microsoft.AnalysisServices.AdomdClient.AxisCollection)(c)
    End Function

    ''' <summary>
    ''' Returns the pivot axis's hierarchies. GetPivotHierarchyCount expects them as a List(Of
    ''' PivotHierarchy).
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotHierarchies(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.PivotAxis).PivotHierarchies
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotHierarchyCount(b As Object) As Integer
        Return DirectCast(b, List(Of Cydalio.Olap.Data.PivotHierarchy)).Count
    End Function

    ''' <summary>
    ''' Returns the connector-level Hierarchy behind a PivotHierarchy. Pass this result, not the
    ''' PivotHierarchy, to GetIsMeasureHierarchy, which casts to Cydalio.Connectors.Olap.Hierarchy.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotHierarchyHierarchy(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.PivotHierarchy).Hierarchy
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIsMeasureHierarchy(b As Object) As Boolean
        Return DirectCast(b, Cydalio.Connectors.Olap.Hierarchy).IsMeasureHierarchy
    End Function


    ''' <summary>
    ''' Steps from an IconSet back to its owning IconSetFormatting, the object the formatting
    ''' helpers take.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIconSetIconSetFormatting(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.IconSet).IconSetFormatting
    End Function

    ''' <summary>
    ''' Reads the cell's Percentage as a Double. Nothing here sets it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIconSetCellPercentage(b As Object) As Double
        Return DirectCast(b, Cydalio.Olap.Data.IconSetCell).Percentage
    End Function

    ''' <summary>
    ''' ImageList16, then GetImageListImages, then GetImageCollectionItem yields one
    ''' System.Drawing.Image from the table's 16-pixel image list.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetImageList16(b As Object) As Object
        Return DirectCast(b, PivotTable).ImageList16
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetImageListImages(b As Object) As Object
        Return DirectCast(b, System.Windows.Forms.ImageList).Images
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIconSetsEnum(b As Object) As Cydalio.Olap.Data.IconSetsEnum
        Return DirectCast(b, Cydalio.Olap.Data.IconSetFormatting).IconSetsEnum
    End Function

    ''' <summary>
    ''' ImageIndex takes the IconSetsEnum as its argument, so one rule can map to a different
    ''' IconList16 entry for each icon-set style. The enum comes from GetIconSetsEnum on the owning
    ''' IconSetFormatting.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRuleImageIndex(b As Object, c As Cydalio.Olap.Data.IconSetsEnum) As Cydalio.Common.Constants.IconList16
        Return DirectCast(b, Cydalio.Olap.Data.IconSetFormattingRule).ImageIndex(c)
    End Function

    ''' <summary>
    ''' ImageCollection's integer indexer returns an Image. An index outside 0 to Count minus one
    ''' fails in the library.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetImageCollectionItem(b As Object, c As Integer) As Object
        Return DirectCast(b, System.Windows.Forms.ImageList.ImageCollection)(c)
    End Function

    ''' <summary>
    ''' c is assigned to Tag without a cast, so any object or Nothing is stored.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetIconSetCellTag(b As Object, c As Object)
        DirectCast(b, Cydalio.Olap.Data.IconSetCell).Tag = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIconSetCellValue(b As Object) As Double
        Return DirectCast(b, Cydalio.Olap.Data.IconSetCell).Value
    End Function

    ''' <summary>
    ''' Reads the IconSet's ParentMax as a Double. Nothing here validates it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIconSetParentMax(b As Object) As Double
        Return DirectCast(b, Cydalio.Olap.Data.IconSet).ParentMax
    End Function

    ''' <summary>
    ''' DistributionAnalysis readers: this one returns the analysed measure, and
    ''' GetDistributionRangeData and GetDistributionRanges return its range data and range list.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDistributionPivotMeasure(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.DistributionAnalysis).PivotMeasure
    End Function

    ''' <summary>
    ''' String.Concat treats Nothing as empty, so ConcatTwo("Sales", Nothing) returns "Sales".
    ''' Non-string arguments raise InvalidCastException from DirectCast instead of being converted.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ConcatTwo(b As Object, c As Object) As Object
        Return String.Concat(DirectCast(b, String), DirectCast(c, String))
    End Function

    ''' <summary>
    ''' Control.Font is an ambient property: when the control has no font of its own, it returns the
    ''' parent's font.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetControlFont(b As Object) As Object
        Return DirectCast(b, System.Windows.Forms.Control).Font
    End Function

    ''' <summary>
    ''' Color.White is a fixed colour, whereas the ControlText colour from the next helper follows
    ''' the user's Windows colour scheme.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetWhiteColor() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetControlTextColor() As System.Drawing.Color
        Return System.Drawing.SystemColors.ControlText
    End Function

    ''' <summary>
    ''' Sets the text alignment on a C1FlexGrid CellStyle passed as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetStyleTextAlign(b As Object, c As C1.Win.C1FlexGrid.TextAlignEnum)
        DirectCast(b, C1.Win.C1FlexGrid.CellStyle).TextAlign = c
    End Sub

    ''' <summary>
    ''' Returns the style's CellBorder. SetBorderColor, SetBorderDirection, SetBorderStyle and
    ''' SetBorderWidth all cast their first argument to that type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetStyleBorder(b As Object) As Object
        Return DirectCast(b, C1.Win.C1FlexGrid.CellStyle).Border
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLightGrayColor() As System.Drawing.Color
        Return System.Drawing.Color.LightGray
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetBorderColor(b As Object, c As System.Drawing.Color)
        DirectCast(b, C1.Win.C1FlexGrid.CellBorder).Color = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetBorderDirection(b As Object, c As C1.Win.C1FlexGrid.BorderDirEnum)
        DirectCast(b, C1.Win.C1FlexGrid.CellBorder).Direction = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetBorderStyle(b As Object, c As C1.Win.C1FlexGrid.BorderStyleEnum)
        DirectCast(b, C1.Win.C1FlexGrid.CellBorder).Style = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetBorderWidth(b As Object, c As Integer)
        DirectCast(b, C1.Win.C1FlexGrid.CellBorder).Width = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPivotStyles(b As Object) As Object
        Return DirectCast(b, PivotTable).PivotStyles
    End Function

    ''' <summary>
    ''' SetProperty gets the name c as a String, the System.Type d and the value e unchanged. c must
    ''' be a String or Nothing, since DirectCast does not convert.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPivotStyleProperty(b As Object, c As Object, d As System.Type, e As Object)
        DirectCast(b, Cydalio.Olap.Data.PivotStyles).SetProperty(DirectCast(c, String), d, e)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDistributionRangeData(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.DistributionAnalysis).RangeData
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDistributionRanges(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.DistributionAnalysis).Ranges
    End Function

    ''' <summary>
    ''' Counts a List(Of IDistributionRange), the type the Ranges list must have for this cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDistributionRangeCount(b As Object) As Integer
        Return DirectCast(b, List(Of Cydalio.Olap.Data.IDistributionRange)).Count
    End Function

    ''' <summary>
    ''' Like ConcatTwo with three parts: ConcatThree("A", Nothing, "C") returns "AC".
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ConcatThree(b As Object, c As Object, d As Object) As Object
        Return String.Concat(DirectCast(b, String), DirectCast(c, String), DirectCast(d, String))
    End Function

    ''' <summary>
    ''' This and the other DistributionRange helpers cast to the concrete DistributionRange class.
    ''' So an IDistributionRange implemented by another class fails here, while the
    ''' IDistributionRange variants further down accept any implementation.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRangeIsFound(b As Object, c As Boolean)
        DirectCast(b, DistributionRange).IsFound = c
    End Sub

    ''' <summary>
    ''' Empties a List(Of IDistributionCell) in place. Every reference to that list then sees zero
    ''' cells.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ClearDistributionCells(b As Object)
        DirectCast(b, List(Of Cydalio.Olap.Data.IDistributionCell)).Clear()
    End Sub

    ''' <summary>
    ''' b is the style that changes and c is the source merged into it. Swapping the two arguments
    ''' reverses which style is modified.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub MergeCellStyle(b As Object, c As Object)
        DirectCast(b, C1.Win.C1FlexGrid.CellStyle).MergeWith(DirectCast(c, C1.Win.C1FlexGrid.CellStyle))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRangeBackColor(b As Object) As System.Drawing.Color
        Return DirectCast(b, DistributionRange).BackColor
    End Function

    ''' <summary>
    ''' c is assigned to Style without a cast, so its runtime type is whatever the caller supplies.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRangeStyle(b As Object, c As Object)
        DirectCast(b, DistributionRange).Style = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRangeIsSelected(b As Object) As Boolean
        Return DirectCast(b, DistributionRange).IsSelected
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRangeStyleName(b As Object) As Object
        Return DirectCast(b, DistributionRange).StyleName
    End Function

    ''' <summary>
    ''' Low and High are returned as Object, so callers get the bounds without any numeric
    ''' conversion here.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRangeLow(b As Object) As Object
        Return DirectCast(b, DistributionRange).Low
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRangeHigh(b As Object) As Object
        Return DirectCast(b, DistributionRange).High
    End Function

    ''' <summary>
    ''' Like SetIconSetCellCaption: c must be a String or Nothing, with no conversion.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDistributionCellCaption(b As Object, c As Object)
        DirectCast(b, Cydalio.Olap.Data.IDistributionCell).Caption = DirectCast(c, String)
    End Sub

    ''' <summary>
    ''' Reads Max from the DescriptiveStatistics object produced by GetMeasureDescriptiveStatistics.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetStatisticsMax(b As Object) As Double
        Return DirectCast(b, Cydalio.Common.Math.Statistics.DescriptiveStatistics).Max
    End Function

    ''' <summary>
    ''' Interface variant of GetRangeIsSelected, for any IDistributionRange implementation.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDistributionRangeIsSelected(b As Object) As Boolean
        Return DirectCast(b, Cydalio.Olap.Data.IDistributionRange).IsSelected
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDistributionRangeStyleName(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.IDistributionRange).StyleName
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDistributionRangeIsFound(b As Object, c As Boolean)
        DirectCast(b, Cydalio.Olap.Data.IDistributionRange).IsFound = c
    End Sub

    ''' <summary>
    ''' Tells whether the measure has distribution settings. SetMeasureDistributionAnalysis narrows
    ''' its value to IDistributionAnalysis, so a non-implementing object raises
    ''' InvalidCastException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIsDistributionDefined(b As Object) As Boolean
        Return DirectCast(b, Cydalio.Olap.Data.PivotMeasure).IsDistributionDefined
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetMeasureDistributionAnalysis(b As Object, c As Object)
        DirectCast(b, Cydalio.Olap.Data.PivotMeasure).DistributionAnalysis = DirectCast(c, Cydalio.Olap.Data.IDistributionAnalysis)
    End Sub

    ''' <summary>
    ''' Reads the table's QueryUsageMode. GetSmartTable, GetStaticAxes and GetStaticAxisCount then
    ''' step from the table to a count of its static axes.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetQueryUsageMode(b As Object) As Cydalio.Solutions.QueryUsageMode
        Return DirectCast(b, PivotTable).QueryUsageMode
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSmartTable(b As Object) As Object
        Return DirectCast(b, PivotTable).SmartTable
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetStaticAxes(b As Object) As Object
        Return DirectCast(b, Cydalio.Olap.Data.SmartTable).StaticAxes
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetStaticAxisCount(b As Object) As Integer
        Return DirectCast(b, List(Of Cydalio.Olap.Data.StaticAxis)).Count
    End Function

    ''' <summary>
    ''' SetFixedRowCount, SetColumnCount, SetFixedColumnCount and SetRowCount each write one
    ''' PivotData count. These helpers do not check that fixed counts stay within totals; that rests
    ''' on the values passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFixedRowCount(b As Object, c As Integer)
        DirectCast(b, Cydalio.Olap.Data.PivotData).FixedRowCount = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetColumnCount(b As Object, c As Integer)
        DirectCast(b, Cydalio.Olap.Data.PivotData).ColumnCount = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetAxisPositions(b As Object) As Object
        Return DirectCast(b, Microsoft.AnalysisServices.AdomdClient.Axis).Positions
    End Function

    ''' <summary>
    ''' Counts the positions on one ADOMD axis. GetHierarchyCount gives the number of hierarchies in
    ''' the same axis's set.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPositionCount(b As Object) As Integer
        Return DirectCast(b, Microsoft.AnalysisServices.AdomdClient.PositionCollection).Count
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetAxisSet(b As Object) As Object
        Return DirectCast(b, Microsoft.AnalysisServices.AdomdClient.Axis).Set
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSetHierarchies(b As Object) As Object
        Return DirectCast(b, Microsoft.AnalysisServices.AdomdClient.Set).Hierarchies
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHierarchyCount(b As Object) As Integer
        Return DirectCast(b, Microsoft.AnalysisServices.AdomdClient.HierarchyCollection).Count
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFixedColumnCount(b As Object, c As Integer)
        DirectCast(b, Cydalio.Olap.Data.PivotData).FixedColumnCount = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRowCount(b As Object, c As Integer)
        DirectCast(b, Cydalio.Olap.Data.PivotData).RowCount = c
    End Sub

    ''' <summary>
    ''' Reads the table's PivotDisplayMode through the base PivotTable cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDisplayMode(b As Object) As Cydalio.Olap.Data.PivotDisplayMode
        Return DirectCast(b, PivotTable).DisplayMode
    End Function

    ''' <summary>
    ''' Forwards c and d, in that order, to PivotData.SetLevelIndex.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLevelIndex(b As Object, c As Integer, d As Integer)
        DirectCast(b, Cydalio.Olap.Data.PivotData).SetLevelIndex(c, d)
    End Sub

    ''' <summary>
    ''' Reads back the value SetFixedColumnCount writes, through the same PivotData cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFixedColumnCount(b As Object) As Integer
        Return DirectCast(b, Cydalio.Olap.Data.PivotData).FixedColumnCount
    End Function

#End Region

End Class
