' Builds the hatched alarm-zone bands on this pivot graph's plot area from the thresholds of a
' segmentation simulation. The private routine first empties any zones already on the chart. It
' then always adds Zone A, adds Zone B when LimitB is positive, and lets the simulation type
' decide how many further zones, from C up to J, follow. Every zone starts at zero on the axis.
' Each zone below the top one ends at ETA plus the running sum of the Z widths up to its own
' letter, while the top zone of the chosen type ends at TV. Colours come from the "Pastel" colour
' generator, and every zone gets the same 25% black hatch.
Option Strict Off
Option Explicit On
Imports C1.Win.C1Chart
Imports Cydalio.Common.Analysis

Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

    ''' <summary>
    ''' Rebuilds the zone set from scratch on each call, so it can run again whenever the simulation
    ''' changes without stacking duplicate zones. Zones are created in the order A, B, then C
    ''' upward, and each is kept only if its limit is above zero.
    ''' </summary>
    Private Sub InitialiseAlramZoneExpected(ByVal MySimulation As Cydalio.Common.Analysis.SegementationSimulation)
        ' The generator is fetched by its key and cast to the concrete generator type so its named
        ' colour properties (Red, Yellow, LawnGreen and so on) can be read. If the lookup returned
        ' an object of another type, CType would throw InvalidCastException.
        Dim PivotGraphColorGenerator As Cydalio.Common.Graph.PivotGraphColorGenerator = CType(GetColorGenerator("Pastel"), Cydalio.Common.Graph.PivotGraphColorGenerator)
        ' Reused for every zone in turn. Each AddNewZone call replaces the reference, so earlier
        ' zones stay reachable only through the AlarmZones collection.
        Dim mAlarmZone As AlarmZone
        ' True when the plot area exposes a zones collection at all; clearing is attempted only in
        ' that case.
        Dim AlarmZoneState As Boolean = Not (Me.ChartArea.PlotArea.AlarmZones Is Nothing)
        Dim HasThresholdValue As Boolean

        If AlarmZoneState Then
            ' The count test only avoids a Clear call on an already empty collection; either way
            ' the routine starts from an empty zone list.
            HasThresholdValue = Me.ChartArea.PlotArea.AlarmZones.Count > 0
            If HasThresholdValue Then
                Me.ChartArea.PlotArea.AlarmZones.Clear()
            End If
        End If

        ' Zone A is added whatever the limits hold. It spans from zero to TV, the same top that
        ' the last zone of the chosen type uses.
        mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
        mAlarmZone.Name = "Zone A"
        mAlarmZone.Visible = True
        ' A Percent25 hatch draws the black ForeColor over a quarter of the zone's area and the
        ' BackColor over the rest, so each zone keeps its own colour and all zones share one
        ' pattern.
        mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
        mAlarmZone.ForeColor = Color.Black
        mAlarmZone.BackColor = PivotGraphColorGenerator.Red
        ' Every zone in this routine has a lower extent of zero, so the zones overlap from the
        ' axis origin rather than sitting end to end. A zone with a smaller upper extent lies
        ' inside every zone whose upper extent is larger.
        mAlarmZone.LowerExtent = 0
        mAlarmZone.UpperExtent = MySimulation.TV

        ' The same flag is reused for each threshold test. A limit of zero or below leaves that
        ' zone out. Zone B is tested the same way for every simulation type.
        HasThresholdValue = MySimulation.LimitB > 0
        If HasThresholdValue Then
            mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
            mAlarmZone.Name = "Zone B"
            mAlarmZone.Visible = True
            mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
            mAlarmZone.ForeColor = Color.Black
            mAlarmZone.BackColor = PivotGraphColorGenerator.Yellow
            mAlarmZone.LowerExtent = 0
            ' Zone B ends where the ETA segment plus the B width ends. For example, ETA 10 and ZB
            ' 5 give an upper extent of 15.
            mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB
        End If

        ' Only the types ZoneC through ZoneJ add more zones. Any other value matches no Case, and
        ' there is no Case Else, so the chart keeps just Zone A and, if its limit is positive,
        ' Zone B. Each case repeats the zones of the previous case and adds one more letter on
        ' top.
        Select Case MySimulation.SimulationType
            ' Here Zone C is the top zone, so it reaches TV instead of ending at a cumulative sum.
            Case SimulationeEnum.ZoneC
                ' Zone C is tested on LimitC in every case from here to ZoneJ; only its upper
                ' extent differs between the cases.
                HasThresholdValue = MySimulation.LimitC > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone C"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.LawnGreen
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.TV
                End If

            ' From this case on, Zone C is no longer the top zone, so it ends at a cumulative sum
            ' and Zone D becomes the top zone.
            Case SimulationeEnum.ZoneD
                HasThresholdValue = MySimulation.LimitC > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone C"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.LawnGreen
                    mAlarmZone.LowerExtent = 0
                    ' ETA + ZB + ZC; with ETA 10, ZB 5 and ZC 3 the upper extent is 18.
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC
                End If
                ' Zone D depends on LimitD alone, so it is still added when LimitC is zero and
                ' Zone C was skipped.
                HasThresholdValue = MySimulation.LimitD > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone D"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Orange
                    mAlarmZone.LowerExtent = 0
                    ' As the last zone of this type, Zone D ends at TV.
                    mAlarmZone.UpperExtent = MySimulation.TV
                End If

            ' ZoneE repeats Zones C and D, with D now ending at its cumulative sum, and adds Zone
            ' E as the top zone.
            Case SimulationeEnum.ZoneE
                HasThresholdValue = MySimulation.LimitC > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone C"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.LawnGreen
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC
                End If
                HasThresholdValue = MySimulation.LimitD > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone D"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Orange
                    mAlarmZone.LowerExtent = 0
                    ' The sums use the Z widths directly, not the zones actually drawn, so a Zone
                    ' C skipped for a zero LimitC still adds ZC here. With ETA 10, ZB 5, ZC 3 and
                    ' ZD 2 this gives 20.
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD
                End If
                HasThresholdValue = MySimulation.LimitE > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone E"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Purple
                    mAlarmZone.LowerExtent = 0
                    ' Worked through for ZoneE with TV 30 and every limit positive: A is 0 to 30,
                    ' B is 0 to 15, C is 0 to 18, D is 0 to 20 and E is 0 to 30, so A and E both
                    ' cover the full range.
                    mAlarmZone.UpperExtent = MySimulation.TV
                End If

            ' ZoneF goes one letter further. Zones C, D and E end at their cumulative sums and
            ' Zone F takes TV.
            Case SimulationeEnum.ZoneF
                HasThresholdValue = MySimulation.LimitC > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone C"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.LawnGreen
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC
                End If
                HasThresholdValue = MySimulation.LimitD > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone D"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Orange
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD
                End If
                HasThresholdValue = MySimulation.LimitE > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone E"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Purple
                    mAlarmZone.LowerExtent = 0
                    ' ZE joins the sum only from Zone E upward. Continuing the example with ZE 4,
                    ' the upper extent is 24.
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE
                End If
                HasThresholdValue = MySimulation.LimitF > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone F"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.LightSeaGreen
                    mAlarmZone.LowerExtent = 0
                    ' Zone F closes this type at TV.
                    mAlarmZone.UpperExtent = MySimulation.TV
                End If

            ' ZoneG adds Zone G above the ZoneF set. Zone F now ends at the cumulative sum through
            ' ZF instead of TV.
            Case SimulationeEnum.ZoneG
                HasThresholdValue = MySimulation.LimitC > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone C"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.LawnGreen
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC
                End If
                HasThresholdValue = MySimulation.LimitD > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone D"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Orange
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD
                End If
                HasThresholdValue = MySimulation.LimitE > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone E"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Purple
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE
                End If
                HasThresholdValue = MySimulation.LimitF > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone F"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.LightSeaGreen
                    mAlarmZone.LowerExtent = 0
                    ' Continuing the numbers with ZF 1, the upper extent is 25.
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE + MySimulation.ZF
                End If
                HasThresholdValue = MySimulation.LimitG > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone G"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Lavender
                    mAlarmZone.LowerExtent = 0
                    ' Lavender marks the top zone for this type, which reaches TV.
                    mAlarmZone.UpperExtent = MySimulation.TV
                End If

            ' ZoneH extends the ZoneG set by Zone H, coloured Plum, and Zone G switches from TV to
            ' the sum through ZG.
            Case SimulationeEnum.ZoneH
                HasThresholdValue = MySimulation.LimitC > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone C"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.LawnGreen
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC
                End If
                HasThresholdValue = MySimulation.LimitD > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone D"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Orange
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD
                End If
                HasThresholdValue = MySimulation.LimitE > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone E"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Purple
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE
                End If
                HasThresholdValue = MySimulation.LimitF > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone F"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.LightSeaGreen
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE + MySimulation.ZF
                End If
                HasThresholdValue = MySimulation.LimitG > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone G"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Lavender
                    mAlarmZone.LowerExtent = 0
                    ' Seven terms, ETA through ZG. Each later case adds exactly one more term to
                    ' the zone just below its top zone.
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE + MySimulation.ZF + MySimulation.ZG
                End If
                HasThresholdValue = MySimulation.LimitH > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone H"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Plum
                    mAlarmZone.LowerExtent = 0
                    ' Zone H ends at TV only in this case. In ZoneI and ZoneJ it ends at the sum
                    ' through ZH.
                    mAlarmZone.UpperExtent = MySimulation.TV
                End If

            ' ZoneI adds Zone I, coloured Chocolate, above the ZoneH set.
            Case SimulationeEnum.ZoneI
                HasThresholdValue = MySimulation.LimitC > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone C"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.LawnGreen
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC
                End If
                HasThresholdValue = MySimulation.LimitD > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone D"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Orange
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD
                End If
                HasThresholdValue = MySimulation.LimitE > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone E"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Purple
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE
                End If
                HasThresholdValue = MySimulation.LimitF > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone F"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.LightSeaGreen
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE + MySimulation.ZF
                End If
                HasThresholdValue = MySimulation.LimitG > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone G"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Lavender
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE + MySimulation.ZF + MySimulation.ZG
                End If
                HasThresholdValue = MySimulation.LimitH > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone H"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Plum
                    mAlarmZone.LowerExtent = 0
                    ' The widths are added in the same order in every case. So a given letter gets
                    ' the same upper extent in every type where it is not the top zone: Zone H
                    ' here matches Zone H in ZoneJ.
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE + MySimulation.ZF + MySimulation.ZG + MySimulation.ZH
                End If
                HasThresholdValue = MySimulation.LimitI > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone I"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Chocolate
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.TV
                End If

            Case SimulationeEnum.ZoneJ
                HasThresholdValue = MySimulation.LimitC > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone C"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.LawnGreen
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC
                End If
                HasThresholdValue = MySimulation.LimitD > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone D"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Orange
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD
                End If
                HasThresholdValue = MySimulation.LimitE > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone E"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Purple
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE
                End If
                HasThresholdValue = MySimulation.LimitF > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone F"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.LightSeaGreen
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE + MySimulation.ZF
                End If
                HasThresholdValue = MySimulation.LimitG > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone G"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Lavender
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE + MySimulation.ZF + MySimulation.ZG
                End If
                HasThresholdValue = MySimulation.LimitH > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone H"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Plum
                    mAlarmZone.LowerExtent = 0
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE + MySimulation.ZF + MySimulation.ZG + MySimulation.ZH
                End If
                HasThresholdValue = MySimulation.LimitI > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    mAlarmZone.Name = "Zone I"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.Chocolate
                    mAlarmZone.LowerExtent = 0
                    ' Nine terms, ETA through ZI, the longest sum in the routine.
                    mAlarmZone.UpperExtent = MySimulation.ETA + MySimulation.ZB + MySimulation.ZC + MySimulation.ZD + MySimulation.ZE + MySimulation.ZF + MySimulation.ZG + MySimulation.ZH + MySimulation.ZI
                End If
                HasThresholdValue = MySimulation.LimitJ > 0
                If HasThresholdValue Then
                    mAlarmZone = CType(Me.ChartArea.PlotArea.AlarmZones.AddNewZone(), AlarmZone)
                    ' This zone's name uses a lowercase letter, unlike the other zones, so
                    ' anything that matches zones by name needs this exact spelling.
                    mAlarmZone.Name = "Zone j"
                    mAlarmZone.Visible = True
                    mAlarmZone.HatchStyle = Drawing2D.HatchStyle.Percent25
                    mAlarmZone.ForeColor = Color.Black
                    mAlarmZone.BackColor = PivotGraphColorGenerator.SteelBlue
                    mAlarmZone.LowerExtent = 0
                    ' As in every other case, the last zone ends at TV, so the top zone and Zone A
                    ' cover the same span from zero.
                    mAlarmZone.UpperExtent = MySimulation.TV
                End If
        End Select
    End Sub

End Class
