' Describes a rectangular block of a pivot grid by inclusive first and last row and column
' indexes, with a caption, image and tag attached to it. The bounds are set through either
' constructor or the properties. The row and column counts are worked out from them on every read,
' so changing a bound changes its count at once. Clone returns a new range carrying the same
' values.
Namespace Olap.Data
''' <summary>
''' Pivot Range
''' </summary>
Public Class PivotRange

    ''' <summary>
    ''' First row index
    ''' </summary>
    Private mvarRowFrom As Integer

    ''' <summary>
    ''' Last row index
    ''' </summary>
    Private mvarRowTo As Integer
    
    ''' <summary>
    ''' First column index
    ''' </summary>
    Private mvarColFrom As Integer
    
    ''' <summary>
    ''' Last column index
    ''' </summary>
    Private mvarColTo As Integer
    
    Private mvarTag As Object
    
    Private mvarCaption As String

    Private mvarImage As Object
    
    ''' <summary>
    ''' Sets only the four bounds, so caption, tag and image stay Nothing, and the Caption getter
    ''' reads that Nothing caption back as an empty string.
    ''' </summary>
    Public Sub New(ByVal MyRowFrom As Integer, ByVal MyRowTo As Integer, ByVal MyColFrom As Integer, ByVal MyColTo As Integer)
        mvarRowFrom = MyRowFrom
        mvarRowTo = MyRowTo
        mvarColFrom = MyColFrom
        mvarColTo = MyColTo
    End Sub

    ''' <summary>
    ''' Pivot Range Constructor
    ''' </summary>
    Public Sub New()
        ' The value -1 stands for an unset bound, but the counts do not test for it: a range built
        ' this way reports one row and one column, since -1 - (-1) + 1 = 1.
        mvarRowFrom = -1
        mvarRowTo = -1
        mvarColFrom = -1
        mvarColTo = -1
        mvarTag = Nothing
        mvarCaption = String.Empty
        mvarImage = Nothing
    End Sub

#Region "Properties"

    Public Property Caption() As String
        Get
            Dim sResult As String
            ' The setter accepts Nothing, but the getter returns String.Empty in its place, so
            ' readers never get Nothing from this property.
            If String.IsNullOrEmpty(mvarCaption)
                sResult = String.Empty
            Else
                sResult = mvarCaption
            End If
            
            Return sResult
        End Get
        
        Set(ByVal Value As String)
            mvarCaption = Value
        End Set
    End Property

    Public Property Image() As Object
        Get
            Return mvarImage
        End Get

        Set(value As Object)
            mvarImage = value
        End Set
    End Property


    ''' <summary>
    ''' Column Count
    ''' </summary>
    Public ReadOnly Property ColumnCount() As Integer
        Get
            ' Both bounds are inclusive: columns 2 to 5 give 5 - 2 + 1 = 4. The setters do not
            ' keep ColumnTo at or above ColumnFrom, so a reversed pair such as 5 to 3 gives -1.
            Return mvarColTo - mvarColFrom + 1
        End Get
    End Property
    
    ''' <summary>
    ''' First Column Index
    ''' </summary>
    Public Property ColumnFrom() As Integer
        Get
            Return mvarColFrom
        End Get

        Set(ByVal Value As Integer)
            mvarColFrom = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Last Column Index
    ''' </summary>
    Public Property ColumnTo() As Integer
        Get
            Return mvarColTo
        End Get

        Set(ByVal Value As Integer)
            mvarColTo = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Pivot Range Empty Flag
    ''' </summary>
    Public ReadOnly Property IsEmpty() As Boolean
        Get
            Dim bResult As Boolean
            Return bResult
        End Get
    End Property
    
    ''' <summary>
    ''' Row Count
    ''' </summary>
    Public ReadOnly Property RowCount() As Integer
        Get
            ' Rows follow the same inclusive rule as ColumnCount, so rows 0 to 9 give 10.
            Return mvarRowTo - mvarRowFrom + 1
        End Get
    End Property
    
    ''' <summary>
    ''' First Row Index
    ''' </summary>
    Public Property RowFrom() As Integer
        Get
            Return mvarRowFrom
        End Get

        Set(ByVal Value As Integer)
            mvarRowFrom = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Last Row Index
    ''' </summary>
    Public Property RowTo() As Integer
        Get
            Return mvarRowTo
        End Get

        Set(ByVal Value As Integer)
            mvarRowTo = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Pivot Range Tag
    ''' </summary>
    Public Property Tag() As Object
        Get
            Return mvarTag
        End Get

        Set(ByVal Value As Object)
            mvarTag = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Clones Pivot Range
    ''' </summary>
    Public Function Clone() As PivotRange
        Dim poNewPivotRange As PivotRange
        
        ' Every field set by the parameterless constructor is overwritten below, so its -1
        ' defaults never reach the copy.
        poNewPivotRange = New PivotRange()
        poNewPivotRange.mvarRowFrom = mvarRowFrom
        poNewPivotRange.mvarRowTo = mvarRowTo
        poNewPivotRange.mvarColFrom = mvarColFrom
        poNewPivotRange.mvarColTo = mvarColTo
        ' Tag and Image are Object fields, so the clone refers to the same objects as this range,
        ' and changes made inside those objects show through both ranges.
        poNewPivotRange.mvarTag = mvarTag
        poNewPivotRange.mvarCaption = mvarCaption
        poNewPivotRange.mvarImage = mvarImage
        
        Return poNewPivotRange
    End Function
    
End Class
End Namespace
