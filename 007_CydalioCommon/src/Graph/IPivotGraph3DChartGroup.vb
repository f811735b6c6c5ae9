' Settings for a 3D chart group: chart type and colour set as Integer codes, row and column format
' and width, and contour and zone options. It also holds depth cue, drop lines, meshing and
' shading, and transparency. BuildString produces a String of them and ParseString accepts one.
Imports System.Drawing

Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' INTERFACE  IPivotGraph3DChartGroup
    '—————————————————————————————————————————————————————————————————————————————————
    Public Interface IPivotGraph3DChartGroup
        Property ChartType() As Integer
        Property ColorSet() As Integer
        Property ColumnFormat() As Integer
        Property ColumnWidth() As Single
        Property RowFormat() As Integer
        Property RowWidth() As Single

        Property AutoDistribution() As Boolean
        Property IsContoured() As Boolean
        Property IsZoned() As Boolean
        Property NumLevels() As Integer
        Property ZoneMethod() As Integer

        Property DepthCue() As Boolean
        Property DropLines() As Boolean
        Property IsMeshed() As Boolean
        Property IsShaded() As Boolean
        ''' <summary>
        ''' The mesh and shaded colours come in top and bottom pairs of System.Drawing.Color, which
        ''' is why System.Drawing is imported.
        ''' </summary>
        Property MeshBottomColor() As Color
        Property MeshTopColor() As Color
        Property ShadedBottomColor() As Color
        Property ShadedTopColor() As Color
        Property Transparency() As Integer
        Property IsColumnMeshShowing() As Boolean
        Property IsRowMeshShowing() As Boolean


        Function BuildString() As String
        Sub ParseString(ByVal MyString As String)

    End Interface
End Namespace
