' Left out (README): written for another window designer (header menus MenuPanelTools/MenuPanelGraphs, CPHeaderClickEventArgs.ClickedPanel, DockingManager1 and stylist panes: names no part holds); the plain version is in PowerWindow.Gaps.vb. Moved line for line from PowerWindow.114.vb.

Imports System.ComponentModel
Imports C1.C1Excel
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports Cydalio.BIAnalysis
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Constants
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports PowerPanels.Repositories

Partial Public Class PowerWindow

  ''' <summary>
  ''' The setter stores the value, then pushes it to docking tab pages that implement IColorSchema
  ''' and to each viewer and stylist that exists.
  ''' </summary>
  Public Property ColorSchema() As ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
    Get
      Return Me._ColorSchema
    End Get
    Set(ByVal MyValue As ColorSchemaEnum)
      ' An exception at any step ends the setter with no error. The steps after it are skipped,
      ' but _ColorSchema is already stored.
      Try
        Me._ColorSchema = MyValue
        If Me.DockingManager1.DockingTabPages.Count > 0 Then
          For Each tp As C1DockingTabPage In Me.DockingManager1.DockingTabPages
            ' GetInterface looks up the interface by full name and returns Nothing when a page
            ' does not implement it, so CType runs only on pages that do.
            Dim IColorSchema As Type = tp.GetType.GetInterface(GetType(Cydalio.Common.IColorSchema).ToString)
            If Not IColorSchema Is Nothing AndAlso IColorSchema.IsInterface Then
              CType(tp, Cydalio.Common.IColorSchema).ColorSchema = MyValue
            End If
          Next
        End If
        If Not Me.FilterViewer Is Nothing Then
          Me.FilterViewer.SetColorSchema(MyValue)
          Me.FilterViewer.Refresh()
        End If

        If Not Me.PivotGraphStylist Is Nothing Then
          ' PivotGraphStylist is only refreshed; it is not given the value.
          Me.PivotGraphStylist.Refresh()
        End If
        If Not Me.cyberGraphStylist Is Nothing Then
          ' Me.ColorSchema returns the value just stored, so this equals MyValue.
          Me.cyberGraphStylist.ColorSchema = Me.ColorSchema
        End If
        If Not Me.ConditionalViewer Is Nothing Then
          Me.ConditionalViewer.ColorSchema = MyValue
        End If
        If Not Me.PivotGraph3DStylist Is Nothing Then
          Me.PivotGraph3DStylist.ColorSchema = Me.ColorSchema
        End If
        If Not Me.PivotTableStylist Is Nothing Then
          Me.PivotTableStylist.ColorSchema = MyValue
        End If

        If Not Me.SQLTableStylist Is Nothing Then
          Me.SQLTableStylist.ColorSchema = MyValue
        End If

        If Not Me.DAXTableStylist Is Nothing Then
          Me.DAXTableStylist.ColorSchema = MyValue
        End If

      Catch ex As Exception
      End Try
    End Set
  End Property

End Class
