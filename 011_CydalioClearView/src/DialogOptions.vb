<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DialogOptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed members are released only when disposing is True; on the finalizer path (False)
        ' they may already have been finalized and must not be touched.
        If disposing Then
            ' The components container can be Nothing, and this check avoids a
            ' NullReferenceException on Dispose.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form's Dispose runs on both paths and after this class's own cleanup, so the
        ' form's handle and child controls are released even when disposing is False.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Private Variables"
    ''' <summary>
    ''' These three fields start as False, False and Nothing, as the language requires, until code
    ''' assigns them.
    ''' </summary>
    Private mvarFirstPass As Boolean
    Private mvarDialogOk As Boolean
    Private mvarCaller As IPowerPanel
#End Region

End Class
