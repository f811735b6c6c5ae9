' Declares a ribbon form implementing IColorSchema and ISuperToolTip, releases its designer
' component container on disposal, and holds private state fields for a cube, named set, pivot
' table, hierarchies and a dragged item string.
Imports C1.Win.C1FlexGrid.Util
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Common.FileUtility
Imports Cydalio.Common.DBAssistant
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.C1Grid
Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormNamedSet
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema, ISuperToolTip

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, because managed objects must not be
        ' touched when running from the finalizer.
        If disposing Then
            ' The container stays Nothing when no designer components were created, so this guard
            ' avoids a null call.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in both paths so the form's own resources are always released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region " Members "

    Private ImageList16 As ImageList
    Private mvarDialogOk As Boolean
    Private mvarCube As Cube
    Private mvarNamedSet As NamedSet
    Private mvarFirstPass As Boolean
    Private mvarSelectedMdx As String
    Private mvarPivotTable As PivotTable
    Private mvarCaller As Object
    Private mvarPivotFunctionSource As PivotFunctionSource
    Private mvarNamedSetGroup As NamedSetGroup
    Private mvarHiearchies As Hierarchies
    Private mvarISuperToolTip As ISuperToolTip
    Private mvarDragItem As String

#End Region

End Class
End Namespace
