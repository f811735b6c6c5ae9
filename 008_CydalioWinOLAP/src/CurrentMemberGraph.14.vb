' Draws segment bands on the chart's Y axis from a segmentation summary, and starts building a
' tooltip text for mouse moves. The zone routine replaces any existing alarm zones with up to
' three hatched bands. Each band starts at zero and reaches the running total of the segment
' averages, and the bands take their colours in turn from one pastel palette generator.
Imports System.Xml.Serialization
Imports C1.Win.C1Chart
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Common.Graph

Partial Public Class CurrentMemberGraph
    Inherits Cydalio.Win.OLAP.PivotGraph

    Private Sub InitialiseAlramZoneSimple(ByRef MySegementationSummary As Cydalio.Common.Analysis.SegementationSummary)
        Dim aColorGen As Cydalio.Common.Graph.PivotGraphColorGenerator
        Dim AZone As AlarmZone

        Dim aBool As Boolean
        Dim aBool2 As Boolean

        aColorGen = New Cydalio.Common.Graph.PivotGraphColorGenerator("Pastel")
        ' Existing zones are cleared first so that repeated calls do not pile up bands.
        aBool = Not (Me.ChartArea.AxisY.AlarmZones Is Nothing)
        If aBool Then
            aBool2 = Me.ChartArea.AxisY.AlarmZones.Count > 0
            If aBool2 Then
                Me.ChartArea.AxisY.AlarmZones.Clear()
            End If
        End If

        ' Zone A is always added and covers zero to AverageA.
        AZone = CType(Me.ChartArea.AxisY.AlarmZones.AddNewZone(), AlarmZone)
        AZone.Name = "Zone A"
        AZone.Visible = True
        AZone.PatternStyle = System.Drawing.Drawing2D.HatchStyle.Percent25
        AZone.ForeColor = Color.Transparent
        AZone.BackColor = aColorGen.CurrentColor
        AZone.LowerExtent = 0
        AZone.UpperExtent = MySegementationSummary.AverageA

        ' Zone B is added only when segment B has a positive percentage.
        aBool2 = MySegementationSummary.PercentB > 0
        If aBool2 Then
            AZone = CType(Me.ChartArea.AxisY.AlarmZones.AddNewZone(), AlarmZone)
            AZone.Name = "Zone B"
            AZone.Visible = True
            AZone.PatternStyle = System.Drawing.Drawing2D.HatchStyle.Percent25
            AZone.ForeColor = Color.Transparent
            AZone.BackColor = aColorGen.NextColor
            AZone.LowerExtent = 0
            ' The bands overlap from zero, so each upper extent is cumulative: with AverageA 10
            ' and AverageB 5, zone B spans 0 to 15.
            AZone.UpperExtent = MySegementationSummary.AverageA + MySegementationSummary.AverageB
        End If

        ' With no positive share for segment C the method ends here, leaving zone A and, if it was
        ' added, zone B.
        aBool2 = MySegementationSummary.PercentC > 0
        If Not aBool2 Then
            Return
        End If

        AZone = CType(Me.ChartArea.AxisY.AlarmZones.AddNewZone(), AlarmZone)
        AZone.Name = "Zone C"
        AZone.Visible = True
        AZone.PatternStyle = System.Drawing.Drawing2D.HatchStyle.Percent25
        AZone.ForeColor = Color.Transparent
        AZone.BackColor = aColorGen.LastColor
        AZone.LowerExtent = 0
        ' AverageB is included even when zone B was skipped; with averages 10, 5 and 3, zone C
        ' spans 0 to 18.
        AZone.UpperExtent = MySegementationSummary.AverageA + MySegementationSummary.AverageB + MySegementationSummary.AverageC
    End Sub


#Region "Mouse Move "


    Private Sub ShowToolTipMsg(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim aString As System.Text.StringBuilder
        ' Any exception while building the text is caught and discarded, so this mouse handler
        ' does not throw.
        Try

            aString = New System.Text.StringBuilder

            aString.Append(Me.Caption)

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Mouse Move "




#End Region

End Class
