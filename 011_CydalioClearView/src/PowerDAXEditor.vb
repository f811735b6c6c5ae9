' Declares part of a ribbon form that implements status bar, DAX table event, tooltip, license,
' color schema and image list interfaces, releases its component container on disposal, and holds
' private fields for dialog, data source, query, drag and find/replace state.
Imports Cydalio.Win.Controls
Imports C1.Win.C1Input

Imports Cydalio.Win.OLAP

Imports System.Text.RegularExpressions

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PowerDAXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Win.OLAP.IDAXTableEvents
    Implements Common.ISuperToolTip
    Implements Common.ILicense
    Implements Common.IColorSchema
    Implements Common.IImageList

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call, not from the finalizer
        ' path, and only if a container was ever created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's own resources are released even when
        ' there is no container.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region " Private Variables "
    Private mvarDialogOk As Boolean

    Private mvarIsNew As Boolean
    Private mvarIsSave As Boolean

    Private mvarFirstPass As Boolean
    Private mvarDataSource As Cydalio.Solutions.DataSource
    Private mvarPivotStyles As Cydalio.Olap.Data.PivotStyles
    Private mvarSolutionFile As Cydalio.Solutions.SolutionFile
    Private mvarPivotFunctionSource As DAXFunctionSource

    Private mvarCaller As IPowerPanel
    Private mvarDAXQuery As Cydalio.Solutions.DAXQuery
    Private mvarDragItem As String

    Private mvarFindNextRegex As Regex
    Private mvarFindNextStartPos As Integer
    Private mvarFindString As String
    Private mvarReplaceString As String

    Private marLastPos As Integer
#End Region

End Class
