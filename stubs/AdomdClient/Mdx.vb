' Stand-in for Analysis Services' MDX engine: a small parser and evaluator of the queries the program
' builds, over the fact rows of the cube file. It knows SELECT ... ON COLUMNS/ROWS/AXIS(n) FROM [Cube]
' or FROM ( subselect: SELECT set ON 0 FROM ... ), WHERE (slicer), WITH MEMBER (a formula over the
' cells; its properties skipped) and WITH SET,
' NON EMPTY, DIMENSION PROPERTIES (skipped: members carry their level's properties), CELL PROPERTIES
' (properties beyond value, formatted value and format string come back empty), sets in braces,
' tuples, members by unique name or path, .Members/.AllMembers/.Children/.Parent/.FirstChild/
' .LastChild/.Siblings/.DefaultMember/.CurrentMember/.PrevMember/.NextMember/.Lag/.Lead/.Item(n), ranges (a:b),
' CrossJoin or *, Generate, Filter and IIf (comparisons, IS, AND/OR/NOT, + - * /, NULL,
' .Name/.Caption/.UniqueName/.Properties("...")) and the functions listed in Call.
' A cell is the sum of the chosen measure over the fact rows under every coordinate member.
' Anything else raises AdomdErrorResponseException.
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Microsoft.AnalysisServices.AdomdClient

    Friend NotInheritable Class MdxQuery

        Private Enum Kind
            Name
            Key
            Word
            Str
            Num
            Sym
            [End]
        End Enum

        Private Structure Token
            Public Kind As Kind
            Public Text As String
        End Structure

        Private ReadOnly Database As CubeDatabase
        Private Tokens As List(Of Token)
        Private Pos As Integer
        Private Cube As CubeDef
        Private ReadOnly Names As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private Slicer As New List(Of Member())
        ''' <summary>The current member of each hierarchy that Generate iterates.</summary>
        Private Current As New Dictionary(Of Hierarchy, Member)
        ''' <summary>The formula of each calculated member that WITH defines.</summary>
        Private ReadOnly Formulas As New Dictionary(Of Member, List(Of Token))
        ''' <summary>The sets that WITH defines, taken under the slicer.</summary>
        Private ReadOnly Sets As New Dictionary(Of String, List(Of Token))
        ''' <summary>The sets of the subselects (FROM ( SELECT set ON 0 FROM ... )): a fact row counts only under a tuple of each.</summary>
        Private ReadOnly Subcubes As New List(Of List(Of Member()))
        ''' <summary>Where the query goes on after its FROM clause (the cube's name or the subselect's closing parenthesis).</summary>
        Private AfterFrom As Integer

        Friend Sub New(database As CubeDatabase, text As String, parameters As AdomdParameterCollection)
            Me.Database = database
            ' Each parameter is spliced into the query text as a literal before tokenizing: a
            ' string is quoted with its inner quotes doubled, and any other value is written in
            ' the invariant culture. ADOMD.NET instead sends parameters to the server alongside
            ' the statement.
            For Each p In parameters
                Dim value = If(TypeOf p.Value Is String, """" & CStr(p.Value).Replace("""", """""") & """",
                               Convert.ToString(p.Value, CultureInfo.InvariantCulture))
                text = Regex.Replace(text, "@" & Regex.Escape(p.ParameterName.TrimStart("@"c)) & "\b", value.Replace("$", "$$"))
            Next
            Tokens = Tokenize(text)
        End Sub

        Private Shared Sub Fail(what As String)
            Throw New AdomdErrorResponseException("The Analysis Services stand-in can't evaluate this query: " & what & ".")
        End Sub

#Region " Tokens "
        Private Shared Function Tokenize(text As String) As List(Of Token)
            Dim result As New List(Of Token)
            Dim i = 0
            While i < text.Length
                Dim c = text(i)
                If Char.IsWhiteSpace(c) Then
                    i += 1
                ElseIf text.Substring(i).StartsWith("--") OrElse text.Substring(i).StartsWith("//") Then
                    While i < text.Length AndAlso text(i) <> vbLf
                        i += 1
                    End While
                ElseIf text.Substring(i).StartsWith("/*") Then
                    Dim close = text.IndexOf("*/", i + 2)
                    i = If(close < 0, text.Length, close + 2)
                ElseIf c = "["c OrElse (c = "&"c AndAlso i + 1 < text.Length AndAlso text(i + 1) = "["c) Then
                    Dim isKey = c = "&"c
                    If isKey Then i += 1
                    Dim sb As New Text.StringBuilder()
                    i += 1
                    While i < text.Length
                        If text(i) = "]"c Then
                            If i + 1 < text.Length AndAlso text(i + 1) = "]"c Then
                                sb.Append("]"c)
                                i += 1
                            Else
                                Exit While
                            End If
                        Else
                            sb.Append(text(i))
                        End If
                        i += 1
                    End While
                    If i >= text.Length Then Fail("a name in brackets is not closed")
                    i += 1
                    result.Add(New Token With {.Kind = If(isKey, Kind.Key, Kind.Name), .Text = sb.ToString()})
                ElseIf c = """"c OrElse c = "'"c Then
                    Dim sb As New Text.StringBuilder()
                    i += 1
                    While i < text.Length AndAlso Not (text(i) = c AndAlso Not (i + 1 < text.Length AndAlso text(i + 1) = c))
                        If text(i) = c Then i += 1
                        sb.Append(text(i))
                        i += 1
                    End While
                    i += 1
                    result.Add(New Token With {.Kind = Kind.Str, .Text = sb.ToString()})
                ElseIf Char.IsDigit(c) Then
                    Dim start = i
                    While i < text.Length AndAlso (Char.IsDigit(text(i)) OrElse text(i) = "."c)
                        i += 1
                    End While
                    result.Add(New Token With {.Kind = Kind.Num, .Text = text.Substring(start, i - start)})
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    Dim start = i
                    While i < text.Length AndAlso (Char.IsLetterOrDigit(text(i)) OrElse text(i) = "_"c OrElse text(i) = "$"c)
                        i += 1
                    End While
                    result.Add(New Token With {.Kind = Kind.Word, .Text = text.Substring(start, i - start)})
                Else
                    result.Add(New Token With {.Kind = Kind.Sym, .Text = c})
                    i += 1
                End If
            End While
            result.Add(New Token With {.Kind = Kind.End, .Text = ""})
            Return result
        End Function

        Private ReadOnly Property Peek(Optional ahead As Integer = 0) As Token
            Get
                Return Tokens(Math.Min(Pos + ahead, Tokens.Count - 1))
            End Get
        End Property

        Private Function IsWord(word As String, Optional ahead As Integer = 0) As Boolean
            Return Peek(ahead).Kind = Kind.Word AndAlso String.Equals(Peek(ahead).Text, word, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Function IsSym(sym As String) As Boolean
            Return Peek.Kind = Kind.Sym AndAlso Peek.Text = sym
        End Function

        Private Function Accept(text As String) As Boolean
            If IsWord(text) OrElse IsSym(text) Then
                Pos += 1
                Return True
            End If
            Return False
        End Function

        Private Sub Expect(text As String)
            If Not Accept(text) Then Fail("'" & text & "' expected where '" & Peek.Text & "' stands")
        End Sub
#End Region

#Region " Query "
        Friend Function Execute() As CellSet
            ' A DAX query or a DRILLTHROUGH statement is refused here. Analysis Services answers
            ' both through the same command.
            If IsWord("EVALUATE") OrElse IsWord("DEFINE") Then Fail("it evaluates MDX only, not DAX")
            If IsWord("DRILLTHROUGH") Then Fail("DRILLTHROUGH is not supported")
            Dim definitions = -1
            If Accept("WITH") Then
                definitions = Pos
                SkipExpression(False)
            End If
            Expect("SELECT")
            Dim start = Pos
            ' The cube, WITH's definitions and the slicer come first: the axes' names resolve in the
            ' cube, their values (TopCount, NON EMPTY...) are taken under the slicer.
            FindCube()
            If definitions >= 0 Then
                Pos = definitions
                Define()
            End If
            Pos = AfterFrom
            If Accept("WHERE") Then Slicer = ToSet(ParsePrimary())
            If Slicer.Count = 0 Then Slicer.Add(New Member() {})
            Dim query = Tokens, afterSlicer = Pos
            For Each definition In Sets
                Tokens = definition.Value
                Pos = 0
                Names(definition.Key) = ParseSet()
            Next
            Tokens = query
            Pos = afterSlicer
            Dim asked As New List(Of String)
            If Accept("CELL") Then
                Expect("PROPERTIES")
                Do
                    asked.Add(Peek.Text)
                    Pos += 1
                Loop While Accept(",")
            End If
            Accept(";")
            If Peek.Kind <> Kind.End Then Fail("unexpected '" & Peek.Text & "'")
            Pos = start
            Dim axes As New SortedDictionary(Of Integer, List(Of Member()))
            Dim nonEmpty As New HashSet(Of Integer)
            If Not IsWord("FROM") Then
                Do
                    Dim isNonEmpty = Accept("NON")
                    If isNonEmpty Then Expect("EMPTY")
                    Dim tuples = ParseSet()
                    If Accept("DIMENSION") OrElse IsWord("PROPERTIES") Then
                        Expect("PROPERTIES")
                        ' The stand-in's members carry their properties anyway: the names are skipped.
                        While Peek.Kind = Kind.Name OrElse Peek.Kind = Kind.Key OrElse (Peek.Kind = Kind.Word AndAlso Not IsWord("ON")) OrElse IsSym(".") OrElse IsSym(",")
                            Pos += 1
                        End While
                    End If
                    Expect("ON")
                    Dim number = AxisNumber()
                    If axes.ContainsKey(number) Then Fail("axis " & number & " is given twice")
                    axes(number) = tuples
                    If isNonEmpty Then nonEmpty.Add(number)
                Loop While Accept(",")
            End If
            Expect("FROM")
            If axes.Count > 0 AndAlso axes.Keys.Last() <> axes.Count - 1 Then Fail("the axes must be numbered from 0 without a gap")

            Dim lists = axes.Values.ToList()
            For Each number In nonEmpty
                lists(number) = lists(number).Where(Function(t) AnyValue(lists, number, t)).ToList()
            Next
            Return Build(lists, asked)
        End Function

        ''' <summary>Finds the FROM clause and the cube it names, and returns the index of FROM.</summary>
        Private Function FindCube() As Integer
            Dim depth = 0
            For i = Pos To Tokens.Count - 2
                Dim t = Tokens(i)
                If t.Kind = Kind.Sym AndAlso "({".Contains(t.Text) Then depth += 1
                If t.Kind = Kind.Sym AndAlso ")}".Contains(t.Text) Then depth -= 1
                If depth = 0 AndAlso t.Kind = Kind.Word AndAlso t.Text.Equals("FROM", StringComparison.OrdinalIgnoreCase) Then
                    If Tokens(i + 1).Kind = Kind.Sym AndAlso Tokens(i + 1).Text = "(" Then Return Subselect(i)
                    Cube = Database.Cubes.FirstOrDefault(Function(c) c.Name.Equals(Tokens(i + 1).Text, StringComparison.OrdinalIgnoreCase))
                    If Cube Is Nothing Then Throw New AdomdErrorResponseException("The cube '" & Tokens(i + 1).Text & "' either does not exist or has not been processed.")
                    For Each d In Cube.DimensionList
                        Names(d.UniqueName) = d
                        For Each h In d.HierarchyList
                            Names(h.UniqueName) = h
                            h.LevelList.ForEach(Sub(l) Names(l.UniqueName) = l)
                            h.MemberList.ForEach(Sub(m) Names(m.UniqueName) = m)
                        Next
                    Next
                    Cube.NamedSetList.ForEach(Sub(s) Names(s.UniqueName) = s)
                    If Tokens(i + 1).Kind <> Kind.Name AndAlso Tokens(i + 1).Kind <> Kind.Word Then Fail("FROM must name a cube")
                    AfterFrom = i + 2
                    Return i
                End If
            Next
            Fail("FROM is missing")
            Return -1
        End Function

        ''' <summary>
        ''' A subselect after the FROM at that index: its own FROM (a cube or another subselect) is found first, then its
        ''' set on axis 0 joins the subcubes; the query goes on after its closing parenthesis.
        ''' </summary>
        Private Function Subselect(from As Integer) As Integer
            Dim close = from + 1, depth = 0
            Do
                If Tokens(close).Kind = Kind.End Then Fail("a subselect is not closed")
                If Tokens(close).Kind = Kind.Sym AndAlso "({".Contains(Tokens(close).Text) Then depth += 1
                If Tokens(close).Kind = Kind.Sym AndAlso ")}".Contains(Tokens(close).Text) Then depth -= 1
                If depth = 0 Then Exit Do
                close += 1
            Loop
            Pos = from + 2
            Expect("SELECT")
            Dim start = Pos
            FindCube()
            Pos = start
            If Accept("NON") Then Expect("EMPTY")
            Dim subcube = ParseSet()
            Expect("ON")
            If AxisNumber() <> 0 Then Fail("a subselect takes axis 0 only")
            Subcubes.Add(subcube)
            AfterFrom = close + 1
            Return from
        End Function

        Private Function AxisNumber() As Integer
            Dim names = {"COLUMNS", "ROWS", "PAGES", "SECTIONS", "CHAPTERS"}
            For i = 0 To names.Length - 1
                If Accept(names(i)) Then Return i
            Next
            If Accept("AXIS") Then
                Expect("(")
                Dim n = AxisNumber()
                Expect(")")
                Return n
            End If
            If Peek.Kind = Kind.Num Then
                Pos += 1
                Return CInt(Tokens(Pos - 1).Text)
            End If
            Fail("an axis name expected")
            Return -1
        End Function
#End Region

#Region " Definitions "
        ''' <summary>WITH's MEMBER and SET definitions, up to SELECT: a member's formula is kept for its
        ''' cells, a set's for the slicer.</summary>
        Private Sub Define()
            Do
                Dim isMember = Accept("MEMBER")
                If Not isMember AndAlso Not Accept("SET") Then Exit Do
                Dim parts As New List(Of String)
                Do
                    parts.Add(Segment(Peek))
                    Pos += 1
                Loop While Accept(".")
                Dim name = String.Join(".", parts)
                Expect("AS")
                Dim formula As List(Of Token)
                If Peek.Kind = Kind.Str Then
                    formula = Tokenize(Peek.Text)
                    Pos += 1
                Else
                    Dim first = Pos
                    SkipExpression(True)
                    formula = Tokens.GetRange(first, Pos - first)
                    formula.Add(New Token With {.Kind = Kind.End, .Text = ""})
                End If
                While Accept(",") ' SOLVE_ORDER, FORMAT_STRING and the other properties
                    SkipExpression(True)
                End While
                If isMember Then
                    Names(name) = Calculated(parts, name, formula)
                Else
                    Sets(name) = formula
                End If
            Loop
            If Not IsWord("SELECT") Then Fail("MEMBER or SET expected where '" & Peek.Text & "' stands")
        End Sub

        ''' <summary>A member under the longest known part of its name: a child of a member, else on the
        ''' first level of a hierarchy or of a dimension's first hierarchy.</summary>
        Private Function Calculated(parts As List(Of String), name As String, formula As List(Of Token)) As Member
            Dim parent As Object = Nothing
            For n = parts.Count - 1 To 1 Step -1
                If Names.TryGetValue(String.Join(".", parts.Take(n)), parent) Then Exit For
            Next
            If TypeOf parent Is Dimension Then parent = DirectCast(parent, Dimension).HierarchyList(0)
            Dim member As New Member With {.mName = parts.Last().Trim("["c, "]"c), .mUniqueName = name, .Key = name, .IsFormula = True}
            If TypeOf parent Is Member Then
                member.ParentMember = DirectCast(parent, Member)
                Dim levels = member.ParentMember.Hierarchy.LevelList
                member.Level = levels(Math.Min(levels.IndexOf(member.ParentMember.Level) + 1, levels.Count - 1))
            ElseIf TypeOf parent Is Hierarchy Then
                member.Level = DirectCast(parent, Hierarchy).LevelList(0)
            Else
                Fail("the calculated member " & name & " names no hierarchy of the cube")
            End If
            Formulas(member) = formula
            Return member
        End Function

        ''' <summary>Steps over an expression to the next comma, MEMBER, SET or SELECT outside brackets
        ''' (with stopAtComma False, to SELECT only).</summary>
        Private Sub SkipExpression(stopAtComma As Boolean)
            Dim depth = 0
            While Peek.Kind <> Kind.End AndAlso Not (depth = 0 AndAlso (IsWord("SELECT") OrElse
                    (stopAtComma AndAlso (IsSym(",") OrElse IsWord("MEMBER") OrElse IsWord("SET")))))
                If IsSym("(") OrElse IsSym("{") Then depth += 1
                If IsSym(")") OrElse IsSym("}") Then depth -= 1
                Pos += 1
            End While
        End Sub

        ''' <summary>A calculated member's cell: its formula under the other coordinates.</summary>
        Private Function Calculate(member As Member, others As IEnumerable(Of Member)) As Object
            Dim saved = Tokens, savedPos = Pos, savedCurrent = Current
            Current = New Dictionary(Of Hierarchy, Member)
            For Each m In others
                Current(m.Hierarchy) = m
            Next
            Tokens = Formulas(member)
            Pos = 0
            Try
                Dim result = ValueOf(ParseCondition())
                If Peek.Kind <> Kind.End Then Fail("unexpected '" & Peek.Text & "' in the formula of " & member.UniqueName)
                Return result
            Finally
                Tokens = saved
                Pos = savedPos
                Current = savedCurrent
            End Try
        End Function

        ''' <summary>Sum, Aggregate, Avg, Min, Max and StdDev (of a sample) of the set's non-empty cells (Nothing
        ''' when all are empty), each under the current members and the expression's (or of a numeric expression's
        ''' values, one for each tuple); Count of its tuples.</summary>
        Private Function Summary(name As String, args As List(Of Object)) As Object
            Dim tuples = ToSet(args(0))
            Dim expression = If(args.Count > 1 AndAlso Not TypeOf args(1) Is String AndAlso Not TypeOf args(1) Is List(Of Object), ToSet(args(1)).FirstOrDefault(), Nothing)
            Dim values = If(TypeOf args(1 Mod args.Count) Is List(Of Object), DirectCast(args(1), List(Of Object)),
                tuples.Select(Function(t) ValueOf(New List(Of Member()) From {t.Concat(If(expression, New Member() {})).ToArray()}))).
                Where(Function(v) v IsNot Nothing).Select(Function(v) CDbl(v)).ToList()
            If name = "COUNT" Then Return CDbl(If(args.Count > 1 AndAlso Equals(args(1), "EXCLUDEEMPTY"), values.Count, tuples.Count))
            If values.Count = 0 Then Return Nothing
            Select Case name
                Case "AVG" : Return values.Average()
                Case "MIN" : Return values.Min()
                Case "MAX" : Return values.Max()
                Case "STDDEV", "STDEV" : Return If(values.Count < 2, Nothing, Math.Sqrt(values.Sum(Function(v) (v - values.Average()) ^ 2) / (values.Count - 1)))
                ' AGGREGATE always sums here, whatever the measure. Analysis Services applies the
                ' measure's own aggregation function.
                Case Else : Return values.Sum()
            End Select
        End Function
#End Region

#Region " Cells "
        ''' <summary>The sum of the coordinates' measure (else the first) over the fact rows under every
        ''' other coordinate member, over each slicer tuple; Nothing when no fact row lies there.</summary>
        Private Function CellValue(coordinates As IEnumerable(Of Member)) As Object
            Dim total = 0.0, found = False
            For Each slice In Slicer
                ' A coordinate's hierarchy takes no slicer member: a calculated slicer member's formula
                ' reads its cells under the members it names.
                Dim all = coordinates.Concat(slice.Where(Function(s) Not coordinates.Any(Function(c) c.Hierarchy Is s.Hierarchy))).ToList()
                Dim formula = all.FirstOrDefault(Function(m) Formulas.ContainsKey(m))
                If formula IsNot Nothing Then
                    Dim calculatedValue = Calculate(formula, all.Where(Function(m) m IsNot formula))
                    If calculatedValue IsNot Nothing Then
                        total += CDbl(calculatedValue)
                        found = True
                    End If
                    Continue For
                End If
                Dim measureMember = all.LastOrDefault(Function(m) m.Measure IsNot Nothing)
                Dim measure = If(measureMember Is Nothing, Cube.MeasureList(0), measureMember.Measure)
                Dim filters = all.Where(Function(m) m.Measure Is Nothing).ToList()
                For Each row In Cube.Facts
                    Dim value As Double
                    If row.Values.TryGetValue(measure, value) AndAlso
                        filters.All(Function(m) m.LeafKeys.Contains(row.Keys(m.Hierarchy.Dimension))) AndAlso
                        Subcubes.All(Function(c) c.Any(Function(t) t.All(Function(m) m.Measure IsNot Nothing OrElse m.LeafKeys.Contains(row.Keys(m.Hierarchy.Dimension))))) Then
                        total += value
                        found = True
                    End If
                Next
            Next
            Return If(found, CObj(total), Nothing)
        End Function

        ''' <summary>Whether a tuple of one axis has a value against some position of the other axes.</summary>
        Private Function AnyValue(lists As List(Of List(Of Member())), axis As Integer, tuple As Member()) As Boolean
            Dim others = lists.Where(Function(l, i) i <> axis).ToList()
            For Each combination In Combine(others)
                If CellValue(tuple.Concat(combination)) IsNot Nothing Then Return True
            Next
            Return False
        End Function

        ''' <summary>Every combination of one tuple an axis, the first axis varying fastest.</summary>
        Private Shared Iterator Function Combine(lists As List(Of List(Of Member()))) As IEnumerable(Of Member())
            If lists.Count = 0 Then
                Yield New Member() {}
                Return
            End If
            For Each rest In Combine(lists.Skip(1).ToList())
                For Each t In lists(0)
                    Yield t.Concat(rest).ToArray()
                Next
            Next
        End Function

        Private Function Build(lists As List(Of List(Of Member())), asked As List(Of String)) As CellSet
            Dim axes As New List(Of Axis)
            For i = 0 To lists.Count - 1
                axes.Add(New Axis("Axis" & i, HierarchiesOf(lists(i)), lists(i)))
            Next
            Dim cells As New List(Of Cell)
            For Each coordinates In Combine(lists)
                Dim value = CellValue(coordinates)
                Dim measureMember = coordinates.Concat(Slicer(0)).LastOrDefault(Function(m) m.Measure IsNot Nothing)
                Dim measure = If(measureMember Is Nothing, Cube.MeasureList(0), measureMember.Measure)
                cells.Add(New Cell(cells.Count, value, measure.Format, asked, coordinates))
            Next
            ' The filter axis holds the slicer and the default member of every hierarchy on no axis.
            Dim used = New HashSet(Of Hierarchy)(lists.SelectMany(Function(l) HierarchiesOf(l)).Concat(Slicer(0).Select(Function(m) m.Hierarchy)))
            Dim filter = Slicer.Select(Function(t) t.Concat(Cube.AllHierarchies().Where(Function(h) Not used.Contains(h)).Select(Function(h) h.Root)).ToArray()).ToList()
            Return New CellSet(Cube, axes, New Axis("SlicerAxis", HierarchiesOf(filter), filter), cells)
        End Function

        Private Shared Function HierarchiesOf(tuples As List(Of Member())) As List(Of Hierarchy)
            If tuples.Count = 0 Then Return New List(Of Hierarchy)
            Return tuples(0).Select(Function(m) m.Hierarchy).ToList()
        End Function

        ''' <summary>The cell set as a table: a column of captions for each hierarchy on the rows, then a
        ''' column for each column position named by its members' unique names.</summary>
        Friend Shared Function Flatten(cells As CellSet) As DataTable
            Dim table As New DataTable("Result")
            Dim columns = If(cells.Axes.Count > 0, cells.Axes(0).Set.Tuples.List, New List(Of Tuple) From {New Tuple(New Member() {})})
            Dim rows = If(cells.Axes.Count > 1, cells.Axes(1).Set.Tuples.List, New List(Of Tuple) From {New Tuple(New Member() {})})
            Dim rowHierarchies = If(cells.Axes.Count > 1, cells.Axes(1).Set.Hierarchies.List, New List(Of Hierarchy))
            For Each h In rowHierarchies
                ' Row headers get one caption column per hierarchy, named after the hierarchy's
                ' unique name. The flattened rowset of Analysis Services gives one column per
                ' level, named after the level's unique name.
                table.Columns.Add(h.UniqueName & ".[MEMBER_CAPTION]", GetType(String))
            Next
            For Each c In columns
                Dim name = String.Join(".", c.Members.List.Select(Function(m) m.UniqueName))
                table.Columns.Add(If(name = "", "Value", name), GetType(Double))
            Next
            For r = 0 To rows.Count - 1
                Dim values As New List(Of Object)(rows(r).Members.List.Select(Function(m) CObj(m.Caption)))
                For c = 0 To columns.Count - 1
                    Dim value = cells.Cells(c + r * columns.Count).Value
                    values.Add(If(value, DBNull.Value))
                Next
                table.Rows.Add(values.ToArray())
            Next
            Return table
        End Function
#End Region

#Region " Sets "
        Private Function ParseSet() As List(Of Member())
            Dim result = ToSet(ParseRange())
            Do
                If Accept("*") Then
                    result = CrossJoin(result, ToSet(ParseRange()))
                ElseIf Accept("+") Then
                    result = result.Concat(ToSet(ParseRange())).ToList()
                ElseIf Accept("-") Then
                    Dim removed = ToSet(ParseRange()).Select(AddressOf Key).ToList()
                    result = result.Where(Function(t) Not removed.Contains(Key(t))).ToList()
                Else
                    Return result
                End If
            Loop
        End Function

        Private Function ParseRange() As Object
            Dim first = ParsePrimary()
            If Not Accept(":") Then Return first
            Dim a = ToMember(first), b = ToMember(ParsePrimary())
            Dim peers = a.Hierarchy.MemberList.Where(Function(m) m.Level Is a.Level).ToList()
            Dim i = peers.IndexOf(a), j = peers.IndexOf(b)
            If j < 0 Then Fail("a range must join two members of one level")
            Return peers.Skip(Math.Min(i, j)).Take(Math.Abs(j - i) + 1).Select(Function(m) New Member() {m}).ToList()
        End Function

        Private Function ParsePrimary() As Object
            Dim result As Object
            If Accept("{") Then
                Dim items As New List(Of Member())
                If Not IsSym("}") Then
                    Do
                        items.AddRange(ParseSet())
                    Loop While Accept(",")
                End If
                Expect("}")
                result = items
            ElseIf Accept("(") Then
                Dim parts As New List(Of Object) From {ParseSet()}
                While Accept(",")
                    parts.Add(ParseSet())
                End While
                Expect(")")
                result = parts(0)
                For i = 1 To parts.Count - 1
                    result = CrossJoin(DirectCast(result, List(Of Member())), DirectCast(parts(i), List(Of Member())))
                Next
            ElseIf Peek.Kind = Kind.Str Then
                Pos += 1
                result = Tokens(Pos - 1).Text
            ElseIf Peek.Kind = Kind.Num OrElse (IsSym("-") AndAlso Peek(1).Kind = Kind.Num) Then
                Dim negative = Accept("-")
                Pos += 1
                result = If(negative, -1, 1) * Double.Parse(Tokens(Pos - 1).Text, CultureInfo.InvariantCulture)
            ElseIf IsWord("IIF") AndAlso Peek(1).Text = "(" Then
                Pos += 2
                Dim test = Truth(ParseCondition())
                Expect(",")
                Dim yes = ParseCondition()
                Expect(",")
                Dim no = ParseCondition()
                Expect(")")
                result = If(test, yes, no)
            ElseIf IsWord("GENERATE") AndAlso Peek(1).Text = "(" Then
                Pos += 2
                result = Generate()
            ElseIf IsWord("FILTER") AndAlso Peek(1).Text = "(" Then
                Pos += 2
                result = Filter()
            ElseIf Peek.Kind = Kind.Word AndAlso Peek(1).Kind = Kind.Sym AndAlso Peek(1).Text = "(" Then
                Dim name = Peek.Text.ToUpperInvariant()
                Pos += 2
                Dim args As New List(Of Object)
                If Not IsSym(")") Then
                    Do
                        If Peek.Kind = Kind.Word AndAlso (Peek(1).Text = ")" OrElse Peek(1).Text = ",") AndAlso Not Names.ContainsKey("[" & Peek.Text & "]") Then
                            args.Add(Peek.Text.ToUpperInvariant()) ' a flag such as SELF_AND_AFTER or RECURSIVE
                            Pos += 1
                        Else
                            Dim argStart = Pos
                            args.Add(ParseArgument())
                            ' A summary's numeric expression (such as a difference of two measures, not a member
                            ' or tuple) is evaluated for each tuple of its set, the tuple's members being the
                            ' current ones.
                            If args.Count = 2 AndAlso {"SUM", "AGGREGATE", "AVG", "MIN", "MAX", "STDDEV", "STDEV"}.Contains(name) AndAlso IsNumeric(argStart) Then
                                Pos = argStart
                                args(1) = ForEachTuple(ToSet(args(0)), Function() ValueOf(ParseCondition()))
                            End If
                        End If
                    Loop While Accept(",")
                End If
                Expect(")")
                result = [Call](name, args)
            Else
                result = ParsePath()
            End If
            Return Suffixes(result)
        End Function

        ''' <summary>Whether the argument at the position reads as a number (an arithmetic expression), not a member,
        ''' tuple or set; the position is kept.</summary>
        Private Function IsNumeric(start As Integer) As Boolean
            Dim saved = Pos
            Try
                Pos = start
                Dim value = ParseCondition()
                Return (value Is Nothing OrElse TypeOf value Is Double) AndAlso (IsSym(",") OrElse IsSym(")"))
            Catch ex As AdomdErrorResponseException
                Return False
            Finally
                Pos = saved
            End Try
        End Function

        ''' <summary>Generate(set, expression [, ALL]): the expression evaluated once for each tuple of
        ''' the set, with .CurrentMember standing for the tuple's members; repeats dropped without ALL.</summary>
        Private Function Generate() As List(Of Member())
            Dim source = ToSet(ParseArgument())
            Expect(",")
            Dim result = ForEachTuple(source, Function() ToSet(ParseArgument())).SelectMany(Function(s) s).ToList()
            Dim all = Accept(",") AndAlso Accept("ALL")
            Expect(")")
            Return If(all, result, result.GroupBy(AddressOf Key).Select(Function(g) g.First()).ToList())
        End Function

        ''' <summary>Filter(set, condition): the tuples for which the condition holds.</summary>
        Private Function Filter() As List(Of Member())
            Dim source = ToSet(ParseArgument())
            Expect(",")
            Dim holds = ForEachTuple(source, Function() Truth(ParseCondition()))
            Expect(")")
            Return source.Where(Function(t, i) holds(i)).ToList()
        End Function

        ''' <summary>Reads the argument at Pos once for each tuple, its members being the current
        ''' members, then steps over the argument.</summary>
        Private Function ForEachTuple(Of T)(source As List(Of Member()), read As Func(Of T)) As List(Of T)
            Dim start = Pos
            Dim saved = Current
            Dim results As New List(Of T)
            For Each tuple In source
                Current = New Dictionary(Of Hierarchy, Member)(saved)
                For Each m In tuple
                    Current(m.Hierarchy) = m
                Next
                Pos = start
                results.Add(read())
            Next
            Current = saved
            Pos = start
            Dim depth = 0
            While depth > 0 OrElse Not (IsSym(",") OrElse IsSym(")"))
                If Peek.Kind = Kind.End Then Fail("a function is not closed")
                If IsSym("(") OrElse IsSym("{") Then depth += 1
                If IsSym(")") OrElse IsSym("}") Then depth -= 1
                Pos += 1
            End While
            Return results
        End Function

#Region " Conditions "
        Private Function ParseCondition() As Object
            Dim result = ParseAnd()
            While Accept("OR")
                Dim other = ParseAnd()
                result = Truth(result) OrElse Truth(other)
            End While
            Return result
        End Function

        Private Function ParseAnd() As Object
            Dim result = ParseNot()
            While Accept("AND")
                Dim other = ParseNot()
                result = Truth(result) AndAlso Truth(other)
            End While
            Return result
        End Function

        Private Function ParseNot() As Object
            If Accept("NOT") Then Return Not Truth(ParseNot())
            Dim left = ParseSum()
            For Each op In {"<=", ">=", "<>", "=", "<", ">", "IS"}
                If (op = "IS" AndAlso IsWord(op)) OrElse (op.Length = 2 AndAlso IsSym(op(0)) AndAlso Peek(1).Text = op(1)) OrElse (op.Length = 1 AndAlso IsSym(op)) Then
                    Pos += If(op.Length = 2 AndAlso op <> "IS", 2, 1)
                    Dim right = ParseSum()
                    If op = "IS" Then Return ToMember(left).UniqueName = ToMember(right).UniqueName
                    Dim order As Integer
                    If TypeOf left Is String OrElse TypeOf right Is String Then
                        order = String.Compare(Convert.ToString(left), Convert.ToString(right), StringComparison.OrdinalIgnoreCase)
                    Else
                        order = NumberOf(left).CompareTo(NumberOf(right))
                    End If
                    Select Case op
                        Case "=" : Return order = 0
                        Case "<>" : Return order <> 0
                        Case "<" : Return order < 0
                        Case ">" : Return order > 0
                        Case "<=" : Return order <= 0
                        Case Else : Return order >= 0
                    End Select
                End If
            Next
            Return left
        End Function

        Private Function ParseSum() As Object
            Dim result = ParseProduct()
            While IsSym("+") OrElse IsSym("-")
                Dim plus = Accept("+")
                If Not plus Then Pos += 1
                Dim other = NumberOf(ParseProduct())
                ' Both operands go through NumberOf, so an empty cell counts as 0 and two empty
                ' operands give 0 here. Analysis Services keeps the result of adding two empty
                ' values empty.
                result = NumberOf(result) + If(plus, other, -other)
            End While
            Return result
        End Function

        Private Function ParseProduct() As Object
            Dim result = ParseFactor()
            While IsSym("*") OrElse IsSym("/")
                Dim times = Accept("*")
                If Not times Then Pos += 1
                Dim other = NumberOf(ParseFactor())
                result = If(times, NumberOf(result) * other, NumberOf(result) / other)
            End While
            Return result
        End Function

        ''' <summary>A number, a string, a condition in parentheses, or a member or tuple standing for
        ''' the value of its cell under the current members.</summary>
        Private Function ParseFactor() As Object
            If Accept("-") Then Return -NumberOf(ParseFactor())
            If Accept("NULL") Then Return Nothing
            If IsSym("(") Then
                Dim start = Pos
                Pos += 1
                Dim inner = ParseCondition()
                If Accept(")") Then Return inner
                Pos = start
            End If
            Return ParsePrimary()
        End Function

        Private Shared Function Truth(value As Object) As Boolean
            If TypeOf value Is Boolean Then Return CBool(value)
            Fail("a condition expected")
            Return False
        End Function

        ''' <summary>A number as it is; a member or tuple as its cell's value under the current members,
        ''' an empty cell counting 0.</summary>
        Private Function NumberOf(value As Object) As Double
            Dim cell = ValueOf(value)
            Return If(cell Is Nothing, 0, CDbl(cell))
        End Function

        ''' <summary>A number as it is; a member or tuple as its cell's value under the current members,
        ''' Nothing when the cell is empty.</summary>
        Private Function ValueOf(value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is Double Then Return value
            If TypeOf value Is Boolean OrElse TypeOf value Is String Then Fail("a number expected")
            Dim members = ToSet(value).FirstOrDefault()
            If members Is Nothing Then Return Nothing
            Return CellValue(Current.Where(Function(c) Not members.Any(Function(m) m.Hierarchy Is c.Key)).Select(Function(c) c.Value).Concat(members))
        End Function
#End Region

        Private Function ParseArgument() As Object
            Dim start = Pos
            Dim one = ParseRange()
            If IsSym(",") OrElse IsSym(")") Then Return one
            Pos = start
            Return ParseSet()
        End Function

        ''' <summary>A dotted name: the longest known unique name, then children, levels or members by name.</summary>
        Private Function ParsePath() As Object
            If Peek.Kind <> Kind.Name AndAlso Peek.Kind <> Kind.Word AndAlso Peek.Kind <> Kind.Key Then Fail("a name expected where '" & Peek.Text & "' stands")
            Dim text = Segment(Peek)
            Dim current As Object = Nothing
            Names.TryGetValue(text, current)
            Pos += 1
            While IsSym(".") AndAlso (Peek(1).Kind = Kind.Name OrElse Peek(1).Kind = Kind.Key OrElse (Peek(1).Kind = Kind.Word AndAlso Not IsFunction(Peek(1).Text)))
                Dim part = Peek(1)
                text &= "." & Segment(part)
                Dim found As Object = Nothing
                If Names.TryGetValue(text, found) Then
                    current = found
                ElseIf current IsNot Nothing Then
                    current = Navigate(current, part)
                    If current Is Nothing Then Fail("no object '" & text & "' in the cube")
                End If
                Pos += 2
            End While
            If current Is Nothing Then Fail("no object '" & text & "' in the cube")
            Return current
        End Function

        Private Shared Function Segment(t As Token) As String
            Return If(t.Kind = Kind.Key, "&", "") & If(t.Kind = Kind.Word, "[" & t.Text & "]", CubeStore.Bracket(t.Text))
        End Function

        Private Shared Function IsFunction(word As String) As Boolean
            Return {"MEMBERS", "ALLMEMBERS", "CHILDREN", "PARENT", "FIRSTCHILD", "LASTCHILD", "SIBLINGS", "DEFAULTMEMBER",
                    "CURRENTMEMBER", "PREVMEMBER", "NEXTMEMBER", "FIRSTSIBLING", "LASTSIBLING", "LEVEL", "HIERARCHY", "DIMENSION", "ITEM",
                    "NAME", "CAPTION", "UNIQUENAME", "PROPERTIES", "LAG", "LEAD"}.Contains(word.ToUpperInvariant())
        End Function

        Private Shared Function Matches(m As Member, part As Token) As Boolean
            Return If(part.Kind = Kind.Key, String.Equals(m.Key, part.Text, StringComparison.OrdinalIgnoreCase),
                      String.Equals(m.Name, part.Text, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(m.Key, part.Text, StringComparison.OrdinalIgnoreCase))
        End Function

        Private Shared Function Navigate(current As Object, part As Token) As Object
            If TypeOf current Is Dimension Then
                Return DirectCast(current, Dimension).HierarchyList.FirstOrDefault(Function(h) h.Name.Equals(part.Text, StringComparison.OrdinalIgnoreCase))
            ElseIf TypeOf current Is Hierarchy Then
                Dim h = DirectCast(current, Hierarchy)
                Dim level = h.LevelList.FirstOrDefault(Function(l) part.Kind <> Kind.Key AndAlso l.Name.Equals(part.Text, StringComparison.OrdinalIgnoreCase))
                Return If(CObj(level), h.MemberList.FirstOrDefault(Function(m) Matches(m, part)))
            ElseIf TypeOf current Is Level Then
                Dim l = DirectCast(current, Level)
                Return l.Hierarchy.MemberList.FirstOrDefault(Function(m) m.Level Is l AndAlso Matches(m, part))
            ElseIf TypeOf current Is Member Then
                Return DirectCast(current, Member).Kids.FirstOrDefault(Function(m) Matches(m, part))
            End If
            Return Nothing
        End Function

        ''' <summary>.Members, .Children and the other navigations after an object.</summary>
        Private Function Suffixes(current As Object) As Object
            While IsSym(".") AndAlso Peek(1).Kind = Kind.Word
                Dim word = Peek(1).Text.ToUpperInvariant()
                Pos += 2
                Select Case word
                    Case "MEMBERS", "ALLMEMBERS"
                        If TypeOf current Is Level Then
                            current = ToSet(current)
                        ElseIf TypeOf current Is Dimension Then
                            current = Singles(DirectCast(current, Dimension).HierarchyList(0).MemberList)
                        ElseIf TypeOf current Is Hierarchy Then
                            current = Singles(DirectCast(current, Hierarchy).MemberList)
                        Else
                            Fail("." & word & " needs a level, hierarchy or dimension")
                        End If
                    Case "CHILDREN" : current = Singles(ToMember(current).Kids)
                    Case "PARENT" : current = ToMember(current).ParentMember
                    Case "FIRSTCHILD" : current = ToMember(current).Kids.FirstOrDefault()
                    Case "LASTCHILD" : current = ToMember(current).Kids.LastOrDefault()
                    Case "DEFAULTMEMBER" : current = ToMember(current).Hierarchy.Root
                    Case "CURRENTMEMBER"
                        Dim h = ToMember(current).Hierarchy
                        current = If(Me.Current.ContainsKey(h), Me.Current(h), h.Root)
                    Case "LAG", "LEAD"
                        Expect("(")
                        Dim n = CInt(NumberOf(ParseSum())) * If(word = "LAG", -1, 1)
                        Expect(")")
                        Dim m = ToMember(current)
                        Dim peers = m.Hierarchy.MemberList.Where(Function(x) x.Level Is m.Level).ToList()
                        Dim i = peers.IndexOf(m) + n
                        current = If(i >= 0 AndAlso i < peers.Count, peers(i), Nothing)
                    Case "PREVMEMBER", "NEXTMEMBER", "FIRSTSIBLING", "LASTSIBLING"
                        Dim m = ToMember(current)
                        Dim peers = m.Hierarchy.MemberList.Where(Function(x) x.Level Is m.Level AndAlso (word.EndsWith("MEMBER") OrElse x.ParentMember Is m.ParentMember)).ToList()
                        Dim i = peers.IndexOf(m) + If(word = "PREVMEMBER", -1, 1)
                        current = If(word = "FIRSTSIBLING", peers.First(), If(word = "LASTSIBLING", peers.Last(), If(i >= 0 AndAlso i < peers.Count, peers(i), Nothing)))
                    Case "SIBLINGS"
                        Dim m = ToMember(current)
                        current = Singles(If(m.ParentMember Is Nothing, m.Hierarchy.MemberList.Where(Function(x) x.Level Is m.Level), m.ParentMember.Kids))
                    Case "LEVEL" : current = If(TypeOf current Is Level, current, ToMember(current).Level)
                    Case "ITEM"
                        Expect("(")
                        Dim index = CInt(NumberOf(ParseSum()))
                        Expect(")")
                        Dim tuples = ToSet(current)
                        current = If(index >= 0 AndAlso index < tuples.Count, New List(Of Member()) From {tuples(index)}, Nothing)
                    Case "PROPERTIES"
                        Expect("(")
                        Dim name = Peek.Text
                        Pos += 1
                        If Accept(",") Then Pos += 1 ' TYPED
                        Expect(")")
                        Dim m = ToMember(current)
                        Return If(m.Values.ContainsKey(name), m.Values(name), "")
                    Case "NAME", "CAPTION", "UNIQUENAME"
                        Dim named = If(TypeOf current Is MetadataObject, DirectCast(current, MetadataObject), ToMember(current))
                        Return If(word = "NAME", named.Name, If(word = "CAPTION", named.Caption, named.UniqueName))
                    Case Else : Fail("." & word & " is not supported")
                End Select
                If current Is Nothing Then current = New List(Of Member())
            End While
            Return current
        End Function

        Private Function [Call](name As String, args As List(Of Object)) As Object
            Select Case name
                Case "CROSSJOIN", "NONEMPTYCROSSJOIN"
                    Dim result = ToSet(args(0))
                    For i = 1 To args.Count - 1
                        result = CrossJoin(result, ToSet(args(i)))
                    Next
                    If name = "NONEMPTYCROSSJOIN" Then result = result.Where(Function(t) CellValue(t) IsNot Nothing).ToList()
                    Return result
                Case "NONEMPTY"
                    Dim measures = If(args.Count > 1, ToSet(args(1)), New List(Of Member()) From {New Member() {}})
                    Return ToSet(args(0)).Where(Function(t) measures.Any(Function(m) CellValue(t.Concat(m)) IsNot Nothing)).ToList()
                Case "HIERARCHIZE"
                    Return ToSet(args(0)).OrderBy(Function(t) t, Comparer(Of Member()).Create(AddressOf CompareTuples)).ToList()
                Case "ADDCALCULATEDMEMBERS", "DISTINCT"
                    Return ToSet(args(0)).GroupBy(AddressOf Key).Select(Function(g) g.First()).ToList()
                Case "UNION"
                    ' Duplicates are always dropped here. An ALL flag reaches this point as the
                    ' string "ALL" and fails in ToSet as a member. Analysis Services keeps
                    ' duplicates when ALL is given.
                    Return args.SelectMany(Function(a) ToSet(a)).GroupBy(AddressOf Key).Select(Function(g) g.First()).ToList()
                Case "EXCEPT"
                    ' Duplicates within the first set stay in the result here. Analysis Services
                    ' removes them before taking the difference unless ALL is given.
                    Dim removed = ToSet(args(1)).Select(AddressOf Key).ToList()
                    Return ToSet(args(0)).Where(Function(t) Not removed.Contains(Key(t))).ToList()
                Case "HEAD"
                    Return ToSet(args(0)).Take(If(args.Count > 1, CInt(args(1)), 1)).ToList()
                Case "TAIL"
                    Dim all = ToSet(args(0))
                    Return all.Skip(all.Count - If(args.Count > 1, CInt(args(1)), 1)).ToList()
                Case "DESCENDANTS"
                    Return Descendants(args)
                Case "ANCESTOR"
                    Dim m = ToMember(args(0))
                    Dim depth = If(TypeOf args(1) Is Double, m.Level.Number - CInt(args(1)), ToLevel(args(1)).Number)
                    While m IsNot Nothing AndAlso m.Level.Number > depth
                        m = m.ParentMember
                    End While
                    Return If(m Is Nothing OrElse m.Level.Number <> depth, New List(Of Member()), Singles({m}))
                Case "ASCENDANTS"
                    Dim list As New List(Of Member)
                    Dim m = ToMember(args(0))
                    While m IsNot Nothing
                        list.Add(m)
                        m = m.ParentMember
                    End While
                    Return Singles(list)
                Case "EXTRACT"
                    Dim wanted = args.Skip(1).Select(Function(a) ToMember(a).Hierarchy).ToList()
                    Return ToSet(args(0)).Select(Function(t) wanted.Select(Function(h) t.First(Function(m) m.Hierarchy Is h)).ToArray()).
                        GroupBy(AddressOf Key).Select(Function(g) g.First()).ToList()
                Case "INTERSECT"
                    ' Duplicates within the first set are kept here. Analysis Services removes
                    ' them before intersecting unless ALL is given.
                    Dim kept = ToSet(args(1)).Select(AddressOf Key).ToList()
                    Return ToSet(args(0)).Where(Function(t) kept.Contains(Key(t))).ToList()
                Case "TOPCOUNT", "BOTTOMCOUNT"
                    Dim tuples = ToSet(args(0))
                    If args.Count > 2 Then
                        tuples = tuples.OrderBy(Function(t) Numeric(t, args(2))).ToList()
                        If name = "TOPCOUNT" Then tuples.Reverse()
                    End If
                    Return tuples.Take(CInt(args(1))).ToList()
                Case "TOPPERCENT", "BOTTOMPERCENT", "TOPSUM", "BOTTOMSUM"
                    ' The best (or worst) tuples by the expression until their running total
                    ' reaches the value, or that percentage of the set's total.
                    Dim tuples = ToSet(args(0)).OrderBy(Function(t) Numeric(t, args(2))).ToList()
                    If name.StartsWith("TOP") Then tuples.Reverse()
                    Dim values = tuples.Select(Function(t) Math.Max(Numeric(t, args(2)), 0)).ToList()
                    Dim limit = NumberOf(args(1)) * If(name.EndsWith("PERCENT"), values.Sum() / 100, 1)
                    Dim kept As New List(Of Member()), running = 0.0
                    For i = 0 To tuples.Count - 1
                        If running >= limit Then Exit For
                        kept.Add(tuples(i))
                        running += values(i)
                    Next
                    Return kept
                Case "ORDER"
                    Dim tuples = ToSet(args(0))
                    Dim ordered = tuples.OrderBy(Function(t) Numeric(t, args(1))).ToList()
                    ' ASC and DESC are handled like BASC and BDESC: a flat sort by value. In
                    ' Analysis Services, ASC and DESC keep each member within its parent's
                    ' hierarchy.
                    If args.Count > 2 AndAlso CStr(args(2)).EndsWith("DESC") Then ordered = tuples.OrderByDescending(Function(t) Numeric(t, args(1))).ToList()
                    Return ordered
                Case "DRILLDOWNMEMBER", "DRILLDOWNMEMBERTOP", "DRILLDOWNMEMBERBOTTOM"
                    Dim targets = ToSet(args(1)).Select(Function(t) t(0)).ToList()
                    ' A RECURSIVE flag is ignored here, so only tuples of the first set are
                    ' drilled. Analysis Services also drills the added children that the second
                    ' set names.
                    Dim drilled = DrillDown(ToSet(args(0)), Function(m) targets.Any(Function(x) x.UniqueName = m.UniqueName))
                    If name = "DRILLDOWNMEMBER" Then Return drilled
                    ' Of each drilled member's children, only the count best (or worst) by the expression stay.
                    Dim kept = drilled.Where(Function(t) t(0).ParentMember IsNot Nothing AndAlso targets.Any(Function(x) x.UniqueName = t(0).ParentMember.UniqueName)).
                        GroupBy(Function(t) t(0).ParentMember).
                        SelectMany(Function(g) If(name.EndsWith("TOP"), g.OrderByDescending(Function(t) Numeric(t, args(3))), g.OrderBy(Function(t) Numeric(t, args(3)))).Take(CInt(args(2)))).ToList()
                    Return drilled.Where(Function(t) t(0).ParentMember Is Nothing OrElse Not targets.Any(Function(x) x.UniqueName = t(0).ParentMember.UniqueName) OrElse kept.Contains(t)).ToList()
                Case "VISUALTOTALS"
                    Return VisualTotals(ToSet(args(0)))
                Case "DRILLDOWNLEVEL"
                    Dim tuples = ToSet(args(0))
                    If tuples.Count = 0 Then Return tuples
                    Dim deepest = If(args.Count > 1 AndAlso TypeOf args(1) Is Level, DirectCast(args(1), Level).Number, tuples.Max(Function(t) t(0).Level.Number))
                    Return DrillDown(tuples, Function(m) m.Level.Number = deepest)
                Case "SUM", "AGGREGATE", "AVG", "MIN", "MAX", "COUNT", "STDDEV", "STDEV"
                    Return Summary(name, args)
                Case "KPIVALUE", "KPIGOAL", "KPISTATUS", "KPITREND", "KPIWEIGHT"
                    Return KpiMember(name.Substring(3), CStr(args(0)))
                Case "LEFT", "RIGHT"
                    Dim text = Convert.ToString(args(0)), n = Math.Min(CInt(NumberOf(args(1))), Convert.ToString(args(0)).Length)
                    Return If(name = "LEFT", text.Substring(0, n), text.Substring(text.Length - n))
                Case "INSTR"
                    Return CDbl(Convert.ToString(args(0)).IndexOf(Convert.ToString(args(1)), StringComparison.OrdinalIgnoreCase) + 1)
                Case "LEN"
                    Return CDbl(Convert.ToString(args(0)).Length)
                Case "LCASE", "UCASE"
                    Return If(name = "LCASE", Convert.ToString(args(0)).ToLowerInvariant(), Convert.ToString(args(0)).ToUpperInvariant())
                Case "ISEMPTY"
                    Return ValueOf(args(0)) Is Nothing
                Case "COALESCEEMPTY"
                    Return args.Select(AddressOf ValueOf).FirstOrDefault(Function(v) v IsNot Nothing)
                Case "RANK"
                    Dim wanted = Key(ToSet(args(0)).First())
                    ' A third argument is ignored here, so the rank is always the tuple's
                    ' one-based position in the set, or 0 when it is absent. Analysis Services
                    ' ranks by that numeric expression when it is given.
                    Return CDbl(ToSet(args(1)).FindIndex(Function(t) Key(t) = wanted) + 1)
                Case "LASTPERIODS"
                    ' n periods ending at the member; a negative n, -n periods starting at it.
                    Dim m = ToMember(args(1)), n = CInt(NumberOf(args(0)))
                    Dim peers = m.Hierarchy.MemberList.Where(Function(x) x.Level Is m.Level).ToList()
                    Dim i = peers.IndexOf(m)
                    Dim first = Math.Max(If(n >= 0, i - n + 1, i), 0), last = Math.Min(If(n >= 0, i, i - n - 1), peers.Count - 1)
                    Return Singles(peers.Skip(first).Take(Math.Max(last - first + 1, 0)))
                Case "PARALLELPERIOD"
                    ' The member argument is required here, and an omitted level is not filled in.
                    ' Analysis Services defaults the member to the current time member and the
                    ' level to that member's parent level.
                    Return ParallelPeriod(ToLevel(args(0)), If(args.Count > 1, CInt(NumberOf(args(1))), 1), ToMember(args(2)))
                Case "OPENINGPERIOD", "CLOSINGPERIOD"
                    Dim level = ToLevel(args(0)), m = ToMember(args(1))
                    Dim found = m.Hierarchy.MemberList.Where(Function(x) x.Level Is level AndAlso m.IsAncestorOrSelfOf(x)).ToList()
                    If found.Count = 0 Then Return New List(Of Member())
                    Return If(name = "OPENINGPERIOD", found.First(), found.Last())
                Case "PERIODSTODATE"
                    Dim level = ToLevel(args(0)), m = ToMember(args(1))
                    Dim top = m
                    While top IsNot Nothing AndAlso top.Level.Number > level.Number
                        top = top.ParentMember
                    End While
                    If top Is Nothing Then Return New List(Of Member())
                    Dim peers = m.Hierarchy.MemberList.Where(Function(x) x.Level Is m.Level AndAlso top.IsAncestorOrSelfOf(x)).ToList()
                    Return Singles(peers.Take(peers.IndexOf(m) + 1))
                Case "STRTOMEMBER", "STRTOSET", "STRTOTUPLE"
                    Dim saved = Tokens, savedPos = Pos
                    Tokens = Tokenize(CStr(args(0)))
                    Pos = 0
                    Dim result = If(name = "STRTOMEMBER", ParsePrimary(), CObj(ParseSet()))
                    Tokens = saved
                    Pos = savedPos
                    Return result
            End Select
            Fail("the function " & name & " is not supported")
            Return Nothing
        End Function

        ''' <summary>The member at the same place under the ancestor (at the level) that lies n periods
        ''' back; an empty set when there is none.</summary>
        Private Shared Function ParallelPeriod(level As Level, n As Integer, m As Member) As Object
            Dim path As New List(Of Integer)
            Dim top = m
            While top IsNot Nothing AndAlso top.Level.Number > level.Number
                If top.ParentMember Is Nothing Then Exit While
                path.Insert(0, top.ParentMember.Kids.IndexOf(top))
                top = top.ParentMember
            End While
            If top Is Nothing OrElse top.Level IsNot level Then Return New List(Of Member())
            Dim peers = m.Hierarchy.MemberList.Where(Function(x) x.Level Is level).ToList()
            Dim j = peers.IndexOf(top) - n
            If j < 0 OrElse j >= peers.Count Then Return New List(Of Member())
            Dim target = peers(j)
            For Each k In path
                If k >= target.Kids.Count Then Return New List(Of Member())
                target = target.Kids(k)
            Next
            Return target
        End Function

        ''' <summary>Descendants(member or set, level or distance, flag); SELF by default, LEAVES included.</summary>
        Private Function Descendants(args As List(Of Object)) As List(Of Member())
            Dim result As New List(Of Member())
            Dim flag = If(args.Count > 2, CStr(args(2)), "SELF")
            For Each t In ToSet(args(0))
                Dim top = t(0)
                Dim depth = If(args.Count < 2, Integer.MaxValue, If(TypeOf args(1) Is Double, top.Level.Number + CInt(args(1)), ToLevel(args(1)).Number))
                For Each m In top.Hierarchy.MemberList.Where(Function(x) top.IsAncestorOrSelfOf(x))
                    Dim d = m.Level.Number
                    Dim keep As Boolean
                    Select Case flag
                        Case "AFTER" : keep = d > depth
                        Case "BEFORE" : keep = d < depth
                        Case "BEFORE_AND_AFTER" : keep = d <> depth
                        Case "SELF_AND_AFTER" : keep = d >= depth
                        Case "SELF_AND_BEFORE" : keep = d <= depth
                        Case "SELF_BEFORE_AFTER" : keep = True
                        Case "LEAVES" : keep = m.Kids.Count = 0 AndAlso d <= depth
                        Case Else : keep = d = depth OrElse (depth = Integer.MaxValue AndAlso m.Kids.Count = 0)
                    End Select
                    If keep Then result.Add(New Member() {m})
                Next
            Next
            Return result
        End Function

        ''' <summary>The set with each member that has descendants in the set replaced by a copy that
        ''' sums only those descendants.</summary>
        Private Shared Function VisualTotals(tuples As List(Of Member())) As List(Of Member())
            Return tuples.Select(Function(t) t.Select(Function(m, j)
                                                         Dim shown = tuples.Select(Function(o) o(j)).Where(Function(o) o IsNot m AndAlso o.UniqueName <> m.UniqueName AndAlso m.IsAncestorOrSelfOf(o)).ToList()
                                                         Return If(shown.Count = 0, m, m.Totalling(shown))
                                                     End Function).ToArray()).ToList()
        End Function

        ''' <summary>Each tuple, followed by its first member's children when that member is chosen and
        ''' the next tuple is not already one of them.</summary>
        Private Shared Function DrillDown(tuples As List(Of Member()), chosen As Func(Of Member, Boolean)) As List(Of Member())
            Dim result As New List(Of Member())
            For i = 0 To tuples.Count - 1
                Dim t = tuples(i)
                result.Add(t)
                Dim expanded = i + 1 < tuples.Count AndAlso tuples(i + 1)(0).ParentMember Is t(0)
                If chosen(t(0)) AndAlso Not expanded Then
                    result.AddRange(t(0).Kids.Select(Function(k) {k}.Concat(t.Skip(1)).ToArray()))
                End If
            Next
            Return result
        End Function

        ''' <summary>A number, or the value of the cell at the current members, the tuple and the
        ''' expression's members (a measure); an empty cell ranks below any value.</summary>
        Private Function Numeric(t As Member(), expression As Object) As Double
            If TypeOf expression Is Double Then Return CDbl(expression)
            Dim members = t.Concat(If(ToSet(expression).FirstOrDefault(), New Member() {})).ToList()
            Dim value = CellValue(Current.Where(Function(c) Not members.Any(Function(m) m.Hierarchy Is c.Key)).Select(Function(c) c.Value).Concat(members))
            Return If(value Is Nothing, Double.MinValue, CDbl(value))
        End Function

        Private Shared Function CompareTuples(a As Member(), b As Member()) As Integer
            For i = 0 To Math.Min(a.Length, b.Length) - 1
                Dim order = a(i).Hierarchy.MemberList.IndexOf(a(i)).CompareTo(b(i).Hierarchy.MemberList.IndexOf(b(i)))
                If order <> 0 Then Return order
            Next
            Return 0
        End Function

        Private Shared Function Key(t As Member()) As String
            Return String.Join("|", t.Select(Function(m) m.UniqueName))
        End Function

        Private Shared Function Singles(members As IEnumerable(Of Member)) As List(Of Member())
            Return members.Select(Function(m) New Member() {m}).ToList()
        End Function

        Private Shared Function CrossJoin(a As List(Of Member()), b As List(Of Member())) As List(Of Member())
            Dim result As New List(Of Member())
            For Each x In a
                For Each y In b
                    If x.Any(Function(m) y.Any(Function(n) n.Hierarchy Is m.Hierarchy)) Then Fail("a hierarchy appears twice in one tuple")
                    result.Add(x.Concat(y).ToArray())
                Next
            Next
            Return result
        End Function

        Private Function ToSet(value As Object) As List(Of Member())
            If TypeOf value Is List(Of Member()) Then Return DirectCast(value, List(Of Member()))
            If TypeOf value Is Level Then
                Dim l = DirectCast(value, Level)
                Return Singles(l.Hierarchy.MemberList.Where(Function(m) m.Level Is l))
            End If
            If TypeOf value Is NamedSet Then
                Return ToSet([Call]("STRTOSET", New List(Of Object) From {DirectCast(value, NamedSet).Expression}))
            End If
            Return Singles({ToMember(value)})
        End Function

        Private Function ToMember(value As Object) As Member
            If TypeOf value Is Level Then Fail("a member expected where a level stands")
            If TypeOf value Is Member Then Return DirectCast(value, Member)
            If TypeOf value Is Hierarchy Then Return DirectCast(value, Hierarchy).Root
            If TypeOf value Is Dimension Then Return DirectCast(value, Dimension).HierarchyList(0).Root
            Dim tuples = TryCast(value, List(Of Member()))
            If tuples IsNot Nothing AndAlso tuples.Count = 1 AndAlso tuples(0).Length = 1 Then Return tuples(0)(0)
            Fail("a member expected")
            Return Nothing
        End Function

        Private Function ToLevel(value As Object) As Level
            If TypeOf value Is Level Then Return DirectCast(value, Level)
            Fail("a level expected")
            Return Nothing
        End Function
#End Region

    End Class

End Namespace
