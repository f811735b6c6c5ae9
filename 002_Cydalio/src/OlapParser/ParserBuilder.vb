' Assembles MDX query text for an OLAP cube from four per-axis Parser instances (rows, columns,
' filter, subcube), each of which receives this builder as its owner. A caller either fills the
' parsers itself or calls PrepareDefaultParserObjects, which picks a starting layout from the
' cube's dimensions and measures. Each parser has ExtractParserObjects run before its MDX is
' prepared, and DefaultMdx or GetMdx then join the parsers' SELECT and WITH fragments into one
' command. Builder-level insert properties (sum and average totals) are handed to the row and
' column parsers by AdjustInsertProperties, which depends on which axis holds the measures.
' ChangeAxis swaps the row and column parsers and mirrors those properties, and Clone copies the
' whole set for another cube or for the same one.
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Strings

Namespace OlapParser
Public Class ParserBuilder

    ''' <summary>
    ''' The four axis parsers are created in the constructor, but Clear sets them to Nothing and
    ''' ChangeAxis and Clone write them directly. Code should therefore read them through the lazy
    ''' properties, which build an empty parser bound to the right axis whenever a field is Nothing.
    ''' </summary>
    Private mvarRowParser As Parser
    Private mvarColumnParser As Parser
    Private mvarFilterParser As Parser
    Private mvarSubcubeParser As Parser
    ''' <summary>
    ''' Cube the builder queries. It may be Nothing, in which case PrepareDefaultParserObjects
    ''' leaves the parsers' objects untouched and DefaultMdx yields an empty string.
    ''' </summary>
    Private mvarCube As Connectors.Olap.Cube
    ''' <summary>
    ''' Extra WITH text placed first inside the WITH section of DefaultMdx, ahead of the parsers'
    ''' own WITH text.
    ''' </summary>
    Private mvarWithMdx As String
    ''' <summary>
    ''' When not empty and there is no subcube MDX, DefaultMdx writes this after FROM in place of
    ''' the bracketed cube name.
    ''' </summary>
    Private mvarFromMdx As String
    Private mvarTag As Object
    ''' <summary>
    ''' When True, DefaultMdx appends a CELL PROPERTIES clause to any non-empty query.
    ''' </summary>
    Private mvarUseServerFormatting As Boolean
    Private mvarMeasures As ParserMeasures
    ''' <summary>
    ''' Builder-level insert properties. AdjustInsertProperties hands them out to the row and column
    ''' parsers, which keep their own separate lists.
    ''' </summary>
    Private mvarInsertProperties As PivotProperties

    ''' <summary>
    ''' Private, so every builder goes through the public constructor, which chains here with
    ''' MyClass.New before storing the cube. Each parser receives its axis index and a back
    ''' reference to this builder.
    ''' </summary>
    Private Sub New()
        mvarRowParser = New Parser(PivotAxisIndex.AxisIndexRow, Me)
        mvarColumnParser = New Parser(PivotAxisIndex.AxisIndexColumn, Me)
        mvarFilterParser = New Parser(PivotAxisIndex.AxisIndexFilter, Me)
        mvarSubcubeParser = New Parser(PivotAxisIndex.AxisIndexSubcube, Me)
        mvarCube = Nothing
        mvarWithMdx = String.Empty
    End Sub
    Public Sub New(ByRef MyCube As Connectors.Olap.Cube)
        MyClass.New()
        mvarCube = MyCube
    End Sub
    ''' <summary>
    ''' Lazy getter: after Clear, the first read creates a new, empty row parser, so callers never
    ''' see Nothing here. ColumnParser, FilterParser and SubcubeParser below follow the same pattern
    ''' for their own axes.
    ''' </summary>
    Public ReadOnly Property RowParser() As Parser
        Get
            Dim FirstTime As Boolean = mvarRowParser Is Nothing
            If FirstTime Then
                mvarRowParser = New Parser(PivotAxisIndex.AxisIndexRow, Me)
            End If
            RowParser = mvarRowParser
        End Get
    End Property
    Public ReadOnly Property ColumnParser() As Parser
        Get
            Dim FirstTime As Boolean = mvarColumnParser Is Nothing
            If FirstTime Then
                mvarColumnParser = New Parser(PivotAxisIndex.AxisIndexColumn, Me)
            End If
            ColumnParser = mvarColumnParser
        End Get
    End Property
    Public ReadOnly Property FilterParser() As Parser
        Get
            Dim FirstTime As Boolean = mvarFilterParser Is Nothing
            If FirstTime Then
                mvarFilterParser = New Parser(PivotAxisIndex.AxisIndexFilter, Me)
            End If
            FilterParser = mvarFilterParser
        End Get
    End Property
    Public ReadOnly Property SubcubeParser() As Parser
        Get
            Dim FirstTime As Boolean = mvarSubcubeParser Is Nothing
            If FirstTime Then
                mvarSubcubeParser = New Parser(PivotAxisIndex.AxisIndexSubcube, Me)
            End If
            SubcubeParser = mvarSubcubeParser
        End Get
    End Property
    Public ReadOnly Property Cube() As Connectors.Olap.Cube
        Get
            Cube = mvarCube
        End Get
    End Property
    ''' <summary>
    ''' Created on first read. Clone does not carry it over to the copy.
    ''' </summary>
    Public ReadOnly Property ParserMeasures() As ParserMeasures
        Get
            Dim FirstTime As Boolean = mvarMeasures Is Nothing
            If FirstTime Then
                mvarMeasures = New ParserMeasures
            End If
            ParserMeasures = mvarMeasures
        End Get
    End Property
    ''' <summary>
    ''' Replaces the row, column and filter contents with a default layout. Time dimensions feed the
    ''' column side, standard dimensions feed the row side, and measures always go to the column
    ''' parser. When the cube is missing, has no dimensions, or has zero dimensions, the early exits
    ''' return before anything is cleared, extracted or prepared, so the parsers keep their prior
    ''' contents.
    ''' </summary>
    Public Sub PrepareDefaultParserObjects()
        Dim FirstTime As Boolean = mvarCube Is Nothing
        If FirstTime Then Exit Sub
        Try
            FirstTime = Cube.Dimensions Is Nothing
            If FirstTime Then Exit Sub
            Dim FirstTimeCycle As Boolean = Cube.Dimensions.Count <= 0
            If FirstTimeCycle Then Exit Sub
            Dim MyColumnDimensions, MyRowDimensions As Connectors.Olap.Dimensions
            Dim MyDimension, MyColumnDimension As Connectors.Olap.Dimension
            Dim MyHierarchy As Connectors.Olap.Hierarchy
            Dim MyHierarchies As Connectors.Olap.Hierarchies
            Dim MyLevel As Connectors.Olap.Level
            Dim MyParserObject As ParserObject
            MyColumnDimensions = Cube.TimeDimensions
            MyRowDimensions = Cube.StandardDimensions
            ' The subcube parser is not cleared, so a subcube set earlier survives the reset.
            RowParser.ParserObjects.Clear()
            ColumnParser.ParserObjects.Clear()
            FilterParser.ParserObjects.Clear()
            ' Ordinal sorting is skipped when a collection holds a single dimension, since one
            ' item is already in order.
            If MyRowDimensions.Count > 1 Then MyRowDimensions = MyRowDimensions.GetDimensionsByOrdinal
            If MyColumnDimensions.Count > 1 Then MyColumnDimensions = MyColumnDimensions.GetDimensionsByOrdinal
            ' Select Case True runs only the first case whose condition holds. The cases, in
            ' order, are: both kinds of dimension; only time dimensions; only standard dimensions;
            ' or none, in which case only measures are placed.
            Select Case True
                Case MyColumnDimensions.Count > 0 AndAlso MyRowDimensions.Count > 0
                    ' Both kinds present: the least-ordinal time dimension goes on columns, and
                    ' the first entry of the ordinal-sorted standard dimensions goes on rows.
                    MyColumnDimension = MyColumnDimensions.LeastOrdinalDimension
                    If Not MyColumnDimension Is Nothing AndAlso Not MyColumnDimension.Hierarchies Is Nothing AndAlso MyColumnDimension.Hierarchies.Count > 0 Then
                        MyHierarchy = MyColumnDimension.LeaseOrdinalHierarchy
                        ' With several hierarchies, the ordinal-sorted list is used and its first
                        ' entry is taken, unless that entry reports IsDefaultDefined, in which
                        ' case the second entry is used. If the sorted list holds only one
                        ' hierarchy, the LeaseOrdinalHierarchy result stands.
                        If MyColumnDimension.Hierarchies.Count > 1 Then
                            MyHierarchies = MyColumnDimension.Hierarchies.GetHierarchiesByOrdinal
                            If MyHierarchies.Count > 1 Then
                                MyHierarchy = MyHierarchies.Item(0)
                                If MyHierarchies(0).IsDefaultDefined Then MyHierarchy = MyHierarchies(1)
                            End If
                        Else
                            MyHierarchy = MyColumnDimension.Hierarchies(0)
                        End If
                        If Not MyHierarchy Is Nothing AndAlso Not MyHierarchy.Levels Is Nothing AndAlso MyHierarchy.Levels.Count > 0 Then
                            MyLevel = MyHierarchy.Levels(0)
                            ' The top level is used unless a second level exists with fewer than
                            ' 100 members. For example, a second level of 12 members is chosen,
                            ' while one of 365 members is not and Levels(0) stays.
                            If MyHierarchy.Levels.Count > 1 AndAlso MyHierarchy.Levels(1).MemberCount < 100 Then MyLevel = MyHierarchy.Levels(1)
                            MyParserObject = New ParserObject(MyLevel)
                            ColumnParser.ParserObjects.Add(MyParserObject)
                        End If
                    End If
                    ' A default measure goes on columns alone. Without one, every measure in the
                    ' cube is added, so a cube with five measures and no default yields five
                    ' measure objects after the time level.
                    If Not Cube.DefaultMeasure Is Nothing Then
                        MyParserObject = New ParserObject(Cube.DefaultMeasure)
                        ColumnParser.ParserObjects.Add(MyParserObject)
                    Else
                        Dim MyMeasures As Connectors.Olap.Measures = Cube.Measures
                        If Not MyMeasures Is Nothing AndAlso MyMeasures.Count > 0 Then
                            For Each MyColumnMeasure As Connectors.Olap.Measure In MyMeasures
                                ColumnParser.ParserObjects.Add(New ParserObject(MyColumnMeasure))
                            Next
                        End If
                    End If
                    ' Here Item(0) of the sorted standard dimensions is taken, while the rows-only
                    ' case below uses LeastOrdinalDimension instead.
                    MyDimension = MyRowDimensions.Item(0)
                    If Not MyDimension Is Nothing AndAlso Not MyDimension.Hierarchies Is Nothing AndAlso MyDimension.Hierarchies.Count > 0 Then
                        MyHierarchy = MyDimension.LeaseOrdinalHierarchy
                        If MyDimension.Hierarchies.Count > 1 Then
                            MyHierarchies = MyDimension.Hierarchies.GetHierarchiesByOrdinal
                            If MyHierarchies.Count > 1 Then
                                MyHierarchy = MyHierarchies.Item(0)
                                If MyHierarchies(0).IsDefaultDefined Then MyHierarchy = MyHierarchies(1)
                            End If
                        Else
                            MyHierarchy = MyDimension.Hierarchies(0)
                        End If
                        If Not MyHierarchy Is Nothing AndAlso Not MyHierarchy.Levels Is Nothing AndAlso MyHierarchy.Levels.Count > 0 Then
                            MyLevel = MyHierarchy.Levels(0)
                            If MyHierarchy.Levels.Count > 1 AndAlso MyHierarchy.Levels(1).MemberCount < 100 Then MyLevel = MyHierarchy.Levels(1)
                            RowParser.ParserObjects.Add(New ParserObject(MyLevel))
                        End If
                    End If
                ' Only time dimensions: the time level is placed on the row parser, not the column
                ' parser, and the measures stay on columns. This case and the next use
                ' LeaseOrdinalHierarchy directly, without the IsDefaultDefined check used in the
                ' first case.
                Case MyColumnDimensions.Count > 0
                    MyDimension = MyColumnDimensions.LeastOrdinalDimension
                    If Not MyDimension Is Nothing AndAlso Not MyDimension.Hierarchies Is Nothing AndAlso MyDimension.Hierarchies.Count > 0 Then
                        MyHierarchy = MyDimension.LeaseOrdinalHierarchy
                        If Not MyHierarchy Is Nothing AndAlso Not MyHierarchy.Levels Is Nothing AndAlso MyHierarchy.Levels.Count > 0 Then
                            MyLevel = MyHierarchy.Levels(0)
                            If MyHierarchy.Levels.Count > 1 AndAlso MyHierarchy.Levels(1).MemberCount < 100 Then MyLevel = MyHierarchy.Levels(1)
                            RowParser.ParserObjects.Add(New ParserObject(MyLevel))
                        End If
                    End If
                    If Not Cube.DefaultMeasure Is Nothing Then
                        Dim MyParserObject2 As New ParserObject(Cube.DefaultMeasure)
                        ColumnParser.ParserObjects.Add(MyParserObject2)
                    Else
                        Dim MyMeasures As Connectors.Olap.Measures = Cube.Measures
                        If Not MyMeasures Is Nothing AndAlso MyMeasures.Count > 0 Then
                            Dim MyEnumerator As Connectors.Olap.Measure
                            For Each MyEnumerator In MyMeasures
                                ColumnParser.ParserObjects.Add(New ParserObject(MyEnumerator))
                            Next
                        End If
                    End If
                ' Only standard dimensions: the same steps as the previous case, applied to the
                ' least-ordinal standard dimension.
                Case MyRowDimensions.Count > 0
                    MyDimension = MyRowDimensions.LeastOrdinalDimension
                    If Not MyDimension Is Nothing AndAlso Not MyDimension.Hierarchies Is Nothing AndAlso MyDimension.Hierarchies.Count > 0 Then
                        MyHierarchy = MyDimension.LeaseOrdinalHierarchy
                        If Not MyHierarchy Is Nothing AndAlso Not MyHierarchy.Levels Is Nothing AndAlso MyHierarchy.Levels.Count > 0 Then
                            MyLevel = MyHierarchy.Levels(0)
                            If MyHierarchy.Levels.Count > 1 AndAlso MyHierarchy.Levels(1).MemberCount < 100 Then MyLevel = MyHierarchy.Levels(1)
                            RowParser.ParserObjects.Add(New ParserObject(MyLevel))
                        End If
                    End If
                    If Not Cube.DefaultMeasure Is Nothing Then
                        ColumnParser.ParserObjects.Add(New ParserObject(Cube.DefaultMeasure))
                    Else
                        Dim MyMeasures As Connectors.Olap.Measures = Cube.Measures
                        If Not MyMeasures Is Nothing AndAlso MyMeasures.Count > 0 Then
                            For Each MyEnumerator As Connectors.Olap.Measure In MyMeasures
                                ColumnParser.ParserObjects.Add(New ParserObject(MyEnumerator))
                            Next
                        End If
                    End If
                ' No dimensions of either kind: the layout holds measures on columns and nothing
                ' on rows.
                Case Else
                    If Not Cube.DefaultMeasure Is Nothing Then
                        ColumnParser.ParserObjects.Add(New ParserObject(Cube.DefaultMeasure))
                    Else
                        Dim MyMeasures As Connectors.Olap.Measures = Cube.Measures
                        If Not MyMeasures Is Nothing AndAlso MyMeasures.Count > 0 Then
                            For Each MyColumnMeasure As Connectors.Olap.Measure In MyMeasures
                                ColumnParser.ParserObjects.Add(New ParserObject(MyColumnMeasure))
                            Next
                        End If
                    End If
            End Select
        Catch ex As Exception
        End Try
        ' Any exception while building the layout is swallowed and these calls still run, so the
        ' parsers are extracted and prepared with whatever objects were added before the failure.
        ' Extraction precedes PrepareMdx for each parser. The filter parser is extracted here, but
        ' its MDX is not prepared.
        ColumnParser.ExtractParserObjects()
        RowParser.ExtractParserObjects()
        FilterParser.ExtractParserObjects()
        ColumnParser.PrepareMdx(PivotAxisIndex.AxisIndexColumn, False)
        RowParser.PrepareMdx(PivotAxisIndex.AxisIndexRow, False)
    End Sub
    ''' <summary>
    ''' A Nothing assigned through the setter reads back as an empty string, so callers can
    ''' concatenate without checking. FromMdx behaves the same way.
    ''' </summary>
    Public Property WithMdx() As String
        Get
            Dim FirstTime As Boolean = String.IsNullOrEmpty(mvarWithMdx)
            If FirstTime Then
                mvarWithMdx = String.Empty
            End If
            WithMdx = mvarWithMdx
        End Get
        Set(ByVal value As String)
            mvarWithMdx = value
        End Set
    End Property
    Public Property FromMdx() As String
        Get
            Dim FirstTime As Boolean = String.IsNullOrEmpty(mvarFromMdx)
            If FirstTime Then
                mvarFromMdx = String.Empty
            End If
            FromMdx = mvarFromMdx
        End Get
        Set(ByVal value As String)
            mvarFromMdx = value
        End Set
    End Property
    ''' <summary>
    ''' Reports which axis holds a measure hierarchy, checking columns before rows, so if both held
    ''' one the column axis would be returned. When neither does, AxisIndexFilter is the fallback,
    ''' whether or not the filter parser holds anything.
    ''' </summary>
    Public ReadOnly Property MeasureAxis() As PivotAxisIndex
        Get
            'Column Axis
            If ColumnParser.ParserHierarchies.Count > 0 Then
                For Each MyParserColumnHierarchy As ParserHierarchy In ColumnParser.ParserHierarchies
                    If MyParserColumnHierarchy.Hierarchy.IsMeasureHierarchy Then
                        MeasureAxis = PivotAxisIndex.AxisIndexColumn
                        Exit Property
                    End If
                Next
            End If
            'Rows Axis
            If RowParser.ParserHierarchies.Count > 0 Then
                For Each MyParserRowHierarchy As ParserHierarchy In RowParser.ParserHierarchies
                    If MyParserRowHierarchy.Hierarchy.IsMeasureHierarchy Then
                        MeasureAxis = PivotAxisIndex.AxisIndexRow
                        Exit Property
                    End If
                Next
            End If
            MeasureAxis = PivotAxisIndex.AxisIndexFilter
        End Get
    End Property
    ''' <summary>
    ''' CStr(builder) gives the builder's MDX text (DefaultMdx); a builder that is Nothing gives an
    ''' empty string.
    ''' </summary>
    Public Shared Narrowing Operator CType(ByVal MyBuilder As ParserBuilder) As String
        If MyBuilder Is Nothing Then Return String.Empty
        Return MyBuilder.DefaultMdx
    End Operator

    ''' <summary>
    ''' Builds the full query. Nothing is produced unless the column parser has select text and a
    ''' cube is set, so a layout with rows only gives an empty string. Each axis gets NON EMPTY
    ''' unless its parser reports IsNullableAxis, and the row axis follows the column axis after a
    ''' comma.
    ''' </summary>
    Public ReadOnly Property DefaultMdx() As String
        Get
            Dim MyDefaultMdx As String = String.Empty
            Dim MySubcubeMdx As String = String.Empty
            Dim MyWithMdx As String = String.Empty
            Dim MyIncludeFrom, MyIncludeWith As Boolean
            MyIncludeFrom = Not String.IsNullOrEmpty(ColumnParser.SelectMdx) AndAlso Not Cube Is Nothing
            If MyIncludeFrom Then
                MyDefaultMdx &= "SELECT" & vbCrLf
                MyIncludeFrom = Not ColumnParser.IsNullableAxis
                If MyIncludeFrom Then
                    MyDefaultMdx &= "NON EMPTY" & vbCrLf
                End If
                MyDefaultMdx &= ColumnParser.SelectMdx
                ' WITH text is gathered in a fixed order: the builder's WithMdx, then the column,
                ' row and filter contributions, with the filter's coming from
                ' GetFilterWithCommand.
                MyWithMdx &= WithMdx
                MyWithMdx &= ColumnParser.WithMdx
                MyIncludeFrom = Not String.IsNullOrEmpty(RowParser.SelectMdx)
                If MyIncludeFrom Then
                    MyDefaultMdx &= "," & vbCrLf
                    MyIncludeFrom = Not RowParser.IsNullableAxis
                    If MyIncludeFrom Then
                        MyDefaultMdx &= "NON EMPTY" & vbCrLf
                    End If
                    MyDefaultMdx &= RowParser.SelectMdx
                    MyWithMdx &= RowParser.WithMdx
                End If
                ' A non-empty subcube select takes precedence over both FromMdx and the cube name:
                ' FROM is then followed by the subcube text in parentheses.
                MyIncludeFrom = Not String.IsNullOrEmpty(SubcubeParser.SelectMdx)
                If MyIncludeFrom Then
                    MySubcubeMdx = SubcubeParser.SelectMdx
                End If
                MyIncludeFrom = Not String.IsNullOrEmpty(MyDefaultMdx)
                If MyIncludeFrom Then
                    MyIncludeWith = Not String.IsNullOrEmpty(MySubcubeMdx)
                    If MyIncludeWith Then
                        MyDefaultMdx &= vbCrLf
                        MyDefaultMdx &= "FROM" & vbCrLf
                        MyDefaultMdx &= "(" & vbCrLf
                        MyDefaultMdx &= MySubcubeMdx & vbCrLf
                        MyDefaultMdx &= ")"
                    Else
                        MyDefaultMdx &= "FROM" & vbCrLf
                        MyIncludeWith = Not String.IsNullOrEmpty(FromMdx)
                        If MyIncludeWith Then
                            MyDefaultMdx &= FromMdx
                        Else
                            ' Without FromMdx, the cube reference is Cube.Name wrapped in square
                            ' brackets.
                            MyDefaultMdx &= "[" & Cube.Name & "]"
                        End If
                    End If
                End If
                ' The filter's select text goes after the FROM clause, on its own line.
                MyIncludeWith = Not String.IsNullOrEmpty(FilterParser.SelectMdx)
                If MyIncludeWith Then
                    MyDefaultMdx &= vbCrLf
                    MyDefaultMdx &= FilterParser.SelectMdx
                    MyWithMdx &= FilterParser.GetFilterWithCommand
                End If
            End If
            ' Gathered WITH text is wrapped and placed in front. For example, builder WithMdx A
            ' and column WithMdx B give the prefix WITH|AB|. CommonRoutines.OptimizeMdxCommand
            ' runs only when this prefix or the cell-properties clause is added.
            MyIncludeWith = Not String.IsNullOrEmpty(MyWithMdx)
            If MyIncludeWith Then
                MyWithMdx = "WITH|" & MyWithMdx & "|"
                MyDefaultMdx = MyWithMdx & MyDefaultMdx
                MyDefaultMdx = CommonRoutines.OptimizeMdxCommand(MyDefaultMdx)
            End If
            ' The CELL PROPERTIES list is appended after a | separator, and only when the query is
            ' non-empty and UseServerFormatting is set.
            MyIncludeWith = Not String.IsNullOrEmpty(MyDefaultMdx) AndAlso UseServerFormatting
            If MyIncludeWith Then
                MyDefaultMdx &= "|"
                MyDefaultMdx &= "CELL PROPERTIES " & vbCrLf & "VALUE, " & vbCrLf & "FORMATTED_VALUE, " & vbCrLf & "FORMAT_STRING, " & vbCrLf & "BACK_COLOR, " & vbCrLf & "FORE_COLOR, " & vbCrLf & "FONT_NAME, " & vbCrLf & "FONT_SIZE, " & vbCrLf & "FONT_FLAGS"
                MyDefaultMdx = CommonRoutines.OptimizeMdxCommand(MyDefaultMdx)
            End If
            Return MyDefaultMdx
        End Get
    End Property
    ''' <summary>
    ''' Same assembly as DefaultMdx but without the subcube and FromMdx handling: FROM is always
    ''' followed by the bracketed cube name.
    ''' </summary>
    Private ReadOnly Property DefaultMdx2() As String
        Get
            Dim MyDefaultMdx As String = String.Empty
            Dim MyWithMdx As String = String.Empty
            Dim MyIncludeFrom As Boolean
            MyIncludeFrom = Not String.IsNullOrEmpty(ColumnParser.SelectMdx) AndAlso Not Cube Is Nothing
            If MyIncludeFrom Then
                MyDefaultMdx &= "SELECT" & vbCrLf
                MyIncludeFrom = Not ColumnParser.IsNullableAxis
                If MyIncludeFrom Then
                    MyDefaultMdx &= "NON EMPTY" & vbCrLf
                End If
                MyDefaultMdx &= ColumnParser.SelectMdx
                MyWithMdx &= WithMdx
                MyWithMdx &= ColumnParser.WithMdx
                MyIncludeFrom = Not String.IsNullOrEmpty(RowParser.SelectMdx)
                If MyIncludeFrom Then
                    MyDefaultMdx &= "," & vbCrLf
                    MyIncludeFrom = Not RowParser.IsNullableAxis
                    If MyIncludeFrom Then
                        MyDefaultMdx &= "NON EMPTY" & vbCrLf
                    End If
                    MyDefaultMdx &= RowParser.SelectMdx
                    MyWithMdx &= RowParser.WithMdx
                End If
                MyIncludeFrom = Not String.IsNullOrEmpty(MyDefaultMdx)
                If MyIncludeFrom Then
                    MyDefaultMdx &= "FROM" & vbCrLf
                    MyDefaultMdx &= "[" & Cube.Name & "]"
                End If
                MyIncludeFrom = Not String.IsNullOrEmpty(FilterParser.SelectMdx)
                If MyIncludeFrom Then
                    MyDefaultMdx &= vbCrLf
                    MyDefaultMdx &= FilterParser.SelectMdx
                    MyWithMdx &= FilterParser.GetFilterWithCommand
                End If
            End If
            MyIncludeFrom = Not String.IsNullOrEmpty(MyWithMdx)
            If MyIncludeFrom Then
                MyWithMdx = "WITH|" & MyWithMdx & "|"
                MyDefaultMdx = MyWithMdx & MyDefaultMdx
                MyDefaultMdx = CommonRoutines.OptimizeMdxCommand(MyDefaultMdx)
            End If
            MyIncludeFrom = Not String.IsNullOrEmpty(MyDefaultMdx) AndAlso UseServerFormatting
            If MyIncludeFrom Then
                MyDefaultMdx &= "|"
                MyDefaultMdx &= "CELL PROPERTIES " & vbCrLf & "VALUE, " & vbCrLf & "FORMATTED_VALUE, " & vbCrLf & "FORMAT_STRING, " & vbCrLf & "BACK_COLOR, " & vbCrLf & "FORE_COLOR, " & vbCrLf & "FONT_NAME, " & vbCrLf & "FONT_SIZE, " & vbCrLf & "FONT_FLAGS"
                MyDefaultMdx = CommonRoutines.OptimizeMdxCommand(MyDefaultMdx)
            End If
            Return MyDefaultMdx
        End Get
    End Property
    ''' <summary>
    ''' Swaps axis references inside WITH set definitions for a row/column exchange. Each member
    ''' found by CommonRoutines.ExtractWithMembers is written back as a space, its expression and a
    ''' | separator. On any exception the input comes back unchanged, and empty input gives an empty
    ''' string.
    ''' </summary>
    Private Function ParseWithMdxForChangeAxis(ByVal MyWithMdx As String) As String
        'FOR CHANGING AXIS
        Dim MyStrings As New CVStrings
        Dim MyMdxReturned As String = String.Empty
        Try
            If String.IsNullOrEmpty(MyWithMdx) Then Exit Try
            Dim MyPivotWithMembers As New PivotWithMembers
            Dim MyCube As Connectors.Olap.Cube
            Dim MyMdx As String
            MyCube = Cube
            CommonRoutines.ExtractWithMembers(MyCube, MyPivotWithMembers, MyWithMdx)
            ' With no members extracted, the original text is returned as is rather than rebuilt.
            If MyPivotWithMembers Is Nothing Then Return MyWithMdx
            If MyPivotWithMembers.Count <= 0 Then Return MyWithMdx
            MyMdxReturned = ""
            For Each MyPivotWithMember As PivotWithMember In MyPivotWithMembers
                MyMdx = MyPivotWithMember.Expression
                ' Only Set-type members whose expression mentions an axis are rewritten. Every
                ' other member passes through as extracted.
                If MyMdx.ToUpper.Contains("AXIS") AndAlso MyPivotWithMember.Type = PivotWithMemberType.Set Then
                    ' This test ignores case. A set naming both axes is left alone, because
                    ' swapping one index would make both references point at the same axis.
                    Dim BothAxisBoolean As Boolean = MyMdx.ToUpper.Contains("AXIS(0)") AndAlso MyMdx.ToUpper.Contains("AXIS(1)")
                    If Not BothAxisBoolean Then
                        ' These checks are case-sensitive, and only the first matching spelling is
                        ' replaced, in every place it occurs. For example, SUM(AXIS(0).Item(0))
                        ' becomes SUM(AXIS(1).Item(0)). Spellings not listed, such as all lower
                        ' case, pass through unchanged.
                        Select Case True
                            Case MyMdx.Contains("AXIS(0)")
                                MyMdx = Replace(MyMdx, "AXIS(0)", "AXIS(1)", 1, -1, CompareMethod.Binary)
                            Case MyMdx.Contains("AXIS(1)")
                                MyMdx = Replace(MyMdx, "AXIS(1)", "AXIS(0)", 1, -1, CompareMethod.Binary)
                            Case MyMdx.Contains("AXIS (0)")
                                MyMdx = Replace(MyMdx, "AXIS (0)", "AXIS (1)", 1, -1, CompareMethod.Binary)
                            Case MyMdx.Contains("AXIS (1)")
                                MyMdx = Replace(MyMdx, "AXIS (1)", "AXIS (0)", 1, -1, CompareMethod.Binary)
                            Case MyMdx.Contains("Axis(0)")
                                MyMdx = Replace(MyMdx, "Axis(0)", "Axis(1)", 1, -1, CompareMethod.Binary)
                            Case MyMdx.Contains("Axis(1)")
                                MyMdx = Replace(MyMdx, "Axis(1)", "Axis(0)", 1, -1, CompareMethod.Binary)
                            Case MyMdx.Contains("Axis (0)")
                                MyMdx = Replace(MyMdx, "Axis (0)", "Axis (1)", 1, -1, CompareMethod.Binary)
                            Case MyMdx.Contains("Axis (1)")
                                MyMdx = Replace(MyMdx, "Axis (1)", "Axis (0)", 1, -1, CompareMethod.Binary)
                        End Select
                    End If
                End If
                MyMdxReturned &= " " & MyMdx & "|"
            Next
        Catch ex As Exception
            MyMdxReturned = MyWithMdx
        End Try
        Return MyMdxReturned
    End Function
    ''' <summary>
    ''' Swaps the row and column parsers. It does nothing unless both already hold at least one
    ''' hierarchy, which is the same rule IsChangesAxisEnabled reports, so checking that property
    ''' first tells whether a call will have any effect.
    ''' </summary>
    Public Sub ChangeAxis()
        Dim MyParserO, NewMyParserO As Parser
        Dim FirstTime As Boolean
        ' The RowParser and ColumnParser getters never return Nothing, so this first test always
        ' passes; the hierarchy checks below do the actual gating.
        FirstTime = Not RowParser Is Nothing AndAlso Not ColumnParser Is Nothing
        If Not FirstTime Then Exit Sub
        FirstTime = RowParser.ParserHierarchies Is Nothing
        If FirstTime Then Exit Sub
        FirstTime = RowParser.ParserHierarchies.Count <= 0
        If FirstTime Then Exit Sub
        FirstTime = ColumnParser.ParserHierarchies Is Nothing
        If FirstTime Then Exit Sub
        FirstTime = ColumnParser.ParserHierarchies.Count <= 0
        If FirstTime Then Exit Sub

        ' Each parser is cloned with the axis index of its new position, then stored straight into
        ' the fields, since the properties are read-only. The filter and subcube parsers stay as
        ' they are.
        MyParserO = RowParser.Clone(PivotAxisIndex.AxisIndexColumn)
        NewMyParserO = ColumnParser.Clone(PivotAxisIndex.AxisIndexRow)
        mvarColumnParser = MyParserO
        mvarRowParser = NewMyParserO

        mvarColumnParser.ExtractParserObjects()
        mvarRowParser.ExtractParserObjects()
        mvarColumnParser.PrepareMdx(PivotAxisIndex.AxisIndexColumn, False)
        mvarRowParser.PrepareMdx(PivotAxisIndex.AxisIndexRow, False)
        ' Insert properties follow the swap: top and bottom totals on rows become left and right
        ' totals on columns, and the reverse. For example, InsertSumTop becomes InsertSumLeft.
        ' When there are no insert properties, the parsers keep the lists they were cloned with.
        FirstTime = InsertProperties.Count > 0
        If FirstTime Then
            Dim MyInsertProperties As PivotProperties
            MyInsertProperties = InsertProperties.Clone
            FirstTime = Not MyInsertProperties Is Nothing AndAlso MyInsertProperties.Count > 0
            If FirstTime Then
                Dim MyPivotProperty As PivotProperty
                For Each MyPivotProperty In MyInsertProperties
                    ' A single Select Case per property means each name is changed only once, so a
                    ' name turned from Top to Left is not immediately turned back.
                    Select Case MyPivotProperty.Name
                        Case "InsertSumTop"
                            MyPivotProperty.Name = "InsertSumLeft"
                        Case "InsertSumBottom"
                            MyPivotProperty.Name = "InsertSumRight"
                        Case "InsertAverageTop"
                            MyPivotProperty.Name = "InsertAverageLeft"
                        Case "InsertAverageBottom"
                            MyPivotProperty.Name = "InsertAverageRight"
                        Case "InsertSumLeft"
                            MyPivotProperty.Name = "InsertSumTop"
                        Case "InsertSumRight"
                            MyPivotProperty.Name = "InsertSumBottom"
                        Case "InsertAverageLeft"
                            MyPivotProperty.Name = "InsertAverageTop"
                        Case "InsertAverageRight"
                            MyPivotProperty.Name = "InsertAverageBottom"
                    End Select
                Next
                mvarInsertProperties = MyInsertProperties
                ' The renamed collection has replaced the builder's list, so redistribution now
                ' works from the mirrored names.
                AdjustInsertProperties()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies this builder's layout onto a new builder bound to MyCube: WithMdx, FromMdx, all four
    ''' parsers cloned for their own axes, the formatting flag and the insert properties. Tag and
    ''' ParserMeasures start fresh on the copy.
    ''' </summary>
    Public Function Clone(ByVal MyCube As Connectors.Olap.Cube, ByVal MyPrepare As Boolean) As ParserBuilder
        Dim MyParserBuilder As New ParserBuilder(MyCube)
        Dim FirstTime As Boolean
        MyParserBuilder.WithMdx = WithMdx
        ' Skipping an empty FromMdx gives the same result as copying it, since the getter turns
        ' Nothing into an empty string.
        FirstTime = Not String.IsNullOrEmpty(FromMdx)
        If FirstTime Then
            MyParserBuilder.FromMdx = FromMdx
        End If
        ' The new instance's private fields are reachable here because both objects are
        ' ParserBuilder.
        MyParserBuilder.mvarColumnParser = ColumnParser.Clone(PivotAxisIndex.AxisIndexColumn)
        MyParserBuilder.mvarRowParser = RowParser.Clone(PivotAxisIndex.AxisIndexRow)
        MyParserBuilder.mvarFilterParser = FilterParser.Clone(PivotAxisIndex.AxisIndexFilter)
        MyParserBuilder.mvarSubcubeParser = SubcubeParser.Clone(PivotAxisIndex.AxisIndexSubcube)
        MyParserBuilder.UseServerFormatting = UseServerFormatting
        FirstTime = InsertProperties.Count > 0
        If FirstTime Then
            MyParserBuilder.mvarInsertProperties = InsertProperties.Clone
        End If
        ' With MyPrepare, the copy is made ready to query in this order: extract the column, row
        ' and subcube objects; prepare the column and row MDX; build the subcube MDX against
        ' MyCube and the filter's WHERE text; then redistribute any insert properties.
        FirstTime = MyPrepare
        If FirstTime Then
            MyParserBuilder.ColumnParser.ExtractParserObjects()
            MyParserBuilder.RowParser.ExtractParserObjects()
            MyParserBuilder.SubcubeParser.ExtractParserObjects()
            MyParserBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.AxisIndexColumn, False)
            MyParserBuilder.RowParser.PrepareMdx(PivotAxisIndex.AxisIndexRow, False)
            ' Only the subcube preparation takes the cube, and it receives the cube passed in, not
            ' this builder's cube.
            MyParserBuilder.SubcubeParser.PrepareMdxForSubcube(MyCube, True)
            MyParserBuilder.FilterParser.PrepareWhereMdx(True)
            FirstTime = MyParserBuilder.InsertProperties.Count > 0
            If FirstTime Then
                MyParserBuilder.AdjustInsertProperties()
            End If
        End If
        Return MyParserBuilder
    End Function
    ''' <summary>
    ''' Same as the other overload, but the copy keeps this builder's own cube.
    ''' </summary>
    Public Function Clone(ByVal MyPrepare As Boolean) As ParserBuilder
        Dim MyParserBuilder As New ParserBuilder(mvarCube)
        Dim FirstTime As Boolean
        MyParserBuilder.WithMdx = WithMdx
        FirstTime = Not String.IsNullOrEmpty(FromMdx)
        If FirstTime Then
            MyParserBuilder.FromMdx = FromMdx
        End If
        MyParserBuilder.mvarColumnParser = ColumnParser.Clone(PivotAxisIndex.AxisIndexColumn)
        MyParserBuilder.mvarRowParser = RowParser.Clone(PivotAxisIndex.AxisIndexRow)
        MyParserBuilder.mvarFilterParser = FilterParser.Clone(PivotAxisIndex.AxisIndexFilter)
        MyParserBuilder.mvarSubcubeParser = SubcubeParser.Clone(PivotAxisIndex.AxisIndexSubcube)
        MyParserBuilder.UseServerFormatting = UseServerFormatting
        FirstTime = InsertProperties.Count > 0
        If FirstTime Then
            MyParserBuilder.mvarInsertProperties = InsertProperties.Clone
        End If
        FirstTime = MyPrepare
        If FirstTime Then
            MyParserBuilder.ColumnParser.ExtractParserObjects()
            MyParserBuilder.RowParser.ExtractParserObjects()
            MyParserBuilder.SubcubeParser.ExtractParserObjects()
            MyParserBuilder.ColumnParser.PrepareMdx(PivotAxisIndex.AxisIndexColumn, False)
            MyParserBuilder.RowParser.PrepareMdx(PivotAxisIndex.AxisIndexRow, False)
            MyParserBuilder.SubcubeParser.PrepareMdxForSubcube(mvarCube, True)
            MyParserBuilder.FilterParser.PrepareWhereMdx(True)
            FirstTime = MyParserBuilder.InsertProperties.Count > 0
            If FirstTime Then
                MyParserBuilder.AdjustInsertProperties()
            End If
        End If
        Return MyParserBuilder
    End Function
    ''' <summary>
    ''' Drops all four parsers, and the lazy properties replace each one with an empty parser on the
    ''' next read. The cube, the WITH and FROM text, and the insert properties are kept.
    ''' </summary>
    Public Sub Clear()
        mvarRowParser = Nothing
        mvarColumnParser = Nothing
        mvarFilterParser = Nothing
        mvarSubcubeParser = Nothing
    End Sub
    ''' <summary>
    ''' True only when both parsers exist and each holds at least one hierarchy. Each early Exit
    ''' Property leaves the Boolean result at its default of False.
    ''' </summary>
    Public ReadOnly Property IsChangesAxisEnabled() As Boolean
        Get
            Dim MyIsBuilderEmpty As Boolean
            If RowParser Is Nothing OrElse ColumnParser Is Nothing Then
                IsChangesAxisEnabled = False
                Exit Property
            End If
            MyIsBuilderEmpty = RowParser.ParserHierarchies Is Nothing
            If MyIsBuilderEmpty Then
                Exit Property
            End If
            MyIsBuilderEmpty = RowParser.ParserHierarchies.Count <= 0
            If MyIsBuilderEmpty Then
                Exit Property
            End If
            MyIsBuilderEmpty = ColumnParser.ParserHierarchies Is Nothing
            If MyIsBuilderEmpty Then
                Exit Property
            End If
            MyIsBuilderEmpty = ColumnParser.ParserHierarchies.Count <= 0
            If MyIsBuilderEmpty Then
                Exit Property
            End If
            IsChangesAxisEnabled = True
        End Get
    End Property
    Public Property Tag() As Object
        Get
            Tag = mvarTag
        End Get
        Set(ByVal value As Object)
            mvarTag = value
        End Set
    End Property
    Public Property UseServerFormatting() As Boolean
        Get
            UseServerFormatting = mvarUseServerFormatting
        End Get
        Set(ByVal value As Boolean)
            mvarUseServerFormatting = value
        End Set
    End Property
    ''' <summary>
    ''' Default indexer: builder(type) gathers the parser objects of that type from the column, row
    ''' and filter parsers, in that order, into a new collection. Subcube objects are not included.
    ''' </summary>
    Default Public ReadOnly Property ParserObjects(ByVal MyType As ParserObjectEnum) As ParserObjects
        Get
            Dim MyReturnParserObjects As New ParserObjects
            For Each MyColumnParserObject As ParserObject In ColumnParser.ParserObjects
                If MyColumnParserObject.Type = MyType Then
                    MyReturnParserObjects.Add(MyColumnParserObject)
                End If
            Next
            For Each MyRowParserObject As ParserObject In RowParser.ParserObjects
                If MyRowParserObject.Type = MyType Then
                    MyReturnParserObjects.Add(MyRowParserObject)
                End If
            Next
            For Each MyFilterParserObject As ParserObject In FilterParser.ParserObjects
                If MyFilterParserObject.Type = MyType Then
                    MyReturnParserObjects.Add(MyFilterParserObject)
                End If
            Next
            ParserObjects = MyReturnParserObjects
        End Get
    End Property
    ''' <summary>
    ''' Returns AxisIndexSubcube when the subcube parser holds a hierarchy with the same UniqueName,
    ''' otherwise AxisIndexUndefined.
    ''' </summary>
    Public Function IsItemPresentinSubcube(ByVal MyHierarchy As Connectors.Olap.Hierarchy) As PivotAxisIndex
        Dim IsItemPresentBoolean As Boolean
        IsItemPresentinSubcube = PivotAxisIndex.AxisIndexUndefined
        IsItemPresentBoolean = (Not SubcubeParser Is Nothing AndAlso Not SubcubeParser.ParserHierarchies Is Nothing AndAlso SubcubeParser.ParserHierarchies.Count > 0)
        If IsItemPresentBoolean Then
            IsItemPresentBoolean = SubcubeParser.ParserHierarchies.IsItemPresent(MyHierarchy.UniqueName)
            If IsItemPresentBoolean Then
                IsItemPresentinSubcube = PivotAxisIndex.AxisIndexSubcube
            End If
        End If
    End Function
    ''' <summary>
    ''' Searches columns, then rows, then the filter by UniqueName, and returns the first axis that
    ''' matches. The subcube is not searched, and AxisIndexUndefined means no axis holds the
    ''' hierarchy.
    ''' </summary>
    Public Function IsItemPresent(ByVal MyHierarchy As Connectors.Olap.Hierarchy) As PivotAxisIndex
        Dim IsItemPresentBoolean, IsAxisOK As Boolean
        IsItemPresent = PivotAxisIndex.AxisIndexUndefined
        IsItemPresentBoolean = (Not ColumnParser Is Nothing AndAlso Not ColumnParser.ParserHierarchies Is Nothing AndAlso ColumnParser.ParserHierarchies.Count > 0)
        If IsItemPresentBoolean Then
            IsAxisOK = ColumnParser.ParserHierarchies.IsItemPresent(MyHierarchy.UniqueName)
            If IsAxisOK Then
                IsItemPresent = PivotAxisIndex.AxisIndexColumn
            End If
        End If
        ' The search stops at the first match, so a hierarchy present on both columns and rows
        ' reports columns.
        IsAxisOK = IsItemPresent <> PivotAxisIndex.AxisIndexUndefined
        If IsAxisOK Then
            Exit Function
        End If
        IsItemPresentBoolean = (Not RowParser Is Nothing AndAlso Not RowParser.ParserHierarchies Is Nothing AndAlso RowParser.ParserHierarchies.Count > 0)
        If IsItemPresentBoolean Then
            IsAxisOK = RowParser.ParserHierarchies.IsItemPresent(MyHierarchy.UniqueName)
            If IsAxisOK Then
                IsItemPresent = PivotAxisIndex.AxisIndexRow
            End If
        End If
        IsAxisOK = IsItemPresent <> PivotAxisIndex.AxisIndexUndefined
        If IsAxisOK Then
            Exit Function
        End If
        IsItemPresentBoolean = (Not FilterParser Is Nothing AndAlso Not FilterParser.ParserHierarchies Is Nothing AndAlso FilterParser.ParserHierarchies.Count > 0)
        If IsItemPresentBoolean Then
            IsAxisOK = FilterParser.ParserHierarchies.IsItemPresent(MyHierarchy.UniqueName)
            If IsAxisOK Then
                IsItemPresent = PivotAxisIndex.AxisIndexFilter
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds a query with one axis replaced by MyIncludeMdx, placed ON AXIS(0) for AxisIndexColumn
    ''' or ON AXIS(1) for AxisIndexRow; any other value returns an empty string. Unlike DefaultMdx,
    ''' NON EMPTY is always written, the builder's WithMdx, subcube, FromMdx and server formatting
    ''' are not used, and FROM always names the cube.
    ''' </summary>
    Public Function GetMdx(ByVal MyExcludeAxis As PivotAxisIndex, ByVal MyIncludeMdx As String) As String
        Dim MyDefaultMdx As String = String.Empty
        Dim MyWithMdx As String = String.Empty
        Dim MyIncludeFrom As Boolean
        Select Case MyExcludeAxis
            Case PivotAxisIndex.AxisIndexColumn
                ' Replacing columns needs both MyIncludeMdx and a cube. The row parser's select
                ' text, when present, follows after a comma.
                MyIncludeFrom = Not String.IsNullOrEmpty(MyIncludeMdx) AndAlso Not Cube Is Nothing
                If MyIncludeFrom Then
                    MyDefaultMdx &= "SELECT|"
                    MyDefaultMdx &= "NON EMPTY|"
                    MyDefaultMdx &= MyIncludeMdx & "|"
                    MyDefaultMdx &= "ON AXIS(0) |"
                    MyWithMdx = ColumnParser.WithMdx
                    MyIncludeFrom = Not String.IsNullOrEmpty(RowParser.SelectMdx)
                    If MyIncludeFrom Then
                        MyDefaultMdx &= "," & vbCrLf
                        MyDefaultMdx &= "NON EMPTY" & vbCrLf
                        MyDefaultMdx &= RowParser.SelectMdx
                        MyWithMdx &= RowParser.WithMdx
                    End If
                    MyIncludeFrom = Not String.IsNullOrEmpty(MyDefaultMdx)
                    If MyIncludeFrom Then
                        MyDefaultMdx &= "FROM" & vbCrLf
                        MyDefaultMdx &= "[" & Cube.Name & "]"
                    End If
                    MyIncludeFrom = Not String.IsNullOrEmpty(FilterParser.SelectMdx)
                    If MyIncludeFrom Then
                        MyDefaultMdx &= vbCrLf
                        MyDefaultMdx &= FilterParser.SelectMdx
                        MyWithMdx &= FilterParser.GetFilterWithCommand
                    End If
                End If
            Case PivotAxisIndex.AxisIndexRow
                ' Replacing rows keeps the column select and requires it to be non-empty. The row
                ' parser's WITH text is still added alongside the replacement.
                MyIncludeFrom = Not String.IsNullOrEmpty(ColumnParser.SelectMdx) AndAlso Not Cube Is Nothing
                If MyIncludeFrom Then
                    MyDefaultMdx &= "SELECT" & vbCrLf
                    MyDefaultMdx &= "NON EMPTY" & vbCrLf
                    MyDefaultMdx &= ColumnParser.SelectMdx
                    MyWithMdx = ColumnParser.WithMdx
                    MyIncludeFrom = Not String.IsNullOrEmpty(MyIncludeMdx)
                    If MyIncludeFrom Then
                        MyDefaultMdx &= ",|"
                        MyDefaultMdx &= "NON EMPTY|"
                        MyDefaultMdx &= MyIncludeMdx & "|"
                        MyDefaultMdx &= "ON AXIS(1) |"
                        MyWithMdx &= RowParser.WithMdx
                    End If
                    MyIncludeFrom = Not String.IsNullOrEmpty(MyDefaultMdx)
                    If MyIncludeFrom Then
                        MyDefaultMdx &= "FROM" & vbCrLf
                        MyDefaultMdx &= "[" & Cube.Name & "]"
                    End If
                    MyIncludeFrom = Not String.IsNullOrEmpty(FilterParser.SelectMdx)
                    If MyIncludeFrom Then
                        MyDefaultMdx &= vbCrLf
                        MyDefaultMdx &= FilterParser.SelectMdx
                        MyWithMdx &= FilterParser.GetFilterWithCommand
                    End If
                End If
        End Select
        ' The WITH prefix is added as in DefaultMdx, and here OptimizeMdxCommand runs on any
        ' non-empty result.
        MyIncludeFrom = Not String.IsNullOrEmpty(MyWithMdx)
        If MyIncludeFrom Then
            MyWithMdx = "WITH|" & MyWithMdx & "|"
            MyDefaultMdx = MyWithMdx & MyDefaultMdx
        End If
        MyIncludeFrom = Not String.IsNullOrEmpty(MyDefaultMdx)
        If MyIncludeFrom Then
            MyDefaultMdx = CommonRoutines.OptimizeMdxCommand(MyDefaultMdx)
        End If
        Return MyDefaultMdx
    End Function
    ''' <summary>
    ''' Created empty on first read, so the Count checks elsewhere never meet Nothing.
    ''' </summary>
    Public ReadOnly Property InsertProperties() As PivotProperties
        Get
            Dim FirstTime As Boolean = mvarInsertProperties Is Nothing
            If FirstTime Then
                mvarInsertProperties = New PivotProperties
            End If
            InsertProperties = mvarInsertProperties
        End Get
    End Property
    ''' <summary>
    ''' Distributes the builder-level insert properties to the parsers: Top and Bottom names go to
    ''' the row parser, and Left and Right names go to the column parser. Both parsers re-prepare
    ''' their MDX at the end. Names other than these eight are ignored.
    ''' </summary>
    Public Sub AdjustInsertProperties()
        Dim MyPivotAxisIndex As PivotAxisIndex
        ' Read first, because each property's validity depends on which axis holds the measures.
        MyPivotAxisIndex = MeasureAxis
        ' With no builder properties, each parser's list is cleared, and only a parser that had
        ' entries is re-prepared before the method returns.
        Dim FirstTime As Boolean = InsertProperties.Count = 0
        If FirstTime Then
            If RowParser.InsertProperties.Count > 0 Then
                RowParser.InsertProperties.Clear()
                RowParser.PrepareMdx(PivotAxisIndex.AxisIndexRow, False)
            End If
            If ColumnParser.InsertProperties.Count > 0 Then
                ColumnParser.InsertProperties.Clear()
                ColumnParser.PrepareMdx(PivotAxisIndex.AxisIndexColumn, False)
            End If
            Exit Sub
        End If
        If RowParser.InsertProperties.Count > 0 Then
            RowParser.InsertProperties.Clear()
        End If
        If ColumnParser.InsertProperties.Count > 0 Then
            ColumnParser.InsertProperties.Clear()
        End If
        If InsertProperties.Count > 0 Then
            Dim MyPropertyName As String
            Dim MyInsertVertical, MyInsertHorizontal As Boolean
            For Each MyPivotProperty As PivotProperty In InsertProperties
                MyPropertyName = MyPivotProperty.Name
                MyInsertVertical = MyPropertyName = "InsertSumTop" OrElse MyPropertyName = "InsertSumBottom" OrElse MyPropertyName = "InsertAverageTop" OrElse MyPropertyName = "InsertAverageBottom"
                ' A vertical total is valid when measures sit on columns or no axis holds them.
                ' With measures on rows, it needs more than one row hierarchy: measures plus one
                ' other hierarchy gives a count of 2, so InsertSumTop is accepted. IsValid is only
                ' ever set to True here, so a property flagged by an earlier call is passed on
                ' even when the count check fails.
                If MyInsertVertical Then
                    'Rows
                    Select Case MyPivotAxisIndex
                        Case PivotAxisIndex.AxisIndexColumn
                            MyPivotProperty.IsValid = True
                        Case PivotAxisIndex.AxisIndexRow
                            If RowParser.ParserHierarchies.Count > 1 Then
                                MyPivotProperty.IsValid = True
                            End If
                        Case PivotAxisIndex.AxisIndexFilter
                            MyPivotProperty.IsValid = True
                    End Select
                    ' A clone of the property, not the builder's own entry, is added. Each of the
                    ' three axis cases leads to the row parser.
                    If MyPivotProperty.IsValid Then
                        Select Case MyPivotAxisIndex
                            Case PivotAxisIndex.AxisIndexColumn
                                RowParser.InsertProperties.Add(MyPivotProperty.Clone)
                            Case PivotAxisIndex.AxisIndexRow
                                RowParser.InsertProperties.Add(MyPivotProperty.Clone)
                            Case PivotAxisIndex.AxisIndexFilter
                                RowParser.InsertProperties.Add(MyPivotProperty.Clone)
                        End Select
                    End If
                Else
                    ' Horizontal totals mirror the vertical rule: with measures on columns they
                    ' need more than one column hierarchy, and otherwise they are valid.
                    MyInsertHorizontal = MyPropertyName = "InsertSumLeft" OrElse MyPropertyName = "InsertSumRight" OrElse MyPropertyName = "InsertAverageLeft" OrElse MyPropertyName = "InsertAverageRight"
                    If MyInsertHorizontal Then
                        'Columns
                        Select Case MyPivotAxisIndex
                            Case PivotAxisIndex.AxisIndexColumn
                                If ColumnParser.ParserHierarchies.Count > 1 Then
                                    MyPivotProperty.IsValid = True
                                End If
                            Case PivotAxisIndex.AxisIndexRow
                                MyPivotProperty.IsValid = True
                            Case PivotAxisIndex.AxisIndexFilter
                                MyPivotProperty.IsValid = True
                        End Select
                        If MyPivotProperty.IsValid Then
                            Select Case MyPivotAxisIndex
                                Case PivotAxisIndex.AxisIndexColumn
                                    ColumnParser.InsertProperties.Add(MyPivotProperty.Clone)
                                Case PivotAxisIndex.AxisIndexRow
                                    ColumnParser.InsertProperties.Add(MyPivotProperty.Clone)
                                Case PivotAxisIndex.AxisIndexFilter
                                    ColumnParser.InsertProperties.Add(MyPivotProperty.Clone)
                            End Select
                        End If
                    End If
                End If
            Next
        End If
        ' Both parsers are re-prepared so their MDX reflects the lists just rebuilt.
        RowParser.PrepareMdx(PivotAxisIndex.AxisIndexRow, False)
        ColumnParser.PrepareMdx(PivotAxisIndex.AxisIndexColumn, False)
    End Sub

End Class
End Namespace
