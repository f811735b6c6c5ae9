' Describes a calculated member that hangs off a parent member or level and stores its expression,
' format string and solve order as named OLAP properties. The cube, database, dimension,
' hierarchy, level and server accessors all go through that parent, checking its exact runtime
' type. WithMemberExpression reads the stored properties to build an MDX MEMBER definition,
' wrapping the expression in a fixed template for the percent and difference types. GetMeasure
' copies the same properties into a user-defined measure, and SetToolTip renders them once into a
' cached HTML tooltip.
Imports System.Runtime.CompilerServices
Imports Cydalio.Common.ConstantParameters
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Ole
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Namespace Connectors.Olap
Partial Public Class CalculatedMember
	Inherits BaseObject
	Implements ICalculatedMember

#Region "Public Properties"
	Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
		Get
			' A calculated member always reports itself as a local calculated member, whatever its
			' parent is.
			Return ObjectTypeEnum.LocalCalculatedMember
		End Get
	End Property

	''' <summary>
	''' Copies Expression, FormatString and SolveOrder onto a new member under the given parent.
	''' Type and Expression2 are not copied, so the clone has whatever defaults the constructor
	''' gives it.
	''' </summary>
	Public Function Clone(ByRef MyParentMember As Member) As CalculatedMember
		Dim RetValue As New CalculatedMember(MyParentMember)
		RetValue.Expression = Expression
		RetValue.FormatString = FormatString
		RetValue.SolveOrder = SolveOrder
		Return RetValue
	End Function

	''' <summary>
	''' Same copy as the Member overload, but with a level as the parent.
	''' </summary>
	Public Function Clone(ByRef MyParentMember As Level) As CalculatedMember
		Dim RetValue As New CalculatedMember(MyParentMember)
		RetValue.Expression = Expression
		RetValue.FormatString = FormatString
		RetValue.SolveOrder = SolveOrder
		Return RetValue
	End Function

	Public Property Type() As CalculatedMemberType Implements ICalculatedMember.Type
		Get
			Return mvarType
		End Get
		Set(ByVal MyValue As CalculatedMemberType)
			mvarType = MyValue
		End Set
	End Property

	Public Overloads ReadOnly Property Cube() As Cube
		Get
			' The parent is matched by exact type, so a subclass of Member or Level falls through
			' to Nothing; the sibling accessors below follow the same rule.
			If mvarParent Is Nothing Then
				Return Nothing
			ElseIf mvarParent.GetType Is GetType(Member) Then
				Return CType(mvarParent, Member).Cube
			ElseIf mvarParent.GetType Is GetType(Level) Then
				Return CType(mvarParent, Level).Cube
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public Overloads ReadOnly Property Database() As Database
		Get
			If mvarParent Is Nothing Then
				Return Nothing
			ElseIf mvarParent.GetType Is GetType(Member) Then
				Return CType(mvarParent, Member).Database
			ElseIf mvarParent.GetType Is GetType(Level) Then
				Return CType(mvarParent, Level).Database
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public Overloads ReadOnly Property Dimension() As Dimension
		Get
			If mvarParent Is Nothing Then
				Return Nothing
			ElseIf mvarParent.GetType Is GetType(Member) Then
				' The dimension is reached through the parent's hierarchy, so a parent without a
				' hierarchy fails here rather than returning Nothing.
				Return CType(mvarParent, Member).Hierarchy.Dimension
			ElseIf mvarParent.GetType Is GetType(Level) Then
				Return CType(mvarParent, Level).Hierarchy.Dimension
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public Property Expression() As String Implements ICalculatedMember.Expression
		Get
			' A missing property and a property holding Nothing both read as an empty string, so
			' callers can test with String.IsNullOrEmpty. The other string properties use the same
			' pattern.
			Dim MyProperty As OlapProperty = OlapProperties("Expression")
			If Not MyProperty Is Nothing AndAlso Not MyProperty.Value Is Nothing Then
				Return MyProperty.Value
			Else
				Return String.Empty
			End If
		End Get
		Set(ByVal value As String)
			SetProperty("Expression", GetType(String), value)
		End Set
	End Property

	Public Property Expression2() As String
		Get
			Dim MyProperty As OlapProperty = OlapProperties("Expression2")
			If Not MyProperty Is Nothing AndAlso Not MyProperty.Value Is Nothing Then
				Return MyProperty.Value
			Else
				Return String.Empty
			End If
		End Get
		Set(ByVal value As String)
			SetProperty("Expression2", GetType(String), value)
		End Set
	End Property

	Public Property FormatString() As String Implements ICalculatedMember.FormatString
		Get
			Dim MyProperty As OlapProperty = OlapProperties("FormatString")
			If Not MyProperty Is Nothing AndAlso Not MyProperty.Value Is Nothing Then
				Return MyProperty.Value
			Else
				Return String.Empty
			End If
		End Get
		Set(ByVal value As String)
			SetProperty("FormatString", GetType(String), value)
		End Set
	End Property

	''' <summary>
	''' Solve order is kept as text and inserted into the MDX statement unquoted, so it must already
	''' be a valid number literal.
	''' </summary>
	Public Property SolveOrder() As String Implements ICalculatedMember.SolveOrder
		Get
			Dim MyProperty As OlapProperty = OlapProperties("SolveOrder")
			If Not MyProperty Is Nothing AndAlso Not MyProperty.Value Is Nothing Then
				Return MyProperty.Value
			Else
				Return String.Empty
			End If
		End Get
		Set(ByVal value As String)
			SetProperty("SolveOrder", GetType(String), value)
		End Set
	End Property

	Public Overloads ReadOnly Property Hierarchy() As Hierarchy
		Get
			If mvarParent Is Nothing Then ' AD-HOC Member
				Return Nothing
			ElseIf mvarParent.GetType Is GetType(Member) Then
				Return CType(mvarParent, Member).Hierarchy
			ElseIf mvarParent.GetType Is GetType(Level) Then
				Return CType(mvarParent, Level).Hierarchy
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public Overloads ReadOnly Property Level() As Level
		Get
			If mvarParent Is Nothing Then
				Return Nothing
			ElseIf mvarParent.GetType Is GetType(Member) Then
				Return CType(mvarParent, Member).Level
			ElseIf mvarParent.GetType Is GetType(Level) Then
				' A level parent is itself the level and is returned as is.
				Return mvarParent
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public ReadOnly Property ParentUniqueName() As String
		Get
			If mvarParent Is Nothing Then
				Return String.Empty
			ElseIf mvarParent.GetType Is GetType(Member) Then
				Return CType(mvarParent, Member).UniqueName
			ElseIf mvarParent.GetType Is GetType(Level) Then
				Return CType(mvarParent, Level).UniqueName
			Else
				Return String.Empty
			End If
		End Get
	End Property

	Public ReadOnly Property ParentCaption() As String
		Get
			If mvarParent Is Nothing Then
				Return String.Empty
			ElseIf mvarParent.GetType Is GetType(Member) Then
				Return CType(mvarParent, Member).Caption
			ElseIf mvarParent.GetType Is GetType(Level) Then
				Return CType(mvarParent, Level).Caption
			Else
				Return String.Empty
			End If
		End Get
	End Property

	Public Property ParentMember() As Object Implements ICalculatedMember.ParentMember
		Get
			Return mvarParent
		End Get
		Set(ByVal value As Object)
			mvarParent = value
		End Set
	End Property

	Public Overloads ReadOnly Property Server() As Server
		Get
			If mvarParent Is Nothing Then
				Return Nothing
			ElseIf mvarParent.GetType Is GetType(Member) Then
				' The server is reached through the parent's database.
				Return CType(mvarParent, Member).Database.Server
			ElseIf mvarParent.GetType Is GetType(Level) Then
				Return CType(mvarParent, Level).Database.Server
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public ReadOnly Property WithMemberExpression(Optional ByVal MyRefHierarchy As Hierarchy = Nothing, Optional ByVal MySetName As String = "", Optional ByVal MyTuple As String = "", Optional ByVal MyPivotAxisIndex As PivotAxisIndex = PivotAxisIndex.AxisIndexUndefined) As String Implements ICalculatedMember.WithMemberExpression
		Get
			Dim MyExpression As String
			Dim MyStatement As String

			MyStatement = String.Empty
			MyExpression = String.Empty

			' Without a parent or an expression the result is an empty string, which callers can
			' take to mean there is nothing to emit.
			If ParentMember Is Nothing Then Return MyStatement
			If String.IsNullOrEmpty(Expression) Then Return MyStatement

			Select Case Type
				Case CalculatedMemberType.Normal
					MyExpression = Expression
					' A Normal expression that already begins with MEMBER, in any case, is treated
					' as a complete definition and returned unchanged, with no format string or
					' solve order added.
					If InStr(MyExpression, "MEMBER", CompareMethod.Text) = 1 Then Return MyExpression
				Case CalculatedMemberType.PercentInSeries
					' The expression is the measure and is divided by its sum over the named set.
					' The result is NULL when the sum is zero or the tuple's own value is zero.
					MyExpression &= "IIF(SUM(SET_|,MEASURE_|)<>0,IIF(TUPLE_| = 0,NULL,TUPLE_| / SUM(SET_|,MEASURE_|)),NULL)"
					MyExpression = Replace(MyExpression, "SET_|", MySetName)
					MyExpression = Replace(MyExpression, "MEASURE_|", Expression)
					MyExpression = Replace(MyExpression, "TUPLE_|", MyTuple)
				Case CalculatedMemberType.PercentToParent
					' The formula reads the other axis: for a column-axis member it takes Axis(1),
					' for a row-axis member Axis(0). It uses the last hierarchy of that axis's
					' first tuple and divides the measure by its value at that member's parent,
					' giving NULL when the parent value is zero. An undefined axis falls back to
					' the bare expression.
					Select Case MyPivotAxisIndex
						Case PivotAxisIndex.AxisIndexColumn
							MyExpression &= "IIF((MEASURE_|,Axis(1).Item(0).Item(Axis(1).Item(0).Count-1).Dimension.CurrentMember.Parent)=0,NULL,|"
							MyExpression &= "MEASURE_|/(MEASURE_|,Axis(1).Item(0).Item(Axis(1).Item(0).Count-1).Dimension.CurrentMember.Parent))|"
							MyExpression = Replace(MyExpression, "MEASURE_|", Expression)
						Case PivotAxisIndex.AxisIndexRow
							MyExpression &= "IIF((MEASURE_|,Axis(0).Item(0).Item(Axis(0).Item(0).Count-1).Dimension.CurrentMember.Parent)=0,NULL,|"
							MyExpression &= "MEASURE_|/(MEASURE_|,Axis(0).Item(0).Item(Axis(0).Item(0).Count-1).Dimension.CurrentMember.Parent))|"
							MyExpression = Replace(MyExpression, "MEASURE_|", Expression)
						Case Else
							MyExpression = Expression
					End Select
				Case CalculatedMemberType.DifferenceSimple
					' Each difference type needs the reference hierarchy and set name to locate
					' the current and previous positions; without them no statement is produced.
					If MyRefHierarchy Is Nothing Then Return String.Empty
					If String.IsNullOrEmpty(MySetName) Then Return String.Empty
					' Rank is 1-based and Item is 0-based, so Rank-1 indexes the current member
					' and Rank-2 the one before it. For example, a member third in the set has
					' Rank 3, Item(2) is itself and Item(1) is its predecessor. A previous value
					' of zero gives NULL.
					MyExpression &= "IIF((SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-2),MEASURE_|)=0,NULL,|"
					' Simple difference: current value minus previous value.
					MyExpression &= "(SET_|.Item(Rank ((DIMENSION_|.CurrentMember),SET_|)-1),MEASURE_|)|"
					MyExpression &= "-|"
					MyExpression &= "(SET_|.Item(Rank ((DIMENSION_|.CurrentMember),SET_|)-2),MEASURE_|)|"
					MyExpression &= ")|"
					MyExpression = Replace(MyExpression, "SET_|", MySetName)
					MyExpression = Replace(MyExpression, "DIMENSION_|", MyRefHierarchy.UniqueName)
					MyExpression = Replace(MyExpression, "MEASURE_|", Expression)
				Case CalculatedMemberType.DifferencePercent
					If MyRefHierarchy Is Nothing Then Return String.Empty
					If String.IsNullOrEmpty(MySetName) Then Return String.Empty
					MyExpression &= "IIF((SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-2),MEASURE_|)=0,NULL,|"
					' Percent difference: current divided by previous, minus 1. For example, 120
					' after 100 gives 0.2.
					MyExpression &= "(((SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-1),MEASURE_|)/|"
					MyExpression &= "(SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-2),MEASURE_|)-1)))|"
					MyExpression = Replace(MyExpression, "SET_|", MySetName)
					MyExpression = Replace(MyExpression, "DIMENSION_|", MyRefHierarchy.UniqueName)
					MyExpression = Replace(MyExpression, "MEASURE_|", Expression)
				Case CalculatedMemberType.DifferenceIndex
					If MyRefHierarchy Is Nothing Then Return String.Empty
					If String.IsNullOrEmpty(MySetName) Then Return String.Empty
					MyExpression &= "IIF((SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-2),MEASURE_|)=0,NULL,|"
					' Index: current divided by previous, without subtracting 1. For example, 120
					' after 100 gives 1.2.
					MyExpression &= "(((SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-1),MEASURE_|)/|"
					MyExpression &= "(SET_|.Item(Rank((DIMENSION_|.CurrentMember),SET_|)-2),MEASURE_|))))|"
					MyExpression = Replace(MyExpression, "SET_|", MySetName)
					MyExpression = Replace(MyExpression, "DIMENSION_|", MyRefHierarchy.UniqueName)
					MyExpression = Replace(MyExpression, "MEASURE_|", Expression)
			End Select

			' Assembles MEMBER, the unique name, AS, and the expression in single quotes.
			' Properties are appended after it, each preceded by a comma.
			MyStatement &= "MEMBER|"
			MyStatement &= UniqueName
			MyStatement &= "AS|"
			MyStatement = MyStatement & "'|" & MyExpression & "|'|"

			If Not String.IsNullOrEmpty(FormatString) Then
				MyStatement &= ","
				Dim Temp As String
				Temp = FormatString.Trim()
				' A format string starting with "(" after trimming is inserted raw as an
				' expression. Anything else is quoted, so "#,##0.00" becomes FORMAT_STRING =
				' '#,##0.00'. The untrimmed value is what gets inserted.
				If Temp.StartsWith("(") Then
					MyStatement = MyStatement & "FORMAT_STRING = " & FormatString & "|"
				Else
					MyStatement = MyStatement & "FORMAT_STRING = '" & FormatString & "'|"
				End If
			End If

			If SolveOrder <> "" Then
				MyStatement &= ","
				MyStatement = MyStatement & "SOLVE_ORDER = " & SolveOrder & "|"
			End If

			Return MyStatement
		End Get
	End Property

	Public ReadOnly Property ParserObject As ParserObject
		Get
			' A new ParserObject is built on every read, so nothing is shared between reads.
			Return New ParserObject(Me)
		End Get
	End Property

#End Region

#Region "Public Methods"
	Public Overloads Function GetMeasure(ByVal MyMeasureGroup As MeasureGroup) As Measure
		' Builds a user-defined measure in the given group that carries this member's name as both
		' name and caption. The same unique name, expression, format string and solve order are
		' copied to it, and the group's name is stored as GroupName.
		Dim RetValue As New Measure(MyMeasureGroup, MeasureScopeEnum.UserDefined)
		RetValue.Name = Name
		RetValue.Caption = Name
		RetValue.UniqueName = UniqueName
		RetValue.OlapProperties.SetProperty("Expression", GetType(String), Expression)
		RetValue.OlapProperties.SetProperty("GroupName", GetType(String), MyMeasureGroup.Name)
		RetValue.OlapProperties.SetProperty("FormatString", GetType(String), FormatString)
		RetValue.OlapProperties.SetProperty("SolveOrder", GetType(String), SolveOrder)
		Return RetValue
	End Function

	Public Overloads Overrides Sub SetToolTip()
		Dim ttTip As String
		Dim tt As String
		Dim MyStatement As String

		' The tooltip is built only once; an existing ShortTooltip is kept, so it must be cleared
		' before a rebuild picks up changed properties.
		If Not String.IsNullOrEmpty(ShortTooltip) Then Exit Sub

		tt = String.Empty
		tt = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
		tt = Replace(tt, "@Title", Caption)
		tt &= "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

		ttTip = String.Empty
		tt &= "<table>"
		ttTip = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
		ttTip = Replace(ttTip, "@PropertyName", "Unique Name")
		ttTip = Replace(ttTip, "@PropertyValue", UniqueName)
		tt &= ttTip
		tt &= "</table>"

		If Not String.IsNullOrEmpty(Expression) Then
			tt &= "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
			tt &= "<table>"
			ttTip = "<tr><td><parm>Expression</parm></td></tr>"
			tt &= ttTip

			' CRLF is replaced before lone CR and LF so a Windows line break becomes one <br/>
			' instead of two. Commas also get a break so long argument lists wrap.
			MyStatement = CommonRoutines.OptimizeMdxCommand(Expression)
			MyStatement = Replace(MyStatement, vbCrLf, "<br/>")
			MyStatement = Replace(MyStatement, vbCr, "<br/>")
			MyStatement = Replace(MyStatement, vbLf, "<br/>")
			MyStatement = Replace(MyStatement, ",", ",<br/>")

			ttTip = "<tr><td><b><parm>@Expression</parm></b></td><td></tr>"
			' The 500-character limit counts the inserted <br/> markup as well; a <br/> that the cut
			' would split is left out whole.
			If MyStatement.Length > 500 Then
				ttTip = Replace(ttTip, "@Expression", MyStatement.CutBeforeTag(500) & "...")
			Else
				ttTip = Replace(ttTip, "@Expression", MyStatement)
			End If
			tt &= ttTip
			tt &= "</table>"
		End If

		' The finished HTML is stored as the ShortTooltip property, which is also the value the
		' check at the top reads.
		SetProperty("ShortTooltip", GetType(String), tt)
	End Sub
#End Region

End Class
End Namespace
