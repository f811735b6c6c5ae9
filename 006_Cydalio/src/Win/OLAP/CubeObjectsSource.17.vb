' Turns clicks on context-menu items into change notifications that name a target such as the
' editor, rows, columns, report filters, subcube or filter. Each handler checks that the sender is
' a menu item carrying a Tag. It then passes this control, the matching CubeObjectsSourceEnum
' value and that Tag to OnRaisePropertyChangedEvent. The handlers share no state, so they can fire
' in any order.
Option Strict Off
Option Explicit On

Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.DBServer
Imports System.Windows.Forms

Namespace Win.OLAP
Partial Public Class CubeObjectsSource
   Inherits TreeView
   Implements IColorSchema
   Implements ISuperToolTip
   Implements ILicense

#Region " Menu Handlers "
   ''' <summary>
   ''' The body is empty, so calling it has no effect unless a derived class overrides it; because
   ''' MyData is ByRef, an override can replace the caller's object.
   ''' </summary>
   Friend Overridable Sub PrepareContextMenu(ByVal MyCommandText As String, _
   ByRef MyData As Object)
   End Sub

#Region " Frame Context Menu Codings - When Grid does not contain any Data "

   ''' <summary>
   ''' The checks run in order from cheapest to most specific, and any failure exits silently, so a
   ''' bad sender never raises a notification.
   ''' </summary>
   Protected Overridable Sub OnMenuAddToEditor(ByVal MySender As System.Object, _
      ByVal e As System.EventArgs)
      If MySender Is Nothing Then Exit Sub
      ' GetType compares exact types, so an item whose type derives from ToolStripMenuItem is
      ' rejected here too.
      If MySender.GetType IsNot GetType(ToolStripMenuItem) _
      Then Exit Sub
      Dim MyCommand As ToolStripMenuItem
      MyCommand = CType(MySender, ToolStripMenuItem)
      If MyCommand Is Nothing Then Exit Sub
      ' The Tag is the only data forwarded, so an item created without a Tag does nothing when
      ' clicked.
      If MyCommand.Tag Is Nothing Then Exit Sub
      OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.eAddToEditor, MyCommand.Tag)
   End Sub

   Protected Overridable Sub OnMenuAddToRows(ByVal MySender As System.Object, _
      ByVal e As System.EventArgs)
      If MySender Is Nothing Then Exit Sub
      If MySender.GetType IsNot GetType(ToolStripMenuItem) _
      Then Exit Sub
      Dim MyCommand As ToolStripMenuItem
      MyCommand = CType(MySender, ToolStripMenuItem)
      If MyCommand Is Nothing Then Exit Sub
      If MyCommand.Tag Is Nothing Then Exit Sub
      OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.eAddToRows, MyCommand.Tag)
   End Sub
   ''' <summary>
   ''' This handler matches the others except for the enum value it forwards.
   ''' </summary>
   Protected Overridable Sub OnMenuAddToReportFilters(ByVal MySender As System.Object, _
      ByVal e As System.EventArgs)
      If MySender Is Nothing Then Exit Sub
      If MySender.GetType IsNot GetType(ToolStripMenuItem) _
      Then Exit Sub
      Dim MyCommand As ToolStripMenuItem
      MyCommand = CType(MySender, ToolStripMenuItem)
      If MyCommand Is Nothing Then Exit Sub
      If MyCommand.Tag Is Nothing Then Exit Sub
      OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.eAddToReportFilters, MyCommand.Tag)
   End Sub
   Protected Overridable Sub OnMenuAddToColumns(ByVal MySender As System.Object, _
      ByVal e As System.EventArgs)
      If MySender Is Nothing Then Exit Sub
      If MySender.GetType IsNot GetType(ToolStripMenuItem) _
      Then Exit Sub
      Dim MyCommand As ToolStripMenuItem
      MyCommand = CType(MySender, ToolStripMenuItem)
      If MyCommand Is Nothing Then Exit Sub
      If MyCommand.Tag Is Nothing Then Exit Sub
      OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.eAddToColumns, MyCommand.Tag)
   End Sub

   Protected Overridable Sub OnMenuAddToSubcube(ByVal MySender As System.Object, _
      ByVal e As System.EventArgs)
      If MySender Is Nothing Then Exit Sub
      If MySender.GetType IsNot GetType(ToolStripMenuItem) _
      Then Exit Sub
      Dim MyCommand As ToolStripMenuItem
      MyCommand = CType(MySender, ToolStripMenuItem)
      If MyCommand Is Nothing Then Exit Sub
      If MyCommand.Tag Is Nothing Then Exit Sub
      OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.eAddToSubcube, MyCommand.Tag)
   End Sub

   Protected Overridable Sub OnMenuAddToFilter(ByVal MySender As System.Object, _
      ByVal e As System.EventArgs)
      If MySender Is Nothing Then Exit Sub
      If MySender.GetType IsNot GetType(ToolStripMenuItem) _
      Then Exit Sub
      Dim MyCommand As ToolStripMenuItem
      MyCommand = CType(MySender, ToolStripMenuItem)
      If MyCommand Is Nothing Then Exit Sub
      If MyCommand.Tag Is Nothing Then Exit Sub
      OnRaisePropertyChangedEvent(Me, CubeObjectsSourceEnum.eAddToFilter, MyCommand.Tag)
   End Sub

#End Region   'When Grid does not contain any Data

#End Region   'Menu Handlers 

End Class
End Namespace
