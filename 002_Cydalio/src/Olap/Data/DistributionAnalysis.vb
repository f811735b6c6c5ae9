' Holds the display settings for a distribution analysis of one pivot measure, and the ranges that
' measure is split into. The constructor fixes the defaults, each setter replaces one value, and
' Clone carries the settings over to another measure. RangeData and RangeColors are filled in by
' callers and stored exactly as given. Ranges is created on first read, and both Cells and
' IsRangeAvailable walk it, counting only selected ranges that hold cells.
Imports Cydalio.Common.Math.Statistics
Imports System.Drawing

Namespace Olap.Data
    Public Class DistributionAnalysis
        Implements IDistributionAnalysis

        ''' <summary>
        ''' Caption and UniqueName read through this reference, so they throw a
        ''' NullReferenceException if the object was built with Nothing.
        ''' </summary>
        Private mvarPivotMeasure As PivotMeasure
        Private mvarBalanceValueType As BalanceValueTypeEnum
        ''' <summary>
        ''' Neither segment count is validated, so zero or negative values are stored as given.
        ''' </summary>
        Private mvarLowSegments As Integer
        Private mvarHighSegments As Integer
        ''' <summary>
        ''' Stays Nothing until a caller assigns RangeData, and Clone resets it to Nothing.
        ''' </summary>
        Private mvarRangeData(,) As Double
        Private mvarRangeColors() As Color
        Private mvarLowColor As Color
        Private mvarHighColor As Color
        Private mvarReferenceColor As Color
        ''' <summary>
        ''' Created lazily by the Ranges property, so code in this class should read it through that
        ''' property rather than through this field.
        ''' </summary>
        Private mvarRanges As DistributionRanges
        Private mvarReferenceValue As Double

        ''' <summary>
        ''' Starts with Mean balancing, five low and five high segments, SteelBlue for low, Red for
        ''' high, White for the reference, and a reference value of 0.
        ''' </summary>
        Public Sub New(ByVal MyPivotMeasure As PivotMeasure)
            mvarPivotMeasure = MyPivotMeasure
            mvarBalanceValueType = BalanceValueTypeEnum.Mean
            mvarLowSegments = 5
            mvarHighSegments = 5
            mvarRangeData = Nothing
            mvarRangeColors = Nothing
            mvarLowColor = Color.SteelBlue
            mvarHighColor = Color.Red
            mvarReferenceColor = Color.White
            mvarReferenceValue = 0
        End Sub

        ''' <summary>
        ''' The copy keeps the balance type, segment counts and the three colours. It starts with no
        ''' range data, no range colours and a reference value of 0. Its ranges are not copied, so
        ''' the copy builds an empty list on first access.
        ''' </summary>
        Public Function Clone(ByVal MyPivotMeasure As PivotMeasure) As IDistributionAnalysis Implements IDistributionAnalysis.Clone

            Dim MyCopy As New DistributionAnalysis(MyPivotMeasure)
            MyCopy.mvarPivotMeasure = MyPivotMeasure
            MyCopy.mvarBalanceValueType = Me.mvarBalanceValueType
            MyCopy.mvarLowSegments = Me.mvarLowSegments
            MyCopy.mvarHighSegments = Me.mvarHighSegments
            MyCopy.mvarRangeData = Nothing
            MyCopy.mvarRangeColors = Nothing
            MyCopy.mvarLowColor = Me.mvarLowColor
            MyCopy.mvarHighColor = Me.mvarHighColor
            MyCopy.mvarReferenceColor = Me.mvarReferenceColor
            MyCopy.mvarReferenceValue = 0
            Return MyCopy

        End Function

        Public Property BalanceValueType() As BalanceValueTypeEnum Implements IDistributionAnalysis.BalanceValueType
            Get
                Return mvarBalanceValueType
            End Get
            Set(ByVal Value As BalanceValueTypeEnum)
                ' Equal values return early; otherwise the field is simply replaced, with no other
                ' effect. The other setters follow the same pattern.
                Dim Modified As Boolean = mvarBalanceValueType <> Value
                If Not Modified Then Exit Property
                mvarBalanceValueType = Value
            End Set
        End Property

        Public ReadOnly Property Caption() As String Implements IDistributionAnalysis.Caption
            Get
                Return mvarPivotMeasure.Caption
            End Get
        End Property

        Public ReadOnly Property Cells() As Integer Implements IDistributionAnalysis.Cells
            Get
                ' Only selected ranges add their cell counts. For example, selected ranges with 3
                ' and 4 cells and an unselected range with 10 give 7.
                Dim Cnt As Integer = 0
                If Ranges Is Nothing OrElse Ranges.Count <= 0 Then Return Cnt
                Dim Range As IDistributionRange

                For Each Range In Ranges
                    If Range.IsSelected AndAlso Range.Cells.Count > 0 Then
                        Cnt += Range.Cells.Count
                    End If
                Next
                Return Cnt
            End Get
        End Property

        Public Property HighColor() As Color Implements IDistributionAnalysis.HighColor
            Get
                Return mvarHighColor
            End Get
            Set(ByVal Value As Color)
                Dim Modified As Boolean = Not mvarHighColor.Equals(Value)
                If Not Modified Then Exit Property
                mvarHighColor = Value
            End Set
        End Property

        Public Property HighSegments() As Integer Implements IDistributionAnalysis.HighSegments
            Get
                Return mvarHighSegments
            End Get
            Set(ByVal Value As Integer)
                Dim Modified As Boolean = mvarHighSegments <> Value
                If Not Modified Then Exit Property
                mvarHighSegments = Value
            End Set
        End Property

        Public ReadOnly Property IsRangeAvailable() As Boolean Implements IDistributionAnalysis.IsRangeAvailable
            Get
                ' Stops at the first selected range that has at least one cell. An empty list or
                ' an all-unselected list gives False.
                If Ranges Is Nothing OrElse Ranges.Count <= 0 Then Return False
                Dim DistributionRange As IDistributionRange
                For Each DistributionRange In Ranges
                    If DistributionRange.IsSelected AndAlso DistributionRange.Cells.Count > 0 Then Return True
                Next
                Return False
            End Get
        End Property

        Public Property LowColor() As Color Implements IDistributionAnalysis.LowColor
            Get
                Return mvarLowColor
            End Get
            Set(ByVal Value As Color)
                Dim Modified As Boolean = Not mvarLowColor.Equals(Value)
                If Not Modified Then Exit Property
                mvarLowColor = Value
            End Set
        End Property

        Public Property LowSegments() As Integer Implements IDistributionAnalysis.LowSegments
            Get
                Return mvarLowSegments
            End Get
            Set(ByVal Value As Integer)
                Dim Modified As Boolean = mvarLowSegments <> Value
                If Not Modified Then Exit Property
                mvarLowSegments = Value
            End Set
        End Property

        Public ReadOnly Property PivotMeasure() As PivotMeasure Implements IDistributionAnalysis.PivotMeasure
            Get
                Return mvarPivotMeasure
            End Get
        End Property

        Public Property RangeColors() As Color() Implements IDistributionAnalysis.RangeColors
            Get
                Return mvarRangeColors
            End Get
            Set(ByVal Value As Color())
                ' Stores the caller's array reference without copying it, so later changes to that
                ' array show through this property. RangeData below does the same.
                mvarRangeColors = Value
            End Set
        End Property

        Public Property RangeData() As Double(,) Implements IDistributionAnalysis.RangeData
            Get
                Return mvarRangeData
            End Get
            Set(ByVal Value As Double(,))
                mvarRangeData = Value
            End Set
        End Property

        Public ReadOnly Property Ranges() As DistributionRanges Implements IDistributionAnalysis.Ranges
            Get
                ' The getter never returns Nothing, because the first read creates an empty list.
                If mvarRanges Is Nothing Then mvarRanges = New DistributionRanges
                Return mvarRanges
            End Get
        End Property

        Public Property ReferenceColor() As Color Implements IDistributionAnalysis.ReferenceColor
            Get
                Return mvarReferenceColor
            End Get
            Set(ByVal Value As Color)
                Dim Modified As Boolean = Not mvarReferenceColor.Equals(Value)
                If Not Modified Then Exit Property
                mvarReferenceColor = Value
            End Set
        End Property

        Public ReadOnly Property UniqueName() As String Implements IDistributionAnalysis.UniqueName
            Get
                Return mvarPivotMeasure.Name
            End Get
        End Property

        Public Property ReferenceValue() As Double Implements IDistributionAnalysis.ReferenceValue
            Get
                Return mvarReferenceValue
            End Get
            Set(ByVal Value As Double)
                ' This is an exact Double comparison. Because NaN never equals itself, assigning
                ' NaN always writes the field.
                Dim Modified As Boolean = mvarReferenceValue <> Value
                If Not Modified Then Exit Property
                mvarReferenceValue = Value
            End Set
        End Property

    End Class

End Namespace
