' Stand-in for Analysis Services' DAX engine: evaluates, over the fact rows of the cube file, the DAX queries
' the program sends as a command's text (the DAX editor and DAX tables). The cube's tables are its dimensions
' (a row a leaf member; a column a level, named by the level, and a level property) and its measure group,
' named by the cube (a row a fact row; a column a dimension's leaf key and a measure). It knows
' EVALUATE table [ORDER BY expression [ASC|DESC], ...], where a table is a table's name, FILTER(table,
' condition) or SUMMARIZECOLUMNS(column..., filter table..., "name", expression...), columns are named
' 'Table'[Column] (or Table[Column]) and expressions use SUM, MIN, MAX, AVERAGE, COUNT, COUNTROWS, DIVIDE,
' measures as [Measure], + - * /, comparisons, && and ||. Result columns are named 'Table'[Column] and
' [name]. Anything else raises AdomdErrorResponseException.
Imports System.Globalization

Namespace Microsoft.AnalysisServices.AdomdClient

    Friend NotInheritable Class DaxQuery

        Private NotInheritable Class Node
            Friend Kind As String ' Call, Column, Table, Measure, Num, Str, Op
            Friend Text As String
            Friend Table As String
            Friend ReadOnly Args As New List(Of Node)
        End Class

        ''' <summary>A table value: its columns by 'Table'[Column] (or [name]) and its rows.</summary>
        Private NotInheritable Class DaxTable
            Friend ReadOnly Columns As New List(Of String)
            Friend ReadOnly Rows As New List(Of Object())
        End Class

        ''' <summary>Where an expression is read: a row of a table (or none) and the fact rows it stands for.</summary>
        Private NotInheritable Class Context
            Friend Columns As List(Of String)
            Friend Row As Object()
            Friend Facts As List(Of Object())
        End Class

        Private ReadOnly Cube As CubeDef
        Private ReadOnly Tokens As New List(Of KeyValuePair(Of String, String)) ' kind, text
        Private Pos As Integer
        ''' <summary>Each fact row with the columns of its dimensions' leaf members: the star the tables are cut from.</summary>
        Private ReadOnly Wide As New DaxTable

        Friend Shared Function IsDax(text As String) As Boolean
            Return System.Text.RegularExpressions.Regex.IsMatch(text, "^\s*(EVALUATE|DEFINE)\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        End Function

        Friend Sub New(database As CubeDatabase, text As String)
            If database.Cubes.Count = 0 Then Fail("the database holds no cube")
            Cube = database.Cubes(0)
            Tokenize(text)
            For Each d In Dimensions()
                Wide.Columns.AddRange(DimensionColumns(d))
            Next
            Wide.Columns.AddRange(FactColumns())
            Dim leaves = Dimensions().Select(Function(d) d.HierarchyList(0).MemberList.Where(Function(m) m.Kids.Count = 0 AndAlso m.Level.Number > 0).
                ToDictionary(Function(m) m.Key, Function(m) DimensionRow(m), StringComparer.OrdinalIgnoreCase)).ToList()
            For Each fact In Cube.Facts
                Dim values As New List(Of Object)
                For i = 0 To leaves.Count - 1
                    Dim found As Object() = Nothing
                    If Not leaves(i).TryGetValue(fact.Keys(Dimensions()(i)), found) Then found = New Object(DimensionColumns(Dimensions()(i)).Count - 1) {}
                    values.AddRange(found)
                Next
                values.AddRange(FactRow(fact))
                Wide.Rows.Add(values.ToArray())
            Next
        End Sub

        Private Shared Sub Fail(what As String)
            Throw New AdomdErrorResponseException("The Analysis Services stand-in can't evaluate this DAX query: " & what & ".")
        End Sub

#Region " The cube's tables "
        Private Function Dimensions() As List(Of Dimension)
            Return Cube.DimensionList.Where(Function(d) Not d.IsMeasures).ToList()
        End Function

        Private Shared Function Qualified(table As String, column As String) As String
            Return "'" & table.Replace("'", "''") & "'[" & column.Replace("]", "]]") & "]"
        End Function

        Private Shared Function DimensionColumns(d As Dimension) As List(Of String)
            Return d.HierarchyList(0).LevelList.Skip(1).SelectMany(Function(l) {l.Name}.Concat(l.PropertyList.Select(Function(p) p.Name))).
                Select(Function(c) Qualified(d.Name, c)).ToList()
        End Function

        ''' <summary>A leaf member's row: the name of its ancestor (or itself) at each level, and its properties.</summary>
        Private Shared Function DimensionRow(leaf As Member) As Object()
            Dim values As New List(Of Object)
            For Each l In leaf.Hierarchy.LevelList.Skip(1)
                Dim m = leaf
                While m IsNot Nothing AndAlso m.Level IsNot l
                    m = m.ParentMember
                End While
                values.Add(If(m Is Nothing, Nothing, m.Name))
                For Each p In l.PropertyList
                    values.Add(If(m IsNot Nothing AndAlso m.Values.ContainsKey(p.Name), m.Values(p.Name), Nothing))
                Next
            Next
            Return values.ToArray()
        End Function

        Private Function FactColumns() As List(Of String)
            Return Dimensions().Select(Function(d) d.Name).Concat(Cube.MeasureList.Select(Function(m) m.Name)).Select(Function(c) Qualified(Cube.Name, c)).ToList()
        End Function

        Private Function FactRow(fact As FactRow) As Object()
            Return Dimensions().Select(Function(d) CObj(fact.Keys(d))).Concat(Cube.MeasureList.Select(Function(m) If(fact.Values.ContainsKey(m), CObj(fact.Values(m)), Nothing))).ToArray()
        End Function

        ''' <summary>A table of the cube by its name: a dimension's rows, or the fact rows.</summary>
        Private Function BaseTable(name As String) As DaxTable
            Dim result As New DaxTable
            Dim d = Dimensions().FirstOrDefault(Function(x) x.Name.Equals(name, StringComparison.OrdinalIgnoreCase))
            If d IsNot Nothing Then
                result.Columns.AddRange(DimensionColumns(d))
                result.Rows.AddRange(d.HierarchyList(0).MemberList.Where(Function(m) m.Kids.Count = 0 AndAlso m.Level.Number > 0).Select(AddressOf DimensionRow))
            ElseIf Cube.Name.Equals(name, StringComparison.OrdinalIgnoreCase) Then
                result.Columns.AddRange(FactColumns())
                result.Rows.AddRange(Cube.Facts.Select(AddressOf FactRow))
            Else
                Fail("the table '" & name & "' does not exist")
            End If
            Return result
        End Function

        ''' <summary>The fact rows (wide) that agree with a row on the columns they share.</summary>
        Private Function FactsOf(columns As List(Of String), row As Object(), facts As List(Of Object())) As List(Of Object())
            Dim common = columns.Select(Function(c, i) New With {.Wide = Wide.Columns.IndexOf(c), .Own = i}).Where(Function(x) x.Wide >= 0).ToList()
            Return facts.Where(Function(f) common.All(Function(x) Equals(f(x.Wide), row(x.Own)))).ToList()
        End Function
#End Region

#Region " Tokens and parsing "
        Private Sub Tokenize(text As String)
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
                ElseIf c = "'"c OrElse c = "["c OrElse c = """"c Then
                    Dim close = If(c = "["c, "]"c, c)
                    Dim sb As New Text.StringBuilder()
                    i += 1
                    While True
                        If i >= text.Length Then Fail("a name or string is not closed")
                        If text(i) = close AndAlso i + 1 < text.Length AndAlso text(i + 1) = close Then
                            sb.Append(close)
                            i += 2
                        ElseIf text(i) = close Then
                            i += 1
                            Exit While
                        Else
                            sb.Append(text(i))
                            i += 1
                        End If
                    End While
                    Tokens.Add(New KeyValuePair(Of String, String)(If(c = "'"c, "Table", If(c = "["c, "Column", "Str")), sb.ToString()))
                ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < text.Length AndAlso Char.IsDigit(text(i + 1))) Then
                    Dim start = i
                    While i < text.Length AndAlso (Char.IsDigit(text(i)) OrElse text(i) = "."c)
                        i += 1
                    End While
                    Tokens.Add(New KeyValuePair(Of String, String)("Num", text.Substring(start, i - start)))
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    Dim start = i
                    While i < text.Length AndAlso (Char.IsLetterOrDigit(text(i)) OrElse text(i) = "_"c OrElse text(i) = "."c)
                        i += 1
                    End While
                    Tokens.Add(New KeyValuePair(Of String, String)("Word", text.Substring(start, i - start)))
                Else
                    Dim two = If(i + 1 < text.Length, text.Substring(i, 2), "")
                    Dim symbol = If({"&&", "||", "<=", ">=", "<>", "=="}.Contains(two), two, c.ToString())
                    If Not "(),=<>+-*/&|".Contains(symbol(0)) Then Fail("the character '" & c & "' is not expected")
                    Tokens.Add(New KeyValuePair(Of String, String)("Sym", symbol))
                    i += symbol.Length
                End If
            End While
            Tokens.Add(New KeyValuePair(Of String, String)("End", ""))
        End Sub

        Private Function Peek(Optional ahead As Integer = 0) As KeyValuePair(Of String, String)
            Return Tokens(Math.Min(Pos + ahead, Tokens.Count - 1))
        End Function

        Private Function Accept(text As String) As Boolean
            If (Peek.Key = "Sym" OrElse Peek.Key = "Word") AndAlso Peek.Value.Equals(text, StringComparison.OrdinalIgnoreCase) Then
                Pos += 1
                Return True
            End If
            Return False
        End Function

        Private Sub Expect(text As String)
            If Not Accept(text) Then Fail("'" & text & "' expected where '" & Peek.Value & "' stands")
        End Sub

        Private Function ParseExpression() As Node
            Return ParseBinary(0)
        End Function

        Private Shared ReadOnly Levels As String()() = {New String() {"||"}, New String() {"&&"},
            New String() {"=", "==", "<>", "<", ">", "<=", ">="}, New String() {"+", "-", "&"}, New String() {"*", "/"}}

        Private Function ParseBinary(level As Integer) As Node
            If level = Levels.Length Then Return ParseUnary()
            Dim left = ParseBinary(level + 1)
            While Peek.Key = "Sym" AndAlso Levels(level).Contains(Peek.Value)
                Dim op As New Node With {.Kind = "Op", .Text = Peek.Value}
                Pos += 1
                op.Args.Add(left)
                op.Args.Add(ParseBinary(level + 1))
                left = op
            End While
            Return left
        End Function

        Private Function ParseUnary() As Node
            If Accept("-") Then
                Dim negative As New Node With {.Kind = "Op", .Text = "-"}
                negative.Args.Add(New Node With {.Kind = "Num", .Text = "0"})
                negative.Args.Add(ParseUnary())
                Return negative
            End If
            Dim t = Peek()
            Pos += 1
            Select Case t.Key
                Case "Num" : Return New Node With {.Kind = "Num", .Text = t.Value}
                Case "Str" : Return New Node With {.Kind = "Str", .Text = t.Value}
                Case "Column" : Return New Node With {.Kind = "Measure", .Text = t.Value}
                Case "Table", "Word"
                    If t.Key = "Word" AndAlso Peek.Value = "(" Then
                        Pos += 1
                        Dim [call] As New Node With {.Kind = "Call", .Text = t.Value.ToUpperInvariant()}
                        If Not Accept(")") Then
                            Do
                                [call].Args.Add(ParseExpression())
                            Loop While Accept(",")
                            Expect(")")
                        End If
                        Return [call]
                    End If
                    If Peek.Key = "Column" Then
                        Pos += 1
                        Return New Node With {.Kind = "Column", .Table = t.Value, .Text = Qualified(t.Value, Tokens(Pos - 1).Value)}
                    End If
                    Return New Node With {.Kind = "Table", .Text = t.Value}
                Case "Sym"
                    If t.Value = "(" Then
                        Dim inner = ParseExpression()
                        Expect(")")
                        Return inner
                    End If
            End Select
            Fail("the syntax for '" & t.Value & "' is incorrect")
            Return Nothing
        End Function
#End Region

#Region " Evaluation "
        ''' <summary>EVALUATE table [ORDER BY ...]: the table's rows as a data table.</summary>
        Friend Function Execute() As DataTable
            ' Queries that start with DEFINE are rejected here, unlike the DAX engine, which
            ' accepts DEFINE blocks (such as DEFINE MEASURE or VAR) before EVALUATE.
            If Accept("DEFINE") Then Fail("DEFINE is not supported")
            Expect("EVALUATE")
            Dim result = EvaluateTable(ParseExpression())
            If Accept("ORDER") Then
                Expect("BY")
                Dim keys As New List(Of KeyValuePair(Of Node, Boolean))
                Do
                    Dim key = ParseExpression()
                    Dim descending = Accept("DESC")
                    If Not descending Then Accept("ASC")
                    keys.Add(New KeyValuePair(Of Node, Boolean)(key, descending))
                Loop While Accept(",")
                Dim ordered As IOrderedEnumerable(Of Object()) = Nothing
                For Each k In keys
                    Dim key = k.Key
                    Dim read As Func(Of Object(), Object) = Function(row) Scalar(key, New Context With {.Columns = result.Columns, .Row = row, .Facts = FactsOf(result.Columns, row, Wide.Rows)})
                    Dim order = Comparer(Of Object).Create(AddressOf Compare)
                    If ordered Is Nothing Then
                        ordered = If(k.Value, result.Rows.OrderByDescending(read, order), result.Rows.OrderBy(read, order))
                    Else
                        ordered = If(k.Value, ordered.ThenByDescending(read, order), ordered.ThenBy(read, order))
                    End If
                Next
                Dim rows = ordered.ToList()
                result.Rows.Clear()
                result.Rows.AddRange(rows)
            End If
            If Peek.Key <> "End" Then Fail("the syntax for '" & Peek.Value & "' is incorrect")
            Dim table As New DataTable("Result")
            For i = 0 To result.Columns.Count - 1
                Dim index = i
                Dim numeric = result.Rows.Any(Function(r) r(index) IsNot Nothing) AndAlso result.Rows.All(Function(r) r(index) Is Nothing OrElse TypeOf r(index) Is Double)
                table.Columns.Add(result.Columns(i), If(numeric, GetType(Double), GetType(String)))
            Next
            For Each row In result.Rows
                table.Rows.Add(row.Select(Function(v) If(v, DBNull.Value)).ToArray())
            Next
            Return table
        End Function

        Private Function EvaluateTable(node As Node) As DaxTable
            If node.Kind = "Table" Then Return BaseTable(node.Text)
            If node.Kind <> "Call" Then Fail("a table expression expected")
            Select Case node.Text
                Case "FILTER"
                    If node.Args.Count <> 2 Then Fail("FILTER takes a table and a condition")
                    Dim source = EvaluateTable(node.Args(0))
                    Dim result As New DaxTable
                    result.Columns.AddRange(source.Columns)
                    result.Rows.AddRange(source.Rows.Where(Function(r) Truth(Scalar(node.Args(1), New Context With {.Columns = source.Columns, .Row = r, .Facts = FactsOf(source.Columns, r, Wide.Rows)}))))
                    Return result
                Case "SUMMARIZECOLUMNS"
                    Return SummarizeColumns(node.Args)
            End Select
            Fail("the table function " & node.Text & " is not supported")
            Return Nothing
        End Function

        ''' <summary>SUMMARIZECOLUMNS(column..., filter table..., "name", expression...): a row for each
        ''' combination of the columns' values among the facts the filter tables keep, with each named
        ''' expression over those facts; rows whose expressions are all blank are left out.</summary>
        Private Function SummarizeColumns(args As List(Of Node)) As DaxTable
            Dim groups As New List(Of String), filters As New List(Of DaxTable), named As New List(Of KeyValuePair(Of String, Node))
            Dim i = 0
            While i < args.Count
                If args(i).Kind = "Column" Then
                    If Not Wide.Columns.Contains(args(i).Text) Then Fail("the column " & args(i).Text & " does not exist")
                    groups.Add(args(i).Text)
                ElseIf args(i).Kind = "Str" Then
                    If i + 1 >= args.Count Then Fail("the name """ & args(i).Text & """ has no expression")
                    named.Add(New KeyValuePair(Of String, Node)(args(i).Text, args(i + 1)))
                    i += 1
                Else
                    filters.Add(EvaluateTable(args(i)))
                End If
                i += 1
            End While
            Dim facts = Wide.Rows.Where(Function(f) filters.All(Function(t) t.Rows.Any(Function(r) FactsOf(t.Columns, r, New List(Of Object()) From {f}).Count > 0))).ToList()
            Dim source = facts
            Dim columnsOf = groups.Select(Function(g) Wide.Columns.IndexOf(g)).ToList()
            If named.Count = 0 AndAlso groups.Count > 0 Then
                ' Columns alone: every combination a table of theirs holds (its rows, or the facts').
                Dim tableName = groups(0).Substring(0, groups(0).IndexOf("'[") + 1)
                Dim d = Dimensions().FirstOrDefault(Function(x) Qualified(x.Name, "").StartsWith(tableName))
                If d IsNot Nothing AndAlso groups.All(Function(g) g.StartsWith(tableName)) Then
                    Dim own = BaseTable(d.Name)
                    source = own.Rows.Where(Function(r) filters.All(Function(t) t.Rows.Any(Function(fr) FactsOf(t.Columns, fr, New List(Of Object()) From {Widen(own.Columns, r)}).Count > 0))).
                        Select(Function(r) Widen(own.Columns, r)).ToList()
                End If
            End If
            Dim result As New DaxTable
            result.Columns.AddRange(groups)
            result.Columns.AddRange(named.Select(Function(n) "[" & n.Key & "]"))
            For Each group In source.GroupBy(Function(f) String.Join(ChrW(0), columnsOf.Select(Function(c) Convert.ToString(f(c), CultureInfo.InvariantCulture))))
                Dim first = group.First()
                Dim keys = columnsOf.Select(Function(c) first(c)).ToArray()
                Dim inGroup = facts.Where(Function(f) columnsOf.Select(Function(c, n) Equals(f(c), keys(n))).All(Function(b) b)).ToList()
                Dim values = named.Select(Function(n) Scalar(n.Value, New Context With {.Facts = inGroup})).ToArray()
                If named.Count > 0 AndAlso values.All(Function(v) v Is Nothing) Then Continue For
                result.Rows.Add(keys.Concat(values).ToArray())
            Next
            Return result
        End Function

        ''' <summary>A row of a table spread over the wide columns (blank where it has none).</summary>
        Private Function Widen(columns As List(Of String), row As Object()) As Object()
            Return Wide.Columns.Select(Function(c) If(columns.Contains(c), row(columns.IndexOf(c)), Nothing)).ToArray()
        End Function

        Private Function Scalar(node As Node, context As Context) As Object
            Select Case node.Kind
                Case "Num" : Return Double.Parse(node.Text, CultureInfo.InvariantCulture)
                Case "Str" : Return node.Text
                Case "Column"
                    If context.Columns IsNot Nothing AndAlso context.Columns.Contains(node.Text) Then Return context.Row(context.Columns.IndexOf(node.Text))
                    Fail("a single value for the column " & node.Text & " can't be determined")
                Case "Measure"
                    Dim own = "[" & node.Text & "]"
                    If context.Columns IsNot Nothing AndAlso context.Columns.Contains(own) Then Return context.Row(context.Columns.IndexOf(own))
                    If Not Cube.MeasureList.Any(Function(m) m.Name.Equals(node.Text, StringComparison.OrdinalIgnoreCase)) Then Fail("the measure [" & node.Text & "] does not exist")
                    ' A measure reference here always sums the measure's fact column over the
                    ' context's fact rows, unlike Analysis Services, where the measure's own
                    ' aggregation or formula decides its value.
                    Return Aggregate("SUM", Qualified(Cube.Name, Cube.MeasureList.First(Function(m) m.Name.Equals(node.Text, StringComparison.OrdinalIgnoreCase)).Name), context)
                Case "Op"
                    Dim a = Scalar(node.Args(0), context), b = Scalar(node.Args(1), context)
                    Select Case node.Text
                        Case "||" : Return Truth(a) OrElse Truth(b)
                        Case "&&" : Return Truth(a) AndAlso Truth(b)
                        Case "&" : Return Convert.ToString(a, CultureInfo.InvariantCulture) & Convert.ToString(b, CultureInfo.InvariantCulture)
                        ' Here "=" behaves like "==": a blank equals only another blank, and it
                        ' sorts below every value. In DAX, "=" treats a blank as equal to 0 or an
                        ' empty string, and only "==" keeps blank apart.
                        Case "=", "==" : Return Compare(a, b) = 0
                        Case "<>" : Return Compare(a, b) <> 0
                        Case "<" : Return Compare(a, b) < 0
                        Case ">" : Return Compare(a, b) > 0
                        Case "<=" : Return Compare(a, b) <= 0
                        Case ">=" : Return Compare(a, b) >= 0
                    End Select
                    If a Is Nothing AndAlso b Is Nothing Then Return Nothing
                    Dim x = Number(a), y = Number(b)
                    Select Case node.Text
                        Case "+" : Return x + y
                        Case "-" : Return x - y
                        Case "*" : Return x * y
                        ' Dividing by zero with "/" gives blank here, as DIVIDE does, unlike DAX,
                        ' where "/" by zero gives infinity, or NaN for 0/0.
                        Case Else : Return If(y = 0, Nothing, CObj(x / y))
                    End Select
                Case "Call"
                    Select Case node.Text
                        Case "SUM", "MIN", "MAX", "AVERAGE", "COUNT", "DISTINCTCOUNT"
                            If node.Args.Count <> 1 OrElse node.Args(0).Kind <> "Column" Then Fail(node.Text & " takes one column")
                            Return Aggregate(node.Text, node.Args(0).Text, context)
                        Case "COUNTROWS"
                            If node.Args.Count = 1 AndAlso node.Args(0).Kind = "Table" AndAlso node.Args(0).Text.Equals(Cube.Name, StringComparison.OrdinalIgnoreCase) Then
                                Return If(context.Facts.Count = 0, Nothing, CObj(CDbl(context.Facts.Count)))
                            End If
                            ' COUNTROWS of any table but the fact table counts the whole evaluated
                            ' table and returns 0 when it is empty, unlike DAX, where COUNTROWS of
                            ' an empty table returns blank.
                            Return CDbl(EvaluateTable(node.Args(0)).Rows.Count)
                        Case "DIVIDE"
                            Dim y = Number(Scalar(node.Args(1), context))
                            Return If(y = 0, Nothing, CObj(Number(Scalar(node.Args(0), context)) / y))
                        Case "TRUE", "FALSE"
                            Return node.Text = "TRUE"
                        Case "NOT"
                            Return Not Truth(Scalar(node.Args(0), context))
                    End Select
                    Fail("the function " & node.Text & " is not supported")
            End Select
            Fail("a value expected where " & If(node.Kind = "Table", "the table '" & node.Text & "'", node.Text) & " stands")
            Return Nothing
        End Function

        ''' <summary>An aggregation of a column over the context's fact rows; blank when none has a value.</summary>
        Private Function Aggregate(name As String, column As String, context As Context) As Object
            Dim index = Wide.Columns.IndexOf(column)
            If index < 0 Then Fail("the column " & column & " does not exist")
            Dim values = context.Facts.Select(Function(f) f(index)).Where(Function(v) v IsNot Nothing).ToList()
            If values.Count = 0 Then Return Nothing
            Select Case name
                Case "COUNT" : Return CDbl(values.Count)
                Case "DISTINCTCOUNT" : Return CDbl(values.Distinct().Count())
            End Select
            Dim numbers = values.Select(AddressOf Number).ToList()
            Select Case name
                Case "MIN" : Return numbers.Min()
                Case "MAX" : Return numbers.Max()
                Case "AVERAGE" : Return numbers.Average()
                Case Else : Return numbers.Sum()
            End Select
        End Function

        Private Shared Function Truth(value As Object) As Boolean
            ' Only a Boolean counts as a condition here, so a number or a blank in FILTER, &&, ||
            ' or NOT raises an error. DAX converts these instead: a blank acts as FALSE, and a
            ' nonzero number acts as TRUE.
            If TypeOf value Is Boolean Then Return CBool(value)
            Fail("a condition expected")
            Return False
        End Function

        Private Shared Function Number(value As Object) As Double
            If value Is Nothing Then Return 0
            If TypeOf value Is Double Then Return CDbl(value)
            Dim parsed As Double
            If Double.TryParse(Convert.ToString(value), NumberStyles.Float, CultureInfo.InvariantCulture, parsed) Then Return parsed
            Fail("the value '" & Convert.ToString(value) & "' can't be converted to a number")
            Return 0
        End Function

        ''' <summary>Blank first, numbers as numbers, else text without regard to case.</summary>
        Private Shared Function Compare(a As Object, b As Object) As Integer
            If a Is Nothing OrElse b Is Nothing Then Return If(a Is Nothing, If(b Is Nothing, 0, -1), 1)
            ' If either side is a number, a text value is parsed as a number here, so "5" < 6 is
            ' TRUE, unlike DAX, which raises an error when text is compared with a number.
            If TypeOf a Is Double OrElse TypeOf b Is Double Then Return Number(a).CompareTo(Number(b))
            If TypeOf a Is Boolean AndAlso TypeOf b Is Boolean Then Return CBool(a).CompareTo(CBool(b))
            Return String.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.OrdinalIgnoreCase)
        End Function
#End Region

    End Class

End Namespace
