' Models icon-set formatting for pivot data. An IconSet owns a Double grid and a list of
' IconSetCell entries, and each cell points back to its set. A cell's percentage is its Value
' divided by the set's ParentSum. IconSetAppliesEnum decides whether that sum comes from the
' formatting's PivotMeasure or from statistics over the set's own grid. Callers size the grid with
' PrepareData, fill it, then call PrepareDescriptiveStatistics. Both collections find items by
' their Index value, not by list position.
Imports Cydalio.Common.Math.Statistics

Namespace Olap.Data
Public Class IconSetCell
    Implements IIconSetCell

    Public Sub New(ByVal MyIconSet As IconSet)
        mvarIconSet = MyIconSet
    End Sub

    Dim mvarCaption As String

    Public Property Caption As String Implements IIconSetCell.Caption
        Get
            ' A stored Nothing comes back as an empty string, so callers never receive Nothing.
            If String.IsNullOrEmpty(mvarCaption) Then mvarCaption = String.Empty
            Return mvarCaption
        End Get
        Set(ByVal value As String)
            mvarCaption = value
        End Set
    End Property

    Dim mvarIndex As Integer
    Public Property Index As Integer Implements IIconSetCell.Index
        Get
            Return mvarIndex
        End Get
        Set(ByVal value As Integer)
            mvarIndex = value
        End Set
    End Property

    Dim mvarIconSet As IconSet
    Public ReadOnly Property IconSet As IconSet Implements IIconSetCell.IconSet
        Get
            Return mvarIconSet
        End Get
    End Property

    Public ReadOnly Property FormattedPercentage As String Implements IIconSetCell.FormattedPercentage
        Get
            ' Uses two decimals, a leading zero, a minus sign instead of parentheses, and digit
            ' grouping, so 0.125 gives "12.50%".
            Return FormatNumber(Me.Percentage * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get
    End Property

    Public ReadOnly Property FormattedValue As String Implements IIconSetCell.FormattedValue
        Get
            Return FormatNumber(Me.Value, 2, TriState.True, TriState.False, TriState.True)
        End Get
    End Property

    Public ReadOnly Property Percentage As Double Implements IIconSetCell.Percentage
        Get
            ' Returns 0 when there is no owning set, the sum is zero (which avoids division by
            ' zero) or Value is zero. Otherwise, for example, 25 / 200 = 0.125.
            If Me.IconSet Is Nothing Then Return 0
            If Me.IconSet.ParentSum = 0 Then Return 0
            If Me.IconSet IsNot Nothing AndAlso Me.IconSet.ParentSum <> 0 AndAlso Me.Value <> 0 Then
                Return Me.Value / Me.IconSet.ParentSum
            End If
            Return 0
        End Get
    End Property

    Dim mvarTag As Object

    Public Property Tag() As Object Implements IIconSetCell.Tag
        Get
            Return (mvarTag)
        End Get
        Set(ByVal value As Object)
            mvarTag = value
        End Set
    End Property

    Dim mvarValue As Double
    Public Property Value As Double Implements IIconSetCell.Value
        Get
            Return mvarValue
        End Get
        Set(ByVal value As Double)
            mvarValue = value
        End Set
    End Property

    ''' <summary>
    ''' Compares by Value, so a cell holding 3 against 5 gives a negative result.
    ''' </summary>
    Public Function CompareTo(ByVal other As Double) As Int32 Implements IComparable(Of Double).CompareTo
        Return Me.Value.CompareTo(other)
    End Function

End Class
Public Class IconSetCells
    Inherits List(Of IconSetCell)

    ''' <summary>
    ''' Returns the first cell whose Index equals MyIndex, or Nothing when the list is empty or
    ''' nothing matches.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal MyIndex As Integer) As IconSetCell
        Get
            With Me
                If .Count <= 0 Then Return Nothing

                For Each c As IconSetCell In Me
                    If c.Index = MyIndex Then Return c
                Next
                Return Nothing
            End With
        End Get
    End Property

End Class
Public Class IconSet
    ''' <summary>
    ''' -1 means no index has been assigned; IconSets lookups match on this field.
    ''' </summary>
    Public Index As Integer = -1
    Public IconBarCells As New IconSetCells
    Public IsPercentage As Boolean
    Public Sub New(ByVal MyIconSetFormatting As IconSetFormatting)
        mvarIconSetFormatting = MyIconSetFormatting
    End Sub

    Public ReadOnly Property IconSetFormatting As IconSetFormatting
        Get
            Return mvarIconSetFormatting
        End Get
    End Property


    Dim mvarData As Array

    Public ReadOnly Property Data As Array
        Get
            Return mvarData
        End Get
    End Property

    Dim mvarDescriptiveStatistics As DescriptiveStatistics
    Public ReadOnly Property DescriptiveStatistics As DescriptiveStatistics
        Get
            ' Created on first access and loaded with whatever grid exists at that moment. A grid
            ' allocated later reaches it only through PrepareDescriptiveStatistics.
            If mvarDescriptiveStatistics Is Nothing Then
                mvarDescriptiveStatistics = New DescriptiveStatistics
                If mvarData IsNot Nothing AndAlso mvarData.Length > 0 Then
                    mvarDescriptiveStatistics.SetData(mvarData, False)
                End If
            End If
            Return Me.mvarDescriptiveStatistics
        End Get
    End Property

    Public ReadOnly Property ParentSum As Double
        Get
            ' ISA_Set takes the total of the whole pivot measure. Any other setting sums this
            ' set's own grid.
            Select Case Me.IconSetFormatting.IconSetAppliesEnum
                Case IconSetAppliesEnum.ISA_Set
                    Return Me.IconSetFormatting.PivotMeasure.Sum
                Case Else
                    Return Me.DescriptiveStatistics.Sum
            End Select
        End Get
    End Property


    Public ReadOnly Property ParentMax As Double
        Get
            ' Uses the same source choice as ParentSum, but returns the maximum.
            Select Case Me.IconSetFormatting.IconSetAppliesEnum
                Case IconSetAppliesEnum.ISA_Set
                    Return Me.IconSetFormatting.PivotMeasure.MaxValue
                Case Else
                    Return Me.DescriptiveStatistics.Max
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Replaces any previous grid with a zeroed array whose bounds start at 1, so Rows 3 and
    ''' Columns 4 give indices (1..3, 1..4).
    ''' </summary>
    Public Sub PrepareData(ByVal Rows As Integer, ByVal Columns As Integer)
        mvarData = Nothing
        Dim dimensionLengths() As Integer = New Integer() {Rows, Columns}
        Dim dimensionsLowerBounds() As Integer = New Integer() {1, 1}
        mvarData = Array.CreateInstance(GetType(Double), dimensionLengths, dimensionsLowerBounds)
    End Sub

    ''' <summary>
    ''' Reuses the existing statistics object and loads the current grid into it. A missing or
    ''' zero-length grid is skipped.
    ''' </summary>
    Public Sub PrepareDescriptiveStatistics()
        If mvarDescriptiveStatistics Is Nothing Then
            mvarDescriptiveStatistics = New DescriptiveStatistics
        End If
        If mvarData IsNot Nothing AndAlso mvarData.Length > 0 Then
            mvarDescriptiveStatistics.SetData(mvarData, False)
        End If
    End Sub


    Dim mvarIconSetFormatting As IconSetFormatting

End Class
Public Class IconSets
    Inherits List(Of IconSet)

    ''' <summary>
    ''' Uses the same rule as IconSetCells: the first set with a matching Index, or Nothing.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal MyIndex As Integer) As IconSet
        Get
            With Me
                If .Count <= 0 Then Return Nothing

                For Each c As IconSet In Me
                    If c.Index = MyIndex Then Return c
                Next
                Return Nothing
            End With
        End Get
    End Property

End Class
End Namespace
