' Holds one calculated pivot cell: its grid position, display mode and value, plus the range and
' measure it was created from.
Imports Cydalio.Olap.Data

Public Class CalculatedCell
    Private mvarRow As Integer
    Public Property Row() As Integer
        Get
            Return Me.mvarRow
        End Get
        Set(ByVal value As Integer)
            Me.mvarRow = value
        End Set
    End Property

    Private mvarCol As Integer
    Public Property Col() As Integer
        Get
            Return Me.mvarCol
        End Get
        Set(ByVal value As Integer)
            Me.mvarCol = value
        End Set
    End Property

    Private mvarPivotMeasure As PivotMeasure
    Private mvarRange As PivotRange
    Private mvarShowMode As PivotShowMode

    ''' <summary>
    ''' Row and Col start at -1 until a caller places the cell, and ShowMode starts as D_Both; the
    ''' range and measure stay in private fields with no property exposing them.
    ''' </summary>
    Public Sub New(ByVal MyRange As PivotRange, ByVal MyPivotMeasure As PivotMeasure)
        With Me
            .mvarShowMode = PivotShowMode.D_Both
            .mvarRange = MyRange
            .mvarPivotMeasure = MyPivotMeasure
            .mvarRow = -1
            .mvarCol = -1
        End With
    End Sub

    Public Property ShowMode() As PivotShowMode
        Get
            Return Me.mvarShowMode
        End Get
        Set(ByVal value As PivotShowMode)
            Me.mvarShowMode = value
        End Set
    End Property

    ''' <summary>
    ''' Typed as Object, so the cell can hold any computed result, including Nothing, without
    ''' conversion.
    ''' </summary>
    Private mvarValue As Object
    Public Property Value() As Object
        Get
            Return Me.mvarValue
        End Get
        Set(ByVal value As Object)
            Me.mvarValue = value
        End Set
    End Property

End Class
