' Holds one MDX query for a cube, split into its WITH, SELECT, FROM, WHERE and CELL PROPERTIES
' clauses, together with the pivot axes, filters and measures built from it. The constructor
' stores the cube and the raw command and resets every clause to empty. It then hands the command
' and this instance to PivotHelper.ParseMdxCommand, and only after that runs AddNamedMeasures. The
' clause setters ignore blank input and otherwise store a trimmed copy with its whitespace
' normalized. The Clone overloads build a fresh instance by parsing text again rather than copying
' state.
Namespace Olap.Data
Partial Public Class PivotData
	Implements IPivotData

	''' <summary>
	''' The constructor stores the command here exactly as given, while mvarSourceMdx starts empty
	''' and in this part of the class is filled only through the CurrentMdx setter; the Clone
	''' overloads read mvarSourceMdx, not this field.
	''' </summary>
	Private mvarOrginalMdx As String
	Private mvarSourceMdx As String
	Private mvarWithClause As String
	Private mvarSelectClause As String
	Private mvarFromClause As String
	Private mvarWhereClause As String
	Private mvarCellPropertiesClause As String
	Private mvarMeasureNotSpecified As Boolean
	Private mvarMeasureInFilter As Boolean


	Private mvarCube As Connectors.Olap.Cube
	Private mvarPivotAxes As PivotAxes
	Private mvarPivotFilters As PivotFilters
	Private mvarPivotMeasures As PivotMeasures
	Private mvarResult As Object
	Private mvarFixedRowCount As Integer
	Private mvarRowCount As Integer
	Private mvarFixedColumnCount As Integer
	Private mvarColumnCount As Integer
	Private mvarPivotWithMembers As PivotWithMembers
	Private mvarMeasurePosition As Connectors.Olap.MeasurePositionEnum
	Private mvarPivotCellNotes As PivotCellNotes

	Private mvarDistinctHierarchies As Common.Strings.CVStrings

	Private mvarTag As Object

	Public Sub New(ByVal MyCube As Connectors.Olap.Cube, ByVal MyMdxCommand As String, Optional ByVal MyIsInternalQuery As Boolean = False)
		MyBase.New()

		mvarCube = MyCube
		mvarOrginalMdx = MyMdxCommand

		' Clause fields are reset to empty strings rather than left as Nothing before the command
		' is parsed.
		mvarSourceMdx = String.Empty
		mvarWithClause = String.Empty
		mvarSelectClause = String.Empty
		mvarFromClause = String.Empty
		mvarWhereClause = String.Empty
		mvarCellPropertiesClause = String.Empty
		mvarResult = Nothing

		mvarMeasurePosition = Connectors.Olap.MeasurePositionEnum.Undefined

		' The parse is given this instance after the fields are reset, and AddNamedMeasures runs
		' only once the parse has returned.
		PivotHelper.ParseMdxCommand(MyMdxCommand, Me, MyIsInternalQuery)
		Me.AddNamedMeasures()

	End Sub

	''' <summary>
	''' Overloads without a command parse the normalized text held in CurrentMdx, so the clone
	''' reflects that value rather than the command originally passed to the constructor; the
	''' shorter overloads leave MyIsInternalQuery at False.
	''' </summary>
	Public Function Clone() As Olap.Data.PivotData
		Return New Olap.Data.PivotData(mvarCube, mvarSourceMdx)
	End Function

	Public Function Clone(ByVal MyCube As Connectors.Olap.Cube) As Olap.Data.PivotData
		Return New Olap.Data.PivotData(MyCube, mvarSourceMdx)
	End Function

	Public Function Clone(ByVal MyMdxCommand As String, Optional ByVal MyIsInternalQuery As Boolean = False) As Olap.Data.PivotData
		Return New Olap.Data.PivotData(mvarCube, MyMdxCommand, MyIsInternalQuery)
	End Function

	Public Function Clone(ByVal MyCube As Connectors.Olap.Cube, ByVal MyMdxCommand As String, Optional ByVal MyIsInternalQuery As Boolean = False) As Olap.Data.PivotData
		Return New Olap.Data.PivotData(MyCube, MyMdxCommand, MyIsInternalQuery)
	End Function

	Public ReadOnly Property Cube() As Connectors.Olap.Cube Implements IPivotData.Cube
		Get
			Return mvarCube
		End Get
	End Property

	Public ReadOnly Property FilterAxis() As PivotAxis Implements IPivotData.FilterAxis
		Get
			Return Nothing
		End Get
	End Property

	Public ReadOnly Property PivotAxes() As PivotAxes Implements IPivotData.PivotAxes
		Get
			' The collection is created on first read, so this property never returns Nothing and
			' later reads return the same instance.
			If mvarPivotAxes Is Nothing Then
				mvarPivotAxes = New PivotAxes
			End If
			Return mvarPivotAxes
		End Get
	End Property

	Public ReadOnly Property PivotFilters() As PivotFilters Implements IPivotData.PivotFilters
		Get
			If mvarPivotFilters Is Nothing Then
				mvarPivotFilters = New PivotFilters
			End If
			Return mvarPivotFilters
		End Get
	End Property

	Public ReadOnly Property PivotMeasures() As PivotMeasures Implements IPivotData.PivotMeasures
		Get
			If mvarPivotMeasures Is Nothing Then
				mvarPivotMeasures = New PivotMeasures
			End If
			Return mvarPivotMeasures
		End Get
	End Property

	Public ReadOnly Property Result() As Object Implements IPivotData.Result
		Get
			Result = mvarResult
		End Get
	End Property

	Public Property CellPropertiesClause() As String Implements IPivotData.CellPropertiesClause
		Get
			CellPropertiesClause = mvarCellPropertiesClause
		End Get
		Set(ByVal Value As String)
			' Nothing, empty or whitespace-only input is ignored and the previous value kept, so a
			' clause cannot be cleared through this setter.
			Dim MyHasData As Boolean
			MyHasData = Not String.IsNullOrWhiteSpace(Value)

			If MyHasData = False Then Exit Property

			mvarCellPropertiesClause = Value
			mvarCellPropertiesClause = Trim$(mvarCellPropertiesClause)

			' The four replacements bring every line-ending style to CRLF; for example, a vbCrLf b
			' vbCr c vbLf d becomes a vbLf b vbCr c vbLf d, then all vbLf, then all vbCr, and
			' finally a vbCrLf b vbCrLf c vbCrLf d. Tabs then become single spaces, and the last
			' trim strips any whitespace left at the edges.
			mvarCellPropertiesClause = Replace(mvarCellPropertiesClause, vbCrLf, vbLf)
			mvarCellPropertiesClause = Replace(mvarCellPropertiesClause, vbCr, vbLf)
			mvarCellPropertiesClause = Replace(mvarCellPropertiesClause, vbLf, vbCr)
			mvarCellPropertiesClause = Replace(mvarCellPropertiesClause, vbCr, vbCrLf)
			mvarCellPropertiesClause = Replace(mvarCellPropertiesClause, vbTab, " ")
			mvarCellPropertiesClause = Trim$(mvarCellPropertiesClause)

		End Set
	End Property

	Public Property SelectClause() As String Implements IPivotData.SelectClause
		Get
			' A whitespace-only or Nothing value is coerced to String.Empty on read, so callers
			' receive either set text or an empty string, never Nothing.
			If String.IsNullOrWhiteSpace(mvarSelectClause) Then
				mvarSelectClause = String.Empty
			End If
			SelectClause = mvarSelectClause
		End Get
		Set(ByVal Value As String)
			Dim HasData As Boolean = Not String.IsNullOrWhiteSpace(Value)

			If HasData = False Then Exit Property

			mvarSelectClause = Value
			mvarSelectClause = Trim$(mvarSelectClause)

			' Same line-ending and tab normalization as CellPropertiesClause, giving CRLF
			' throughout and no tabs.
			mvarSelectClause = Replace(mvarSelectClause, vbCrLf, vbLf)
			mvarSelectClause = Replace(mvarSelectClause, vbCr, vbLf)
			mvarSelectClause = Replace(mvarSelectClause, vbLf, vbCr)
			mvarSelectClause = Replace(mvarSelectClause, vbCr, vbCrLf)
			mvarSelectClause = Replace(mvarSelectClause, vbTab, " ")
			mvarSelectClause = Trim$(mvarSelectClause)

		End Set
	End Property

	Public Property CurrentMdx() As String Implements IPivotData.CurrentMdx
		Get
			If String.IsNullOrWhiteSpace(mvarSourceMdx) Then mvarSourceMdx = String.Empty
			Return mvarSourceMdx
		End Get
		Set(ByVal Value As String)
			' Blank input is ignored here as well, so the stored MDX keeps its last non-blank
			' value.
			Dim HasData As Boolean = Not String.IsNullOrWhiteSpace(Value)

			If HasData = False Then Exit Property

			mvarSourceMdx = Value
			mvarSourceMdx = Trim$(mvarSourceMdx)

			' The normalized text stored here is what the Clone overloads without a command parse
			' again.
			mvarSourceMdx = Replace(mvarSourceMdx, vbCrLf, vbLf)
			mvarSourceMdx = Replace(mvarSourceMdx, vbCr, vbLf)
			mvarSourceMdx = Replace(mvarSourceMdx, vbLf, vbCr)
			mvarSourceMdx = Replace(mvarSourceMdx, vbCr, vbCrLf)
			mvarSourceMdx = Replace(mvarSourceMdx, vbTab, " ")
			mvarSourceMdx = Trim$(mvarSourceMdx)


		End Set
	End Property

	Public Property WhereClause() As String Implements IPivotData.WhereClause
		Get
			' Nothing and whitespace-only values are both turned into String.Empty here before
			' being returned.
			If mvarWhereClause = Nothing OrElse String.IsNullOrWhiteSpace(mvarWhereClause) Then mvarWhereClause = String.Empty
			Return mvarWhereClause
		End Get
		Set(ByVal Value As String)
			Dim HasData As Boolean = Not String.IsNullOrWhiteSpace(Value)

			If HasData = False Then Exit Property

			mvarWhereClause = Value
			mvarWhereClause = Trim$(mvarWhereClause)


			' Same CRLF and tab normalization as the other clause setters.
			mvarWhereClause = Replace(mvarWhereClause, vbCrLf, vbLf)
			mvarWhereClause = Replace(mvarWhereClause, vbCr, vbLf)
			mvarWhereClause = Replace(mvarWhereClause, vbLf, vbCr)
			mvarWhereClause = Replace(mvarWhereClause, vbCr, vbCrLf)
			mvarWhereClause = Replace(mvarWhereClause, vbTab, " ")
			mvarWhereClause = Trim$(mvarWhereClause)

		End Set
	End Property

	Public Property WithClause() As String Implements IPivotData.WithClause
		Get
			If String.IsNullOrWhiteSpace(mvarWithClause) Then mvarWithClause = String.Empty
			Return mvarWithClause
		End Get
		Set(ByVal Value As String)
			Dim MyHasData As Boolean
			MyHasData = Not String.IsNullOrWhiteSpace(Value)

			If MyHasData = False Then Exit Property


			mvarWithClause = Value
			mvarWithClause = Trim$(mvarWithClause)
			' Line endings become CRLF and tabs become spaces, matching the other clause setters.
			mvarWithClause = Replace(mvarWithClause, vbCrLf, vbLf)
			mvarWithClause = Replace(mvarWithClause, vbCr, vbLf)
			mvarWithClause = Replace(mvarWithClause, vbLf, vbCr)
			mvarWithClause = Replace(mvarWithClause, vbCr, vbCrLf)
			mvarWithClause = Replace(mvarWithClause, vbTab, " ")
			mvarWithClause = Trim$(mvarWithClause)
		End Set
	End Property

	Public Property FromClause() As String Implements IPivotData.FromClause
		Get
			If String.IsNullOrWhiteSpace(mvarFromClause) Then
				mvarFromClause = String.Empty
			End If
			FromClause = mvarFromClause
		End Get
		Set(ByVal Value As String)
			Dim MyHasData As Boolean
			MyHasData = Not String.IsNullOrWhiteSpace(Value)

			If MyHasData = False Then Exit Property

			' Unlike the other clauses, every line break collapses to a single space, so the FROM
			' value is always stored on one line.
			Value = Trim$(Value)
			Value = Replace(Value, vbCrLf, " ")
			Value = Replace(Value, vbCr, " ")
			Value = Replace(Value, vbLf, " ")
			Value = Trim$(Value)

			' InStr is 1-based, so a result of 1 means the text opens with a parenthesis; such a
			' value is stored as-is, brackets included.
			MyHasData = (InStr(Value, "(") = 1)

			If MyHasData Then
				mvarFromClause = Value
				Exit Property
			End If

			' Otherwise every square bracket is removed, so [Sales] is stored as Sales and [A].[B]
			' as A.B.
			Value = Replace(Value, "[", "")
			Value = Replace(Value, "]", "")
			Value = Trim$(Value)
			mvarFromClause = Value

		End Set
	End Property


End Class
End Namespace
