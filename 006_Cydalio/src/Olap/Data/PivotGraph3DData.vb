' Holds what a 3D pivot chart needs: a two-dimensional Double grid, axis titles that can be
' hidden, two label collections and a stored maximum. Instances come only from CreateInstance. A
' caller sizes the grid with PrepareGraphData or supplies one through UpdateGraphData, fills it
' through Data, then calls DisplayGraph to push styles and data to a chart control.
Namespace Olap.Data
Partial Public Class PivotGraph3DData
	
#Region "Constructor"

	'Cannot be instanciated externally, use CreateInstance function instead
	Private Sub New()
		MyBase.New()
	End Sub

    Public Shared Function CreateInstance() As PivotGraph3DData
		CreateInstance = New PivotGraph3DData
	End Function
	
#End Region
	
#Region "Private data members"
	
	Private mvarData As System.Array 'Numeric data available for plot (graph) (local copy)
	Private mvarTitleX As String 'Horizontal axis title. (local copy)
	Private mvarTitleY As String 'Vertical axis title. (local copy)
	Private mvarLegends As PivotGraphLabels
	Private mvarDataLabels As PivotGraphLabels
	Private mvarMax As Double
	Private mvarTitleXVisible As Boolean = True
	Private mvarTitleYVisible As Boolean = True
	
#End Region
	
#Region "Public Methods and properties"
	
	''' <summary>
	''' Builds a Rows by Columns Double grid whose indices start at 1, so Rows=3, Columns=4 gives
	''' cells (1,1) through (3,4); any earlier grid is dropped.
	''' </summary>
	Public Sub PrepareGraphData(ByVal Rows As Integer, ByVal Columns As Integer)
		Dim dim_values() As Integer
		Dim Upper_bounds() As Integer
		Dim sizes() As Integer
		If Not mvarData Is Nothing Then
			mvarData = Nothing
		End If
		ReDim sizes(1)
		sizes(0) = Rows
		sizes(1) = Columns
		Upper_bounds = sizes
		' ReDim allocates a fresh array, so Upper_bounds keeps Rows and Columns rather than being
		' overwritten by the lower bounds of 1.
		ReDim sizes(1)
		sizes(0) = 1
		sizes(1) = 1
		dim_values = sizes
		
		' Upper_bounds is passed as the lengths argument.
		mvarData = System.Array.CreateInstance(GetType(Double), Upper_bounds, dim_values)
	End Sub
	
	Public Sub UpdateGraphData(ByRef MyDataArray As Array)
		' The array reference is stored, not copied, so later changes on either side show through
		' Data; its shape and bounds are not checked.
		mvarData = MyDataArray
	End Sub
	
	Public ReadOnly Property Data() As System.Array
		Get
			Data = mvarData
		End Get
	End Property
	
	Public Property TitleX() As String
		Get
			' Hiding only blanks what the getter returns; the stored title is kept for when
			' visibility returns.
			If mvarTitleXVisible = False Then
				TitleX = String.Empty
			Else
				' A Nothing title compares equal to vbNullString and is turned into String.Empty,
				' so this branch never returns Nothing.
				If (mvarTitleX) = vbNullString Then
					mvarTitleX = String.Empty
				End If
				TitleX = mvarTitleX
			End If
		End Get
		Set(ByVal Value As String)
			mvarTitleX = Value
		End Set
	End Property
	
	Public Property TitleXVisible() As Boolean
		Get
			TitleXVisible = mvarTitleXVisible
		End Get
		Set(ByVal Value As Boolean)
			mvarTitleXVisible = Value
		End Set
	End Property
	
	Public Property TitleY() As String
		Get
			If mvarTitleYVisible = False Then
				TitleY = String.Empty
			Else
				If (mvarTitleY) = vbNullString Then
					mvarTitleY = String.Empty
				End If
				TitleY = mvarTitleY
			End If
		End Get
		Set(ByVal THEValue As String)
			mvarTitleY = THEValue
		End Set
	End Property
	
	Public Property TitleYVisible() As Boolean
		Get
			TitleYVisible = mvarTitleYVisible
		End Get
		Set(ByVal THEValue As Boolean)
			mvarTitleYVisible = THEValue
		End Set
	End Property
	
	Public ReadOnly Property Legends() As PivotGraphLabels
		Get
			' The collection is created on first access, so this property never returns Nothing.
			If mvarLegends Is Nothing Then
				mvarLegends = New PivotGraphLabels
			End If
			Legends = mvarLegends
		End Get
	End Property
	
	Public ReadOnly Property DataLabels() As PivotGraphLabels
		Get
			If mvarDataLabels Is Nothing Then
				mvarDataLabels = New PivotGraphLabels
			End If
			DataLabels = mvarDataLabels
		End Get
	End Property
	
	Public Property Max() As Double
		Get
			Max = mvarMax
		End Get
		Set(ByVal THEValue As Double)
			mvarMax = THEValue
		End Set
	End Property
	
	Public Sub DisplayGraph(ByVal MyPivotGraph3D As Cydalio.Win.OLAP.PivotGraph3D)
		' The chart stays hidden while it is rebuilt. Exceptions from drawing are swallowed, so
		' it is shown again after a failed draw.
		MyPivotGraph3D.Visible = False
		Try
			SetStylesForGraph(MyPivotGraph3D)
			SetDataFor3DGraph(MyPivotGraph3D)
		Catch ex As Exception
		End Try
		MyPivotGraph3D.Visible = True
	End Sub
	
#End Region
End Class
End Namespace
