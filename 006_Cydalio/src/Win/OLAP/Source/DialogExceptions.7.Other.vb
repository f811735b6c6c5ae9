' Left out: helpers that call the left-out members of another dialog model (SetLocalization, InitializeControls(), InitializeControls(exception), UpdateButtonStatus, IsNumericVariant); nothing calls them.
Imports System.ComponentModel
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data

Namespace Win.OLAP.Source
Partial Public Class DialogExceptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Each helper casts its Object target to DialogExceptions with DirectCast, so a target of any
    ''' other type throws InvalidCastException before the dialog's method runs.
    ''' </summary>
    Friend Shared Sub CallSetLocalization(ByVal target As Object)
        DirectCast(target, DialogExceptions).SetLocalization()
    End Sub
    Friend Shared Sub CallInitializeControls(ByVal target As Object)
        DirectCast(target, DialogExceptions).InitializeControls()
    End Sub
    Friend Shared Sub CallUpdateButtonStatus(ByVal target As Object)
        DirectCast(target, DialogExceptions).UpdateButtonStatus()
    End Sub
    ''' <summary>
    ''' The exception argument is cast the same way, to PivotException; Nothing passes the cast and
    ''' reaches InitializeControls as Nothing.
    ''' </summary>
    Friend Shared Sub CallInitializeControlsWithException(ByVal target As Object, ByVal exception As Object)
        DirectCast(target, DialogExceptions).InitializeControls(DirectCast(exception, PivotException))
    End Sub
    ''' <summary>
    ''' Returns the dialog's own answer unchanged.
    ''' </summary>
    Friend Shared Function CallIsNumericVariant(ByVal target As Object, ByVal value As Object) As Boolean
        Return DirectCast(target, DialogExceptions).IsNumericVariant(value)
    End Function

End Class
End Namespace
