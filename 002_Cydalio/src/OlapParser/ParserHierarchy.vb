' Wraps an OLAP hierarchy for a query parser: it holds the members chosen from it, a chain of set
' functions, and the member properties to show, and turns them into MDX text. GetHeirarchyCommand
' and its variants join the included members into a set. That set may then pass through
' GetFunctionMdx, where each function in ParserFunctions wraps the output of the one added before
' it. The result is wrapped in VisualTotals when that flag is on. The three collections are
' created on first read of their properties. GetXMLString writes the settings as an AxisHierarchy
' element, and AddMemberProperty rebuilds one member property from an XML node.
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports System.Text
Imports Cydalio.Connectors
Imports Cydalio.Common.Data
Imports Cydalio.Common.Strings

Namespace OlapParser
Partial Public Class ParserHierarchy
    ''' <summary>
    ''' The wrapped hierarchy. UniqueName and Caption guard against it being Nothing, but most other
    ''' members read it directly.
    ''' </summary>
    Private mvarHierarchy As Connectors.Olap.Hierarchy
    ''' <summary>
    ''' Backing fields for the three collections. Each is created on first access through its
    ''' property, so code that reads these fields directly must touch the property first.
    ''' </summary>
    Private mvarParserMembers As ParserMembers
    Private mvarParserFunctions As ParserFunctions
    Private mvarParserMemberProperties As ParserMemberProperties

    Private mvarDisplayMode As PivotDisplayMode
    ''' <summary>
    ''' Only stored and written out by GetXMLString; no MDX builder here reads it.
    ''' </summary>
    Private mvarIncludeTotals As Boolean
    ''' <summary>
    ''' Caches the total set name after its first build, so later Caption changes do not alter it.
    ''' </summary>
    Private mvarTotalSetName As String
    ''' <summary>
    ''' Built once by the TotalSet property and then reused for every later call.
    ''' </summary>
    Private mvarTotalSet As Connectors.Olap.CalculatedSet
    Private mvarVisualTotals As Boolean

    ''' <summary>
    ''' Starts in Simple display mode with totals and visual totals off. Member, function and
    ''' property collections stay unset until first read.
    ''' </summary>
    Public Sub New(ByRef MyHierarchy As Connectors.Olap.Hierarchy)
        mvarHierarchy = MyHierarchy
        mvarDisplayMode = PivotDisplayMode.Simple
        mvarIncludeTotals = False
        mvarVisualTotals = False
    End Sub

    Public ReadOnly Property Hierarchy() As Connectors.Olap.Hierarchy
        Get
            Return mvarHierarchy
        End Get
    End Property
    ''' <summary>
    ''' Returns an empty string instead of failing when no hierarchy was given.
    ''' </summary>
    Public ReadOnly Property UniqueName() As String
        Get
            If mvarHierarchy Is Nothing Then
                Return String.Empty
            Else
                Return mvarHierarchy.UniqueName
            End If
        End Get
    End Property
    Public ReadOnly Property ParserMembers() As ParserMembers
        Get
            If mvarParserMembers Is Nothing Then
                mvarParserMembers = New ParserMembers
            End If

            Return mvarParserMembers
        End Get
    End Property
    ''' <summary>
    ''' Reads through Hierarchy, so it needs a hierarchy to be set.
    ''' </summary>
    Public ReadOnly Property Dimension() As Connectors.Olap.Dimension
        Get
            Return Hierarchy.Dimension
        End Get
    End Property
    Public ReadOnly Property ParserFunctions() As ParserFunctions
        Get
            If mvarParserFunctions Is Nothing Then mvarParserFunctions = New ParserFunctions
            Return mvarParserFunctions
        End Get
    End Property
    ''' <summary>
    ''' Recomputed on every read from the current members and the VisualTotals flag. No function
    ''' chain is applied.
    ''' </summary>
    Public ReadOnly Property Expression() As String
        Get
            Return GetHeirarchyCommand()
        End Get
    End Property
    ''' <summary>
    ''' Returns a new wrapper around the same hierarchy object, carrying DisplayMode and
    ''' VisualTotals. ParserMembers are not copied. Functions and member properties are copied item
    ''' by item through their own Clone methods when the flags allow it.
    ''' </summary>
    Public Function Clone(Optional ByVal MyIncludefunctions As Boolean = True, Optional ByVal MyIncludeMemberProperties As Boolean = True) As ParserHierarchy
        Dim myNewHeirarchy As New ParserHierarchy(mvarHierarchy)
        Dim myNewParserMemberProperty As ParserMemberProperty

        myNewHeirarchy.DisplayMode = mvarDisplayMode
        myNewHeirarchy.VisualTotals = mvarVisualTotals

        If MyIncludefunctions Then
            ' The lazy getter creates the collection if needed, so only the count decides whether
            ' functions are cloned.
            If (Not ParserFunctions Is Nothing AndAlso ParserFunctions.Count > 0) Then
                For Each myParserFunction As ParserFunction In ParserFunctions
                    myNewHeirarchy.ParserFunctions.Add(myParserFunction.Clone)
                Next
            End If
        End If

        If MyIncludeMemberProperties Then
            ' Measure hierarchies never get member properties copied. A property whose Clone
            ' returns Nothing is skipped rather than added.
            If (Not Hierarchy.IsMeasureHierarchy AndAlso ParserMemberProperties.Count > 0) Then
                For Each myParserMemberProperty As ParserMemberProperty In ParserMemberProperties
                    myNewParserMemberProperty = myParserMemberProperty.Clone
                    If Not (myNewParserMemberProperty Is Nothing) Then myNewHeirarchy.ParserMemberProperties.Add(myNewParserMemberProperty)
                Next
            End If
        End If

        Return myNewHeirarchy
    End Function

    ''' <summary>
    ''' Gives "Dimension.Hierarchy" when the hierarchy's unique name differs from its dimension's.
    ''' Otherwise it gives just the dimension name, as for a hierarchy that stands for its whole
    ''' dimension.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            If Dimension.UniqueName <> UniqueName Then
                Return Dimension.Name & "." & Hierarchy.Name
            Else
                Return Dimension.Name
            End If
        End Get
    End Property
    ''' <summary>
    ''' Strips the measures prefix and all square brackets for display. For example,
    ''' "[Measures].[Sales]" becomes "[Sales]" after the first Replace and "Sales" after the bracket
    ''' removals.
    ''' </summary>
    Public ReadOnly Property Caption() As String
        Get
            Dim myCaption As String

            myCaption = String.Empty

            If mvarHierarchy Is Nothing Then Return myCaption

            myCaption = mvarHierarchy.Caption

            If myCaption <> "" Then
                myCaption = Replace(myCaption, "[Measures].", "")
                myCaption = Replace(myCaption, "[", "")
                myCaption = Replace(myCaption, "]", "")
            End If

            Return myCaption
        End Get
    End Property

    ''' <summary>
    ''' Builds the name from a fixed prefix followed by the cleaned Caption, giving each hierarchy
    ''' its own set name. An empty cached value causes a rebuild on the next read.
    ''' </summary>
    Public ReadOnly Property TotalSetName() As String
        Get
            If String.IsNullOrEmpty(mvarTotalSetName) Then
                mvarTotalSetName = "MSAEBE085E-E1DB-4F14-9045-57833973821_" & Caption
            End If

            Return mvarTotalSetName
        End Get
    End Property
    ''' <summary>
    ''' Brackets the total set name so it can stand as an MDX identifier.
    ''' </summary>
    Public ReadOnly Property TotalSetUniqueName() As String
        Get
            Return "[" & TotalSetName & "]"
        End Get
    End Property
    ''' <summary>
    ''' The expression argument is used only on the first call, which creates the calculated set.
    ''' Later calls return the same set and ignore their argument.
    ''' </summary>
    Default Public ReadOnly Property TotalSet(ByVal MyExpression As String) As Connectors.Olap.CalculatedSet
        Get
            If mvarTotalSet Is Nothing Then
                mvarTotalSet = New Connectors.Olap.CalculatedSet(Hierarchy)
                mvarTotalSet.Expression = MyExpression
                mvarTotalSet.Name = TotalSetName
                mvarTotalSet.UniqueName = TotalSetUniqueName
            End If

            Return mvarTotalSet
        End Get
    End Property
    Public ReadOnly Property ParserMemberProperties() As ParserMemberProperties
        Get
            If mvarParserMemberProperties Is Nothing Then
                mvarParserMemberProperties = New ParserMemberProperties
            End If

            Return mvarParserMemberProperties
        End Get
    End Property
    ''' <summary>
    ''' Replaces the current member properties with the given ones. The Clear call goes through the
    ''' property, which also ensures the backing field exists before the loops below add to it
    ''' directly.
    ''' </summary>
    Public Sub AddParserMemberProperties(ByVal MyParserMemberProperties As ParserMemberProperties)
        Dim myLevelProperty As Connectors.Olap.LevelProperty
        Dim myNewParserMemberProperty As ParserMemberProperty

        'Remove existing Parser Member Properties
        ParserMemberProperties.Clear()

        ' In a parent-child hierarchy, each incoming property is matched by name against every
        ' level's properties. A fresh instance is created for each level where a match is found,
        ' so one name can add several entries, each with the incoming display mode.
        If Hierarchy.IsParentChildHierarchy Then
            For Each MyParserMemeberProperty As ParserMemberProperty In MyParserMemberProperties
                For Each myLevel As Connectors.Olap.Level In Hierarchy.Levels
                    If Not (myLevel.LevelProperties Is Nothing) AndAlso myLevel.LevelProperties.Count > 0 Then
                        myLevelProperty = myLevel.LevelProperties(MyParserMemeberProperty.Name)

                        If Not (myLevelProperty Is Nothing) Then
                            myNewParserMemberProperty = ParserMemberProperty.CreateInstance(myLevelProperty)

                            If Not (myNewParserMemberProperty Is Nothing) Then
                                myNewParserMemberProperty.DisplayMode = MyParserMemeberProperty.DisplayMode
                                mvarParserMemberProperties.Add(myNewParserMemberProperty)
                            End If
                        End If
                    End If
                Next
            Next
        Else
            ' For other hierarchies, the incoming instances are added as they are, not copied, so
            ' they are shared with the caller's collection.
            For Each MyParserMemeberProperty As ParserMemberProperty In MyParserMemberProperties
                mvarParserMemberProperties.Add(MyParserMemeberProperty)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Collects the names of properties whose display mode is Report or Both, in collection order.
    ''' It returns an empty list for measure hierarchies or when there are no properties.
    ''' </summary>
    Public Function GetParserMemberPropertiesForReport() As CVStrings
        Dim myResult As CVStrings

        myResult = New CVStrings

        If Me.Hierarchy.IsMeasureHierarchy Then Return myResult

        If ParserMemberProperties.Count <= 0 Then Return myResult

        For Each myParserMemberProperty As ParserMemberProperty In ParserMemberProperties
            If myParserMemberProperty.DisplayMode = ParserMemberPropertyDisplayEnum.Report OrElse myParserMemberProperty.DisplayMode = ParserMemberPropertyDisplayEnum.Both Then
                myResult.Add(myParserMemberProperty.Name)
            End If
        Next

        Return myResult
    End Function

    ''' <summary>
    ''' Finds a property by name regardless of case, by comparing upper-cased strings, and returns
    ''' the first match. It returns Nothing for an empty name, a measure hierarchy, or no match.
    ''' </summary>
    Public ReadOnly Property MemberProperty(ByVal MyName As String) As ParserMemberProperty
        Get
            If String.IsNullOrEmpty(MyName) Then Return Nothing

            If Hierarchy.IsMeasureHierarchy Then Return Nothing

            If ParserMemberProperties.Count <= 0 Then Return Nothing

            For Each myParserMemberProperty As ParserMemberProperty In ParserMemberProperties
                If myParserMemberProperty.Name.ToUpper.Equals(MyName.ToUpper) Then Return myParserMemberProperty
            Next

            Return Nothing
        End Get
    End Property
    Public Property DisplayMode() As PivotDisplayMode
        Get
            Return mvarDisplayMode
        End Get
        Set(ByVal value As PivotDisplayMode)
            ' Assigns only when the value changes. Setting the same mode again has no further
            ' effect.
            Dim myResult As Boolean

            myResult = (mvarDisplayMode <> value)

            If myResult Then mvarDisplayMode = value
        End Set
    End Property
    Public Property VisualTotals() As Boolean
        Get
            Return mvarVisualTotals
        End Get
        Set(ByVal value As Boolean)
            mvarVisualTotals = value
        End Set
    End Property

    Public Property IncludeTotals() As Boolean
        Get
            Return mvarIncludeTotals
        End Get
        Set(ByVal value As Boolean)
            mvarIncludeTotals = value
        End Set
    End Property

    ''' <summary>
    ''' Joins the MDX of every included member, separated by " ,|", with a trailing pipe. For
    ''' members A and B this gives "A ,|B|". With VisualTotals on, it gives "VisualTotals|(|{|A
    ''' ,|B||}|)". Without it, no braces are added.
    ''' </summary>
    Public Function GetHeirarchyCommand() As String
        Dim myResult As String

        myResult = String.Empty

        ' The getter never returns Nothing, so only the empty-count check can end early here.
        If ParserMembers Is Nothing Then Return myResult
        If ParserMembers.Count <= 0 Then Return myResult

        For Each myParserMember As ParserMember In ParserMembers
            If myParserMember.Include Then
                If Not String.IsNullOrEmpty(myResult) Then myResult &= " ,|"
                myResult &= myParserMember.GetMdxCommand
            End If
        Next

        If Not String.IsNullOrEmpty(myResult) Then myResult &= "|"

        'Set Visual Totals
        If VisualTotals Then
            myResult = "{|" & myResult & "|}"
            myResult = "VisualTotals|(|" & myResult & "|)"
        End If

        Return myResult
    End Function

    ''' <summary>
    ''' Like GetHeirarchyCommand, but the member list is passed through the function chain when
    ''' there is one. Without functions, or when the chain yields an empty string, the list is
    ''' wrapped in braces. In every case VisualTotals wraps the outermost expression.
    ''' </summary>
    Public Function GetHeirarchyCommandWithFunction() As String
        Dim myResult As String
        Dim myFunctionExpression As String

        myResult = String.Empty

        If ParserMembers Is Nothing Then Return myResult
        If ParserMembers.Count <= 0 Then Return myResult

        For Each myParserMember As ParserMember In ParserMembers
            If myParserMember.Include Then
                If myResult <> "" Then myResult &= " ,|"
                myResult &= myParserMember.GetMdxCommand
            End If
        Next

        If Not String.IsNullOrEmpty(myResult) Then myResult &= "|"

        ' GetFunctionMdx adds its own braces around the list, so the function path skips the brace
        ' wrapping at the end.
        If ParserFunctions.Count > 0 AndAlso myResult <> "" Then
            myFunctionExpression = GetFunctionMdx(myResult)

            If Not String.IsNullOrEmpty(myFunctionExpression) Then
                If VisualTotals Then
                    myResult = "VisualTotals|(|" & myFunctionExpression & "|)"
                    Return myResult
                Else
                    Return myFunctionExpression
                End If
            End If
        End If

        If Not String.IsNullOrEmpty(myResult) Then myResult = "{|" & myResult & "|}"

        'Set Visual Totals
        If VisualTotals Then myResult = "VisualTotals|(|" & myResult & "|)"

        Return myResult
    End Function
    ''' <summary>
    ''' Keeps calculated members out of the function chain. Functions apply only to the regular
    ''' members, and the calculated members are appended after the function result.
    ''' </summary>
    Public Function GetHeirarchyCommandWithFunction2() As String
        Dim myResult As String
        Dim myResult2 As String
        Dim myFunctionExpression As String

        myResult = String.Empty
        myResult2 = String.Empty

        If ParserMembers Is Nothing Then Return myResult
        If ParserMembers.Count <= 0 Then Return myResult

        For Each myParserMember As ParserMember In ParserMembers
            If myParserMember.Include Then
                ' Calculated members collect in myResult2 and all other members in myResult, each
                ' keeping its own comma separators.
                If myParserMember.Type = ParserObjectEnum.CalculatedMember Then
                    If Not String.IsNullOrEmpty(myResult2) Then myResult2 &= " ,|"
                    myResult2 &= myParserMember.GetMdxCommand
                Else
                    If Not String.IsNullOrEmpty(myResult) Then myResult &= " ,|"
                    myResult &= myParserMember.GetMdxCommand
                End If
            End If
        Next

        If Not String.IsNullOrEmpty(myResult) Then myResult &= "|"

        If ParserFunctions.Count > 0 AndAlso Not String.IsNullOrEmpty(myResult) Then
            myFunctionExpression = GetFunctionMdx(myResult)

            If Not String.IsNullOrEmpty(myFunctionExpression) Then
                'To handle calculated members
                If Not String.IsNullOrEmpty(myResult2) Then
                    myFunctionExpression &= " ,|"
                    myFunctionExpression &= myResult2
                    myFunctionExpression = "{|" & myFunctionExpression & "|}"
                End If

                If VisualTotals Then
                    myResult = "VisualTotals|(|" & myFunctionExpression & "|)"
                    Return myResult
                Else
                    Return myFunctionExpression
                End If
            End If
        End If

        ' This fallback is used when there are no functions, no regular members, or an empty chain
        ' result. For A and C it gives "{|A|,|C||}", and with only C it gives "{|C||}".
        If Not String.IsNullOrEmpty(myResult2) Then
            If Not String.IsNullOrEmpty(myResult) Then myResult &= ",|"
            myResult &= myResult2 & "|"
        End If

        If Not String.IsNullOrEmpty(myResult) Then myResult = "{|" & myResult & "|}"

        'Set Visual Totals
        If VisualTotals Then myResult = "VisualTotals|(|" & myResult & "|)"

        Return myResult
    End Function

    ''' <summary>
    ''' Uses the VisualTotals-aware Expression and, when functions exist, runs it through
    ''' GetFunctionMdx. A non-empty chain result replaces the plain expression.
    ''' </summary>
    Friend Function GetGenerateCommandWithoutSet() As String
        Dim myResult As String
        Dim myCommand As String

        myResult = String.Empty

        If ParserMembers Is Nothing Then Return myResult
        If ParserMembers.Count <= 0 Then Return myResult

        myResult &= Me.Expression

        If ParserFunctions.Count > 0 AndAlso myResult <> "" Then
            myCommand = ""
            myCommand = GetFunctionMdx(myResult)

            If myCommand <> "" Then Return myCommand
        End If

        Return myResult
    End Function
    ''' <summary>
    ''' Crosses the current member of the given hierarchy with this hierarchy's expression. For
    ''' "[Time]" this gives "CrossJoin|(|{|[Time].CurrentMember|}|,|expr|)|". Any functions then
    ''' wrap the whole CrossJoin.
    ''' </summary>
    Friend Function GetGenerateCommandWithoutSet(ByVal MyUniqueName As String) As String
        Dim myResult As String
        Dim myCommand As String

        myResult = String.Empty

        If ParserMembers Is Nothing Then Return myResult
        If ParserMembers.Count <= 0 Then Return myResult

        myResult &= "CrossJoin|"
        myResult &= "(|"
        myResult &= "{|"
        myResult = myResult & MyUniqueName & ".CurrentMember|"
        myResult &= "}|"
        myResult &= ",|"
        myResult = myResult & Me.Expression & "|"
        myResult &= ")|"

        If ParserFunctions.Count > 0 AndAlso myResult <> "" Then
            myCommand = ""
            myCommand = GetFunctionMdx(myResult)

            If myCommand <> "" Then Return myCommand
        End If

        Return myResult
    End Function
    ''' <summary>
    ''' Builds a left-nested CrossJoin over the listed hierarchies in list order. Only the entry
    ''' equal to this hierarchy's UniqueName, by case-sensitive comparison, uses Expression; the
    ''' others contribute their CurrentMember. Only the third and later entries are checked against
    ''' this hierarchy; the first two always contribute CurrentMember.
    ''' </summary>
    Friend Function GetGenerateCommandWithoutSet(ByVal MyCPHeirarchies As CPStrings) As String
        Dim myResult As String
        Dim myFirstCrossJoin As String
        Dim myCommand As String
        Dim P As Integer

        myResult = String.Empty

        If ParserMembers Is Nothing Then Return myResult
        If ParserMembers.Count <= 0 Then Return myResult
        If MyCPHeirarchies Is Nothing Then Return myResult
        If MyCPHeirarchies.Count <= 0 Then Return myResult

        ' With one or two names nothing is built here, so myResult stays empty, the function step
        ' below is skipped, and the method returns an empty string.
        If MyCPHeirarchies.Count > 2 Then
            myFirstCrossJoin = ""
            myFirstCrossJoin &= "CrossJoin|"
            myFirstCrossJoin &= "(|"
            myFirstCrossJoin &= "{|"
            myFirstCrossJoin = myFirstCrossJoin & MyCPHeirarchies(0) & ".CurrentMember|"
            myFirstCrossJoin &= "}|"
            myFirstCrossJoin &= ",|"
            myFirstCrossJoin &= "{|"
            myFirstCrossJoin = myFirstCrossJoin & MyCPHeirarchies(1) & ".CurrentMember|"
            myFirstCrossJoin &= "}|"
            myFirstCrossJoin &= ")|"

            If MyCPHeirarchies.Count - 3 >= 0 Then
                ' Opens one CrossJoin for each name after the first two, so that every later name
                ' closes one level. With three names this gives
                ' "CrossJoin|(|CrossJoin|(|{|A.CurrentMember|}|,|{|B.CurrentMember|}|)|,|...|)|".
                For P = 2 To MyCPHeirarchies.Count - 1
                    myResult &= "CrossJoin|"
                    myResult &= "(|"
                Next

                myResult &= myFirstCrossJoin

                For P = 2 To MyCPHeirarchies.Count - 1
                    myResult &= ",|"

                    If MyCPHeirarchies(P).Equals(Me.UniqueName) Then
                        myResult = myResult & Me.Expression & "|"
                    Else
                        myResult &= "{|"
                        myResult = myResult & MyCPHeirarchies(P) & ".CurrentMember|"
                        myResult &= "}|"
                    End If

                    myResult &= ")|"
                Next
            End If
        End If

        If ParserFunctions.Count > 0 AndAlso myResult <> "" Then
            myCommand = ""
            myCommand = GetFunctionMdx(myResult)

            If myCommand <> "" Then Return myCommand
        End If

        Return myResult
    End Function
    ''' <summary>
    ''' Builds the argument text for a function from its first parameter, and for Order also from a
    ''' second. Function names are matched by exact, case-sensitive comparison, and any other name
    ''' yields an empty string.
    ''' </summary>
    Private Function GetFunctionTemplate(ByRef MyParserFunction As ParserFunction) As String
        Dim myResult As String
        Dim myFunctionName As String
        Dim myTopBottomFunction As Boolean
        Dim myMore As Boolean

        myResult = ""
        myFunctionName = MyParserFunction.FunctionName

        ' For the six Top and Bottom functions, the text is the count or value, a comma, then the
        ' tuple the ranking uses.
        myTopBottomFunction = (myFunctionName = "TopCount" OrElse myFunctionName = "TopPercent" OrElse myFunctionName = "TopSum" OrElse myFunctionName = "BottomCount" OrElse myFunctionName = "BottomPercent" OrElse myFunctionName = "BottomSum")

        If myTopBottomFunction Then
            myMore = (Not MyParserFunction.FunctionParameters Is Nothing AndAlso MyParserFunction.FunctionParameters.Count > 0)

            If myMore Then
                If MyParserFunction.FunctionParameters(0).ValueExpression = "" Then
                    ' An empty ValueExpression falls back to the numeric value, formatted with the
                    ' invariant culture so decimals always use a point. For example, 10.5 stays
                    ' "10.5" whatever the machine's locale.
                    myResult &= MyParserFunction.FunctionParameters(0).ValueNumeric.ToString(System.Globalization.CultureInfo.InvariantCulture)
                Else
                    myResult &= MyParserFunction.FunctionParameters(0).ValueExpression
                End If

                myResult &= ", "
                myResult &= MyParserFunction.FunctionParameters(0).TupleExpression
            End If

        ElseIf myFunctionName = "Head" OrElse myFunctionName = "Tail" Then
            myMore = (Not MyParserFunction.FunctionParameters Is Nothing AndAlso MyParserFunction.FunctionParameters.Count > 0)

            If myMore Then
                If MyParserFunction.FunctionParameters(0).ValueExpression = "" Then
                    myResult &= MyParserFunction.FunctionParameters(0).ValueNumeric.ToString(System.Globalization.CultureInfo.InvariantCulture)
                Else
                    myResult &= MyParserFunction.FunctionParameters(0).ValueExpression
                End If
            End If

        ElseIf myFunctionName = "Order" Then
            myMore = (Not MyParserFunction.FunctionParameters Is Nothing AndAlso MyParserFunction.FunctionParameters.Count > 0)

            If myMore Then
                If MyParserFunction.FunctionParameters(0).Expression <> "" Then
                    myResult &= MyParserFunction.FunctionParameters(0).ValueExpression

                    ' With one parameter the sort is always BDESC. With two, it is BDESC only when
                    ' the second parameter's Expression is exactly "BDESC", and BASC otherwise.
                    ' With three or more, no direction is appended.
                    Select Case MyParserFunction.FunctionParameters.Count - 1
                        Case 0
                            myResult &= ", BDESC"

                        Case 1
                            If MyParserFunction.FunctionParameters(1).Expression = "BDESC" Then
                                myResult &= ", BDESC"
                            Else
                                myResult &= ", BASC"
                            End If
                    End Select
                End If
            End If

        ElseIf myFunctionName = "Filter" Then
            ' The Filter text starts with a comma so it can follow the set argument directly.
            myMore = (Not MyParserFunction.FunctionParameters Is Nothing AndAlso MyParserFunction.FunctionParameters.Count > 0)

            If myMore Then
                myResult &= ", "

                ' For NOT, the prebuilt members expression is used, and line breaks around
                ' parentheses and before NOT are removed so the condition reads as one line.
                If MyParserFunction.FunctionParameters(0).Operator = Connectors.Olap.CVFunctionOperator.OperatorNot Then
                    myResult &= MyParserFunction.FunctionParameters(0).MembersExpression
                    myResult = myResult.Replace(vbCrLf & ")", ")")
                    myResult = myResult.Replace(vbCrLf & "NOT", "NOT")
                    myResult = myResult.Replace("(" & vbCrLf, "(")
                Else
                    myResult &= MyParserFunction.FunctionParameters(0).TupleExpression

                    ' Operators not listed here add no text between the tuple and the value.
                    Select Case MyParserFunction.FunctionParameters(0).Operator
                        Case Connectors.Olap.CVFunctionOperator.OperatorNoSort
                            myResult &= " none "

                        Case Connectors.Olap.CVFunctionOperator.OperatorLessThan
                            myResult &= " < "

                        Case Connectors.Olap.CVFunctionOperator.OperatorLessThanOrEqual
                            myResult &= " <= "

                        Case Connectors.Olap.CVFunctionOperator.OperatorEqual
                            myResult &= " = "

                        Case Connectors.Olap.CVFunctionOperator.OperatorGreaterThanOrEqual
                            myResult &= " >= "

                        Case Connectors.Olap.CVFunctionOperator.OperatorGreaterThan
                            myResult &= " > "

                        Case Connectors.Olap.CVFunctionOperator.OperatorNotEqual
                            myResult &= " <> "
                    End Select

                    If MyParserFunction.FunctionParameters(0).ValueExpression = "" Then
                        myResult &= MyParserFunction.FunctionParameters(0).ValueNumeric.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    Else
                        myResult &= MyParserFunction.FunctionParameters(0).ValueExpression
                    End If
                End If
            End If
        End If

        Return myResult
    End Function
    ''' <summary>
    ''' Chains the functions in order of addition. The first function receives the member list
    ''' wrapped as "{|inner|}", and each later one receives the previous result. With functions F
    ''' then G this gives G(F({|inner|})), subject to each function's own formatting. If a function
    ''' returns an empty string, the next one starts again from the wrapped inner list. With no
    ''' functions the result is empty.
    ''' </summary>
    Public Function GetFunctionMdx(ByVal MyInnerMdx As String) As String
        Dim myResult As String

        myResult = ""

        If ParserFunctions.Count > 0 Then
            For Each myParserFunction As ParserFunction In ParserFunctions
                If myResult = "" Then
                    myResult = "{|" & MyInnerMdx & "|}"
                End If

                myResult = myParserFunction.GetFunctionMdx(myResult)
            Next
        End If

        Return myResult
    End Function

    ''' <summary>
    ''' Adds a drill-down step for the given member at the end of the chain, so it wraps every
    ''' function added before it. The flag selects the WithFilter variant of the name, and the
    ''' member travels in Tag.
    ''' </summary>
    Public Sub AddDDMemberFunction(ByVal MyMember As PivotMember, Optional ByVal MyFilterMember As Boolean = True)
        Dim myParserFunction As ParserFunction
        Dim myUseFilteredFunctionName As Boolean

        myParserFunction = New ParserFunction

        myUseFilteredFunctionName = MyFilterMember

        If myUseFilteredFunctionName Then
            myParserFunction.FunctionName = "DrilldownMemberWithFilter"
        Else
            myParserFunction.FunctionName = "DrilldownMember"
        End If

        myParserFunction.Tag = MyMember

        ParserFunctions.Add(myParserFunction)
    End Sub

    ''' <summary>
    ''' Adds a drill-down step named for FilterExcept, with the same naming flag, Tag and
    ''' end-of-chain placement as AddDDMemberFunction. Only the member and the flag reach the new
    ''' function.
    ''' </summary>
    Public Sub AddDDMemberFilterFunction(ByVal MyMember As PivotMember, Optional ByVal MyFilterMember As Boolean = True, Optional ByVal MyCount As Integer = 0, Optional ByVal myTuple As String = "")
        Dim myParserFunction As ParserFunction
        Dim myUseFilteredFunctionName As Boolean

        myParserFunction = New ParserFunction

        myUseFilteredFunctionName = MyFilterMember

        If myUseFilteredFunctionName Then
            myParserFunction.FunctionName = "DrilldownMemberFilterExceptWithFilter"
        Else
            myParserFunction.FunctionName = "DrilldownMemberFilterExcept"
        End If

        myParserFunction.Tag = MyMember

        ParserFunctions.Add(myParserFunction)
    End Sub

    ''' <summary>
    ''' Adds a DrilldownMemberTop step, choosing the WithFilter name by the flag. The member goes in
    ''' Tag and the step is appended last in the chain.
    ''' </summary>
    Public Sub AddDDMemberTopFunction(ByVal MyMember As PivotMember, Optional ByVal MyFilterMember As Boolean = True, Optional ByVal MyCount As Integer = 0, Optional ByVal myTuple As String = "")
        Dim myParserFunction As ParserFunction
        Dim myUseFilteredFunctionName As Boolean

        myParserFunction = New ParserFunction

        myUseFilteredFunctionName = MyFilterMember

        If myUseFilteredFunctionName Then
            myParserFunction.FunctionName = "DrilldownMemberTopWithFilter"
        Else
            myParserFunction.FunctionName = "DrilldownMemberTop"
        End If

        myParserFunction.Tag = MyMember

        ParserFunctions.Add(myParserFunction)
    End Sub

    ''' <summary>
    ''' Adds a DrilldownMemberBottom step, choosing the WithFilter name by the flag. The member goes
    ''' in Tag and the step is appended last in the chain.
    ''' </summary>
    Public Sub AddDDMemberBottomFunction(ByVal MyMember As PivotMember, Optional ByVal MyFilterMember As Boolean = True, Optional ByVal MyCount As Integer = 0, Optional ByVal myTuple As String = "")
        Dim myParserFunction As ParserFunction
        Dim myUseFilteredFunctionName As Boolean

        myParserFunction = New ParserFunction

        myUseFilteredFunctionName = MyFilterMember

        If myUseFilteredFunctionName Then
            myParserFunction.FunctionName = "DrilldownMemberBottomWithFilter"
        Else
            myParserFunction.FunctionName = "DrilldownMemberBottom"
        End If

        myParserFunction.Tag = MyMember

        ParserFunctions.Add(myParserFunction)
    End Sub

    ''' <summary>
    ''' Adds a descendant step for the member. Each of the four Descendant methods differs only in
    ''' the function name it records, and the flag picks the filtered name.
    ''' </summary>
    Public Sub AddDescendantMemberFunction(ByVal MyMember As PivotMember, Optional ByVal MyFilterMember As Boolean = True)
        Dim myParserFunction As ParserFunction

        myParserFunction = New ParserFunction

        Dim myFilterFunction As Boolean = MyFilterMember

        If myFilterFunction Then
            myParserFunction.FunctionName = "DescendantMemberWithFilter"
        Else
            myParserFunction.FunctionName = "DescendantMember"
        End If

        myParserFunction.Tag = MyMember

        ParserFunctions.Add(myParserFunction)
    End Sub

    Public Sub AddDescendantSetFunction(ByVal MyMember As PivotMember, Optional ByVal MyFilterMember As Boolean = True)
        Dim myParserFunction As ParserFunction

        myParserFunction = New ParserFunction

        Dim myFilterFunction As Boolean = MyFilterMember

        If myFilterFunction Then
            myParserFunction.FunctionName = "DescendantSetWithFilter"
        Else
            myParserFunction.FunctionName = "DescendantSet"
        End If

        myParserFunction.Tag = MyMember

        ParserFunctions.Add(myParserFunction)
    End Sub

    ''' <summary>
    ''' The filtered name here puts WithFilter before Ext, unlike the other Descendant names, which
    ''' end with WithFilter.
    ''' </summary>
    Public Sub AddDescendantLevelExtFunction(ByVal MyMember As PivotMember, Optional ByVal MyFilterMember As Boolean = True)
        Dim myParserFunction As ParserFunction

        myParserFunction = New ParserFunction

        Dim myFilterFunction As Boolean = MyFilterMember

        If myFilterFunction Then
            myParserFunction.FunctionName = "DescendantLevelWithFilterExt"
        Else
            myParserFunction.FunctionName = "DescendantLevelExt"
        End If

        myParserFunction.Tag = MyMember

        ParserFunctions.Add(myParserFunction)
    End Sub

    Public Sub AddDescendantLevelFunction(ByVal MyMember As PivotMember, Optional ByVal MyFilterMember As Boolean = True)
        Dim myParserFunction As ParserFunction

        myParserFunction = New ParserFunction

        Dim myFilterFunction As Boolean = MyFilterMember

        If myFilterFunction Then
            myParserFunction.FunctionName = "DescendantLevelWithFilter"
        Else
            myParserFunction.FunctionName = "DescendantLevel"
        End If

        myParserFunction.Tag = MyMember

        ParserFunctions.Add(myParserFunction)
    End Sub

    ''' <summary>
    ''' Adds a level or set drill-down step in the same way. The name, chosen by the flag, is the
    ''' only difference between these two methods.
    ''' </summary>
    Public Sub AddDDLevelFunction(ByVal MyMember As PivotMember, Optional ByVal MyFilterMember As Boolean = True)
        Dim myParserFunction As ParserFunction
        Dim myUseFilteredFunctionName As Boolean

        myParserFunction = New ParserFunction

        myUseFilteredFunctionName = MyFilterMember

        If myUseFilteredFunctionName Then
            myParserFunction.FunctionName = "DrilldownLevelWithFilter"
        Else
            myParserFunction.FunctionName = "DrilldownLevel"
        End If

        myParserFunction.Tag = MyMember

        ParserFunctions.Add(myParserFunction)
    End Sub

    Public Sub AddDDSetFunction(ByVal MyMember As PivotMember, Optional ByVal MyFilterMember As Boolean = True)
        Dim myParserFunction As ParserFunction
        Dim myUseFilteredFunctionName As Boolean

        myParserFunction = New ParserFunction

        myUseFilteredFunctionName = MyFilterMember

        If myUseFilteredFunctionName Then
            myParserFunction.FunctionName = "DrilldownSetWithFilter"
        Else
            myParserFunction.FunctionName = "DrilldownSet"
        End If

        myParserFunction.Tag = MyMember

        ParserFunctions.Add(myParserFunction)
    End Sub

    ''' <summary>
    ''' Adds a drill-up, remove or isolate step, in the same end-of-chain way. These have no
    ''' filtered variant.
    ''' </summary>
    Public Sub AddDUMemberFunction(ByVal MyMember As PivotMember)
        Dim myParserFunction As ParserFunction

        myParserFunction = New ParserFunction

        myParserFunction.FunctionName = "DrillUpMember"

        myParserFunction.Tag = MyMember

        ParserFunctions.Add(myParserFunction)
    End Sub

    Public Sub RemoveMemberFunction(ByVal MyMember As PivotMember)
        Dim myParserFunction As ParserFunction

        myParserFunction = New ParserFunction

        myParserFunction.FunctionName = "RemoveMember"

        myParserFunction.Tag = MyMember

        ParserFunctions.Add(myParserFunction)
    End Sub

    Public Sub IsolateMemberFunction(ByVal MyMember As PivotMember)
        Dim myParserFunction As ParserFunction

        myParserFunction = New ParserFunction

        myParserFunction.FunctionName = "IsolateMember"

        myParserFunction.Tag = MyMember

        ParserFunctions.Add(myParserFunction)
    End Sub

    ''' <summary>
    ''' Reads one member property from an XML node's children Name, UniqueName, Level and
    ''' DisplayMode. Other child names are ignored, empty text leaves a value unchanged, and a later
    ''' child of the same name overrides an earlier one. Unlike AddParserMemberProperties, this adds
    ''' to the existing collection without clearing it.
    ''' </summary>
    Public Sub AddMemberProperty(ByVal MyParentNode As Xml.XmlNode)
        Dim myDisplayMode As ParserMemberPropertyDisplayEnum
        Dim myLevel As Connectors.Olap.Level
        Dim myName As String
        Dim myUniqueName As String
        Dim myLevelProperty As Connectors.Olap.LevelProperty
        Dim myNewParserMemberProperty As ParserMemberProperty

        If MyParentNode.ChildNodes Is Nothing Then Exit Sub
        If MyParentNode.ChildNodes.Count = 0 Then Exit Sub

        myLevel = Nothing
        myName = String.Empty
        myUniqueName = String.Empty
        myDisplayMode = ParserMemberPropertyDisplayEnum.None

        For Each myXmlNode As Xml.XmlNode In MyParentNode.ChildNodes
            Select Case myXmlNode.Name
                Case "Name"
                    If Not String.IsNullOrEmpty(myXmlNode.InnerText) Then myName = myXmlNode.InnerText

                Case "UniqueName"
                    If Not String.IsNullOrEmpty(myXmlNode.InnerText) Then myUniqueName = myXmlNode.InnerText

                Case "Level"
                    If Not String.IsNullOrEmpty(myXmlNode.InnerText) Then myLevel = Hierarchy.Levels(myXmlNode.InnerText)

                Case "DisplayMode"
                    If Not String.IsNullOrEmpty(myXmlNode.InnerText) Then myDisplayMode = Connectors.Olap.CVEnumBuilder.GetParserMemberPropertyDisplayString(myXmlNode.InnerText)
            End Select
        Next

        ' Nothing is added unless both a level and a unique name were read.
        If Not (myLevel Is Nothing) AndAlso Not String.IsNullOrEmpty(myUniqueName) Then
            ' In a parent-child hierarchy, the stored level is ignored: the name is matched across
            ' all levels and an instance is added for each level that has it. This path requires a
            ' Name.
            If Hierarchy.IsParentChildHierarchy Then
                If Not String.IsNullOrEmpty(myName) Then
                    For Each myHierarchyLevel As Connectors.Olap.Level In Hierarchy.Levels
                        If Not (myHierarchyLevel.LevelProperties Is Nothing) AndAlso myHierarchyLevel.LevelProperties.Count > 0 Then
                            myLevelProperty = myHierarchyLevel.LevelProperties(myName)

                            If Not (myLevelProperty Is Nothing) Then
                                myNewParserMemberProperty = ParserMemberProperty.CreateInstance(myLevelProperty)

                                If Not (myNewParserMemberProperty Is Nothing) Then
                                    myNewParserMemberProperty.DisplayMode = myDisplayMode
                                    ParserMemberProperties.Add(myNewParserMemberProperty)
                                End If
                            End If
                        End If
                    Next
                End If
            Else
                If Not (myLevel.LevelProperties Is Nothing) AndAlso myLevel.LevelProperties.Count > 0 Then
                    ' Other hierarchies look up the property on the stored level by name first,
                    ' then by unique name when the name lookup yields Nothing.
                    myLevelProperty = myLevel.LevelProperties(myName)

                    If myLevelProperty Is Nothing Then
                        myLevelProperty = myLevel.LevelProperties.ItemByUniqueName(myUniqueName)
                    End If

                    If Not (myLevelProperty Is Nothing) Then
                        myNewParserMemberProperty = ParserMemberProperty.CreateInstance(myLevelProperty)

                        If Not (myNewParserMemberProperty Is Nothing) Then
                            myNewParserMemberProperty.DisplayMode = myDisplayMode
                            ParserMemberProperties.Add(myNewParserMemberProperty)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes an AxisHierarchy element. Each text field goes into CDATA by replacing the XXX
    ''' placeholder in a template. Functions are appended as their own elements with no wrapper,
    ''' member properties go inside a ParserMemberProperties element, and any extra XML is placed
    ''' just before the closing tag.
    ''' </summary>
    Public Function GetXMLString(Optional ByVal MyIncludeXML As String = "") As String
        Dim myXML As StringBuilder
        Dim myResult As Boolean

        myXML = New StringBuilder("<AxisHierarchy>")

        myXML.Append(Replace("<Name><![CDATA[XXX]]></Name>", "XXX", Hierarchy.Name))
        myXML.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", Hierarchy.Caption))
        myXML.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Hierarchy.UniqueName))

        ' Measure hierarchies always record Simple, whatever DisplayMode holds.
        If Hierarchy.IsMeasureHierarchy Then
            myXML.Append(Replace("<DisplayMode><![CDATA[XXX]]></DisplayMode>", "XXX", PivotDisplayMode.Simple.ToString))
        Else
            myXML.Append(Replace("<DisplayMode><![CDATA[XXX]]></DisplayMode>", "XXX", Me.DisplayMode.ToString))
        End If

        ' XmlConvert writes booleans as lowercase "true" or "false", independent of culture.
        myXML.Append(Replace("<IncludeTotals><![CDATA[XXX]]></IncludeTotals>", "XXX", System.Xml.XmlConvert.ToString(Me.IncludeTotals)))
        myXML.Append(Replace("<VisualTotals><![CDATA[XXX]]></VisualTotals>", "XXX", System.Xml.XmlConvert.ToString(Me.VisualTotals)))

        myResult = Me.ParserFunctions.Count > 0
        If myResult Then
            Dim myFunctionXML As String
            For Each MyParserfunction As ParserFunction In ParserFunctions
                myFunctionXML = MyParserfunction.GetXML

                If (Not String.IsNullOrEmpty(myFunctionXML)) Then
                    myXML.Append(myFunctionXML)
                End If
            Next
        End If

        ' The wrapper element is written whenever the collection is non-empty. For a measure
        ' hierarchy it stays empty, because the inner check skips every property.
        myResult = Me.ParserMemberProperties.Count > 0
        If myResult Then
            myXML.Append("<ParserMemberProperties>")

            myResult = (Not Hierarchy.IsMeasureHierarchy AndAlso ParserMemberProperties.Count > 0)
            If myResult Then
                Dim myMemberPropertyXML As String
                For Each myParserMemberProperty As ParserMemberProperty In ParserMemberProperties
                    myMemberPropertyXML = myParserMemberProperty.GetXMLString

                    If (Not String.IsNullOrEmpty(myMemberPropertyXML)) Then
                        myXML.Append(myMemberPropertyXML)
                    End If
                Next
            End If

            myXML.Append("</ParserMemberProperties>")
        End If

        If Not String.IsNullOrEmpty(MyIncludeXML) Then myXML.Append(MyIncludeXML)

        myXML.Append("</AxisHierarchy>")

        Return myXML.ToString
    End Function
End Class
End Namespace
