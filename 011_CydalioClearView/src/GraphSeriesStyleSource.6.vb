' Shared one-line helpers that each take Object arguments, DirectCast them to a graph series,
' pivot graph, input panel control, dialog or form, and then read, write or invoke one member. The
' helpers keep no state, and every call stands alone. NoInlining keeps each helper a real call
' rather than letting it be folded into its caller. An argument of the wrong type raises
' InvalidCastException, while Nothing passes the cast and then fails on member access with
' NullReferenceException. The color-dialog helpers combine as a sequence: set the dialog's Color,
' show the dialog, then read Color back.
Imports System.Runtime.CompilerServices
Imports Cydalio.Common
Imports C1.Win.C1InputPanel
Imports Cydalio.Common.Graph
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls

Partial Public Class GraphSeriesStyleSource
    Inherits System.Windows.Forms.UserControl

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSymbolColor(ByVal series As Object) As Color
        Return DirectCast(series, PivotGraphSeries).SymbolColor
    End Function


    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSize(ByVal series As Object) As Integer
        Return DirectCast(series, PivotGraphSeries).Size
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDisplay(ByVal series As Object) As Integer
        Return DirectCast(series, PivotGraphSeries).Display
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDialogSelectColor(ByVal source As Object) As Object
        Return DirectCast(source, GraphSeriesStyleSource).DialogSelectColor
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetShowHelp(ByVal dialog As Object, ByVal value As Boolean)
        ' When true, the dialog shows a Help button.
        DirectCast(dialog, ColorDialog).ShowHelp = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHostBackColor(ByVal host As Object) As Color
        Return DirectCast(host, InputControlHost).BackColor
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDialogColor(ByVal dialog As Object, ByVal value As Color)
        ' A color set before ShowCommonDialog becomes the dialog's initial selection.
        DirectCast(dialog, ColorDialog).Color = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ShowCommonDialog(ByVal dialog As Object) As DialogResult
        ' Blocks until the user closes the dialog, then returns OK when the choice was accepted
        ' and Cancel otherwise.
        Return DirectCast(dialog, CommonDialog).ShowDialog()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDialogColor(ByVal dialog As Object) As Color
        ' Holds a color the user just picked only when ShowCommonDialog returned OK; otherwise it
        ' keeps whatever was set before.
        Return DirectCast(dialog, ColorDialog).Color
    End Function




    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSymbolColor(ByVal series As Object, ByVal value As Color)
        DirectCast(series, PivotGraphSeries).SymbolColor = value
    End Sub







    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetDisplay(ByVal series As Object, ByVal value As Integer)
        DirectCast(series, PivotGraphSeries).Display = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallSetDisplayForGraph(ByVal graph As Object, ByVal series As Object)
        DirectCast(graph, PivotGraph).SetDisplayForGraph(DirectCast(series, PivotGraphSeries))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChecked(ByVal checkBox As Object) As Boolean
        Return DirectCast(checkBox, InputCheckBox).Checked
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallSetStylesForGraph(ByVal graph As Object, ByVal series As Object, ByVal flag1 As Boolean, ByVal flag2 As Boolean, ByVal flag3 As Boolean, ByVal flag4 As Boolean, ByVal flag5 As Boolean, ByVal flag6 As Boolean, ByVal flag7 As Boolean)
        ' The seven flags are forwarded by position, so a caller that swaps two arguments silently
        ' changes which style option each one controls.
        DirectCast(graph, PivotGraph).SetStylesForGraph(DirectCast(series, PivotGraphSeries), flag1, flag2, flag3, flag4, flag5, flag6, flag7)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNumericValue(ByVal numericBox As Object) As Decimal
        ' InputNumericBox.Value is a Decimal, so DecimalToInteger can convert it for the Integer
        ' Thickness and Size setters.
        Return DirectCast(numericBox, InputNumericBox).Value
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function DecimalToInteger(ByVal value As Decimal) As Integer
        ' CInt rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4, and a value outside the
        ' Integer range throws OverflowException.
        Return CInt(value)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetThickness(ByVal series As Object, ByVal value As Integer)
        DirectCast(series, PivotGraphSeries).Thickness = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSize(ByVal series As Object, ByVal value As Integer)
        DirectCast(series, PivotGraphSeries).Size = value
    End Sub


    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ShowFormDialog(ByVal form As Object, ByVal owner As Object) As DialogResult
        ' The owner must implement IWin32Window, as any Control does, and the form stays modal to
        ' that owner until it closes.
        Return DirectCast(form, Form).ShowDialog(DirectCast(owner, IWin32Window))
    End Function


    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSeriesCount(ByVal seriesList As Object) As Integer
        ' List(Of T) is invariant, so a list with any other element type, even a derived one,
        ' fails this cast.
        Return DirectCast(seriesList, List(Of PivotGraphSeries)).Count
    End Function
End Class
