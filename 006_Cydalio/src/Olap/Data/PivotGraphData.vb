' Holds the data for a pivot chart with two parallel sets of fields, a primary set and a set
' suffixed with 2, each with series and point counts, Y ranges, a Double grid and legend labels.
' Instances come only from CreateInstance, because the constructor is private. Data and Data2 stay
' Nothing until PrepareDataArray or PrepareDataArray2 sizes them. The axis title getters return an
' empty string whenever their visibility flag is False.
Namespace Olap.Data
Public Class PivotGraphData
    Public DataSeries As Integer
    Public DataSeries2 As Integer
    Public DataPoints As Integer
    Public DataPoints2 As Integer
    Public MinY As Double
    Public MinY2 As Double
    Public MaxY As Double
    Public MaxY2 As Double
    Public StackedMaxY As Double
    Public StackedMaxY2 As Double
    Public Data As Array
    Public Data2 As Array
    Public Legends As PivotGraphLabels
    Public Legends2 As PivotGraphLabels
    Public DataLabels As PivotGraphLabels

    ''' <summary>
    ''' Creating the three label collections here means Legends, Legends2 and DataLabels are never
    ''' Nothing on a new instance.
    ''' </summary>
    Private Sub New()
        Legends = New PivotGraphLabels
        Legends2 = New PivotGraphLabels
        DataLabels = New PivotGraphLabels
    End Sub

    Public Shared Function CreateInstance() As PivotGraphData
        Return New PivotGraphData
    End Function

    Public Sub PrepareDataArray(Rows As Integer, Columns As Integer)
        Data = Nothing
        ' Lower bounds of {1, 1} make the grid 1-based: Rows = 3 and Columns = 4 give indices
        ' Data(1..3, 1..4), and index 0 throws. Each call replaces earlier contents with zeros.
        Data = Array.CreateInstance(GetType(Double), New Integer() {Rows, Columns}, New Integer() {1, 1})
    End Sub

    Public Sub PrepareDataArray2(MyRows As Integer, MyColumns As Integer)
        Data2 = Nothing
        ' Sizes Data2 on its own, so it can differ in shape from Data.
        Data2 = Array.CreateInstance(GetType(Double), New Integer() {MyRows, MyColumns}, New Integer() {1, 1})
    End Sub

    Private mvarTitleX As String
    Public Property TitleX As String
        Get
            ' A hidden title yields an empty string, but the stored text is kept, so setting
            ' TitleXVisible back to True brings it back.
            If mvarTitleXVisible = False Then
                Return String.Empty
            End If
            ' Nothing is turned into an empty string in the field itself, so the getter never
            ' returns Nothing.
            If String.IsNullOrEmpty(mvarTitleX) Then
                mvarTitleX = String.Empty
            End If
            Return mvarTitleX
        End Get
        Set(ByVal value As String)
            mvarTitleX = value
        End Set
    End Property


    Private mvarTitleXVisible As Boolean = True
    Public Property TitleXVisible As Boolean
        Get
            Return mvarTitleXVisible
        End Get
        Set(ByVal value As Boolean)
            mvarTitleXVisible = value
        End Set
    End Property

    Private mvarTitleY As String
    Public Property TitleY As String
        Get
            ' Follows the same rules as TitleX, using TitleYVisible.
            If mvarTitleYVisible = False Then
                Return String.Empty
            End If
            If String.IsNullOrEmpty(mvarTitleY) Then
                mvarTitleY = String.Empty
            End If
            Return mvarTitleY
        End Get
        Set(ByVal value As String)
            mvarTitleY = value
        End Set
    End Property

    Private mvarTitleYVisible As Boolean = True
    Public Property TitleYVisible As Boolean
        Get
            Return mvarTitleYVisible
        End Get
        Set(ByVal value As Boolean)
            mvarTitleYVisible = value
        End Set
    End Property

End Class
End Namespace
