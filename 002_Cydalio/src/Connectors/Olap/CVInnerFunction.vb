' Holds one MDX set function (name, item name, expression and a list of parameters) that is
' applied to a set, and renders it in three forms: a pipe-delimited MDX fragment from
' GetFunctionMdx, a readable caption built on GetFunctionTemplate, and an XML element from GetXML
' that CreateInstance parses back. PrepareWithMembers fills WithExpression with pipe-separated
' WITH MEMBER definitions. It first calls ExtractWithExpression, which resolves a user-defined
' measure and the measures its definition names through the shared mvarInternalMeasures list, and
' then adds local calculated members named in the first parameter. Most rendering reads only the
' first parameter, and Order may also read the second one for its direction.
Imports System.Xml
Imports Cydalio.Common
Imports Cydalio.Olap.Data

Namespace Connectors.Olap

Public Class CVInnerFunction
  ''' <summary>
  ''' Starts as True in New; GetXML writes it and CreateInstance reads it back.
  ''' </summary>
  Private mvarFunctionIsLocal As Boolean
  Private mvarFunctionItemName As String
  Private mvarFunctionName As String
  Private mvarFunctionStandardOrder As Boolean
  ''' <summary>
  ''' Created in New, so it is Nothing only if a caller assigns Nothing through the setter; every
  ''' method still checks before reading it.
  ''' </summary>
  Private mvarFunctionParameters As CVInnerFunctionParameters
  Private mvarFunctionExpression As String
  ''' <summary>
  ''' Pipe-separated WITH MEMBER definitions; both PrepareWithMembers and ExtractWithExpression
  ''' clear it before rebuilding, and neither Clone's copy nor GetXML depends on it being current.
  ''' </summary>
  Private mvarWithExpression As String
  ''' <summary>
  ''' Scratch list created in ExtractWithExpression only once a user-defined measure has been found;
  ''' ExtractWithMeasures adds to it, so that method must run after the list exists.
  ''' </summary>
  Private mvarInternalMeasures As CVMeasures
  ''' <summary>
  ''' Opaque caller data; it is not copied by Clone and not written by GetXML.
  ''' </summary>
  Private mvarTag As Object

  Public Sub New()
    mvarFunctionExpression = ""
    mvarFunctionIsLocal = True
    mvarFunctionItemName = ""
    mvarFunctionName = ""
    mvarFunctionParameters = New CVInnerFunctionParameters()
    mvarFunctionStandardOrder = False
    mvarWithExpression = ""
    mvarTag = Nothing
  End Sub

  Public Property Tag() As Object
    Get
      Return mvarTag
    End Get
    Set(value As Object)
      mvarTag = value
    End Set
  End Property

  Public Property FunctionIsLocal() As Boolean
    Get
      Return mvarFunctionIsLocal
    End Get
    Set(value As Boolean)
      mvarFunctionIsLocal = value
    End Set
  End Property

  Public Property FunctionItemName() As String
    Get
      Return mvarFunctionItemName
    End Get
    Set(ByVal Value As String)
      mvarFunctionItemName = Value
    End Set
  End Property

  Public Property FunctionName() As String
    Get
      Return mvarFunctionName
    End Get
    Set(ByVal Value As String)
      mvarFunctionName = Value
    End Set
  End Property

  ' The sort flag and kind of function that a parser function hands over (GetCVInnerFunction).

  Public Property FunctionIsSort As Boolean

  Public Property Type As Cydalio.Common.Constants.PredefinedMdxFunctions


  Public Property FunctionStandardOrder() As Boolean
    Get
      Return mvarFunctionStandardOrder
    End Get
    Set(ByVal Value As Boolean)
      mvarFunctionStandardOrder = Value
    End Set
  End Property

  Public Property FunctionParameters() As CVInnerFunctionParameters
    Get
      Return mvarFunctionParameters
    End Get
    Set(ByVal Value As CVInnerFunctionParameters)
      mvarFunctionParameters = Value
    End Set
  End Property

  Public Property FunctionExpression() As String
    Get
      Return mvarFunctionExpression
    End Get
    Set(ByVal Value As String)
      mvarFunctionExpression = Value
    End Set
  End Property

  Public Property WithExpression() As String
    Get
      Return mvarWithExpression
    End Get
    Set(ByVal Value As String)
      mvarWithExpression = Value
    End Set
  End Property

  ''' <summary>
  ''' Default indexed property; MyName is the set expression shown as the first argument. Example:
  ''' FunctionName "TopCount", MyName "[Product].[Category].Members", template "10,
  ''' [Measures].[Sales]" gives "TopCount([Product].[Category].Members, 10, [Measures].[Sales])",
  ''' which the stripping below turns into "TopCount(Product.Category.Members, 10, Sales)".
  ''' </summary>
  Public Default ReadOnly Property Caption(ByVal MyName As String) As String
    Get
      Dim MyText As String
      Dim MyArray() As String
      Dim MyFlag As Boolean

      MyText = ""
      ' For a NOT filter, the template already starts with a line break and "NOT (...)" over the
      ' member captions, so the set name is left out.
      MyFlag = Me.FunctionName = "Filter" AndAlso Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0 AndAlso Me.FunctionParameters(0).Operator = CVFunctionOperator.OperatorNot
      If MyFlag Then
        MyArray = New String(4) {}
        MyArray(0) = MyText
        MyArray(1) = Me.FunctionName
        MyArray(2) = "("
        MyArray(3) = Me.GetFunctionTemplate()
        MyArray(4) = ")"
      Else
        MyArray = New String(5) {}
        MyArray(0) = MyText
        MyArray(1) = Me.FunctionName
        MyArray(2) = "("
        MyArray(3) = MyName
        MyArray(4) = Me.GetFunctionTemplate()
        ' NonEmpty and Filter templates already begin with ", ", but TopCount-style and Head/Tail
        ' templates begin with the value, so they need a separator after the set name.
        If MyArray(4) <> "" AndAlso Not MyArray(4).StartsWith(",", StringComparison.Ordinal) Then MyArray(4) = ", " & MyArray(4)
        MyArray(5) = ")"
      End If
      MyText = String.Concat(MyArray)
      MyFlag = MyText <> ""
      If MyFlag Then
        ' "[Measures]." goes first so that measures show by bare name; the later bracket removal
        ' also affects every other member name in the text.
        MyText = Replace(MyText, "[Measures].", "")
        MyText = Replace(MyText, "[", "")
        MyText = Replace(MyText, "]", "")
      End If
      Caption = MyText
    End Get
  End Property

  ''' <summary>
  ''' Copies the scalar properties and clones each parameter into the collection that New creates
  ''' for the copy. Tag, Type and FunctionIsSort keep their default values in the copy.
  ''' </summary>
  Public Function Clone() As CVInnerFunction
    Dim MyResult As CVInnerFunction
    Dim MyCVInnerFunctionParameter As CVInnerFunctionParameter

    MyResult = New CVInnerFunction()
    MyResult.FunctionIsLocal = Me.FunctionIsLocal
    MyResult.FunctionItemName = Me.FunctionItemName
    MyResult.FunctionName = Me.FunctionName
    MyResult.FunctionStandardOrder = Me.FunctionStandardOrder
    MyResult.FunctionExpression = Me.FunctionExpression
    MyResult.WithExpression = Me.WithExpression
    If Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count >= 0 Then
      For Each MyCVInnerFunctionParameter In Me.FunctionParameters
        MyResult.FunctionParameters.Add(MyCVInnerFunctionParameter.Clone())
      Next
    End If
    Clone = MyResult
  End Function

  ''' <summary>
  ''' Works in two stages: ExtractWithExpression supplies the definitions of user-defined measures,
  ''' and this method then appends definitions for local calculated members named in the first
  ''' parameter's MembersExpression.
  ''' </summary>
  Public Sub PrepareWithMembers(ByRef MyCube As Cube)
    Dim I As Integer
    Dim J As Integer
    Dim MyParameter As CVInnerFunctionParameter
    Dim MyMdx As String
    Dim MyList As Cydalio.Common.Strings.StringCollection
    Dim MyMembers() As String
    Dim MyEnd As Integer
    Dim MyBegin As Integer
    Dim MyException As Exception
    Dim MyCalculatedMember As CalculatedMember
    Dim MyBoolean As Boolean

    mvarWithExpression = ""
    ExtractWithExpression(MyCube)
    MyBoolean = String.IsNullOrEmpty(mvarWithExpression)
    If MyBoolean Then mvarWithExpression = ""
    ' Each early return keeps whatever ExtractWithExpression produced.
    If Me.FunctionParameters Is Nothing Then Return
    If Me.FunctionParameters.Count <= 0 Then Return
    MyParameter = Me.FunctionParameters(0)
    If MyParameter Is Nothing Then Return
    If String.IsNullOrEmpty(MyParameter.Expression) Then Return
    MyMdx = String.Empty
    MyMdx = MyParameter.MembersExpression
    If String.IsNullOrEmpty(MyMdx) Then Return
    MyList = New Cydalio.Common.Strings.StringCollection()
    ' Several unique names may be joined by "|". Split drops the separators, and the empty pieces
    ' that come from a leading, trailing or doubled pipe are skipped. Example: "[A].[x]||[A].[y]"
    ' yields two names. A caught exception leaves the list holding only the names added so far.
    If MyMdx.Contains("|") Then
      Try
        MyMembers = MyMdx.Split(New Char() {"|"c})
        If MyMembers IsNot Nothing Then
          If MyMembers.Length > 0 Then
            MyBegin = MyMembers.GetLowerBound(0)
            MyEnd = MyMembers.GetUpperBound(0)
            For J = MyBegin To MyEnd
              If MyMembers(J) <> "" Then
                MyMembers(J) = MyMembers(J).Replace("|", "")
                If MyMembers(J) <> "" Then MyList.Add(MyMembers(J))
              End If
            Next
          End If
        End If
      Catch MyException
      End Try
    Else
      ' Without a pipe, the whole string is treated as a single unique name.
      MyList.Add(MyMdx)
    End If

    If MyList.Count > 0 Then
      I = 0 : MyEnd = MyList.Count - 1
      While I <= MyEnd
        MyCalculatedMember = Nothing
        ' Names that do not match a local calculated member of the cube are skipped silently.
        MyCalculatedMember = MyCube.LocalCalculatedMemberFromUniqueName(MyList(I))
        If MyCalculatedMember IsNot Nothing Then
          ' ExtractWithExpression leaves a trailing "|" behind, so a separator is added only when
          ' one is missing. The last definition appended here is not followed by a pipe.
          If mvarWithExpression <> "" AndAlso Not mvarWithExpression.EndsWith("|") Then mvarWithExpression = mvarWithExpression & "|"
          mvarWithExpression = mvarWithExpression & MyCalculatedMember.WithMemberExpression(Nothing, "", "", PivotAxisIndex.AxisIndexUndefined)
        End If
        I = I + 1
      End While
    End If
  End Sub

  ''' <summary>
  ''' Acts only when the first parameter's Expression names a user-defined measure. It indexes every
  ''' measure of the first measure dimension, takes that measure plus the other user measures that
  ''' its definition mentions, looks each of them up again on the cube's measure level, and joins
  ''' their definitions, each one followed by "|".
  ''' </summary>
  Public Sub ExtractWithExpression(ByRef MyCube As Cube)
    Dim I As Integer
    Dim MyMdx As String
    Dim MyExpression As Cydalio.Common.Strings.CPStrings
    Dim MyParameter As CVInnerFunctionParameter
    Dim MyLevels As Levels
    Dim MyLevel As Level
    Dim MyMeasureGroup As MeasureGroup
    Dim MyMeasureGroups As MeasureGroups
    Dim MyMeasures As CVMeasures
    Dim MyMeasure As Measure
    Dim MyFlag As Boolean
    Dim MyIsNotEmpty As Boolean
    Dim MyEnd As Integer

    mvarWithExpression = ""
    MyMdx = ""
    MyParameter = Nothing
    MyIsNotEmpty = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
    If MyIsNotEmpty Then MyParameter = Me.FunctionParameters(0)
    MyIsNotEmpty = MyParameter IsNot Nothing AndAlso MyParameter.Expression IsNot Nothing
    If MyIsNotEmpty Then
      MyFlag = Not MyParameter.Expression.Equals(String.Empty)
      If MyFlag Then MyMdx = MyParameter.Expression
    End If
    ' An empty or Nothing Expression leaves WithExpression as "".
    If MyMdx = "" Then Return

    MyMeasures = New CVMeasures()
    If MyCube Is Nothing Then Return
    If MyCube.MeasureDimensions Is Nothing Then Return
    If MyCube.MeasureDimensions.Count <= 0 Then Return
    ' Only the first hierarchy of the first measure dimension is scanned; both server and user
    ' measure groups of each level are gathered into the lookup.
    MyLevels = MyCube.MeasureDimensions(0).Hierarchies(0).Levels
    If MyLevels IsNot Nothing AndAlso MyLevels.Count > 0 Then
      For Each MyLevel In MyLevels
        MyMeasureGroups = MyLevel.ServerMeasureGroups
        If MyMeasureGroups IsNot Nothing AndAlso MyMeasureGroups.Count > 0 Then
          For Each MyMeasureGroup In MyMeasureGroups
            If MyMeasureGroup.Measures(False) IsNot Nothing AndAlso MyMeasureGroup.Measures(False).Count > 0 Then
              For Each MyMeasure In MyMeasureGroup.Measures(False)
                MyMeasures.Add(MyMeasure)
              Next
            End If
          Next
        End If
        MyMeasureGroups = MyLevel.UserMeasureGroups(False)
        If MyMeasureGroups IsNot Nothing AndAlso MyMeasureGroups.Count > 0 Then
          For Each MyMeasureGroup In MyMeasureGroups
            If MyMeasureGroup.Measures(False) IsNot Nothing AndAlso MyMeasureGroup.Measures(False).Count > 0 Then
              For Each MyMeasure In MyMeasureGroup.Measures(False)
                MyMeasures.Add(MyMeasure)
              Next
            End If
          Next
        End If
      Next
    End If

    If MyMeasures Is Nothing Then Return
    If MyMeasures.Count <= 0 Then Return
    ' The lookup uses the Expression string as its key. If no measure is found, or the measure is
    ' not user-defined, the method stops here with WithExpression still "".
    If MyMeasures(MyMdx) Is Nothing Then Return
    If MyMeasures(MyMdx).Scope <> MeasureScopeEnum.UserDefined Then Return
    mvarInternalMeasures = New CVMeasures()
    mvarInternalMeasures.Add(MyMeasures(MyMdx))
    If mvarInternalMeasures.Count > 0 Then
      MyExpression = New Cydalio.Common.Strings.CPStrings()
      For Each MyMeasure In mvarInternalMeasures
        MyExpression.Add(MyMeasure.UniqueName)
      Next
      ' The list holds only the root measure at this point, so only measures named directly in its
      ' definition are collected; measures used by those measures are not followed.
      For Each MyMeasure In mvarInternalMeasures
        ExtractAdditionMeasures(MyExpression, MyMeasure)
      Next
      If MyExpression.Count > 0 Then
        ' The list is refilled by ExtractWithMeasures from the collected names, with the root name
        ' first. Only measures found on the cube's MeasureLevel with a non-empty definition come
        ' back.
        mvarInternalMeasures.Clear()
        I = 0 : MyEnd = MyExpression.Count - 1
        While I <= MyEnd
          ExtractWithMeasures(MyCube, CStr(MyExpression(I)))
          I = I + 1
        End While
      End If
    End If

    If mvarInternalMeasures.Count > 0 Then
      For Each MyMeasure In mvarInternalMeasures
        MyIsNotEmpty = MyMeasure.WithMemberExpression <> ""
        If MyIsNotEmpty Then
          ' Each definition is followed by "|", so a non-empty result always ends with a pipe.
          ' PrepareWithMembers relies on this.
          mvarWithExpression = mvarWithExpression & MyMeasure.WithMemberExpression & "|"
        End If
      Next
    End If
  End Sub

  ''' <summary>
  ''' Adds the unique name of every other user measure on the same level whose unique name appears,
  ''' ignoring case, in MyMeasure's definition. Example: a definition "[Measures].[Margin] /
  ''' [Measures].[Sales]" adds both names when they are user measures on that level. The closing
  ''' bracket keeps "[Measures].[Sales Net]" from matching "[Measures].[Sales]".
  ''' </summary>
  Private Sub ExtractAdditionMeasures(ByRef MyStrings As Cydalio.Common.Strings.CPStrings, ByRef MyMeasure As Measure)
    Dim MyFlag As Boolean
    Dim MyMeasure_ As Measure
    Dim MyMeasureGroup As MeasureGroup
    Dim MyException As Exception

    Try
      If MyStrings Is Nothing Then MyStrings = New Cydalio.Common.Strings.CPStrings()
      If MyMeasure.Level Is Nothing Then Return
      If CType(MyMeasure.Level, Level).UserMeasureGroups(False) Is Nothing Then Return
      If CType(MyMeasure.Level, Level).UserMeasureGroups(False).Count <= 0 Then Return
      For Each MyMeasureGroup In CType(MyMeasure.Level, Level).UserMeasureGroups(False)
        If MyMeasureGroup.Measures(False).Count > 0 Then
          For Each MyMeasure_ In MyMeasureGroup.Measures(False)
            ' Skips the measure itself by comparing unique names exactly, including case.
            MyFlag = Not MyMeasure_.UniqueName.Equals(MyMeasure.UniqueName)
            If MyFlag Then
              MyFlag = MyMeasure.WithMemberExpression.ToUpper().Contains(MyMeasure_.UniqueName.ToUpper())
              If MyFlag Then
                MyStrings.Add(MyMeasure_.UniqueName)
              End If
            End If
          Next
        End If
      Next
    Catch MyException
    End Try
  End Sub

  ''' <summary>
  ''' Searches the user measure groups of the cube's MeasureLevel for the given unique name, using
  ''' an exact, case-sensitive match. It adds the matching measures that have a definition to
  ''' mvarInternalMeasures and swallows errors.
  ''' </summary>
  Private Sub ExtractWithMeasures(ByRef MyCube As Cube, ByRef MyUniqueName As String)
    Dim MyLevel As Level
    Dim MyMeasureGroup As MeasureGroup
    Dim MyException As Exception
    Dim MyMeasure As Measure
    Dim MyFlag As Boolean

    Try
      If MyCube Is Nothing Then Return
      If MyCube.MeasureLevel Is Nothing Then Return
      MyLevel = CType(MyCube.MeasureLevel, Level)
      If MyLevel.UserMeasureGroups(False) Is Nothing Then Return
      If MyLevel.UserMeasureGroups(False).Count <= 0 Then Return
      For Each MyMeasureGroup In MyLevel.UserMeasureGroups(False)
        If MyMeasureGroup.Measures(False).Count > 0 Then
          For Each MyMeasure In MyMeasureGroup.Measures(False)
            MyFlag = MyMeasure.UniqueName.Equals(MyUniqueName) AndAlso MyMeasure.WithMemberExpression <> ""
            If MyFlag Then mvarInternalMeasures.Add(MyMeasure)
          Next
        End If
      Next
    Catch MyException
    End Try
  End Sub

  ''' <summary>
  ''' Returns pipe-delimited tokens: name, "(", the caller's set MyMdx, the arguments, then ")".
  ''' Example: TopCount with ValueNumeric 10, TupleExpression "[Measures].[Sales]" and MyMdx "{set}"
  ''' gives "TopCount|(|{set},|10, |[Measures].[Sales]|)|".
  ''' </summary>
  Public Function GetFunctionMdx(ByVal MyMdx As String) As String
    Dim I As Integer
    Dim MyResult As String
    Dim MyFunction As String
    Dim MyFlag As Boolean
    Dim MyBoolean As Boolean

    MyResult = ""
    ' Remove is emitted as Filter, and this test ignores case. The Select Case below compares
    ' exact spelling, so arguments are added only for the listed names.
    MyFlag = Me.FunctionName.ToUpper() = "Remove".ToUpper()
    If MyFlag Then
      MyResult = MyResult & "Filter|(|"
    Else
      MyResult = MyResult & Me.FunctionName & "|(|"
    End If
    MyResult = MyResult & MyMdx
    MyFunction = Me.FunctionName
    Select Case MyFunction
      ' A non-empty ValueExpression replaces the numeric count, percent or sum.
      Case "TopCount", "TopPercent", "TopSum", "BottomCount", "BottomPercent", "BottomSum"
        MyFlag = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
        If MyFlag Then
          MyResult = MyResult & ",|"
          If Me.FunctionParameters(0).ValueExpression = "" Then
            ' The invariant culture keeps a point as the decimal separator, as MDX needs.
            MyResult = MyResult & Me.FunctionParameters(0).ValueNumeric.ToString(System.Globalization.CultureInfo.InvariantCulture)
          Else
            MyResult = MyResult & Me.FunctionParameters(0).ValueExpression
          End If
          MyResult = MyResult & ", |"
          MyResult = MyResult & Me.FunctionParameters(0).TupleExpression & "|"
        End If
      ' Only the tuple is added, and no count.
      Case "NonEmpty"
        MyFlag = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
        If MyFlag Then
          MyResult = MyResult & ", |"
          MyResult = MyResult & Me.FunctionParameters(0).TupleExpression & "|"
        End If
      Case "Head", "Tail"
        MyFlag = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
        If MyFlag Then
          MyResult = MyResult & ",|"
          If Me.FunctionParameters(0).ValueExpression = "" Then
            MyResult = MyResult & Me.FunctionParameters(0).ValueNumeric.ToString(System.Globalization.CultureInfo.InvariantCulture)
          Else
            MyResult = MyResult & Me.FunctionParameters(0).ValueExpression
          End If
          MyResult = MyResult & "|"
        End If
      ' The direction comes from the last parameter when there are one or two parameters, and
      ' defaults to BASC when it is empty. With three or more parameters, no direction is added.
      Case "Order"
        MyFlag = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
        If MyFlag Then
          MyResult = MyResult & ", |"
          MyResult = MyResult & Me.FunctionParameters(0).TupleExpression & "|"
          I = Me.FunctionParameters.Count - 1
          Select Case I
            Case 0
              MyResult = MyResult & ", " & If(String.IsNullOrEmpty(Me.FunctionParameters(0).ValueExpression), "BASC", Me.FunctionParameters(0).ValueExpression) & "|"
            Case 1
              MyResult = MyResult & ", " & If(String.IsNullOrEmpty(Me.FunctionParameters(1).ValueExpression), "BASC", Me.FunctionParameters(1).ValueExpression) & "|"
          End Select
        End If
      ' A NOT filter writes the member list followed by CRLF and no comparison value. Otherwise it
      ' writes tuple, operator and value; for example, operator 5 with ValueNumeric 1000 gives
      ' "[Measures].[Sales] > |1000|".
      Case "Filter", "Remove"
        MyFlag = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
        If MyFlag Then
          MyResult = MyResult & ", |"
          MyBoolean = Me.FunctionParameters(0).Operator = CVFunctionOperator.OperatorNot
          If MyBoolean Then
            MyResult = MyResult & Me.FunctionParameters(0).MembersExpression & vbCrLf
            MyResult = MyResult & "|"
          Else
            MyResult = MyResult & Me.FunctionParameters(0).TupleExpression
          End If
          ' The numeric value of the operator picks the comparison text; values outside 0 to 6 add
          ' nothing.
          I = CInt(Me.FunctionParameters(0).Operator)
          Select Case I
            Case 0
              MyResult = MyResult & " none "
            Case 1
              MyResult = MyResult & " < "
            Case 2
              MyResult = MyResult & " <= "
            Case 3
              MyResult = MyResult & " = "
            Case 4
              MyResult = MyResult & " >= "
            Case 5
              MyResult = MyResult & " > "
            Case 6
              MyResult = MyResult & " <> "
          End Select
          MyBoolean = Me.FunctionParameters(0).Operator <> CVFunctionOperator.OperatorNot
          If MyBoolean Then
            MyResult = MyResult & "|"
            If Me.FunctionParameters(0).ValueExpression = "" Then
              MyResult = MyResult & Me.FunctionParameters(0).ValueNumeric.ToString(System.Globalization.CultureInfo.InvariantCulture) & "|"
            Else
              MyResult = MyResult & Me.FunctionParameters(0).ValueExpression & "|"
            End If
          End If
        End If
    End Select
    MyResult = MyResult & ")|"
    GetFunctionMdx = MyResult
  End Function

  ''' <summary>
  ''' Builds the readable argument list that Caption places after the set name, without pipes.
  ''' Functions not listed here, Remove included, give "". Unlike GetFunctionMdx, Order uses the
  ''' parameter's Expression rather than TupleExpression.
  ''' </summary>
  Public Function GetFunctionTemplate() As String
    Dim MyResult As String
    Dim MyArray() As String
    Dim MyCaptions() As String
    Dim MyMembers As String
    Dim MyText As String
    Dim MyFunction As String
    Dim MyMax As Integer
    Dim MyBoolean As Boolean

    MyResult = ""
    MyFunction = Me.FunctionName
    Select Case MyFunction
      Case "TopCount", "TopPercent", "TopSum", "BottomCount", "BottomPercent", "BottomSum"
        MyBoolean = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
        If MyBoolean Then
          If Me.FunctionParameters(0).ValueExpression = "" Then
            MyResult = MyResult & Me.FunctionParameters(0).ValueNumeric.ToString(System.Globalization.CultureInfo.InvariantCulture)
          Else
            MyResult = MyResult & Me.FunctionParameters(0).ValueExpression
          End If
          MyResult = MyResult & ", "
          MyResult = MyResult & Me.FunctionParameters(0).TupleExpression
        End If
      Case "NonEmpty"
        MyBoolean = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
        If MyBoolean Then
          MyResult = MyResult & ", "
          MyResult = MyResult & Me.FunctionParameters(0).TupleExpression
        End If
      Case "Head", "Tail"
        MyBoolean = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
        If MyBoolean Then
          If Me.FunctionParameters(0).ValueExpression = "" Then
            MyResult = MyResult & Me.FunctionParameters(0).ValueNumeric.ToString(System.Globalization.CultureInfo.InvariantCulture)
          Else
            MyResult = MyResult & Me.FunctionParameters(0).ValueExpression
          End If
        End If
      Case "Order"
        MyBoolean = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
        If MyBoolean Then
          If Me.FunctionParameters(0).Expression <> "" Then
            ' The text before " -" in the item name decides the ABC ordering. Example: "OrderByABC
            ' - Name" drops the sort expression, so only the direction remains, as ", BASC" and so
            ' on.
            MyArray = Split(Me.FunctionItemName, " -")
            If MyArray(0) IsNot Nothing AndAlso MyArray(0) = "OrderByABC" Then
              MyResult = ""
            Else
              MyResult = MyResult & ", " & Me.FunctionParameters(0).Expression
            End If
            MyMax = Me.FunctionParameters.Count - 1
            ' Only BDESC, DESC and ASC pass through; anything else, including empty, is shown as
            ' BASC.
            Select Case MyMax
              Case 0
                If Me.FunctionParameters(0).ValueExpression = "BDESC" Then
                  MyResult = MyResult & ", BDESC"
                ElseIf Me.FunctionParameters(0).ValueExpression = "DESC" Then
                  MyResult = MyResult & ", DESC"
                ElseIf Me.FunctionParameters(0).ValueExpression = "ASC" Then
                  MyResult = MyResult & ", ASC"
                Else
                  MyResult = MyResult & ", BASC"
                End If
              Case 1
                If Me.FunctionParameters(1).ValueExpression = "BDESC" Then
                  MyResult = MyResult & ", BDESC"
                ElseIf Me.FunctionParameters(1).ValueExpression = "DESC" Then
                  MyResult = MyResult & ", DESC"
                ElseIf Me.FunctionParameters(1).ValueExpression = "ASC" Then
                  MyResult = MyResult & ", ASC"
                Else
                  MyResult = MyResult & ", BASC"
                End If
            End Select
          End If
        End If
      Case "Filter"
        MyBoolean = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
        If MyBoolean Then
          MyResult = ""
          MyResult = MyResult & ", "
          ' The NOT form takes the text after the first "CAPTIONS" marker in Expression and joins
          ' its pipe-separated captions with OR. Example: "...CAPTIONSA|B" gives a line break
          ' followed by "NOT (A OR B)". This replaces the ", " set just above.
          If Me.FunctionParameters(0).Operator = CVFunctionOperator.OperatorNot Then
            MyMembers = Me.FunctionParameters(0).MembersExpression
            MyText = ""
            MyCaptions = Split(Me.FunctionParameters(0).Expression, "CAPTIONS")
            If MyCaptions.Length > 1 Then MyText = MyCaptions(1)
            MyText = "NOT (" & Replace(MyText, "|", " OR ") & ")"
            MyResult = vbCrLf & MyText
          Else
            ' Example: tuple "[Measures].[Sales]", operator 5 and ValueNumeric 1000 give ",
            ' [Measures].[Sales] > 1000".
            MyResult = MyResult & Me.FunctionParameters(0).TupleExpression
            MyMax = CInt(Me.FunctionParameters(0).Operator)
            Select Case MyMax
              Case 0
                MyResult = MyResult & " none "
              Case 1
                MyResult = MyResult & " < "
              Case 2
                MyResult = MyResult & " <= "
              Case 3
                MyResult = MyResult & " = "
              Case 4
                MyResult = MyResult & " >= "
              Case 5
                MyResult = MyResult & " > "
              Case 6
                MyResult = MyResult & " <> "
            End Select
            If Me.FunctionParameters(0).ValueExpression = "" Then
              MyResult = MyResult & Me.FunctionParameters(0).ValueNumeric.ToString(System.Globalization.CultureInfo.InvariantCulture)
            Else
              MyResult = MyResult & Me.FunctionParameters(0).ValueExpression
            End If
          End If
        End If
    End Select
    GetFunctionTemplate = MyResult
  End Function

  ''' <summary>
  ''' Wraps each value in CDATA by replacing the XXX placeholder. Booleans and doubles go through
  ''' XmlConvert, and enums are written by their ToString names, which matches what CreateInstance
  ''' parses. WithExpression, Tag, Type and FunctionIsSort are not written.
  ''' </summary>
  Public Function GetXML() As String
    Dim MyResult As String
    Dim MyStringBuilder As System.Text.StringBuilder
    Dim MyFunctionParameter As CVInnerFunctionParameter
    Dim MyFlag As Boolean

    MyStringBuilder = New System.Text.StringBuilder("<InnerFunction>")
    MyStringBuilder.Append(Replace("<IsLocal><![CDATA[XXX]]></IsLocal>", "XXX", XmlConvert.ToString(Me.FunctionIsLocal)))
    MyStringBuilder.Append(Replace("<ItemName><![CDATA[XXX]]></ItemName>", "XXX", Me.FunctionItemName))
    MyStringBuilder.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", Me.FunctionName))
    MyStringBuilder.Append(Replace("<StandardOrder><![CDATA[XXX]]></StandardOrder>", "XXX", XmlConvert.ToString(Me.FunctionStandardOrder)))
    MyStringBuilder.Append(Replace("<Expression><![CDATA[XXX]]></Expression>", "XXX", Me.FunctionExpression))
    ' The Parameters element is left out when there are no parameters; MembersExpression is
    ' written only when it is non-empty.
    MyFlag = Me.FunctionParameters IsNot Nothing AndAlso Me.FunctionParameters.Count > 0
    If MyFlag Then
      MyStringBuilder.Append("<Parameters>")
      For Each MyFunctionParameter In Me.FunctionParameters
        MyStringBuilder.Append("<Parameter>")
        MyStringBuilder.Append(Replace("<Connector><![CDATA[XXX]]></Connector>", "XXX", MyFunctionParameter.Connector.ToString()))
        MyStringBuilder.Append(Replace("<Expression><![CDATA[XXX]]></Expression>", "XXX", MyFunctionParameter.Expression))
        If Not String.IsNullOrEmpty(MyFunctionParameter.MembersExpression) Then
          MyStringBuilder.Append(Replace("<MembersExpression><![CDATA[XXX]]></MembersExpression>", "XXX", MyFunctionParameter.MembersExpression))
        End If
        MyStringBuilder.Append(Replace("<IsNumeric><![CDATA[XXX]]></IsNumeric>", "XXX", XmlConvert.ToString(MyFunctionParameter.IsNumeric)))
        MyStringBuilder.Append(Replace("<Operator><![CDATA[XXX]]></Operator>", "XXX", MyFunctionParameter.Operator.ToString()))
        MyStringBuilder.Append(Replace("<ValueNumeric><![CDATA[XXX]]></ValueNumeric>", "XXX", XmlConvert.ToString(MyFunctionParameter.ValueNumeric)))
        MyStringBuilder.Append(Replace("<ValueExpression><![CDATA[XXX]]></ValueExpression>", "XXX", MyFunctionParameter.ValueExpression))
        MyStringBuilder.Append("</Parameter>")
      Next
      MyStringBuilder.Append("</Parameters>")
    End If
    MyStringBuilder.Append("</InnerFunction>")
    MyResult = MyStringBuilder.ToString()
    GetXML = MyResult
  End Function

  ''' <summary>
  ''' Rebuilds an instance from the element written by GetXML. MyParentNode must not be Nothing, and
  ''' a node with no children gives Nothing. Elements are matched by exact name, unknown ones are
  ''' ignored, and empty text keeps the value set in New.
  ''' </summary>
  Public Shared Function CreateInstance(ByVal MyParentNode As XmlNode) As CVInnerFunction
    Dim MyResult As CVInnerFunction
    Dim MyFunctionParameter As CVInnerFunctionParameter
    Dim MyNode As XmlNode
    Dim MyChildNode As XmlNode
    Dim MyParameterNode As XmlNode
    Dim MyName As String
    Dim MyParameterName As String
    Dim MyFlag As Boolean

    MyResult = Nothing
    MyFlag = MyParentNode.ChildNodes IsNot Nothing AndAlso MyParentNode.ChildNodes.Count > 0
    If MyFlag Then
      MyResult = New CVInnerFunction()
      For Each MyNode In MyParentNode.ChildNodes
        MyName = MyNode.Name
        If MyName = "IsLocal" Then
          ' XmlConvert.ToBoolean throws on text other than the XML boolean forms, and that
          ' exception reaches the caller.
          If Not String.IsNullOrEmpty(MyNode.InnerText) Then MyResult.FunctionIsLocal = XmlConvert.ToBoolean(MyNode.InnerText)
        ElseIf MyName = "ItemName" Then
          If Not String.IsNullOrEmpty(MyNode.InnerText) Then MyResult.FunctionItemName = MyNode.InnerText
        ElseIf MyName = "Name" Then
          If Not String.IsNullOrEmpty(MyNode.InnerText) Then MyResult.FunctionName = MyNode.InnerText
        ElseIf MyName = "StandardOrder" Then
          If Not String.IsNullOrEmpty(MyNode.InnerText) Then MyResult.FunctionStandardOrder = XmlConvert.ToBoolean(MyNode.InnerText)
        ElseIf MyName = "Expression" Then
          If Not String.IsNullOrEmpty(MyNode.InnerText) Then MyResult.FunctionExpression = MyNode.InnerText
        ElseIf MyName = "Parameters" Then
          If MyNode.ChildNodes IsNot Nothing AndAlso MyNode.ChildNodes.Count > 0 Then
            For Each MyChildNode In MyNode.ChildNodes
              ' Only Parameter elements with children become parameters, and each child is read in
              ' document order.
              If MyChildNode.Name.Equals("Parameter") AndAlso MyChildNode.ChildNodes IsNot Nothing AndAlso MyChildNode.ChildNodes.Count > 0 Then
                MyFunctionParameter = New CVInnerFunctionParameter()
                For Each MyParameterNode In MyChildNode.ChildNodes
                  MyParameterName = MyParameterNode.Name
                  If MyParameterName = "Connector" Then
                    ' Enum names written by GetXML are turned back into values through
                    ' CVEnumBuilder.
                    If Not String.IsNullOrEmpty(MyParameterNode.InnerText) Then MyFunctionParameter.Connector = CVEnumBuilder.GetCVFunctionConnectorString(MyParameterNode.InnerText)
                  ElseIf MyParameterName = "Expression" Then
                    If Not String.IsNullOrEmpty(MyParameterNode.InnerText) Then MyFunctionParameter.Expression = MyParameterNode.InnerText
                  ElseIf MyParameterName = "MembersExpression" Then
                    If Not String.IsNullOrEmpty(MyParameterNode.InnerText) Then MyFunctionParameter.MembersExpression = MyParameterNode.InnerText
                  ElseIf MyParameterName = "IsNumeric" Then
                    If Not String.IsNullOrEmpty(MyParameterNode.InnerText) Then MyFunctionParameter.IsNumeric = XmlConvert.ToBoolean(MyParameterNode.InnerText)
                  ElseIf MyParameterName = "Operator" Then
                    If Not String.IsNullOrEmpty(MyParameterNode.InnerText) Then MyFunctionParameter.Operator = CVEnumBuilder.GetCVFunctionOperatorString(MyParameterNode.InnerText)
                  ElseIf MyParameterName = "ValueNumeric" Then
                    If Not String.IsNullOrEmpty(MyParameterNode.InnerText) Then MyFunctionParameter.ValueNumeric = XmlConvert.ToDouble(MyParameterNode.InnerText)
                  ElseIf MyParameterName = "ValueExpression" Then
                    If Not String.IsNullOrEmpty(MyParameterNode.InnerText) Then MyFunctionParameter.ValueExpression = MyParameterNode.InnerText
                  End If
                Next
                If MyFunctionParameter IsNot Nothing Then MyResult.FunctionParameters.Add(MyFunctionParameter)
              End If
            Next
          End If
        End If
      Next
    End If
    CreateInstance = MyResult
  End Function

End Class

End Namespace
