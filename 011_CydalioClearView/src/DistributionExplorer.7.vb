' Styles a pivot table from the current analysis's pivot measure. It picks a background from a
' named pivot style or a system default, copies that background and a dark gray foreground into
' each table region, and sets zero display and the number format.
#Region "Imports"

Imports Cydalio.Common.Math.Statistics

Imports C1.Win.C1Chart

Imports C1.Win.C1FlexGrid

Imports C1.Win.C1Command

Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Data
Imports Cydalio.Common.Threading
Imports Cydalio.Common.Presentation
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls

#End Region

Partial Public Class DistributionExplorer
    Inherits C1DockingTabPage
    Implements IColorSchema

#Region "Other Functions"

    Private Sub PrepareTableStyles(ByVal table As PivotTable)
        Dim pivotStyle As String = mAnalysis.PivotMeasure.PivotStyle

        ' A named style is looked up in the table's own PivotStyles; with no name, a system light
        ' colour is used.
        If String.IsNullOrEmpty(pivotStyle) = False Then
            table.BackColor = table.PivotStyles(pivotStyle).Value
        Else
            table.BackColor = SystemColors.ControlLightLight
        End If

        table.ShowZeros = mAnalysis.PivotMeasure.ShowZeros
        table.BackgroundColor = SystemColors.ControlLight
        table.ForeColor = Color.DarkGray
        ' Region colours copy BackColor and ForeColor, so those two must be set before this point.
        table.DimensionBackColor = table.BackColor
        table.DimensionForeColor = table.ForeColor
        table.HeaderBackColor = table.BackColor
        table.HeaderForeColor = table.ForeColor
        table.MeasureBackColor = table.BackColor
        table.MeasureForeColor = table.ForeColor
        table.NegativeForeColor = Color.Red
        table.SummatoryBackColor = table.BackColor
        table.SummatoryForeColor = table.ForeColor
        table.TotalBackColor = table.BackColor
        table.TotalForeColor = table.ForeColor

        table.FilterBackColor = table.BackColor

        ' The format comes from the application-wide setting, not from the measure.
        table.DefaultCellStyle.Format = ApplicationHelper.MeasureFormat
    End Sub

#End Region

End Class
