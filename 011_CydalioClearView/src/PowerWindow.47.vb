' Left out (README): menus of another window designer that nothing building reaches (their caller, the other design's InitialiseRibbon in PowerWindow.113.Other, is left out too), resting on names no part holds.
Imports C1.Win.C1Chart
Imports C1.Win.C1Excel
Imports System.Data.OleDb
Imports Cydalio.Common
Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.PA
Imports Cydalio.DBServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Explorer
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Report
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart3D

Imports MEASURE = Cydalio.Win.OLAP.Source.MEASURE

Imports Cydalio.Win.Controls.CSharp


Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Handles clicks on three ribbon buttons that pick the chart type of the current 3D pivot
    ''' graph: Bar, Scatter or Surface. It sets the chart to the type matching the clicked button,
    ''' then rebuilds all three buttons' checked states from the type the chart actually holds, so
    ''' the ribbon mirrors the chart.
    ''' </summary>
    Private Sub OnGraph3dType(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Return
        Dim p3 As PivotGraph3D = Me.GetPivotTable()
        Dim bNeedRedraw As Boolean
        ' With no 3D graph, this returns before any button state is touched.
        If p3 Is Nothing Then Return
        ' All three are cleared before the try, so if anything below throws, no stale button stays
        ' checked.
        RBGraph3DTypeBar.Checked = False
        RBGraph3DTypeScatter.Checked = False
        RBGraph3DTypeSurface.Checked = False
        Try
            If MySender Is RBGraph3DTypeBar Then
                ' The type is assigned only when it differs, so clicking the active button leaves
                ' the chart untouched.
                bNeedRedraw = p3.Chart3D.ChartGroups.ChartType <> Chart3DTypeEnum.Bar
                If bNeedRedraw Then
                    p3.Chart3D.ChartGroups.ChartType = Chart3DTypeEnum.Bar
                End If
            ElseIf MySender Is RBGraph3DTypeScatter Then
                bNeedRedraw = p3.Chart3D.ChartGroups.ChartType <> Chart3DTypeEnum.Scatter
                If bNeedRedraw Then
                    p3.Chart3D.ChartGroups.ChartType = Chart3DTypeEnum.Scatter
                End If
            ElseIf MySender Is RBGraph3DTypeSurface Then
                bNeedRedraw = p3.Chart3D.ChartGroups.ChartType <> Chart3DTypeEnum.Surface
                If bNeedRedraw Then
                    p3.Chart3D.ChartGroups.ChartType = Chart3DTypeEnum.Surface
                End If
            End If
            ' States are read back from the chart, not the sender, so a sender matching none of
            ' the three just re-shows the current type.
            RBGraph3DTypeBar.Checked = p3.Chart3D.ChartGroups.ChartType = Chart3DTypeEnum.Bar
            RBGraph3DTypeScatter.Checked = p3.Chart3D.ChartGroups.ChartType = Chart3DTypeEnum.Scatter
            RBGraph3DTypeSurface.Checked = p3.Chart3D.ChartGroups.ChartType = Chart3DTypeEnum.Surface
        Catch ex As Exception
            RBGraph3DTypeBar.Checked = False
            RBGraph3DTypeScatter.Checked = False
            RBGraph3DTypeSurface.Checked = False
        End Try
    End Sub



End Class
