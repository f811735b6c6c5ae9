' Designer part of a ribbon-styled dialog that holds color and font pickers, fields for the dialog
' result, a first-pass flag, and the pivot measure and exception being edited.
Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class DialogExceptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    Private components As System.ComponentModel.IContainer

    Friend WithEvents DialogSelectColor As System.Windows.Forms.ColorDialog
    Friend WithEvents DialogSelectFont As System.Windows.Forms.FontDialog

    Private mvarDialogOk As Boolean
    Private mvarFirstPass As Boolean
    Private mvarPivotMeasure As Cydalio.Olap.Data.PivotMeasure
    Private mvarException As Cydalio.Olap.Data.PivotException

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container is disposed only when disposing is True; a call with False skips
        ' it and goes straight to the base cleanup.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
