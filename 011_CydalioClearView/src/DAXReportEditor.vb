' Left out (README): an older DAX editor (PowerDAXEditor is the built one): nothing that builds creates it.
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Report
Imports Cydalio.Win.Controls.CSharp

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DAXReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IDAXTableEvents, ISuperToolTip, IStatusBar, IColorSchema, IImageList

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private mvarDialogOk As Boolean
    Private mvarIsNew As Boolean
    Private mvarIsSave As Boolean
    Private mvarFirstPass As Boolean
    Private mvarDataSource As DataSource
    Private mvarPivotStyles As PivotStyles
    ''' <summary>
    ''' Handlers must match the SaveObject delegate signature. Raising the event when nothing is
    ''' subscribed does nothing.
    ''' </summary>
    Public Event Save As SaveObject
    Private mvarSolutionFile As SolutionFile
    Private mvarPivotFunctionSource As DAXFunctionSource
    Private mvarCaller As IPowerPanel
    Private mvarDragItem As String

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose. On the finalizer path
        ' (disposing = False) they may already be finalized and must not be touched.
        If disposing Then
            ' components stays Nothing when the designer created no components that need a
            ' container, so it is checked before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths so the ribbon form base class always releases its own resources and
        ' window handle.
        MyBase.Dispose(disposing)
    End Sub

End Class
