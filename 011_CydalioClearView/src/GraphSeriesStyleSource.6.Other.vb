' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from GraphSeriesStyleSource.6.vb.

Imports System.Runtime.CompilerServices
Imports Cydalio.Common
Imports C1.Win.C1InputPanel
Imports Cydalio.Common.Graph
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls

Partial Public Class GraphSeriesStyleSource

    ''' <summary>
    ''' Each helper below takes an Object and casts it with DirectCast. A value of any other type
    ''' throws InvalidCastException at the cast. Nothing passes the cast but then fails on the
    ''' member access. NoInlining keeps each helper as its own call rather than letting the JIT
    ''' merge it into its caller.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetShape(ByVal series As Object) As Integer
        ' The shape comes back as a plain Integer, the same form SetShape takes below.
        Return DirectCast(series, PivotGraphSeries).Shape
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFillColor1(ByVal series As Object, ByVal value As Color)
        ' FillColor1, LineColor and FillColor2 each take the given Color unchanged; each setter
        ' writes a single property.
        DirectCast(series, PivotGraphSeries).FillColor1 = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLineColor(ByVal series As Object, ByVal value As Color)
        DirectCast(series, PivotGraphSeries).LineColor = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFillColor2(ByVal series As Object, ByVal value As Color)
        DirectCast(series, PivotGraphSeries).FillColor2 = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallApplySeriesChanges(ByVal source As Object)
        ' The source must be a GraphSeriesStyleSource. ApplySeriesChanges returns at once while
        ' SeriesStyle or SelectedGraph is Nothing.
        DirectCast(source, GraphSeriesStyleSource).ApplySeriesChanges()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetType(ByVal series As Object, ByVal value As Integer)
        ' SetType, SetGradient, SetHatch, SetPattern and SetShape pass the Integer through with no
        ' range check here, so the caller must supply a value the series accepts.
        DirectCast(series, PivotGraphSeries).Type = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetGradient(ByVal series As Object, ByVal value As Integer)
        DirectCast(series, PivotGraphSeries).Gradient = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetHatch(ByVal series As Object, ByVal value As Integer)
        DirectCast(series, PivotGraphSeries).Hatch = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPattern(ByVal series As Object, ByVal value As Integer)
        DirectCast(series, PivotGraphSeries).Pattern = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetShape(ByVal series As Object, ByVal value As Integer)
        DirectCast(series, PivotGraphSeries).Shape = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitialise(ByVal dialog As Object)
        ' The dialog must be a DialogSelectPivotGraphSeries. Initialise runs on that same
        ' instance, the one GetDialogOk reads.
        DirectCast(dialog, DialogSelectPivotGraphSeries).Initialise()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDialogOk(ByVal dialog As Object) As Boolean
        ' DialogOk is read from the dialog object, so it must still be referenced after
        ' ShowDialog returns.
        Return DirectCast(dialog, DialogSelectPivotGraphSeries).DialogOk
    End Function

End Class
