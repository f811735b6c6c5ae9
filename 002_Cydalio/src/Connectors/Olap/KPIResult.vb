' Holds one evaluated KPI result: the raw value and goal, their display strings, an integer status
' and trend, a weight, and a lazily built set of pivot filters. The constructor supplies
' everything except the filters, and each of those values can later be replaced through its
' setter. No property is derived from another, so each value changes only when it is assigned
' directly.
Namespace Connectors.Olap
    Public Class KPIResult
        Inherits BaseObject
        Implements IKPIResult
        Private mvarKPI As KPI
        Private mvarValue As Object
        Private mvarGoal As Object
        Private mvarFormattedValue As String
        Private mvarFormattedGoal As String
        Private mvarStatus As Integer
        Private mvarTrend As Integer
        Private mvarWeight As Double
        Private mvarPivotFilters As Cydalio.Olap.Data.PivotFilters
        ''' <summary>
        ''' MyKPI is passed ByRef but only read, so the caller's variable is never reassigned; the
        ''' KPI reference is kept in mvarKPI.
        ''' </summary>
        Public Sub New(ByRef MyKPI As KPI, ByVal MyValue As Object, ByVal MyGoal As Object, ByVal MyFormattedValue As String, ByVal MyFormattedGoal As String, ByVal MyStatus As Integer, ByVal MyTrend As Integer, ByVal MyWeight As Double)
            mvarKPI = MyKPI : mvarValue = MyValue : mvarGoal = MyGoal : mvarFormattedValue = MyFormattedValue
            mvarFormattedGoal = MyFormattedGoal : mvarStatus = MyStatus : mvarTrend = MyTrend : mvarWeight = MyWeight
        End Sub
        Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
            Get
                Return ObjectTypeEnum.KPIResult
            End Get
        End Property
        ''' <summary>
        ''' Stored separately from Value, so setting Value does not refresh this string, and the two
        ''' can disagree until both are assigned.
        ''' </summary>
        Public Property FormattedValue() As String Implements IKPIResult.FormattedValue
            Get
                Return mvarFormattedValue
            End Get
            Set(value As String)
                mvarFormattedValue = value
            End Set
        End Property
        ''' <summary>
        ''' Goal and Value are typed Object, so they may hold any type or Nothing, and readers must
        ''' convert them before doing arithmetic.
        ''' </summary>
        Public Property Goal() As Object Implements IKPIResult.Goal
            Get
                Return mvarGoal
            End Get
            Set(value As Object)
                mvarGoal = value
            End Set
        End Property
        Public Property Status() As Integer Implements IKPIResult.Status
            Get
                Return mvarStatus
            End Get
            Set(value As Integer)
                mvarStatus = value
            End Set
        End Property
        Public Property Trend() As Integer Implements IKPIResult.Trend
            Get
                Return mvarTrend
            End Get
            Set(value As Integer)
                mvarTrend = value
            End Set
        End Property
        Public Property Value() As Object Implements IKPIResult.Value
            Get
                Return mvarValue
            End Get
            Set(value As Object)
                mvarValue = value
            End Set
        End Property
        Public Property Weight() As Double Implements IKPIResult.Weight
            Get
                Return mvarWeight
            End Get
            Set(value As Double)
                mvarWeight = value
            End Set
        End Property
        ''' <summary>
        ''' Created on first read and then reused, so the getter never returns Nothing, and callers
        ''' add or remove filters on the same instance each time.
        ''' </summary>
        Public ReadOnly Property PivotFilters() As Cydalio.Olap.Data.PivotFilters
            Get
                If (mvarPivotFilters Is Nothing) Then mvarPivotFilters = New Cydalio.Olap.Data.PivotFilters
                Return mvarPivotFilters
            End Get
        End Property
    End Class
End Namespace
