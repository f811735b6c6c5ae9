' Shared wrappers that take untyped Object arguments, cast them with DirectCast to ribbon,
' control, tooltip and format types, and read or set one member each. The tooltip helpers chain:
' GetSuperToolTip returns the object that GetShowToolTips and GetC1SuperTooltip expect.
Imports System.Runtime.CompilerServices

Namespace Win.OLAP.Source
Partial Public Class DialogPivotCalculatedMember
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' NoInlining keeps each wrapper a separate call; an argument of the wrong type raises
    ''' InvalidCastException, and Nothing passes the cast but fails on member access.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRibbonLabelText(ByVal label As Object, ByVal text As Object)
        ' A Nothing text casts to Nothing, so the label text is set to Nothing rather than
        ' failing.
        DirectCast(label, C1.Win.C1Ribbon.RibbonLabel).Text = DirectCast(text, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRibbonLabelText(ByVal label As Object) As Object
        Return DirectCast(label, C1.Win.C1Ribbon.RibbonLabel).Text
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetRibbonProgressBarValue(ByVal progressBar As Object, ByVal value As Integer)
        DirectCast(progressBar, C1.Win.C1Ribbon.RibbonProgressBar).Value = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RefreshControl(ByVal control As Object)
        DirectCast(control, System.Windows.Forms.Control).Refresh()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSuperToolTip(ByVal dialog As Object) As Object
        ' Returns the dialog's own ISuperToolTip member, the input for the two helpers below.
        Return DirectCast(dialog, DialogPivotCalculatedMember).ISuperToolTip
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetShowToolTips(ByVal superToolTip As Object) As Boolean
        Return DirectCast(superToolTip, Cydalio.Common.ISuperToolTip).ShowToolTips
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetC1SuperTooltip(ByVal superToolTip As Object) As Object
        Return DirectCast(superToolTip, Cydalio.Common.ISuperToolTip).C1SuperTooltip
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFormFormatDialogOk(ByVal formFormat As Object) As Boolean
        ' Reads DialogOk from a FormFormat instance, while GetFormFormatFormat reads Format from
        ' the same type.
        Return DirectCast(formFormat, FormFormat).DialogOk
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFormFormatFormat(ByVal formFormat As Object) As Object
        Return DirectCast(formFormat, FormFormat).Format
    End Function
End Class
End Namespace
